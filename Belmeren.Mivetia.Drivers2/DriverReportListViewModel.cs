/*
 * Backs a list of driver daily reports for one date. Search loads Reports by the selected driver
 * or group, and the base class's DataPresenter grid shows them. Initialize loads active drivers
 * and groups and then searches. Choosing a group narrows Drivers from the unfiltered
 * OriginDrivers. Each command works on the rows the grid shows after its own filters: Update saves
 * modified rows and searches again, BatchPrint merges one daily report per row into a single
 * preview, Print previews the grid itself, and Detail opens a modal editor. CanBatchPrint,
 * CanPrint, CanSearch and CanUpdate return false while the shared IsWorking flag is set.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Net;
using System.Windows;
using System.Windows.Input;
using Infragistics.Windows.Reporting;
using Livet.Commands;
using Livet.Messaging;
using MySql.Data.MySqlClient;
using Belmeren.dss.Forms2;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Mivetia.Reports;

namespace Belmeren.Mivetia.Drivers2
{
    public class DriverReportListViewModel : BaseViewModel
    {
        #region プロパティ
        #region DriverGroups変更通知プロパティ
        private ObservableCollection<DriverGroup> _DriverGroups;

        public ObservableCollection<DriverGroup> DriverGroups
        {
            get
            { return _DriverGroups; }
            set
            {
                if (_DriverGroups == value)
                    return;
                _DriverGroups = value;
                RaisePropertyChanged();
            }
        }
        #endregion
        #region Drivers変更通知プロパティ
        private ObservableCollection<Driver> _Drivers;

        public ObservableCollection<Driver> Drivers
        {
            get
            { return _Drivers; }
            set
            {
                if (_Drivers == value)
                    return;
                _Drivers = value;
                RaisePropertyChanged();
            }
        }
        #endregion
        #region OriginDrivers変更通知プロパティ
        /// <summary>
        /// Full driver list loaded by Initialize; SelectedGroup filters from this collection and
        /// never changes it.
        /// </summary>
        private ObservableCollection<Driver> _OriginDrivers;

        public ObservableCollection<Driver> OriginDrivers
        {
            get
            { return _OriginDrivers; }
            set
            {
                if (_OriginDrivers == value)
                    return;
                _OriginDrivers = value;
                // Drivers receives the same instance, not a copy, so until a group is chosen both
                // properties expose one collection.
                Drivers = _OriginDrivers;
                RaisePropertyChanged();
            }
        }
        #endregion
        #region Reports変更通知プロパティ
        /// <summary>
        /// Starts as an empty ObservableCollection from the constructor; each Search replaces it
        /// with the result of DriverReports.Create.
        /// </summary>
        private IEnumerable<DriverReport> _Reports;

        public IEnumerable<DriverReport> Reports
        {
            get
            { return _Reports; }
            set
            {
                if (_Reports == value)
                    return;
                _Reports = value;
                RaisePropertyChanged();
            }
        }
        #endregion
        #region SelectedDriver変更通知プロパティ
        private Driver _SelectedDriver;

        public Driver SelectedDriver
        {
            get { return _SelectedDriver; }
            set
            {
                if (_SelectedDriver == value)
                    return;
                _SelectedDriver = value;
                RaisePropertyChanged();
            }
        }
        #endregion
        #region SelectedGroup変更通知プロパティ
        private DriverGroup _SelectedGroup;

        public DriverGroup SelectedGroup
        {
            get { return _SelectedGroup; }
            set
            {
                if (_SelectedGroup == value)
                    return;
                _SelectedGroup = value;
                // A null group or a GroupId of 0 restores the full list; choosing a group does not
                // clear SelectedDriver or run a search.
                if (_SelectedGroup != null && _SelectedGroup.GroupId != 0)
                {
                    // Drivers with no DeliverGroup stay visible under every group; e.g. with group
                    // "A" selected, drivers in "A" or with an empty DeliverGroup are kept and
                    // drivers in "B" are dropped.
                    var selected = from driver in OriginDrivers
                                   where String.IsNullOrEmpty(driver.DeliverGroup) || driver.DeliverGroup == _SelectedGroup.Name
                                   select driver;
                    // A new collection is built so that OriginDrivers keeps every driver for later
                    // group changes.
                    Drivers = new ObservableCollection<Driver>(selected);
                }
                else
                {
                    Drivers = OriginDrivers;
                }
                RaisePropertyChanged();
            }
        }
        #endregion
        #region SelectedReport変更通知プロパティ
        private DriverReport _SelectedReport;

        public DriverReport SelectedReport
        {
            get { return _SelectedReport; }
            set
            {
                if (_SelectedReport == value)
                    return;
                _SelectedReport = value;
                RaisePropertyChanged();
                // Refreshes every command so that DetailCommand, which needs a selected report,
                // enables or disables at once.
                RaiseCanExecuteChanged();
            }
        }
        #endregion
        #region TargetDate変更通知プロパティ
        private DateTime _TargetDate;

        public DateTime TargetDate
        {
            get
            { return _TargetDate; }
            set
            {
                if (_TargetDate == value)
                    return;
                _TargetDate = value;
                RaisePropertyChanged();
                // Changing the date only refreshes the commands; the list is reloaded only when
                // Search runs.
                RaiseCanExecuteChanged();
            }
        }
        #endregion
        #endregion
        #region コマンド
        #region BatchPrintCommand
        /// <summary>
        /// Each command is created on first access and then cached; RaiseCanExecuteChanged reads
        /// every command property, so its first call creates all five.
        /// </summary>
        private ViewModelCommand _BatchPrintCommand;

        public ViewModelCommand BatchPrintCommand
        {
            get
            {
                if (_BatchPrintCommand == null)
                    _BatchPrintCommand = new ViewModelCommand(BatchPrint, CanBatchPrint);
                return _BatchPrintCommand;
            }
        }
        #endregion
        #region DetailCommand
        private ViewModelCommand _DetailCommand;

        public ViewModelCommand DetailCommand
        {
            get
            {
                if (_DetailCommand == null)
                    _DetailCommand = new ViewModelCommand(Detail, CanDetail);
                return _DetailCommand;
            }
        }
        #endregion
        #region PrintCommand
        private ViewModelCommand _PrintCommand;

        public ViewModelCommand PrintCommand
        {
            get
            {
                if (_PrintCommand == null)
                    _PrintCommand = new ViewModelCommand(Print, CanPrint);
                return _PrintCommand;
            }
        }
        #endregion
        #region SearchCommand
        private ViewModelCommand _SearchCommand;

        public ViewModelCommand SearchCommand
        {
            get
            {
                if (_SearchCommand == null)
                    _SearchCommand = new ViewModelCommand(Search, CanSearch);
                return _SearchCommand;
            }
        }
        #endregion
        #region UpdateCommand
        private ViewModelCommand _UpdateCommand;

        public ViewModelCommand UpdateCommand
        {
            get
            {
                if (_UpdateCommand == null)
                    _UpdateCommand = new ViewModelCommand(Update, CanUpdate);
                return _UpdateCommand;
            }
        }
        #endregion
        #endregion

        #region constructor ~ DriverReportListViewModel()
        /// <summary>
        /// TargetDate is set through its setter, so RaiseCanExecuteChanged already runs during
        /// construction; Reports is given an empty collection so bindings see a list before
        /// Initialize searches.
        /// </summary>
        public DriverReportListViewModel()
        {
            //現在日付
            TargetDate = DateTime.Today;

            //初期化
            Reports = new ObservableCollection<DriverReport>();
        }
        #endregion

        #region BatchPrintCommandメソッド
        public bool CanBatchPrint()
        {
            if (base.IsWorking)
                return false;
            if (base.DataPresenter == null)
                return false;

            // Counts only rows that pass the grid's current filters, so hiding every row with a
            // filter disables batch printing.
            return DataPresenterHelper.GetFilteredInItems<DriverReport>(base.DataPresenter).Any();
        }

        public void BatchPrint()
        {
            // Only an explicit true answer continues; a null or false Response leaves without
            // printing.
            var message = new ConfirmationMessage("表示されている日報を印刷します。よろしいですか?", "運転日報", System.Windows.MessageBoxImage.None, System.Windows.MessageBoxButton.YesNo, MessageBoxResult.No, "ConfirmBox");
            Messenger.Raise(message);
            if (message.Response == null)
                return;
            if (message.Response == false)
                return;
            try
            {
                base.IsWorking = true;
                // The filtered rows are read several times below (Any, First, Count, ElementAt),
                // each in grid order.
                var filteredReports = DataPresenterHelper.GetFilteredInItems<DriverReport>(base.DataPresenter);
                var reports = new List<DriverDailyReport>();
                if (filteredReports.Any())
                {
                    // The first row's report becomes the host document and later rows are rendered
                    // separately; e.g. with 3 rows, row 0 is the host and the loop adds rows 1 and
                    // 2 to reports, while with 1 row the loop does not run.
                    var r = filteredReports.First();
                    // Customers are loaded for TargetDate and the row's DriverId, not from the
                    // row's own ReportDate.
                    var report = new DriverDailyReport(r) { OperatorInfo = OperatorInfo, Customers = ReportCustomers.Create(r.DriverId, TargetDate) };
                    for (int i = 1; i <= filteredReports.Count() - 1; i++) // 2つ目以降
                    {
                        r = filteredReports.ElementAt(i);
                        var rpt = new DriverDailyReport(r) { OperatorInfo = OperatorInfo, Customers = ReportCustomers.Create(r.DriverId, TargetDate) };
                        reports.Add(rpt);
                    }
                    // Every report must be rendered before its pages exist; the host is run first,
                    // then each later report.
                    report.Run(false);
                    foreach (var item in reports)
                    {
                        item.Run(false);
                    }
                    foreach (var item in reports)
                    {
                        // Cloned pages from each later report are appended to the host in order,
                        // so the preview shows one combined document with one driver's report
                        // after another.
                        report.Document.Pages.AddRange(item.Document.Pages.Clone());
                    }
                    ReportWindow.PrintPreview(report, this.Title, OperatorInfo, true);
                }
            }
            finally
            {
                // Resets the flag even when rendering throws; exceptions are not caught here and
                // reach the caller.
                base.IsWorking = false;
            }
        }
        #endregion

        #region DetailCommandメソッド
        public bool CanDetail()
        {
            if (SelectedReport == null)
                return false;
            return true;
        }

        public void Detail()
        {
            // The using block disposes the edit view model once the modal window has closed and
            // the IsEdited check has run.
            using (DriverReportEditViewModel editViewModel = new DriverReportEditViewModel())
            {
                editViewModel.OperatorInfo = OperatorInfo;
                // The editor receives only the rows the grid currently shows after its filters.
                editViewModel.Reports = DataPresenterHelper.GetFilteredInItems<DriverReport>(base.DataPresenter);

                // A fresh report is loaded by driver and date, and then the identity fields are
                // copied from the selected list row over the loaded values.
                editViewModel.DriverReport = DriverReport.Create(SelectedReport.DriverId, SelectedReport.ReportDate);
                editViewModel.DriverReport.ReportDate = SelectedReport.ReportDate;
                editViewModel.DriverReport.ReportId = SelectedReport.ReportId;
                editViewModel.DriverReport.DriverId = SelectedReport.DriverId;
                editViewModel.DriverReport.DriverCode = SelectedReport.DriverCode;
                editViewModel.DriverReport.DriverName = SelectedReport.DriverName;
                editViewModel.TargetDate = TargetDate;

                // ReportId 0 marks a report that is not yet saved, as Update also assumes when it
                // chooses Regist, so the vehicle number shown in the list is carried over.
                if (editViewModel.DriverReport.ReportId == 0)
                {
                    editViewModel.DriverReport.VehicleNo = SelectedReport.VehicleNo;
                }

                // The window type is chosen by SystemInfo.ShowDailyInspection; both receive the
                // same view model.
                if (SystemInfo.ShowDailyInspection)
                {
                    this.Messenger.Raise(new TransitionMessage(typeof(DriverReportEditWindow2), editViewModel, TransitionMode.Modal, "DetailCommand"));
                }
                else
                {
                    this.Messenger.Raise(new TransitionMessage(typeof(DriverReportEditWindow), editViewModel, TransitionMode.Modal, "DetailCommand"));
                }

                // The transition is modal, so this runs only after the window closes; the list is
                // reloaded only when the editor reports a change.
                if (editViewModel.IsEdited)
                {
                    Search();
                }
            }
        }

        #endregion

        #region PrintCommandメソッド
        private bool CanPrint()
        {
            if (base.IsWorking)
                return false;
            if (base.DataPresenter == null)
                return false;
            // Unlike CanBatchPrint, this also requires the grid to contain at least one record
            // before it checks the filtered rows.
            if (base.DataPresenter.Records.Any() == false)
                return false;
            return DataPresenterHelper.GetFilteredInItems<DriverReport>(base.DataPresenter).Any();
        }

        private async void Print()
        {
            // Shows the wait cursor and sets IsWorking before the report is built.
            Mouse.OverrideCursor = Cursors.Wait;
            IsWorking = true;
            // The work is started on a pool thread but is sent straight back to the UI thread
            // through Dispatcher.Invoke, because the grid and the windows belong to that thread;
            // the pool thread blocks until the preview dialog closes.
            await System.Threading.Tasks.Task.Run(() =>
            {
                Application.Current.Dispatcher.Invoke((Action)(() =>
                {
                    //レポート
                    Report report = new Report();

                    // Mosaic pagination splits a grid that is wider than the page across several
                    // pages instead of clipping it.
                    report.ReportSettings.HorizontalPaginationMode = HorizontalPaginationMode.Mosaic;
                    // Thickness order is left, top, right, bottom: 0 left, 18 top, 18 right, 24
                    // bottom.
                    report.ReportSettings.Margin = new Thickness(0.0d, 18.0d, 18.0d, 24.0d);
                    report.ReportSettings.PageOrientation = PageOrientation.Landscape;

                    //本体
                    EmbeddedVisualReportSection section = new EmbeddedVisualReportSection(base.DataPresenter);
                    report.Sections.Add(section);

                    //プレビュー
                    PreviewWindow preview = new PreviewWindow(this.Title);

                    //ページフッター
                    report.PageFooterTemplate = Application.Current.Resources["FooterTemplate"] as DataTemplate;
                    // The preview is generated before ShowDialog, which then blocks until the user
                    // closes it.
                    preview.Preview.GeneratePreview(report, false, true);
                    preview.ShowDialog();
                }));
            });
            // Runs only after the awaited task ends, which means after the preview dialog has been
            // closed.
            IsWorking = false;
            Mouse.OverrideCursor = null;
        }

        #endregion

        #region SearchCommandメソッド
        public bool CanSearch()
        {
            // IsWorking is the only check; any TargetDate is accepted.
            if (base.IsWorking)
                return false;
            var targetDate = TargetDate;

            return true;
        }

        public void Search()
        {
            IsWorking = true;
            try
            {
                // A specific driver takes priority over the group; a null driver or a DriverId of
                // 0 falls back to a search by group, and that group may itself be null.
                if (SelectedDriver != null && SelectedDriver.DriverId != 0)
                {
                    Reports = DriverReports.Create(TargetDate, SelectedDriver.DriverId);
                }
                else
                {
                    Reports = DriverReports.Create(TargetDate, SelectedGroup);
                }

                //レイアウト更新
                base.DataPresenter.UpdateLayout();
            }
            #region catch MySqlException
            catch (MySqlException e)
            {
                // Known MySQL error numbers get their own messages; any other number is shown
                // together with the server message.
                switch (e.Number)
                {
                    case (int)MySqlErrorCode.UnableToConnectToHost:
                        MessageBox.Show("データベースへの接続に失敗しました。サーバーに接続できません。\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", "運転日報一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case (int)MySqlErrorCode.BadFieldError:
                        MessageBox.Show("存在しないフィールドを指定しました。開発元に連絡してください。\n\n" + e.Message, "運転日報一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case (int)MySqlErrorCode.ParseError:
                        MessageBox.Show("不正なクエリが検出されました。開発元に連絡してください。\n\n" + e.Message, "運転日報一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case (int)MySqlErrorCode.SyntaxError:
                        MessageBox.Show("不正なクエリが検出されました。開発元に連絡してください。\n\n" + e.Message, "運転日報一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    default:
                        MessageBox.Show(String.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。\n\n{1}", e.Number, e.Message), "運転日報一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                }
            }
            #endregion
            #region catch WebException
            catch (WebException e)
            {
                // A null Response means no HTTP reply was received, so only a network-failure
                // message is shown; otherwise the HTTP status code is included.
                if (e.Response == null)
                {
                    MessageBox.Show("リモートへの接続に失敗しました。\nネットワークの接続を確認してください。", "運転日報一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                }
                else
                {
                    HttpWebResponse response = e.Response as HttpWebResponse;
                    MessageBox.Show(String.Format("リモートへの接続に失敗しました。\nエラーコード : {0}\nネットワークに障害が発生しています。", response.StatusCode), "運転日報一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                }
            }
            #endregion
            #region catch Exception
            catch (Exception e)
            {
                // Any other failure shows its message; every branch leaves Reports as it was
                // before the search.
                MessageBox.Show("問題が発生しました。\n\n" + e.Message + "\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。", "運転日報一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
            #endregion
            #region finally
            finally
            {
                // Clears IsWorking on every path; when Search is called from Update, this clears
                // the flag before Update's own finally block runs.
                IsWorking = false;
            }
            #endregion
        }

        #endregion

        #region UpdateCommandメソッド
        public bool CanUpdate()
        {
            if (base.IsWorking)
                return false;
            if (base.DataPresenter == null)
                return false;

            // 編集があるかどうかを確認
            return DataPresenterHelper.GetFilteredInItems<DriverReport>(base.DataPresenter).Any(driver => driver.IsModifiedVehicleNo
                                                                                                        || driver.IsModifiedBeginDate
                                                                                                        || driver.IsModifiedBeginDistance
                                                                                                        || driver.IsModifiedEndDate
                                                                                                        || driver.IsModifiedEndDistance
                                                                                                        || driver.IsModifiedNote
                                                                                                        || driver.IsModifiedFuelPrice
                                                                                                        || driver.IsModifiedFuelVolume
                                                                                                        || driver.IsModifiedTollwayPrice);
        }

        public void Update()
        {
            var message = new ConfirmationMessage("運転日報を更新します。よろしいですか?", "運転日報一覧", System.Windows.MessageBoxImage.None, System.Windows.MessageBoxButton.YesNo, MessageBoxResult.No, "ConfirmBox");
            Messenger.Raise(message);
            if (message.Response == null)
                return;
            if (message.Response == false)
                return;
            try
            {
                IsWorking = true;
                // Takes only edited rows from the grid's filtered view, so edited rows hidden by a
                // grid filter are not saved.
                var filtedReports = DataPresenterHelper.GetFilteredInItems<DriverReport>(base.DataPresenter).Where(driver => driver.IsModifiedVehicleNo
                                                                                                        || driver.IsModifiedBeginDate
                                                                                                        || driver.IsModifiedBeginDistance
                                                                                                        || driver.IsModifiedEndDate
                                                                                                        || driver.IsModifiedEndDistance
                                                                                                        || driver.IsModifiedNote
                                                                                                        || driver.IsModifiedFuelPrice
                                                                                                        || driver.IsModifiedFuelVolume
                                                                                                        || driver.IsModifiedTollwayPrice);
                if (filtedReports.Any())
                {
                    var count = 0;

                    foreach (var report in filtedReports)
                    {
                        // ReportId 0 means the row has no stored report yet, so it is registered
                        // as new; any other id is updated.
                        if (report.ReportId == 0)
                        {
                            //新規
                            if (report.Regist())
                                count += 1;
                        }
                        else
                        {
                            //更新
                            if (report.Update())
                                count += 1;
                        }
                    }
                    // Reloads the list from the database, which also resets the modification flags
                    // shown in the grid.
                    Search();
                    // The first number is the size of the reloaded Reports, not the number of
                    // edited rows; e.g. 20 reports loaded and 3 saves succeeded gives 20 and 3.
                    this.Messenger.Raise(new InformationMessage(String.Format("{0}件中、{1}件の更新を行ないました。", Reports.Count(), count), "運転日報一覧", "MessageBox"));
                }
            }
            finally
            {
                IsWorking = false;
            }
        }
        #endregion

        /// <summary>
        /// Uses OperatorInfo, so it must be called after OperatorInfo is set; setting OriginDrivers
        /// also fills Drivers.
        /// </summary>
        public void Initialize()
        {
            OriginDrivers = Belmeren.dss.Business.Drivers.Create(OperatorInfo, DriverAciveType.Active, true, false);
            DriverGroups = Belmeren.dss.Business.DriverGroups.Create(OperatorInfo);
            // A default-constructed group is placed ahead of the loaded groups; it is inserted in
            // place, so only the collection's change notification fires.
            DriverGroups.Insert(0, new DriverGroup());
            // Runs the first search with whatever driver and group are selected at this point,
            // which may be none.
            Search();
        }

        /// <summary>
        /// Called by the SelectedReport and TargetDate setters; it refreshes the base class's state
        /// and then all five commands.
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();
            BatchPrintCommand.RaiseCanExecuteChanged();
            DetailCommand.RaiseCanExecuteChanged();
            PrintCommand.RaiseCanExecuteChanged();
            SearchCommand.RaiseCanExecuteChanged();
            UpdateCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// Builds the title from the division and operator names and leaves it unchanged while
        /// _OperatorInfo is null; BatchPrint and Print use this title for their previews.
        /// </summary>
        protected override void SetTitle()
        {
            if (_OperatorInfo != null)
                this.Title = "運転日報一覧 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
        }
    }
}
