/*
 * Drives the customer ledger screen, which shows one customer at a time from a list of matching
 * customer codes. Search fetches that code list for the date range, code range and three filter
 * flags. Assigning a non-empty ClientCodes loads ClientInfo for the first code, assigning
 * ClientInfo recomputes the page caption, and Search then loads that customer's ledger rows. Next
 * and Preview step through the same list by position and reload through SetData. BeginDate and
 * EndDate validate each other through shared _errors entries, and those errors plus IsWorking gate
 * the commands.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Collections.ObjectModel;
using Livet;
using Livet.Commands;
using Livet.Messaging;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Presentation.Windows;
using System.Windows;

namespace Belmeren.Mivetia.Sales.ViewModels
{
    /// <summary>
    /// VM of the [Customer Ledger] screen.
    /// </summary>
    public class CustomerLedgerViewModel : BaseViewModel
    {
        #region Field
        /// <summary>開始コード</summary>
        string _BeginCode;
        /// <summary>開始日</summary>
        DateTime _BeginDate;
        /// <summary>対象得意先リスト</summary>
        IEnumerable<string> _ClientCodes;
        /// <summary>得意先情報</summary>
        ClientInfo _ClientInfo;
        /// <summary>終了コード</summary>
        string _EndCode;
        /// <summary>終了日</summary>
        DateTime _EndDate;
        /// <summary>繰越金額有り</summary>
        bool _HasBalance;
        /// <summary>入金済み対象</summary>
        bool _IsPaymented;
        /// <summary>利用中対象</summary>
        bool _IsUsed;
        /// <summary>売掛の動き</summary>
        IEnumerable<CustomerLedger> _Ledgers;
        /// <summary>ページキャプション</summary>
        string _PageCaption;
        /// <summary>開始コード検索</summary>
        ViewModelCommand _BeginCodeSearchCommand;
        /// <summary>終了コード検索</summary>
        ViewModelCommand _EndCodeSearchCommand;
        /// <summary>次ページ</summary>
        ViewModelCommand _NextCommand;
        /// <summary>前ページ</summary>
        ViewModelCommand _PreviewCommand;
        /// <summary>印刷コマンド</summary>
        ViewModelCommand _PrintCommand;
        /// <summary>検索</summary>
        ViewModelCommand _SearchCommand;
        #endregion

        #region Constructor
        /// <summary>
        /// Create a new <see cref="CustomerLedgerViewModel"/> class instance.
        /// </summary>
        public CustomerLedgerViewModel()
        {
            // An empty collection gives the grid a non-null source. The Ledgers setter only
            // notifies, so no command is refreshed here.
            Ledgers = new ObservableCollection<CustomerLedger>();
        }
        #endregion

        #region peoperty
        /// <summary>
        /// 開始コードを取得または設定します。
        /// </summary>
        public string BeginCode
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._BeginCode;
            }

            set
            {
                // After the new begin code is stored, an empty EndCode is filled with it, so
                // entering only a begin code such as 1001 gives the range 1001 to 1001. A
                // non-empty EndCode is never overwritten.
                if (this._BeginCode == value) { return; }
                this._BeginCode = value;
                this.RaisePropertyChanged("BeginCode");

                // 終了コードが未入力の場合は開始コードを終了コードにセット
                if (string.IsNullOrEmpty(EndCode) && !string.IsNullOrEmpty(_BeginCode))
                {
                    EndCode = _BeginCode;
                }
            }
        }

        /// <summary>
        /// 開始日を取得または設定します。
        /// </summary>
        public DateTime BeginDate
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._BeginDate;
            }

            set
            {
                // Both date errors are cleared and re-derived together, because the ordering rule
                // involves both fields. Only the field being assigned receives the ordering
                // message.
                if (this._BeginDate == value) return;
                this._BeginDate = value;

                // 検証用にエラー情報を初期化する
                _errors["BeginDate"] = null;
                // 検証用にエラー情報を初期化する
                _errors["EndDate"] = null;

                // Equal dates are accepted. A BeginDate later than EndDate is still stored, but it
                // records an error, and CanSearch then refuses to run while Error carries that
                // text.
                if (_BeginDate > _EndDate)
                {
                    _errors["BeginDate"] = "開始日が終了日以後に設定されてます。";
                }
                else if (!string.IsNullOrEmpty(this["EndDate"]))
                {
                    // 終了日エラー解消チェック
                    EndDate = EndDate;
                }
                // Commands are refreshed before the notifications. Both dates are announced,
                // because the error text of either one may have changed.
                RaiseCanExecuteChanged();
                this.RaisePropertyChanged("BeginDate");
                this.RaisePropertyChanged("EndDate");
            }
        }

        /// <summary>
        /// 対象得意先リストを取得または設定します。
        /// </summary>
        public IEnumerable<string> ClientCodes
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._ClientCodes;
            }

            set
            {
                // Reference comparison means a new list with the same codes still counts as a
                // change. A non-empty list immediately loads ClientInfo for its first code over
                // the current date range. A null or empty list leaves ClientInfo as it was, and
                // Search clears it in that case.
                if (Object.ReferenceEquals(this._ClientCodes, value)) return;
                this._ClientCodes = value;
                this.RaisePropertyChanged("ClientCodes");

                if (_ClientCodes != null && _ClientCodes.Any())
                {
                    ClientInfo = ClientInfo.Create(_ClientCodes.First(), BeginDate, EndDate);
                }
            }
        }

        /// <summary>
        /// 得意先情報を取得または設定します。
        /// </summary>
        public ClientInfo ClientInfo
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._ClientInfo;
            }

            set
            {
                // Every new ClientInfo, including null, recomputes PageCaption. That calculation
                // reads _ClientCodes, so the code list has to be set before a non-null ClientInfo.
                if (Object.ReferenceEquals(this._ClientInfo, value)) return;
                this._ClientInfo = value;
                this.RaisePropertyChanged("ClientInfo");
                SetPageNumber();
            }
        }

        /// <summary>
        /// 終了コードを取得または設定します。
        /// </summary>
        public string EndCode
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._EndCode;
            }

            set
            {
                if (this._EndCode == value) { return; }
                this._EndCode = value;
                this.RaisePropertyChanged("EndCode");
            }
        }

        /// <summary>
        /// 終了日を取得または設定します。
        /// </summary>
        public DateTime EndDate
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._EndDate;
            }

            set
            {
                // This mirrors BeginDate, except that a BeginDate later than the new end date puts
                // the ordering message on EndDate instead. In Initialize, EndDate is set while
                // BeginDate is still DateTime.MinValue, so no error arises.
                if (this._EndDate == value) return;
                this._EndDate = value;

                // 検証用にエラー情報を初期化する
                _errors["BeginDate"] = null;
                // 検証用にエラー情報を初期化する
                _errors["EndDate"] = null;
                if (_BeginDate > _EndDate)
                {
                    _errors["EndDate"] = "終了日が開始日以前に設定されてます。";
                }
                else if (!string.IsNullOrEmpty(this["BeginDate"]))
                {
                    // 開始日エラー解消チェック
                    BeginDate = BeginDate;
                }
                // Both dates are announced after the command refresh, because assigning one can
                // clear or change the other's message.
                RaiseCanExecuteChanged();
                this.RaisePropertyChanged("BeginDate");
                this.RaisePropertyChanged("EndDate");
            }
        }

        /// <summary>
        /// 繰越金額有りを取得または設定します。
        /// </summary>
        public bool HasBalance
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._HasBalance;
            }

            set
            {
                // Like IsPaymented and IsUsed, this flag is read only when Search passes it to
                // GetAccountCodeCollection. Changing it does not refresh the current results.
                if (this._HasBalance == value) return;
                this._HasBalance = value;
                this.RaisePropertyChanged("HasBalance");
            }
        }

        /// <summary>
        /// 入金済み対象を取得または設定します。
        /// </summary>
        public bool IsPaymented
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._IsPaymented;
            }

            set
            {
                if (this._IsPaymented == value) return;
                this._IsPaymented = value;
                this.RaisePropertyChanged("IsPaymented");
            }
        }

        /// <summary>
        /// 利用中対象を取得または設定します。
        /// </summary>
        public bool IsUsed
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._IsUsed;
            }

            set
            {
                if (this._IsUsed == value) return;
                this._IsUsed = value;
                this.RaisePropertyChanged("IsUsed");
            }
        }

        /// <summary>
        /// 売掛の動きを取得または設定します。
        /// </summary>
        public IEnumerable<CustomerLedger> Ledgers
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._Ledgers;
            }

            set
            {
                // Reference comparison: assigning a new ledger collection is always announced,
                // even when it holds the same rows.
                if (Object.ReferenceEquals(this._Ledgers, value)) return;
                this._Ledgers = value;
                this.RaisePropertyChanged("Ledgers");
            }
        }

        /// <summary>
        /// ページキャプションを取得または設定します。
        /// </summary>
        public string PageCaption
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._PageCaption;
            }

            set
            {
                // Set only by SetPageNumber, in the form current / total with two-digit padding.
                if (this._PageCaption == value) return;
                this._PageCaption = value;
                this.RaisePropertyChanged("PageCaption");
            }
        }

        /// <summary>
        /// 開始コード検索を取得します。
        /// </summary>
        public ViewModelCommand BeginCodeSearchCommand
        {
            get
            {
                if (_BeginCodeSearchCommand == null)
                {
                    // The command is created on first access and cached, so the binding and
                    // RaiseCanExecuteChanged share one instance.
                    _BeginCodeSearchCommand = new ViewModelCommand(BeginCodeSearch, CanBeginCodeSearch);
                }
                return _BeginCodeSearchCommand;
            }
        }

        /// <summary>
        /// The code search only needs the screen to be idle; it does not depend on any data being
        /// loaded.
        /// </summary>
        public bool CanBeginCodeSearch()
        {
            if (IsWorking) { return false; }
            return true;
        }

        /// <summary>
        /// 開始コードを検索します。
        /// </summary>
        public void BeginCodeSearch()
        {
            // Opens the customer search dialog with the current begin code as the search value.
            // Customer is read right after Messenger.Raise returns, and only a chosen customer
            // replaces BeginCode, which may also fill an empty EndCode. The search view model is
            // disposed when the block ends.
            using (CustomerCodeSearchViewModel searchViewModel = new CustomerCodeSearchViewModel()
            {
                OperatorInfo = OperatorInfo,
                IsCode = true,
                SearchValue = BeginCode
            })
            {
                Messenger.Raise(new TransitionMessage(searchViewModel, "BeginCodeSearchCommand"));
                if (searchViewModel.Customer != null)
                {
                    this.BeginCode = searchViewModel.Customer.Code;
                }
            }
        }

        /// <summary>
        /// 終了コード検索を取得します。
        /// </summary>
        public ViewModelCommand EndCodeSearchCommand
        {
            get
            {
                if (_EndCodeSearchCommand == null)
                {
                    _EndCodeSearchCommand = new ViewModelCommand(EndCodeSearch, CanEndCodeSearch);
                }
                return _EndCodeSearchCommand;
            }
        }

        public bool CanEndCodeSearch()
        {
            if (IsWorking) { return false; }
            return true;
        }

        /// <summary>
        /// 終了コードを検索します。
        /// </summary>
        public void EndCodeSearch()
        {
            using (CustomerCodeSearchViewModel searchViewModel = new CustomerCodeSearchViewModel()
            {
                OperatorInfo = OperatorInfo,
                IsCode = true,
                SearchValue = EndCode
            })
            {
                // This follows the same flow as BeginCodeSearch, but setting EndCode never changes
                // BeginCode.
                Messenger.Raise(new TransitionMessage(searchViewModel, "EndCodeSearchCommand"));
                if (searchViewModel.Customer != null)
                {
                    this.EndCode = searchViewModel.Customer.Code;
                }
            }
        }

        /// <summary>
        /// 次ページを取得します。
        /// </summary>
        public ViewModelCommand NextCommand
        {
            get
            {
                if (_NextCommand == null)
                {
                    _NextCommand = new ViewModelCommand(Next, CanNext);
                }
                return _NextCommand;
            }
        }

        /// <summary>
        /// Next is disabled when nothing is shown, when the list is empty, or when the current
        /// customer is the last code. For example, with codes A, B and C, Next is available on A
        /// and B and not on C.
        /// </summary>
        public bool CanNext()
        {
            if (IsWorking) { return false; }
            if (this.ClientInfo == null) { return false; }
            if (this.ClientCodes == null) { return false; }
            if (!this.ClientCodes.Any()) { return false; }
            if (this.ClientInfo.CustomerCode == this.ClientCodes.Last()) { return false; }
            return true;
        }

        /// <summary>
        /// 次の得意先に表示を切り替えます。
        /// </summary>
        public void Next()
        {
            // Finds the current position by code and moves one forward. For example, in A, B, C,
            // current code B gives index 1 and ElementAt(2) gives C. SetData is async void, so
            // Next returns before the new customer is loaded.
            var position = GetIndex(this.ClientInfo.CustomerCode);
            SetData(this.ClientCodes.ElementAt(++position));
        }

        /// <summary>
        /// 前ページを取得します。
        /// </summary>
        public ViewModelCommand PreviewCommand
        {
            get
            {
                if (_PreviewCommand == null)
                {
                    _PreviewCommand = new ViewModelCommand(Preview, CanPreview);
                }
                return _PreviewCommand;
            }
        }

        /// <summary>
        /// Mirrors CanNext at the start of the list: on the first code, Preview is disabled.
        /// </summary>
        public bool CanPreview()
        {
            if (IsWorking) { return false; }
            if (this.ClientInfo == null) { return false; }
            if (this.ClientCodes == null) { return false; }
            if (!this.ClientCodes.Any()) { return false; }
            if (this.ClientInfo.CustomerCode == this.ClientCodes.First()) { return false; }
            return true;
        }

        /// <summary>
        /// 前の得意先に表示を切り替えます。
        /// </summary>
        public void Preview()
        {
            // Moves one position back. For example, current code B at index 1 loads ElementAt(0),
            // which is A.
            var position = GetIndex(this.ClientInfo.CustomerCode);
            SetData(this.ClientCodes.ElementAt(--position));
        }

        /// <summary>
        /// 印刷コマンドを取得します。
        /// </summary>
        public ViewModelCommand PrintCommand
        {
            get
            {
                if (_PrintCommand == null)
                {
                    _PrintCommand = new ViewModelCommand(Print, CanPrint);
                }
                return _PrintCommand;
            }
        }

        /// <summary>
        /// Print also needs Ledgers to be set, and at least one CustomerLedger has to survive the
        /// grid's filtering.
        /// </summary>
        public bool CanPrint()
        {
            if (IsWorking) { return false; }
            if (Ledgers == null) { return false; }
            if (DataPresenter == null) { return false; }
            if (!DataPresenter.Records.Any()) { return false; }
            return DataPresenterHelper.GetFilteredInItems<CustomerLedger>(DataPresenter).Any();
        }

        /// <summary>
        /// 画面を印刷します。
        /// </summary>
        public void Print()
        {
            // Printing continues only on an explicit Yes, and No is the default button. A
            // dismissed dialog leaves Response null and returns, as does an answer of No.
            ConfirmationMessage message = new ConfirmationMessage("更新します。よろしいですか?",
                                                                  "得意先台帳",
                                                                  System.Windows.MessageBoxImage.None,
                                                                  System.Windows.MessageBoxButton.YesNo,
                                                                  System.Windows.MessageBoxResult.No,
                                                                  "ConfirmBox");
            Messenger.Raise(message);
            if (!message.Response.HasValue) { return; }
            if (!message.Response.Value) { return; }

            try
            {
                // Only the items returned by GetFilteredInItems go into the report, copied into a
                // list, with header fields taken from ClientInfo. The report is disposed after
                // PrintPreview returns. Any exception is shown with its stack trace instead of
                // propagating.
                IEnumerable<CustomerLedger> ledgers = DataPresenterHelper.GetFilteredInItems<CustomerLedger>(DataPresenter);
                using (CustomerLedgerReport report = new CustomerLedgerReport(ClientInfo.CustomerCode,
                                                                              ClientInfo.CustomerName,
                                                                              ClientInfo.Payway,
                                                                              ClientInfo.CloseDay,
                                                                              ClientInfo.PayDay,
                                                                              ClientInfo.SearchPeriod,
                                                                              ledgers.ToList()))
                {
                    Belmeren.Mivetia.Reports.ReportWindow.PrintPreview(report, "得意先台帳発行", OperatorInfo, false);
                }
            }
            catch (Exception ex)
            {
                MessageWindow.Show("印刷処理時にエラーが発生しました。", "得意先台帳", ex.StackTrace, MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// 検索を取得します。
        /// </summary>
        public ViewModelCommand SearchCommand
        {
            get
            {
                if (_SearchCommand == null)
                {
                    _SearchCommand = new ViewModelCommand(Search, CanSearch);
                }
                return _SearchCommand;
            }
        }

        /// <summary>
        /// 検索処理実行可否
        /// </summary>
        /// <returns>true：実行可能、false：実行不可能</returns>
        public bool CanSearch()
        {
            // Besides IsWorking, this refuses to run while Error carries a date-ordering message
            // from BeginDate or EndDate.
            if (IsWorking) { return false; }
            if (!string.IsNullOrEmpty(Error)) { return false; }
            return true;
        }

        /// <summary>
        /// 売掛台帳(得意先の動きと売掛の動き)を抽出し画面に表示します。
        /// </summary>
        public async void Search()
        {
            // The search body runs inside Dispatcher.Invoke, so the database calls and every
            // setter they trigger execute on the UI thread. The worker task only waits for that
            // call, and IsWorking stays set until it finishes.
            IsWorking = true;
            try
            {
                // 別スレッドで処理を開始する。
                await Task.Run(() =>
                {
                    // 検索処理をUIスレッドで実行する
                    Application.Current.Dispatcher.Invoke(() =>
                    {
                        // 対象得意先リストを取得する。
                        ClientCodes = ClientInfos.GetAccountCodeCollection(BeginDate,
                                                                           EndDate,
                                                                           BeginCode,
                                                                           EndCode,
                                                                           IsUsed,
                                                                           HasBalance,
                                                                           IsPaymented);
                        // No matching customers: nothing is shown and the caption is reset.
                        if (ClientCodes == null || !ClientCodes.Any())
                        {
                            ClientInfo = null;
                            Ledgers = new ObservableCollection<CustomerLedger>();
                        }
                        // 得意先情報及び売掛の動きが存在する場合は売掛台帳の抽出
                        if (ClientInfo != null &&
                            !string.IsNullOrEmpty(ClientInfo.CustomerCode))
                        {
                            // Reached when the first matching code produced a ClientInfo with a
                            // code. That customer's ledger rows for the date range then replace
                            // the grid contents.
                            Ledgers = CustomerLedgers.Create(ClientInfo.CustomerCode, BeginDate, EndDate);
                        }
                    });
                });
            }
            catch (Exception ex)
            {
                // Any exception is reported with its stack trace, and finally then clears
                // IsWorking on every path.
                MessageWindow.Show("検索処理時にエラーが発生しました。", "得意先台帳", ex.StackTrace, MessageBoxButton.OK, MessageBoxImage.Error);
            }
            finally
            {
                IsWorking = false;
            }
        }
        #endregion

        #region Method
        /// <summary>
        /// 対象得意先リスト内の得意先コードと一致したインデックス番号を返します。
        /// </summary>
        /// <param name="code">現在表示している得意先コード</param>
        /// <returns>対象得意先リスト内の並び順</returns>
        private int GetIndex(string code)
        {
            // 対象得意先リスト内並び順
            var found = _ClientCodes.Select((c, position) => (Code: c, Position: position))
                                    .FirstOrDefault(c => c.Code == code);
            if (found.Code == "" && found.Position == 0) return -1;
            // The position is zero-based and taken from the first entry whose code matches. For
            // example, codes A, B, C with code B return 1.
            return found.Position;
        }

        /// <summary>
        /// 開始処理を実行します。
        /// </summary>
        public void Initialize()
        {
            // EndDate is set before BeginDate, so the one-month-back date is checked against the
            // real end date. AddMonths clamps the day, so the 31st of a month whose previous month
            // has 30 days gives the 30th. IsUsed starts switched on.
            EndDate = DateTime.Today;
            BeginDate = EndDate.AddMonths(-1);
            IsUsed = true;
        }

        /// <summary>
        /// 検索項目からデータを抽出します。
        /// </summary>
        /// <param name="code">表示する得意先コード</param>
        private async void SetData(string code)
        {
            // IsWorking blocks every command until loading ends. Unlike Search, the loads here run
            // on the worker thread. Setting ClientInfo recomputes the caption before Ledgers is
            // replaced.
            IsWorking = true;
            try
            {
                // 別スレッドで処理を開始する。
                await Task.Run(() =>
                {
                    // 指定した得意先情報を取得する。
                    ClientInfo = ClientInfo.Create(code, BeginDate, EndDate);
                    // 得意先情報及び売掛の動きが存在する場合は売掛台帳の抽出
                    if (this.ClientInfo != null &&
                        !string.IsNullOrEmpty(this.ClientInfo.CustomerCode))
                    {
                        // 売掛の動きを取得する。
                        Ledgers = CustomerLedgers.Create(this.ClientInfo.CustomerCode, BeginDate, EndDate);
                    }
                });
            }
            catch (Exception ex)
            {
                MessageWindow.Show("検索処理時にエラーが発生しました。", "得意先台帳", ex.StackTrace, MessageBoxButton.OK, MessageBoxImage.Error);
            }
            finally
            {
                IsWorking = false;
            }
        }

        /// <summary>
        /// ページ番号を設定します。
        /// </summary>
        private void SetPageNumber()
        {
            // 得意先情報が無い場合はページ数で初期化する。
            if (_ClientInfo == null ||
                string.IsNullOrEmpty(_ClientInfo.CustomerCode))
            {
                // When no customer is shown, the caption reads page one of one.
                PageCaption = "01 / 01";
                return;
            }

            // GetIndex is zero-based, so one is added. For example, the second of 12 codes shows
            // 02 / 12, and counts past 99 print with three digits.
            var position = GetIndex(_ClientInfo.CustomerCode) + 1;
            PageCaption = string.Format("{0:00} / {1:00}", position, _ClientCodes.Count());
        }

        public override void RaiseCanExecuteChanged()
        {
            // The base commands are refreshed first. The getters create any command not yet built,
            // so the constructor's Ledgers assignment cannot reach a null command here.
            base.RaiseCanExecuteChanged();
            BeginCodeSearchCommand.RaiseCanExecuteChanged();
            EndCodeSearchCommand.RaiseCanExecuteChanged();
            NextCommand.RaiseCanExecuteChanged();
            PreviewCommand.RaiseCanExecuteChanged();
            PrintCommand.RaiseCanExecuteChanged();
            SearchCommand.RaiseCanExecuteChanged();
        }

        protected override void SetTitle()
        {
            // Title stays unchanged without operator info. Otherwise it is the screen name with
            // the division and operator names in brackets.
            if (_OperatorInfo != null)
            {
                Title = "得意先台帳 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }
        #endregion
    }
}
