/*
 * Backs the accounts-receivable balance list screen. Initialize sets EndDate from ServerDate, and
 * the EndDate setter validates the value and rebuilds the column tooltips that quote it. The
 * search command loads balance rows for that date on a worker task. It shows them all when
 * ShowEnptyData is set, and otherwise keeps only rows with a nonzero amount. CSV export and
 * printing work from the grid held in DataPresenter, not from BalanceSummaries, so they become
 * available only once the grid shows rows. Changing BalanceSummaries or EndDate re-evaluates all
 * three commands, and each command's check returns false while IsWorking is set.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.Reporting;
using Livet;
using Livet.Commands;
using Livet.Messaging;
using MySql.Data.MySqlClient;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Presentation.Windows;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Sales
{
    /// <summary>
    /// [売掛台帳]画面の表示用データを操作するクラスです。
    /// </summary>
    public class BalanceSummaryViewModel : BaseViewModel
    {
        /// <summary>Dispose呼出し状態の取得</summary>
        bool _disposed;
        #region Field
        /// <summary>請求書番号の説明文</summary>
        string _AccountCodeToolTip;
        /// <summary>締日の説明文</summary>
        string _AccountDateToolTip;
        /// <summary>売掛残高リスト</summary>
        IEnumerable<BalanceSummary> _BalanceSummaries;
        /// <summary>終了日</summary>
        DateTime? _EndDate;
        /// <summary>請求上残高(繰越総計)の説明文</summary>
        string _PresentBalanceToolTip;
        /// <summary>請求上請求(繰越請求額)の説明文</summary>
        string _PresentChargeToolTip;
        /// <summary>請求締日以降の入金合計額の説明文</summary>
        string _ReceiptToolTip;
        /// <summary>
        /// データのない行を表示するかどうかを表すフラグです。
        /// </summary>
        bool _ShowEnptyData;
        /// <summary>CSV出力</summary>
        ViewModelCommand _ExportCsvCommand;
        /// <summary>印刷</summary>
        ViewModelCommand _PrintCommand;
        /// <summary>検索</summary>
        ViewModelCommand _SearchCommand;
        #endregion

        #region Constructor
        /// <summary>
        /// <see cref="BalanceSummaryViewModel"/>クラスの新しいインスタンスを生成します。
        /// </summary>
        /// <remarks>既定コンストラクタ</remarks>
        public BalanceSummaryViewModel()
        {
            // Starting with an empty collection gives the grid a non-null source before the first
            // search. Because the assignment goes through the setter, it also raises
            // PropertyChanged and runs RaiseCanExecuteChanged, which builds the three commands
            // through their getters.
            BalanceSummaries = new System.Collections.ObjectModel.ObservableCollection<BalanceSummary>();
        }
        #endregion

        #region Override
        /// <summary>
        /// オブジェクトによって使用されるアンマネージドリソースを解放し、オプションでマネージドリソースも解放します。
        /// </summary>
        /// <param name="disposing">マネージリソースとアンマネージド リソースの両方を解放する場合は true。アンマネージド リソースだけを解放する場合は false。</param>
        protected override void Dispose(bool disposing)
        {
            // Repeated Dispose calls return here. The flag is set only after base.Dispose
            // finishes, so an exception from the base leaves it false.
            if (_disposed) return;

            // The backing field is cleared directly rather than through the property, so disposal
            // raises no PropertyChanged and no command re-evaluation.
            if (_BalanceSummaries != null)
            {
                _BalanceSummaries = null;
            }

            // ベースクラスの破棄
            base.Dispose(disposing);

			// 破棄完了を設定
			_disposed = true;
		}
        #endregion

        #region Peoperty
        /// <summary>
        /// 請求書番号の説明文を取得または設定します。
        /// </summary>
        public string AccountCodeToolTip
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._AccountCodeToolTip;
            }

            set
            {
                // Equals compares string content, so assigning the same text again raises no
                // PropertyChanged.
                if (Equals(this._AccountCodeToolTip, value)) return;
                this._AccountCodeToolTip = value;
                this.RaisePropertyChanged("AccountCodeToolTip");
            }
        }

        /// <summary>
        /// 締日の説明文を取得または設定します。
        /// </summary>
        public string AccountDateToolTip
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._AccountDateToolTip;
            }

            set
            {
                if (Equals(this._AccountDateToolTip, value)) return;
                this._AccountDateToolTip = value;
                this.RaisePropertyChanged("AccountDateToolTip");
            }
        }

        /// <summary>
        /// 売掛残高リストを取得または設定します。
        /// </summary>
        public IEnumerable<BalanceSummary> BalanceSummaries
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._BalanceSummaries;
            }

            set
            {
                // For a collection or LINQ query, Equals falls back to reference equality. A new
                // query over the same rows therefore still counts as a change and is announced.
                if (Equals(this._BalanceSummaries, value)) { return; }
                this._BalanceSummaries = value;
                this.RaisePropertyChanged("BalanceSummaries");
                // The grid commands depend on what is displayed, so they are re-evaluated whenever
                // the list is replaced.
                RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// 終了日を取得または設定します。
        /// </summary>
        public DateTime? EndDate
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._EndDate;
            }

            set
            {
                // This is a nullable comparison: null against null returns early, while null
                // against a date counts as a change and continues.
                if ((this._EndDate == value)) { return; }
                // Only a non-null value is stored, after the Date() extension. For a null value,
                // _EndDate keeps its previous content and only the error entry changes.
                if(value != null) { this._EndDate = value.Date(); }

                // The entry is cleared first and set again only for a null value. A previous
                // missing-date message therefore disappears as soon as a date is assigned, and the
                // Error text checked by CanSearch follows the latest assignment.
                _errors["EndDate"] = null;
                if (value == null)
                {
                    _errors["EndDate"] = "終了日が設定されていません。";
                }
                else
                {
                    // 締日のツールチップ
                    AccountDateToolTip = string.Format("{0:yyyy/MM/dd} 時点における最終請求の締日を表示します。\n請求書の発行日ではないのでご注意ください。", this._EndDate);
                    // 請求書番号のツールチップ
                    AccountCodeToolTip = string.Format("{0:yyyy/MM/dd} 時点における最終請求書の番号を表示します。", this._EndDate);
                    // 前回請求額ツールチップ
                    PresentChargeToolTip = string.Format("{0:yyyy/MM/dd} 時点における最終請求金額(今回請求分)を表示します。", this._EndDate);
                    // 売掛残高ツールチップ
                    PresentBalanceToolTip = string.Format("{0:yyyy/MM/dd} 時点における請求残高(累積額)を表示します。", this._EndDate);
                    // 入金額ツールチップ
                    ReceiptToolTip = string.Format("最終請求以降 {0:yyyy/MM/dd} までに入金された金額の合計を表示します。", this._EndDate);
                }

                // The five tooltips above are rebuilt before this notification, and each one
                // formats _EndDate as yyyy/MM/dd. The notification and command refresh also run
                // for a null value, so CanSearch sees the new error state at once.
                this.RaisePropertyChanged("EndDate");
                RaiseCanExecuteChanged();
            }
        }
        /// <summary>
        /// 請求上残高(繰越総計)の説明文を取得または設定します。
        /// </summary>
        public string PresentBalanceToolTip
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._PresentBalanceToolTip;
            }

            set
            {
                if (Equals(this._PresentBalanceToolTip, value)) return;
                this._PresentBalanceToolTip = value;
                this.RaisePropertyChanged("PresentBalanceToolTip");
            }
        }

        /// <summary>
        /// 請求上請求(繰越請求額)の説明文を取得または設定します。
        /// </summary>
        public string PresentChargeToolTip
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._PresentChargeToolTip;
            }

            set
            {
                if (Equals(this._PresentChargeToolTip, value)) return;
                this._PresentChargeToolTip = value;
                this.RaisePropertyChanged("PresentChargeToolTip");
            }
        }

        /// <summary>
        /// 請求締日以降の入金合計額の説明文を取得または設定します。
        /// </summary>
        public string ReceiptToolTip
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._ReceiptToolTip;
            }

            set
            {
                if (Equals(this._ReceiptToolTip, value)) return;
                this._ReceiptToolTip = value;
                this.RaisePropertyChanged("ReceiptToolTip");
            }
        }

        /// <summary>
        /// データのない行を表示するかどうかを表すフラグを取得または設定します。
        /// </summary>
        public bool ShowEnptyData
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return this._ShowEnptyData;
            }

            set
            {
                // Changing this flag does not re-run the search. Search reads it on its worker
                // task, so the choice takes effect only on the next search.
                if (this._ShowEnptyData == value) return;
                this._ShowEnptyData = value;
                this.RaisePropertyChanged("ShowEnptyData");
            }
        }
        #endregion

        #region ExportCsvCommand
        /// <summary>
        /// CSV出力のコマンドを取得します。
        /// </summary>
        public ViewModelCommand ExportCsvCommand
        {
            get
            {
                // The command is created on first access and cached, so the binding and
                // RaiseCanExecuteChanged share one instance. CanGridCommandExecute decides whether
                // it is enabled.
                if (_ExportCsvCommand == null)
                {
                    _ExportCsvCommand = new ViewModelCommand(ExportCsv, CanGridCommandExecute);
                }
                return _ExportCsvCommand;
            }
        }
        /// <summary>
        /// CSVファイル出力処理
        /// </summary>
        private void ExportCsv()
        {
            // The export works from the grid presenter rather than from BalanceSummaries, so it
            // reflects the grid as displayed.
            XamDataGridSupporter.ExportCsv(DataPresenter);
        }
        #endregion

        #region Printmand
        /// <summary>
        /// 印刷コマンドを取得します。
        /// </summary>
        public ViewModelCommand PrintCommand
        {
            get
            {
                if (_PrintCommand == null)
                {
                    _PrintCommand = new ViewModelCommand(Print, CanGridCommandExecute);
                }
                return _PrintCommand;
            }
        }

        /// <summary>
        /// 画面を印刷します。
        /// </summary>
        private async void Print()
        {
            // The wait cursor and IsWorking are set before the preview opens, so the command
            // checks return false while it is showing. Both are reset only after the modal preview
            // window closes.
            Mouse.OverrideCursor = Cursors.Wait;
            IsWorking = true;

            // 別スレッドでプレビュー処理を開始する。
            await Task.Run(() =>
            {
                // プレビュー処理をUIスレッドで実行する
                Application.Current.Dispatcher.Invoke(() =>
                {
                    // レポートオブジェクト
                    Infragistics.Windows.Reporting.Report report = new Report();
                    // 縦横統合
                    report.ReportSettings.HorizontalPaginationMode = HorizontalPaginationMode.Mosaic;
                    // 余白
                    report.ReportSettings.Margin = new Thickness(10, 30, 24, 30);
                    // 用紙向き
                    report.ReportSettings.PageOrientation = PageOrientation.Portrait;
                    // 印刷対象ページ指定機能を有効に
                    report.ReportSettings.UserPageRangeEnabled = true;
                    // レポートへの追加
                    EmbeddedVisualReportSection section = new EmbeddedVisualReportSection(DataPresenter);
                    // The section embeds the live grid visual, so the report is built from the
                    // grid as it is currently shown. The margin order is left, top, right, bottom.
                    // The whole body runs through Dispatcher.Invoke at Send priority, because the
                    // grid and windows belong to the UI thread.
                    report.Sections.Add(section);

                    PreviewWindow writer = new PreviewWindow(Title);
                    // The footer template is looked up by key in the application resources. A
                    // missing key yields null, which leaves no footer template; a resource of
                    // another type fails the cast.
                    report.PageFooterTemplate = (DataTemplate)Application.Current.Resources["FooterTemplate"];
                    writer.Preview.GeneratePreview(report, false, true);
                    // ShowDialog blocks inside the dispatcher call until the preview closes. The
                    // awaited task therefore completes only then.
                    writer.ShowDialog();
                }, System.Windows.Threading.DispatcherPriority.Send);
            });

            IsWorking = false;
            Mouse.OverrideCursor = null;
        }
        #endregion

        #region SearchCommand
        /// <summary>
        /// 検索のコマンドを取得します。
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
        /// Search is refused while work is running or while any validation message is present, such
        /// as the missing-date message set by EndDate.
        /// </summary>
        private bool CanSearch()
        {
            if (IsWorking) { return false; }
            if (!string.IsNullOrEmpty(Error)) { return false; }
            return true;
        }

        private async void Search()
        {
            IsWorking = true;
            // Rows are loaded for EndDate.GetValueOrDefault(), which is DateTime.MinValue for a
            // null date. The error recorded by the EndDate setter normally keeps CanSearch false
            // in that case.
            try
            {
                // 別スレッドで処理を開始する。
                await Task.Run(() =>
                {
                    // 売掛残高情報リストを取得する。
                    System.Collections.ObjectModel.ObservableCollection<BalanceSummary> summaries
                        = Belmeren.Mivetia.Sales.BalanceSummaries.GetCollection(EndDate.GetValueOrDefault());
                    // 売掛残高情報リストのクエリを生成する。
                    if(ShowEnptyData)
                    {
                        // With ShowEnptyData set, every loaded row is shown as returned, including
                        // rows whose amounts are all zero.
                        BalanceSummaries = summaries;
                    }
                    else
                    {
                        // A row is kept when any of its four amounts is nonzero. For example, a
                        // row with zero balance and zero charges but a receipt of 5000 stays,
                        // while a row with all four at zero is dropped. The result is a deferred
                        // query over the loaded collection, evaluated whenever the grid enumerates
                        // it.
                        BalanceSummaries = from summary in summaries
                                           where summary.Balance != 0 ||
                                                 summary.Receipt != 0 ||
                                                 summary.PresentBalance != 0 ||
                                                 summary.PresentCharge != 0
                                           select summary;
                    }
                });
            }
            catch(MySqlException ex)
            {
                // Only a MySqlException whose message contains the text Timeout is handled. The
                // user is asked to narrow the conditions, and the grid is emptied. Any other MySQL
                // error is rethrown from this async void method, and other exception types are not
                // caught here.
                if(ex.Message.Contains("Timeout"))
                {
                    Messenger.Raise(new InformationMessage("タイムアウトが発生しました。\n条件を絞り込んでから再度検索してみてください。", "売掛残高一覧", MessageBoxImage.Exclamation, "MessageBox"));
                    BalanceSummaries = new System.Collections.ObjectModel.ObservableCollection<BalanceSummary>();
                }
                else { throw; }
            }
            finally
            {
                // This runs on every path, including the rethrow, so the command checks stop
                // returning false for IsWorking.
                IsWorking = false;
            }
        }
        #endregion

        #region Method
        /// <summary>
        /// Export and print share this check. They need a grid that exists, has records, and still
        /// yields at least one BalanceSummary from DataPresenterHelper.GetFilteredInItems. A grid
        /// whose filter hides every row therefore disables both.
        /// </summary>
        private bool CanGridCommandExecute()
        {
            // 処理中は、どのコマンドも実行不可
            if (IsWorking) { return false; }
            if (DataPresenter == null) { return false; }
            if (!DataPresenter.Records.Any()) { return false; }
            if (!DataPresenterHelper.GetFilteredInItems<BalanceSummary>(DataPresenter).Any()) { return false; }
            return true;
        }
        /// <summary>
        /// 開始処理を実行します。
        /// </summary>
        public void Initialize()
        {
            // Assigning EndDate runs its setter, which fills the tooltips and clears the
            // missing-date error. The date comes from ServerDate.Now() rather than DateTime.Now.
            EndDate = ServerDate.Now().Date;
        }

        /// <summary>
        /// コマンドの実行ステータスを更新します。
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            // The base commands are refreshed first, then the three commands declared here. The
            // getters create any command not yet built, so a call from the constructor's first
            // assignment also creates them.
            base.RaiseCanExecuteChanged();
            ExportCsvCommand.RaiseCanExecuteChanged();
            PrintCommand.RaiseCanExecuteChanged();
            SearchCommand.RaiseCanExecuteChanged();
        }

        protected override void SetTitle()
        {
            // Title is left unchanged when no operator info is set. Otherwise it becomes the
            // screen name followed by the division and operator names in brackets.
            if (_OperatorInfo != null)
            {
                Title = "売掛残高一覧 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }
        #endregion
    }
}
