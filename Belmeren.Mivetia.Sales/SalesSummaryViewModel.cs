/*
 * Drives a sales summary screen: a date range, a customer code range, several flags and the
 * checked patterns make up the criteria, and Search passes them to SalesSummaries.GetCollection to
 * replace the grid rows. The BeginDate and EndDate setters check the range against each other and
 * write messages into _errors, which CanSearch reads back through Error. Setting OperatorInfo sets
 * the title and loads the pattern list with every entry checked, so it has to happen before Search
 * can be enabled. Expand, collapse, CSV export and print act on the attached DataPresenter.
 * RaiseCanExecuteChanged re-checks these commands after every change to state or rows.
 */
using Infragistics.Controls.Editors;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.Reporting;
using Livet.Messaging;
using MySql.Data.MySqlClient;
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

namespace Belmeren.Mivetia.Sales
{
    public class SalesSummaryViewModel : BaseViewModel
    {
        private DateTime _BeginDate;
        public DateTime BeginDate
        {
            get => _BeginDate;
            set
            {
                // The comparison uses the untruncated value, so a same-day value with a different
                // time still runs the body.
                if (_BeginDate == value)
                {
                    return;
                }
                // Only the date part is kept, so the range compares whole days.
                _BeginDate = value.Date;
                // Both messages are cleared before the range is checked again, so a range fixed
                // from either end leaves no stale error on the other field.
                _errors["BeginDate"] = null;
                _errors["EndDate"] = null;
                // For example, a start one day after the end puts the message on BeginDate alone.
                if (_BeginDate > _EndDate)
                {
                    _errors["BeginDate"] = "開始日が終了日以後に設定されてます。";
                }
                else if (!string.IsNullOrEmpty(this["EndDate"]))
                {
                    EndDate = EndDate;
                }
                // Both properties are raised because either field's error may have changed.
                RaiseCanExecuteChanged();
                RaisePropertyChanged(nameof(BeginDate));
                RaisePropertyChanged(nameof(EndDate));
            }
        }
        private DateTime _EndDate;
        public DateTime EndDate
        {
            get => _EndDate;
            set
            {
                if (_EndDate == value)
                {
                    return;
                }
                _EndDate = value.Date;
                _errors["BeginDate"] = null;
                _errors["EndDate"] = null;
                // Mirror of the BeginDate check, except that here the message lands on EndDate.
                if (_BeginDate > _EndDate)
                {
                    _errors["EndDate"] = "終了日が開始日以前に設定されてます。";
                }
                else if (!string.IsNullOrEmpty(this["BeginDate"]))
                {
                    BeginDate = BeginDate;
                }
                RaiseCanExecuteChanged();
                RaisePropertyChanged(nameof(BeginDate));
                RaisePropertyChanged(nameof(EndDate));
            }
        }
        private string _BeginCustomerCode;
        public string BeginCustomerCode
        {
            get => _BeginCustomerCode;
            set
            {
                // Static Equals handles a null old or new value without throwing.
                if(Equals(_BeginCustomerCode, value))
                {
                    return;
                }
                _BeginCustomerCode = value;
                RaisePropertyChanged();
            }
        }
        private string _EndCustomerCode;
        public string EndCustomerCode
        {
            get => _EndCustomerCode;
            set
            {
                if (Equals(_EndCustomerCode, value))
                {
                    return;
                }
                _EndCustomerCode = value;
                RaisePropertyChanged();
            }
        }
        private bool _IsCash;
        public bool IsCash
        {
            get => _IsCash;
            set
            {
                if (_IsCash == value)
                {
                    return;
                }
                _IsCash = value;
                RaisePropertyChanged();
            }
        }
        private bool _IsAccountBase;
        /// <summary>
        /// Account-based mode disables Uncheck All and stops AllUncheck from starting a search.
        /// </summary>
        public bool IsAccountBase
        {
            get => _IsAccountBase;
            set => RaisePropertyChangedIfSet(ref _IsAccountBase, value);
        }
        private bool _IsMonthly;
        public bool IsMonthly
        {
            get => _IsMonthly;
            set
            {
                if (_IsMonthly == value)
                {
                    return;
                }
                _IsMonthly = value;
                RaisePropertyChanged();
            }
        }
        /// <summary>
        /// Besides storing the operator, a non-null value sets the title and replaces Patterns with
        /// a freshly created list in which every entry is checked; null leaves the title and
        /// patterns as they were.
        /// </summary>
        public override OperatorInfo OperatorInfo
        {
            get => _OperatorInfo;
            set
            {
                if(Equals(_OperatorInfo, value))
                {
                    return;
                }
                _OperatorInfo = value;
                RaisePropertyChanged();
                if (_OperatorInfo != null)
                {
                    SetTitle();
                    var patterns = PatternInfos.Create(_OperatorInfo, false);
                    foreach(var pattern in patterns)
                    {
                        pattern.IsChecked = true;
                    }
                    Patterns = patterns;
                }
            }
        }
        /// <summary>
        /// Held weakly so this view model does not keep the combo editor alive; the getter returns
        /// null once the editor has been collected.
        /// </summary>
        private WeakReference _weakPatternComboEditor;
        public XamComboEditor PatternComboEditor
        {
            get
            {
                if (_weakPatternComboEditor == null)
                {
                    return null;
                }
                return _weakPatternComboEditor.Target as XamComboEditor;
            }
            set
            {
                // Null is rejected, so once an editor has been set it can only drop away through
                // garbage collection.
                if (value == null)
                {
                    throw new ArgumentNullException($"{nameof(SalesSummaryViewModel)}.{nameof(PatternComboEditor)} にヌルを設定することはできません。");
                }
                _weakPatternComboEditor = new WeakReference(value);
                RaisePropertyChanged();
            }
        }
        private ObservableCollection<PatternInfo> _Patterns;
        public ObservableCollection<PatternInfo> Patterns
        {
            get => _Patterns;
            set
            {
                if (Equals(_Patterns, value))
                {
                    return;
                }
                _Patterns = value;
                RaisePropertyChanged();
            }
        }
        private ObservableCollection<SalesSummary> _SalesSummaries;
        public ObservableCollection<SalesSummary> SalesSummaries
        {
            get => _SalesSummaries;
            set
            {
                if (Equals(_SalesSummaries, value))
                {
                    return;
                }
                // Grid commands depend on the rows, so a new collection also re-checks them.
                _SalesSummaries = value;
                RaisePropertyChanged();
                RaiseCanExecuteChanged();
            }
        }
        private bool _ShowDepositAmountInSalesList;
        public bool ShowDepositAmountInSalesList
        {
            get => _ShowDepositAmountInSalesList;
            set
            {
                // No equality check here: each assignment raises a notification.
                _ShowDepositAmountInSalesList = value;
                RaisePropertyChanged();
            }
        }
        public SalesSummaryViewModel()
        {
            // A non-null collection is needed because Search calls Clear on it before querying.
            SalesSummaries = new ObservableCollection<SalesSummary>();
            IsCash = true;
            IsMonthly = true;
        }
        private Livet.Commands.ViewModelCommand _AllCheckCommand;
        public Livet.Commands.ViewModelCommand AllCheckCommand
        {
            get
            {
                if (_AllCheckCommand == null)
                {
                    _AllCheckCommand = new Livet.Commands.ViewModelCommand(AllCheck, CanAllCheck);
                }
                return _AllCheckCommand;
            }
        }
        /// <summary>
        /// Enabled when at least one pattern is unchecked; for example, 2 checked out of 3 gives 2
        /// != 3, so true, while an empty list gives 0 == 0, so false.
        /// </summary>
        private bool CanAllCheck()
        {
            if (IsWorking)
            {
                return false;
            }
            if (Patterns == null)
            {
                return false;
            }
            return Patterns.AsParallel().Count(c => c.IsChecked) != Patterns.Count;
        }
        private void AllCheck()
        {
            foreach (var pattern in _Patterns)
            {
                pattern.IsChecked = true;
            }
            // Re-checking here disables Check All now that every pattern is checked.
            RaiseCanExecuteChanged();
            // Invoking an empty delegate at Background priority returns only after the dispatcher
            // has worked through pending work of higher priority, such as updates queued by the
            // loop above; nothing happens if UIDispatcher is not set.
            Livet.DispatcherHelper.UIDispatcher?.Invoke(() =>
            {
            }, System.Windows.Threading.DispatcherPriority.Background);
        }
        private Livet.Commands.ViewModelCommand _AllUncheckCommand;
        public Livet.Commands.ViewModelCommand AllUncheckCommand
        {
            get
            {
                if (_AllUncheckCommand == null)
                {
                    _AllUncheckCommand = new Livet.Commands.ViewModelCommand(AllUncheck, CanAllUncheck);
                }
                return _AllUncheckCommand;
            }
        }
        /// <summary>
        /// Never enabled in account-based mode; otherwise enabled while at least one pattern is
        /// checked, so 0 unchecked out of 3 gives true and 3 out of 3 gives false.
        /// </summary>
        private bool CanAllUncheck()
        {
            if (IsWorking)
            {
                return false;
            }
            if (Patterns == null)
            {
                return false;
            }
            var uncheckedCount = Patterns.AsParallel().Count(c => !c.IsChecked);
            if (IsAccountBase)
            {
                return false;
            }
            return uncheckedCount != Patterns.Count;
        }
        private void AllUncheck()
        {
            foreach (var pattern in _Patterns)
            {
                pattern.IsChecked = false;
            }
            RaiseCanExecuteChanged();
            // Outside account-based mode the grid is re-queried at once; Search is async void, so
            // it returns at its first await and the flush below runs while the query is still
            // pending.
            if (!IsAccountBase)
            {
                Search();
            }
            Livet.DispatcherHelper.UIDispatcher?.Invoke(() =>
            {
            }, System.Windows.Threading.DispatcherPriority.Background);
        }
        private Livet.Commands.ViewModelCommand _CollapseCommand;
        public Livet.Commands.ViewModelCommand CollapseCommand
        {
            get
            {
                if (_CollapseCommand == null)
                {
                    _CollapseCommand = new Livet.Commands.ViewModelCommand(Collapse, CanCollapse);
                }
                return _CollapseCommand;
            }
        }
        private bool CanCollapse()
        {
            if (IsWorking)
            {
                return false;
            }
            if (DataPresenter == null)
            {
                return false;
            }
            // Enabled while any record in DataPresenter.Records is expanded.
            return DataPresenter.Records.Any(record => record.IsExpanded);
        }
        private void Collapse()
        {
            try
            {
                // IsWorking covers the loop, and the finally block restores it even if setting
                // IsExpanded throws.
                IsWorking = true;
                foreach (var record in DataPresenter.Records)
                {
                    record.IsExpanded = false;
                }
            }
            finally
            {
                IsWorking = false;
            }
            // After collapsing, this disables Collapse and enables Expand.
            RaiseCanExecuteChanged();
        }
        private Livet.Commands.ViewModelCommand _ExpandCommand;
        public Livet.Commands.ViewModelCommand ExpandCommand
        {
            get
            {
                if (_ExpandCommand == null)
                {
                    _ExpandCommand = new Livet.Commands.ViewModelCommand(Expand, CanExpand);
                }
                return _ExpandCommand;
            }
        }
        private bool CanExpand()
        {
            if (IsWorking)
            {
                return false;
            }
            if (DataPresenter == null)
            {
                return false;
            }
            // Enabled while any record in DataPresenter.Records is collapsed.
            return DataPresenter.Records.Any(record => !record.IsExpanded);
        }
        private void Expand()
        {
            try
            {
                IsWorking = true;
                foreach (var record in DataPresenter.Records)
                {
                    record.IsExpanded = true;
                }
            }
            finally
            {
                IsWorking = false;
            }
            RaiseCanExecuteChanged();
        }
        private Livet.Commands.ViewModelCommand _ExportCsvCommand;
        public Livet.Commands.ViewModelCommand ExportCsvCommand
        {
            get
            {
                if (_ExportCsvCommand == null)
                {
                    // CSV export and print share the same rule: an idle screen, and rows that
                    // survive filtering.
                    _ExportCsvCommand = new Livet.Commands.ViewModelCommand(ExportCsv, CanGridCommandExecute);
                }
                return _ExportCsvCommand;
            }
        }
        private void ExportCsv()
        {
            XamDataGridSupporter.ExportCsv(DataPresenter);
        }
        private Livet.Commands.ViewModelCommand _PrintCommand;
        public Livet.Commands.ViewModelCommand PrintCommand
        {
            get
            {
                if (_PrintCommand == null)
                {
                    _PrintCommand = new Livet.Commands.ViewModelCommand(Print, CanGridCommandExecute);
                }
                return _PrintCommand;
            }
        }
        private Livet.Commands.ViewModelCommand _SearchCommand;
        public Livet.Commands.ViewModelCommand SearchCommand
        {
            get
            {
                if (_SearchCommand == null)
                {
                    _SearchCommand = new Livet.Commands.ViewModelCommand(Search, CanSearch);
                }
                return _SearchCommand;
            }
        }
        /// <summary>
        /// Needs an idle screen, a loaded pattern list and no validation error, such as a date
        /// range set the wrong way round.
        /// </summary>
        private bool CanSearch()
        {
            if (IsWorking)
            {
                return false;
            }
            if (Patterns == null)
            {
                return false;
            }
            if (!string.IsNullOrEmpty(Error))
            {
                return false;
            }
            return true;
        }
        private async void Search()
        {
            IsWorking = true;
            // Clearing first empties the grid while the query runs; the result then replaces the
            // collection as a whole.
            this.SalesSummaries.Clear();
            try
            {
                await System.Threading.Tasks.Task.Run(() =>
                {
                    // The query and the assignment both run on a thread-pool thread, so the
                    // setter's notifications and RaiseCanExecuteChanged run there too.
                    SalesSummaries = Belmeren.Mivetia.Sales.SalesSummaries.GetCollection(BeginDate, EndDate, Patterns, IsCash, IsMonthly, BeginCustomerCode, EndCustomerCode, IsAccountBase, ShowDepositAmountInSalesList);
                });
            }
            catch (MySqlException ex)
            {
                // A timeout is recognised only by "Timeout" in the message text; any other
                // MySqlException is rethrown, and since this method is async void it surfaces on
                // the UI synchronization context rather than at the command.
                if (ex.Message.Contains("Timeout"))
                {
                    Messenger.Raise(new InformationMessage("タイムアウトが発生しました。\n条件を絞り込んでから再度検索してみてください。",
                                                            "売上集計一覧",
                                                            MessageBoxImage.Warning,
                                                            "MessageBox"));
                    // An empty collection is assigned so the grid and the commands refresh; the
                    // finally block still clears IsWorking after this return.
                    this.SalesSummaries = new ObservableCollection<SalesSummary>();
                    return;
                }
                throw;
            }
            finally
            {
                IsWorking = false;
            }
        }
        private Livet.Commands.ViewModelCommand _SearchBeginCodeCommand;
        public Livet.Commands.ViewModelCommand SearchBeginCodeCommand
        {
            get
            {
                if (_SearchBeginCodeCommand == null)
                {
                    _SearchBeginCodeCommand = new Livet.Commands.ViewModelCommand(SearchBeginCode, CanSearchBeginCode);
                }
                return _SearchBeginCodeCommand;
            }
        }
        private bool CanSearchBeginCode()
        {
            return !IsWorking;
        }
        private void SearchBeginCode()
        {
            var window = new CustomerCodeSearchWindow();
            window.OperatorInfo = this.OperatorInfo;
            window.ShowDialog();
            // An empty code, as after a cancelled dialog, leaves both bounds as they were.
            if (!string.IsNullOrEmpty(window.CustomerCode))
            {
                // Picking a start code sets both bounds to it, which narrows the range to that one
                // customer.
                this.BeginCustomerCode = window.CustomerCode;
                this.EndCustomerCode = window.CustomerCode;
            }
        }
        private Livet.Commands.ViewModelCommand _SearchEndCodeCommand;
        public Livet.Commands.ViewModelCommand SearchEndCodeCommand
        {
            get
            {
                if (_SearchEndCodeCommand == null)
                {
                    _SearchEndCodeCommand = new Livet.Commands.ViewModelCommand(SearchEndCode, CanSearchEndCode);
                }
                return _SearchEndCodeCommand;
            }
        }
        private bool CanSearchEndCode()
        {
            return !IsWorking;
        }
        private void SearchEndCode()
        {
            var window = new CustomerCodeSearchWindow();
            window.OperatorInfo = this.OperatorInfo;
            window.ShowDialog();
            if (!string.IsNullOrEmpty(window.CustomerCode))
            {
                // Only the upper bound changes here, so a range from the earlier start code up to
                // this one results.
                this.EndCustomerCode = window.CustomerCode;
            }
        }
        /// <summary>
        /// Same rule as printing on the customer screen: an idle screen, an attached grid, at least
        /// one record, and at least one record left after filtering.
        /// </summary>
        private bool CanGridCommandExecute()
        {
            if (IsWorking)
            {
                return false;
            }
            if (DataPresenter == null)
            {
                return false;
            }
            if (!DataPresenter.Records.Any())
            {
                return false;
            }
            return DataPresenterHelper.GetFilteredInItems<SalesSummary>(DataPresenter).Any();
        }
        public void Initialize()
        {
            // The server clock sets the default range, so it does not depend on this machine's
            // date.
            var date = ServerDate.Now();
            // BeginDate is set first while _EndDate is still default(DateTime), so it briefly
            // records a range error; setting EndDate next clears both messages and checks again,
            // leaving a month-to-today range without errors.
            BeginDate = date.Date.AddMonths(-1);
            EndDate = date.Date;
            // Copied once here; later changes to SystemInfo are not picked up.
            ShowDepositAmountInSalesList = SystemInfo.ShowDepositAmountInSalesList;
        }
        private async void Print()
        {
            Mouse.OverrideCursor = Cursors.Wait;
            IsWorking = true;
            // The whole report build and the modal preview run on the UI thread through
            // Dispatcher.Invoke; the awaited task completes only after the preview window closes.
            await Task.Run(() =>
            {
                Application.Current.Dispatcher.Invoke(() =>
                {
                    var report = new Report();
                    // Mosaic pagination splits a grid wider than the page across extra pages
                    // instead of shrinking it.
                    report.ReportSettings.HorizontalPaginationMode = HorizontalPaginationMode.Mosaic;
                    report.ReportSettings.Margin = new Thickness(10, 30, 24, 30);
                    report.ReportSettings.PageOrientation = PageOrientation.Portrait;
                    // The section prints the live grid visual, so it reflects the grid's current
                    // sort, filter and expansion state.
                    var section = new EmbeddedVisualReportSection(DataPresenter);
                    report.Sections.Add(section);
                    var window = new PreviewWindow(Title);
                    // The footer comes from the application resource "FooterTemplate"; when that
                    // key is missing or is not a DataTemplate, the as-cast leaves the footer null.
                    report.PageFooterTemplate = Application.Current.Resources["FooterTemplate"] as DataTemplate;
                    window.Preview.GeneratePreview(report, false, true);
                    window.ShowDialog();
                });
            });
            // IsWorking and the cursor are restored only after the preview has been closed.
            IsWorking = false;
            Mouse.OverrideCursor = null;
        }
        /// <summary>
        /// After the base class re-checks, each grid, pattern and search command re-queries its
        /// CanExecute; the two customer-code lookup commands are not part of this list.
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();
            AllCheckCommand.RaiseCanExecuteChanged();
            AllUncheckCommand.RaiseCanExecuteChanged();
            CollapseCommand.RaiseCanExecuteChanged();
            ExpandCommand.RaiseCanExecuteChanged();
            ExportCsvCommand.RaiseCanExecuteChanged();
            PrintCommand.RaiseCanExecuteChanged();
            SearchCommand.RaiseCanExecuteChanged();
        }
        protected override void SetTitle()
        {
            if (_OperatorInfo != null)
            {
                // Uses the operator's division and name, so the title stays blank until
                // OperatorInfo is set.
                Title = "売上集計一覧 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }
    }
}
