/*
 * Backs the payment history list screen. It holds the search ranges for payment date, receipt code
 * and customer code, loads the matching PaymentHistory rows into Histories, and offers delete and
 * print on the results. Search sets IsWorking and a wait cursor, loads through
 * PaymentHistories.Create and resets both afterwards; a MySQL timeout empties the list and shows a
 * message. Delete validates and confirms, removes the selected row under the operator id,
 * interprets the result code and reloads through Search. Print builds a report from the rows that
 * currently pass the grid filters, and every command's can-execute check declines while IsWorking
 * is set.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using Infragistics.Windows.DataPresenter;
using Livet.Commands;
using Livet.Messaging;
using Livet.Messaging.Windows;
using MySql.Data.MySqlClient;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Reports;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Presentation.Windows;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Bill
{
    /// <summary>
    /// 入金履歴一覧向けのViewModelクラスです。
    /// </summary>
    public class PaymentHistorySummaryViewModel : Windows.BaseViewModel
    {
        #region Bindingプロパティ

        private string _BeginCustomerCode;

        /// <summary>
        /// コードで検索を行う際の、検索対象のお客様コードの初期値を取得・設定します。
        /// </summary>
        /// <value>検索対象のお客様コードの初期値。</value>
        public string BeginCustomerCode
        {
            get { return this._BeginCustomerCode; }
            set
            {
                if (this._BeginCustomerCode == value)
                    return;
                this._BeginCustomerCode = value;
                RaisePropertyChanged();
                // An empty end code is filled from the begin code, so entering only a begin code
                // searches for that single code. For example, Begin "A10" with End empty sets End
                // to "A10"; changing Begin to "A20" later leaves End at "A10".
                if (string.IsNullOrEmpty(EndCustomerCode) && !string.IsNullOrEmpty(this._BeginCustomerCode))
                    EndCustomerCode = this._BeginCustomerCode;
            }
        }

        private DateTime _BeginDate;

        /// <summary>
        /// 検索を行う際の入金日の値を取得・設定します。
        /// </summary>
        /// <value>検索対象の入金日。</value>
        public DateTime BeginDate
        {
            get { return this._BeginDate; }
            set
            {
                if (this._BeginDate == value)
                    return;
                this._BeginDate = value;
                RaisePropertyChanged();
            }
        }

        private string _BeginReceiptCode;

        /// <summary>
        /// 検索開始の入金取引コードの値を取得・設定します。
        /// </summary>
        public string BeginReceiptCode
        {
            get { return this._BeginReceiptCode; }
            set
            {
                if (this._BeginReceiptCode == value)
                    return;
                this._BeginReceiptCode = value;
                RaisePropertyChanged();
                // Follows the same rule as BeginCustomerCode: an empty end receipt code is filled
                // from the begin code, but a non-empty end code is never overwritten.
                if (string.IsNullOrEmpty(EndReceiptCode) && !string.IsNullOrEmpty(this._BeginReceiptCode))
                    EndReceiptCode = this._BeginReceiptCode;
            }
        }

        private string _EndCustomerCode;

        /// <summary>
        /// コードで検索を行う際の、検索対象のお客様コードの末尾を取得・設定します。
        /// </summary>
        /// <value>検索対象のお客様コードの末尾。</value>
        public string EndCustomerCode
        {
            get { return this._EndCustomerCode; }
            set
            {
                if (this._EndCustomerCode == value)
                    return;
                this._EndCustomerCode = value;
                RaisePropertyChanged();
            }
        }

        private DateTime _EndDate;

        /// <summary>
        /// 検索を行う際の入金日の値を取得・設定します。
        /// </summary>
        /// <value>検索対象の入金日。</value>
        public DateTime EndDate
        {
            get { return this._EndDate; }
            set
            {
                if (this._EndDate == value)
                    return;
                this._EndDate = value;
                RaisePropertyChanged();
            }
        }

        private string _EndReceiptCode;

        /// <summary>
        /// 検索終了の入金取引コードの値を取得・設定します。
        /// </summary>
        public string EndReceiptCode
        {
            get { return this._EndReceiptCode; }
            set
            {
                if (this._EndReceiptCode == value)
                    return;
                this._EndReceiptCode = value;
                RaisePropertyChanged();
            }
        }

        private IEnumerable<PaymentHistory> _Histories;

        /// <summary>
        /// 入金履歴情報を表現するPaymentHistoryのリストを取得します。
        /// </summary>
        public IEnumerable<PaymentHistory> Histories
        {
            get { return this._Histories; }
            set
            {
                // The comparison is by reference, so reassigning the same collection raises no
                // notification, while a new collection raises one even if its contents match.
                if (ReferenceEquals(this._Histories, value))
                    return;
                this._Histories = value;
                RaisePropertyChanged();
            }
        }

        private PaymentHistory _SelectHistory;

        /// <summary>
        /// 選択している入金履歴情報を表現するPaymentHistoryのインスタンスを取得・設定します。
        /// </summary>
        public PaymentHistory SelectHistory
        {
            get { return this._SelectHistory; }
            set
            {
                if (ReferenceEquals(this._SelectHistory, value))
                    return;
                this._SelectHistory = value;
                RaisePropertyChanged();
                // Selection changes re-run CanDelete, which needs a selected history.
                DeleteCommand.RaiseCanExecuteChanged();
            }
        }

        #endregion Bindingプロパティ

        #region 初期化

        /// <summary>
        /// 入金履歴一覧向けの初期化を行います。
        /// </summary>
        public PaymentHistorySummaryViewModel()
        {
            // Starts with an empty list rather than null, so Histories has a collection before the
            // first search.
            this.Histories = new List<PaymentHistory>();
            this.EndDate = DateTimeExtension.DateEnd(DateTime.Today);
            // BeginDate is one month before EndDate, cut to midnight by Date. AddMonths clamps to
            // the last day of the month, so an end date of 31 March gives a begin date of 28 or 29
            // February.
            this.BeginDate = this.EndDate.AddMonths(-1).Date;
        }

        /// <summary>
        /// ViewModelの初期化を行います。
        /// </summary>
        public void Initialize()
        {
        }

        #endregion 初期化

        #region 各ボタン押下時のメソッド

        #region BeginCodeSearchCommand

        private ViewModelCommand _BeginCodeSearchCommand;

        /// <summary>
        /// BeginCodeSearchCommandを取得します。
        /// </summary>
        public ViewModelCommand BeginCodeSearchCommand
        {
            get
            {
                if (this._BeginCodeSearchCommand == null)
                    this._BeginCodeSearchCommand = new ViewModelCommand(BeginCodeSearch, CanBeginCodeSearch);
                return this._BeginCodeSearchCommand;
            }
        }

        public bool CanBeginCodeSearch()
        {
            if (IsWorking)
                return false;
            return true;
        }

        /// <summary>
        /// コードで始めの顧客を検索する画面を開き、選択結果をセットする。
        /// </summary>
        public void BeginCodeSearch()
        {
            // The search dialog starts from the current begin code. Customer is read after Raise
            // returns, and a null Customer leaves the code unchanged.
            using (var customerSearch = new CustomerCodeSearchViewModel()
            {
                IsCode = true,
                OperatorInfo = OperatorInfo,
                SearchValue = BeginCustomerCode
            })
            {
                Messenger.Raise(new TransitionMessage(customerSearch, "BeginCodeSearchCommand"));
                // Assigning through the property also fills an empty EndCustomerCode.
                if (customerSearch.Customer != null)
                    BeginCustomerCode = customerSearch.Customer.Code;
            }
        }

        #endregion BeginCodeSearchCommand

        #region DeleteCommand

        private ViewModelCommand _DeleteCommand;

        /// <summary>
        /// DeleteCommandを取得します。
        /// </summary>
        public ViewModelCommand DeleteCommand
        {
            get
            {
                if (this._DeleteCommand == null)
                    this._DeleteCommand = new ViewModelCommand(Delete, CanDelete);
                return this._DeleteCommand;
            }
        }

        public bool CanDelete()
        {
            if (IsWorking)
                return false;

            if (SelectHistory == null)
                return false;

            return true;
        }

        public void Delete()
        {
            // Deletion stops here when ValidateBillWash, given this view model, returns false for
            // the selected history.
            if (!SelectHistory.ValidateBillWash(this))
                return;

            // 確認Windowを表示し、ユーザーの選択次第以降の処理を実行する
            var confirm = new ConfirmationMessage("選択された入金情報を削除します。よろしいですか? ",
                "入金履歴一覧",
                MessageBoxImage.None,
                MessageBoxButton.YesNo,
                MessageBoxResult.No,
                "ConfirmBox");
            Messenger.Raise(confirm);
            if (confirm.Response != null && confirm.Response.Value)
            {
                // IsWorking makes every command's can-execute check decline while the delete runs.
                // The finally block clears it on every exit path, including the early returns.
                IsWorking = true;

                // 削除する
                try
                {
                    var ret = SelectHistory.Delete(OperatorInfo.OperatorId);

                    // 上位でエラーを処理するのでここではしない
                    if (ret == -1)
                        return;

                    // A result of 0 is reported as a conflict with another user's update, and the
                    // list is not reloaded in that case.
                    if (ret == 0)
                    {
                        Messenger.Raise(new InformationMessage(
                            "データが他のユーザーにより更新されたため、削除に失敗しました。" + "\n" + "確認してください",
                            "入金履歴一覧", MessageBoxImage.Hand, "MessageBox"));
                        return;
                    }

                    // Search replaces Histories using the criteria currently on screen, so the
                    // deleted row disappears from the list.
                    Search();
                    Messenger.Raise(new InformationMessage("削除が完了しました。", "入金履歴一覧", "MessageBox"));
                    return;
                }
                catch (Exception ex)
                {
                    // 削除過程で「MessageWindow.Show」を利用していないため何かしらの例外であるとみなす
                    Messenger.Raise(new InformationMessage(
                        "データベースで問題が発生したため削除に失敗しました。" + "\n" + ex.Message,
                        CommonModule.GetCurrentMethodName(MethodBase.GetCurrentMethod()),
                        MessageBoxImage.Hand,
                        "MessageBox"));
                    return;
                }
                finally
                {
                    IsWorking = false;
                }
            }
        }

        #endregion DeleteCommand

        #region EndCodeSearchCommand

        private ViewModelCommand _EndCodeSearchCommand;

        /// <summary>
        /// EndCodeSearchCommandを取得します。
        /// </summary>
        public ViewModelCommand EndCodeSearchCommand
        {
            get
            {
                if (this._EndCodeSearchCommand == null)
                    this._EndCodeSearchCommand = new ViewModelCommand(EndCodeSearch, CanEndCodeSearch);
                return this._EndCodeSearchCommand;
            }
        }

        public bool CanEndCodeSearch()
        {
            if (IsWorking)
                return false;
            return true;
        }

        /// <summary>
        /// コードで末尾の顧客を検索する画面を開き、選択結果をセットする。
        /// </summary>
        public void EndCodeSearch()
        {
            // Follows the same flow as BeginCodeSearch for the end code; setting EndCustomerCode
            // does not touch the begin code.
            using (var customerSearch = new CustomerCodeSearchViewModel()
            {
                IsCode = true,
                OperatorInfo = OperatorInfo,
                SearchValue = EndCustomerCode
            })
            {
                Messenger.Raise(new TransitionMessage(customerSearch, "EndCodeSearchCommand"));
                if (customerSearch.Customer != null)
                    EndCustomerCode = customerSearch.Customer.Code;
            }
        }

        #endregion EndCodeSearchCommand

        #region PrintCommand

        private ViewModelCommand _PrintCommand;

        /// <summary>
        /// PrintCommandを取得します。
        /// </summary>
        public ViewModelCommand PrintCommand
        {
            get
            {
                if (this._PrintCommand == null)
                    this._PrintCommand = new ViewModelCommand(Print, CanPrint);
                return this._PrintCommand;
            }
        }

        /// <summary>
        /// PrintCommandの実行可否を判断します。
        /// </summary>
        /// <returns>
        /// PrintCommandの実行が可能な場合はtrue、それ以外はfalse。
        /// </returns>
        public bool CanPrint()
        {
            if (IsWorking)
                return false;
            // DataPresenter comes from the base view model. Printing needs at least one record,
            // and at least one of them must pass the grid's filters.
            if (DataPresenter == null)
                return false;
            if (!DataPresenter.Records.Any())
                return false;
            // Rows can exist while every one is filtered out, and that case also disables
            // printing.
            return DataPresenterHelper.GetFilteredInItems<PaymentHistory>(DataPresenter).Any();
        }

        /// <summary>
        /// 印刷を行う
        /// </summary>
        public void Print()
        {
            var confirm = new ConfirmationMessage("印刷します。よろしいですか?",
                "入金履歴一覧",
                MessageBoxImage.None,
                MessageBoxButton.YesNo,
                MessageBoxResult.No,
                "ConfirmBox");
            Messenger.Raise(confirm);
            // A dialog closed without a choice, or a No answer, ends here without printing.
            if (confirm.Response == null || !confirm.Response.Value)
                return;

            try
            {
                // The report below is built from the rows that pass the grid's filters.
                var filteredHistories = DataPresenterHelper.GetFilteredInItems<PaymentHistory>(DataPresenter).ToList();

                // The report's range text is BeginDate and EndDate in yyyy/MM/dd form joined by a
                // wave dash. The report is disposed after the preview call returns.
                using (PaymentSummaryReport report = new PaymentSummaryReport
                    ($"{BeginDate:yyyy/MM/dd} ～ {EndDate:yyyy/MM/dd}", filteredHistories))
                {
                    ReportWindow.PrintPreview(report, "入金履歴一覧発行", OperatorInfo, false);
                }
            }
            catch (Exception ex)
            {
                // Any failure while building or previewing the report is shown with the stack
                // trace as detail and is not passed on.
                MessageWindow.Show("印刷処理時にエラーが発生しました。",
                    "入金履歴一覧発行",
                    ex.StackTrace,
                    MessageBoxButton.OK,
                    MessageBoxImage.Error);
            }
        }

        #endregion PrintCommand

        #region SearchCommand

        private ViewModelCommand _SearchCommand;

        /// <summary>
        /// SearchCommandを取得します。
        /// </summary>
        public ViewModelCommand SearchCommand
        {
            get
            {
                if (this._SearchCommand == null)
                    this._SearchCommand = new ViewModelCommand(Search, CanSearch);
                return this._SearchCommand;
            }
        }

        /// <summary>
        /// SearchCommandの実行可否を判断します。
        /// </summary>
        /// <returns>
        /// SearchCommandの実行が可能な場合はtrue、それ以外はfalse。
        /// </returns>
        public bool CanSearch()
        {
            return !IsWorking;
        }

        /// <summary>
        /// Searchを実行します。
        /// </summary>
        public async void Search()
        {
            // 検索対象が大量になり得るため、予めカーソルを波線にしておく
            Mouse.OverrideCursor = Cursors.Wait;

            // IsWorking disables all commands for the duration of the search. The finally block
            // resets it and the cursor whether the search succeeds, times out or throws.
            IsWorking = true;
            try
            {
                await Task.Run(() =>
                {
                    // Create and the Histories assignment run inside Dispatcher.Invoke on the
                    // application's dispatcher thread. Task.Run only wraps that call, and awaiting
                    // it brings a failure back to this method.
                    Application.Current.Dispatcher.Invoke(() =>
                    {
                        Histories = PaymentHistories.Create(BeginDate, EndDate, BeginReceiptCode, EndReceiptCode,
                            BeginCustomerCode, EndCustomerCode);
                    });
                });
            }
            catch (MySqlException mySqlException)
            {
                // Only a MySqlException whose message contains "Timeout" is handled: a message
                // suggests narrowing the criteria and the list is emptied. Any other
                // MySqlException is rethrown, and other exception types are not caught here.
                if (mySqlException.Message.Contains("Timeout"))
                {
                    Messenger.Raise(new InformationMessage(
                        "タイムアウトが発生しました。" + "\n" + "条件を絞り込んでから再度検索してみてください。",
                        "入金履歴一覧",
                        MessageBoxImage.Exclamation,
                        "MessageBox"));
                    Histories = new List<PaymentHistory>();
                    return;
                }

                throw;
            }
            finally
            {
                IsWorking = false;
                Mouse.OverrideCursor = null;
            }
        }

        #endregion SearchCommand

        /// <summary>
        /// デフォルトのCommandのCanExecuteを実行します。
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();

            // All five commands depend on IsWorking, so each one is refreshed.
            BeginCodeSearchCommand.RaiseCanExecuteChanged();
            DeleteCommand.RaiseCanExecuteChanged();
            EndCodeSearchCommand.RaiseCanExecuteChanged();
            PrintCommand.RaiseCanExecuteChanged();
            SearchCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// タイトルを設定します。取得元・保存先データをもとにタイトルを設定する場合はオーバーライドしない。
        /// </summary>
        protected override void SetTitle()
        {
            // The title is only set when operator information is present.
            if (_OperatorInfo != null)
                Title = $"入金履歴一覧 - [{_OperatorInfo.DivisionName} - {_OperatorInfo.OperatorName}]";
        }

        #endregion 各ボタン押下時のメソッド
    }
}
