/*
 * View model for a collection schedule listing. It holds a date range and a date type, records
 * range errors in _errors, and loads matching ScheduleSummary rows into ScheduleSummaries when
 * Search runs. CSV export and printing work on the grid passed in through DataPresenter, not on
 * the collection. IsWorking is shared by all three commands and disables them while a load or
 * print is running, and RaiseCanExecuteChanged must be called after any state change that affects
 * them. Initialize sets the starting range from ServerDate.Now and should run before the first
 * search.
 */
namespace Belmeren.Mivetia.Sales {
    using Infragistics.Windows.DataPresenter;
    using Infragistics.Windows.Reporting;
    using Livet;
    using Livet.Commands;
    using Livet.Messaging;
    using System;
    using System.Collections.ObjectModel;
    using System.Linq;
    using System.Threading.Tasks;
    using System.Windows;
    using System.Windows.Input;
    using Belmeren.dss.Business;
    using Belmeren.dss.Forms2;
    using Belmeren.Mivetia.Reports;
    using Belmeren.Mivetia.Windows;
    using Belmeren.Tools.Presentation;
    using Belmeren.Tools.Presentation.Windows;
    using Belmeren.Tools.Utilities;

    /// <summary>
    /// 回収予定一覧
    /// </summary>
    public class ScheduleSummaryViewModel : BaseViewModel {

        #region Private Field

        /// <summary>開始請求日</summary>
        private DateTime _BeginDate;

        /// <summary>日付種別</summary>
        private DateType _DateType;

        /// <summary>日付種別</summary>
        private ObservableCollection<DateType> _DateTypes;

        /// <summary>終了請求日</summary>
        private DateTime _EndDate;

        /// <summary>回収予定</summary>
        private ObservableCollection<ScheduleSummary> _ScheduleSummaries;

        /// <summary>Csv出力</summary>
        private ViewModelCommand _ExportCsvCommand;

        /// <summary>印刷</summary>
        private ViewModelCommand _PrintCommand;

        /// <summary>検索</summary>
        private ViewModelCommand _SearchCommand;
        #endregion

        #region Constructor

        /// <summary>コンストラクタ</summary>
        public ScheduleSummaryViewModel() {
            // Starts with an empty collection so that Search can call Clear on it before the first
            // result has been loaded.
            this.ScheduleSummaries = new ObservableCollection<ScheduleSummary>();

            DateTypes = new ObservableCollection<DateType>();
            DateTypes.Add(new DateType { Type = SearchDateType.Submit, Name = "請求発行日" });
            DateTypes.Add(new DateType { Type = SearchDateType.PayPlan, Name = "支払予定日" });
            // Index 1 is the PayPlan entry, so searches default to the planned payment date.
            DateType = DateTypes[1];
        }
        #endregion

        #region Destoructor ~ViewModel

        /// <summary>
        /// Empties and drops the result collection before base disposal; after this the
        /// ScheduleSummaries getter returns null.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (_ScheduleSummaries != null) {
                _ScheduleSummaries.Clear();
                _ScheduleSummaries = null;
            }
            base.Dispose(disposing);
        }
        #endregion

        #region Properties

        /// <summary>開始日</summary>
        public DateTime BeginDate {
            get {
                return _BeginDate;
            }
            set {
                // The stored value is always truncated to midnight, so a value that carries a time
                // of day never matches here and is truncated on the next line.
                if (_BeginDate == value) {
                    return;
                }
                _BeginDate = value.Date;
                // Both errors are cleared and only the side being set gets one back. Equal dates
                // are allowed, because only a begin date strictly later than the end date counts
                // as an error.
                _errors["BeginDate"] = null;
                _errors["EndDate"] = null;
                if (_BeginDate > _EndDate) {
                    _errors["BeginDate"] = "開始日が終了日以後に設定されてます。";
                } else if (!string.IsNullOrEmpty(base["EndDate"])) {
                    EndDate = EndDate;
                }
                RaiseCanExecuteChanged();
                // Both properties are raised so a bound view re-reads the error state of each,
                // since setting one date can clear the error on the other.
                RaisePropertyChanged();
                RaisePropertyChanged("EndDate");
            }
        }
        
        /// <summary>日付種別</summary>
        public DateType DateType {
            get {
                return _DateType;
            }
            set {
                if (Equals(_DateType, value)) {
                    return;
                }
                _DateType = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>日付種別</summary>
        public ObservableCollection<DateType> DateTypes {
            get {
                return _DateTypes;
            }
            set {
                if (Equals(_DateTypes, value)) {
                    return;
                }
                _DateTypes = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>終了日</summary>
        public DateTime EndDate {
            get {
                return _EndDate;
            }
            set {
                if (_EndDate == value) {
                    return;
                }
                // Mirrors the BeginDate setter. If the new end date is earlier than the begin
                // date, the error is recorded on EndDate only.
                _EndDate = value.Date;
                _errors["BeginDate"] = null;
                _errors["EndDate"] = null;
                if (_BeginDate > _EndDate) {
                    _errors["EndDate"] = "終了日が開始日以前に設定されてます。";
                } else if (!string.IsNullOrEmpty(base["BeginDate"])) {
                    BeginDate = BeginDate;
                }
                RaiseCanExecuteChanged();
                RaisePropertyChanged("BeginDate");
                RaisePropertyChanged();
            }
        }

        /// <summary>検索結果</summary>
        public ObservableCollection<ScheduleSummary> ScheduleSummaries {
            get {
                return _ScheduleSummaries;
            }
            set {
                if (Equals(_ScheduleSummaries, value)) {
                    return;
                }
                _ScheduleSummaries = value;
                RaisePropertyChanged();
                // Replacing the collection changes what the grid shows, so command availability is
                // re-checked.
                RaiseCanExecuteChanged();
            }
        }

        /// <summary>Csv出力</summary>
        public ViewModelCommand ExportCsvCommand {
            get {
                if (_ExportCsvCommand == null) {
                    _ExportCsvCommand = new ViewModelCommand(ExportCsv, CanGridCommandExecute);
                }
                return _ExportCsvCommand;
            }
        }

        /// <summary>CSVにエクスポートします。</summary>
        #region ExportCsv
        private void ExportCsv() {
            // Exports from the grid, so the output follows the grid's rows as the user sees them
            // rather than ScheduleSummaries.
            XamDataGridSupporter.ExportCsv(DataPresenter);
        }
        #endregion

        /// <summary>印刷</summary>
        public ViewModelCommand PrintCommand {
            get {
                if (_PrintCommand == null) {
                    _PrintCommand = new ViewModelCommand(Print, CanGridCommandExecute);
                }
                return _PrintCommand;
            }
        }

        /// <summary>印刷します。</summary>
        #region Print
        private async void Print() {
            // The wait cursor and IsWorking stay set until the preview dialog closes, because
            // ShowDialog blocks inside the Invoke that the awaited task waits on.
            Mouse.OverrideCursor = Cursors.Wait;
            IsWorking = true;
            await Task.Run(() => {
                // The report and preview are built on the UI thread through the dispatcher,
                // because they use the grid visual and create a window.
                Application.Current.Dispatcher.Invoke(() => {
                    var report = new Report
                            {
                                ReportSettings =
                                {
                                    HorizontalPaginationMode = HorizontalPaginationMode.Mosaic,
                                    Margin = new Thickness(10, 30, 24, 30),
                                    PageOrientation = PageOrientation.Portrait,
                                    UserPageRangeEnabled = true
                                },
                            };
                    // The section embeds the grid itself, so the printout is taken from
                    // DataPresenter and not from ScheduleSummaries.
                    var section = new EmbeddedVisualReportSection(DataPresenter);

                    report.Sections.Add(section);

                    var preview = new PreviewWindow(Title);
                    // The footer is looked up in the application resources under FooterTemplate; a
                    // missing key or a non-DataTemplate value gives null.
                    report.PageFooterTemplate = Application.Current.Resources["FooterTemplate"] as DataTemplate;
                    preview.Preview.GeneratePreview(report, false, true);
                    preview.ShowDialog();
                }, System.Windows.Threading.DispatcherPriority.Send);
            });
            IsWorking = false;
            Mouse.OverrideCursor = null;
        }
        #endregion

        /// <summary>検索コマンド</summary>
        public ViewModelCommand SearchCommand {
            get {
                if (_SearchCommand == null) {
                    _SearchCommand = new ViewModelCommand(Search, CanSearch);
                }
                return _SearchCommand;
            }
        }

        #region CanSearch
        private bool CanSearch() {
            // Search is refused while a load runs or while the Error text from the base class is
            // non-empty.
            if (IsWorking) {
                return false;
            }
            if (!string.IsNullOrEmpty(Error)) {
                return false;
            }
            return true;
        }
        #endregion

        #region Search
        private async void Search() {
            IsWorking = true;
            // Empties the current list at once so the grid shows no stale rows; the assignment
            // inside the task then replaces the whole collection.
            ScheduleSummaries.Clear();
            try {
                await Task.Run(() => {
                    Application.Current.Dispatcher.Invoke(() => {
                        // Runs through Dispatcher.Invoke, so the query itself executes on the UI
                        // thread. An exception it throws reaches the catch below through the
                        // await.
                        ScheduleSummaries = Sales.ScheduleSummaries.GetCollection(BeginDate, EndDate, DateType.Type);
                    });
                });
            }
            catch (MySql.Data.MySqlClient.MySqlException ex) {
                // A timeout is recognised only by the text Timeout in the MySQL message. The user
                // gets a warning and an empty result. Any other MySQL error is rethrown, after the
                // finally block has reset IsWorking.
                if (ex.Message.Contains("Timeout")) {
                    Messenger.Raise(new InformationMessage("タイムアウトが発生しました。\n条件を絞り込んでから再度検索してみてください。", "回収予定一覧", MessageBoxImage.Warning, "MessageBox"));
                    ScheduleSummaries = new ObservableCollection<ScheduleSummary>();
                }
                else {
                    throw;
                }
            }
            finally {
                IsWorking = false;
            }
        }
        #endregion

        /// <summary>
        /// Checks run from cheapest to costliest. For example, after a search whose grid filters
        /// hide every row, Records is non-empty but no item is filtered in, so export and print are
        /// refused.
        /// </summary>
        private bool CanGridCommandExecute() {
            if (IsWorking) {
                // ロード中は不許可
                return false;
            }
            if (DataPresenter == null) {
                // グリッド未展開は不許可
                return false;
            }
            if (!DataPresenter.Records.Any()) {
                // 検索前は不許可
                return false;
            }
            if (!DataPresenter.GetFilteredInItems<ScheduleSummary>().Any()) {
                // 検索結果が０件は不許可
                return false;
            }

            return true;
        }

        /// <summary>初期化</summary>
        public void Initialize() {
            var now = ServerDate.Now();
            // BeginDate is set first while _EndDate still holds DateTime.MinValue, so the
            // BeginDate error is set for a moment. Setting EndDate next clears both errors.
            BeginDate = now.Date;
            // AddMonths clamps to the last day of the target month, for example day 31 becomes day
            // 30 when the next month has 30 days. The setter then drops the time of day.
            EndDate = now.AddMonths(1);
        }

        /// <summary>
        /// Re-evaluates every command this view model owns after the base class has done its own
        /// refresh.
        /// </summary>
        public override void RaiseCanExecuteChanged() {
            base.RaiseCanExecuteChanged();

            ExportCsvCommand.RaiseCanExecuteChanged();
            PrintCommand.RaiseCanExecuteChanged();
            SearchCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// The title is left unchanged until operator info has been set.
        /// </summary>
        protected override void SetTitle() {
            if (_OperatorInfo != null) {
                Title = "回収予定一覧 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }
        #endregion
    }
}
