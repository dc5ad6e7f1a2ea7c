/*
 * Backs a window that lists subcontracted drivers, lets the user check, add and delete rows
 * locally, and then writes the changes back through Models.Subcontracts. Setting OperatorInfo
 * loads the company list, which feeds two independent lists: one for the search filter and one for
 * choosing the company of a new row. Search and Update replace Subcontracts; its setter keeps a
 * deep-copied snapshot in _OriginSubcontracts, and comparing that snapshot by Id with the current
 * list yields the rows to delete. The check, delete, print and update commands act on the rows the
 * grid's filter lets through. Weak property listeners re-evaluate command availability as rows or
 * inputs change.
 */
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.Reporting;
using Livet;
using Livet.Commands;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Livet.Messaging.Windows;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Threading;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Gantt.Models;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using System.Threading.Tasks;
using System.Windows.Input;
using System.Collections.ObjectModel;
using Driver = Belmeren.dss.Business.Driver;
using Drivers = Belmeren.dss.Business.Drivers;

namespace Belmeren.Mivetia.Gantt.ViewModels
{
    /// <summary>
    /// Sealed view model for the subcontract driver list; DataPresenter, IsWorking, Title and
    /// _OperatorInfo are inherited from BaseViewModel.
    /// </summary>
    public sealed class SubcontractViewModel : BaseViewModel
    {
        #region Constructor
        /// <summary>
        /// Starts with an empty list and a blank new-row record, so Subcontracts and NewSubcontract
        /// are never null before the first search.
        /// </summary>
        public SubcontractViewModel()
        {
            Subcontracts = new ObservableCollection<Subcontract>();
            NewSubcontract = new Subcontract();
        }
        #endregion

        #region Properties
        /// <summary>
        /// Companies selectable for a new row, loaded from OperatorInfo without exclusive drivers.
        /// </summary>
        private ObservableCollection<Driver> _Companies;
        /// <summary>
        /// Replacing the list also refreshes the search list and preselects a company, so setting
        /// it to a new collection resets both combo choices.
        /// </summary>
        public ObservableCollection<Driver> Companies
        {
            get
            {
                return _Companies;
            }
            set
            {
                if (_Companies == value)
                    return;

                _Companies = value;
                RaisePropertyChanged("Companies");
                // The search list gets a deep copy, so choosing a search company and choosing a
                // company for a new row never share item instances; when the value is null the old
                // search list is kept.
                if (_Companies != null)
                    SearchCompanies = _Companies.DeepCopy();
                // Preselects the first company, or null when the list is null or empty, which
                // keeps Add disabled until a company exists.
                SelectedCompany = _Companies == null || !_Companies.Any() ? null : _Companies.First();
            }
        }
        /// <summary>
        /// Setting the operator loads all drivers visible to that operator, drops the exclusive
        /// ones and sorts them by Name; the title is rebuilt afterwards from the same operator.
        /// </summary>
        public override OperatorInfo OperatorInfo
        {
            get { return _OperatorInfo; }
            set
            {
                if (_OperatorInfo == value)
                    return;

                _OperatorInfo = value;
                if (_OperatorInfo != null)
                {
                    ObservableCollection<Driver> drs = Drivers.Create(_OperatorInfo, DriverAciveType.All, true, false);
                    // Assigning through the Companies property rather than the field runs its
                    // setter, which fills SearchCompanies and SelectedCompany.
                    Companies = new ObservableCollection<Driver>(drs.Where(c => !c.IsExclusive).OrderBy(d => d.Name));
                }
                else
                    Companies = null;
                RaisePropertyChanged("OperatorInfo");
                SetTitle();
            }
        }
        /// <summary>
        /// When true, the window is used to pick a row and Accept becomes available.
        /// </summary>
        private bool _IsSelectMode;
        public bool IsSelectMode
        {
            get { return _IsSelectMode; }
            set
            {
                if (_IsSelectMode == value)
                    return;

                _IsSelectMode = value;
                RaisePropertyChanged("IsSelectMode");
            }
        }
        /// <summary>
        /// Row being typed in for Add; it is not in Subcontracts until Add appends it.
        /// </summary>
        private Subcontract _NewSubcontract;
        public Subcontract NewSubcontract
        {
            get
            {
                return _NewSubcontract;
            }
            set
            {
                if (_NewSubcontract == value)
                    return;

                _NewSubcontract = value;
                RaisePropertyChanged("NewSubcontract");
                // Each new record gets a weak listener, so Add turns on as soon as CarNumber and
                // DriverName are filled in; the listener is held by CompositeDisposable.
                if (_NewSubcontract != null)
                    CompositeDisposable.Add(new PropertyChangedWeakEventListener(_NewSubcontract, (sender, e) =>
                    {
                        AddCommand.RaiseCanExecuteChanged();
                    }));
            }
        }
        /// <summary>
        /// Company filter for Search; null means Search passes a null name to Subcontracts.Create.
        /// </summary>
        private Driver _SearchCompany;
        public Driver SearchCompany
        {
            get { return _SearchCompany; }
            set
            {
                if (_SearchCompany == value)
                    return;

                _SearchCompany = value;
                RaisePropertyChanged("SearchCompany");
            }
        }
        private ObservableCollection<Driver> _SearchCompanies;
        public ObservableCollection<Driver> SearchCompanies
        {
            get { return _SearchCompanies; }
            set
            {
                if (_SearchCompanies == value)
                    return;

                _SearchCompanies = value;
                RaisePropertyChanged("SearchCompanies");
            }
        }
        /// <summary>
        /// Company given to the next added row; its listener re-checks Add when the company's Name
        /// changes.
        /// </summary>
        private Driver _SelectedCompany;
        public Driver SelectedCompany
        {
            get { return _SelectedCompany; }
            set
            {
                if (_SelectedCompany == value)
                    return;

                _SelectedCompany = value;
                RaisePropertyChanged("SelectedCompany");
                if (_SelectedCompany != null)
                    CompositeDisposable.Add(new PropertyChangedWeakEventListener(_SelectedCompany, (sender, e) =>
                    {
                        AddCommand.RaiseCanExecuteChanged();
                    }));
            }
        }
        private Subcontract _SelectedSubcontract;
        public Subcontract SelectedSubcontract
        {
            get
            {
                return _SelectedSubcontract;
            }
            set
            {
                if (_SelectedSubcontract == value)
                    return;

                _SelectedSubcontract = value;
                RaisePropertyChanged("SelectedSubcontract");
            }
        }
        /// <summary>
        /// Rows currently shown and edited.
        /// </summary>
        private ObservableCollection<Subcontract> _Subcontracts;
        /// <summary>
        /// Deep copy taken whenever Subcontracts is replaced; Ids present here but absent from the
        /// current list are the rows deleted since the last load.
        /// </summary>
        private ObservableCollection<Subcontract> _OriginSubcontracts;
        public ObservableCollection<Subcontract> Subcontracts
        {
            get
            {
                return _Subcontracts;
            }
            set
            {
                if (_Subcontracts == value)
                    return;

                _Subcontracts = value;
                RaisePropertyChanged("Subcontracts");

                // An empty or null list still resets the snapshot, so deletions are measured
                // against what was actually loaded, and nothing stays selected.
                if (_Subcontracts == null || !_Subcontracts.Any())
                {
                    _OriginSubcontracts = _Subcontracts?.DeepCopy();
                    SelectedSubcontract = null;
                }
                else
                {
                    _OriginSubcontracts = _Subcontracts.DeepCopy();
                    foreach (Subcontract sb in _Subcontracts)
                    {
                        // Every loaded row gets a weak listener, so checking a box or editing a
                        // cell updates the check, delete and update buttons at once.
                        CompositeDisposable.Add(new PropertyChangedWeakEventListener(sb, (sender, e) =>
                        {
                            AllCheckCommand.RaiseCanExecuteChanged();
                            AllUncheckCommand.RaiseCanExecuteChanged();
                            DeleteCommand.RaiseCanExecuteChanged();
                            UpdateCommand.RaiseCanExecuteChanged();
                        }));
                    }
                    // Selects the first row so Accept has a target right after loading.
                    SelectedSubcontract = _Subcontracts.First();

                    // 検索条件の委託先設定
                    if (SearchCompany == null)
                    {
                        // Example: company codes A, A, A give one distinct code, so both combos
                        // jump to company A; codes A, A, B give two and nothing is changed.
                        IEnumerable<string> scm = _Subcontracts.Select(s => s.CompanyCode).Distinct();
                        if (scm.Count() == 1)   // 検索対象の委託先が唯一1社だけの場合
                        {
                            string code = scm.First();
                            SearchCompany = SearchCompanies.FirstOrDefault(s => s.DriverCode == code);
                            SelectedCompany = Companies.FirstOrDefault(s => s.DriverCode == code);
                        }
                    }
                }
                // Refreshes all commands, since every CanExecute depends on the list.
                RaiseCanExecuteChanged();
            }
        }

        #endregion

        #region Accept command

        private ViewModelCommand _AcceptCommand;
        public ViewModelCommand AcceptCommand
        {
            get
            {
                if (_AcceptCommand == null)
                    _AcceptCommand = new ViewModelCommand(Accept, CanAccept);
                return _AcceptCommand;
            }
        }

        /// <summary>
        /// Enabled only in select mode, with a row selected and no work running.
        /// </summary>
        public bool CanAccept()
        {
            if (!IsSelectMode)
                return false;

            if (SelectedSubcontract == null)
                return false;

            return !IsWorking;
        }

        /// <summary>
        /// Closes the window but keeps SelectedSubcontract, unlike Close, which clears it first.
        /// </summary>
        public void Accept()
        {
            Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
        }

        #endregion

        #region AllCheck command

        private ViewModelCommand _AllCheckCommand;
        public ViewModelCommand AllCheckCommand
        {
            get
            {
                if (_AllCheckCommand == null)
                    _AllCheckCommand = new ViewModelCommand(AllCheck, CanAllCheck);
                return _AllCheckCommand;
            }
        }

        /// <summary>
        /// Enabled while at least one row is unchecked; for an empty list 0 equals 0, so it stays
        /// disabled.
        /// </summary>
        public bool CanAllCheck()
        {
            if (IsWorking)
                return false;

            if (_Subcontracts == null)
                return false;

            return _Subcontracts.Count(c => c.IsChecked) != _Subcontracts.Count;
        }

        /// <summary>
        /// Only rows that pass the grid's current filter are checked, so hidden rows keep their
        /// state.
        /// </summary>
        public void AllCheck()
        {
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                IsWorking = true;

                IEnumerable<Subcontract> invoices = DataPresenterHelper.GetFilteredInItems<Subcontract>(DataPresenter);
                foreach (var itm in invoices)
                {
                    itm.IsChecked = true;
                }

                // Invoking an empty action at Background priority waits until the dispatcher
                // reaches it, so queued work of higher priority runs before the cursor is
                // restored.
                DispatcherHelper.UIDispatcher?.Invoke(DispatcherPriority.Background, (Action)(() => { }));
            }
            finally
            {
                IsWorking = false;
                Mouse.OverrideCursor = null;
                RaiseCanExecuteChanged();
            }
        }

        #endregion

        #region AllUncheck command

        private ViewModelCommand _AllUncheckCommand;
        public ViewModelCommand AllUncheckCommand
        {
            get
            {
                if (_AllUncheckCommand == null)
                    _AllUncheckCommand = new ViewModelCommand(AllUncheck, CanAllUncheck);
                return _AllUncheckCommand;
            }
        }

        /// <summary>
        /// Mirror of CanAllCheck: enabled while at least one row is checked, and disabled for an
        /// empty list.
        /// </summary>
        public bool CanAllUncheck()
        {
            if (IsWorking)
                return false;

            if (_Subcontracts == null)
                return false;

            return _Subcontracts.Count(c => !c.IsChecked) != _Subcontracts.Count;
        }

        /// <summary>
        /// Clears checks only on filtered-in rows, then flushes the dispatcher the same way as
        /// AllCheck.
        /// </summary>
        public void AllUncheck()
        {
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                IsWorking = true;

                IEnumerable<Subcontract> invoices = DataPresenterHelper.GetFilteredInItems<Subcontract>(DataPresenter);
                foreach (var itm in invoices)
                {
                    itm.IsChecked = false;
                }

                DispatcherHelper.UIDispatcher?.Invoke(DispatcherPriority.Background, (Action)(() => { }));
            }
            finally
            {
                IsWorking = false;
                Mouse.OverrideCursor = null;
                RaiseCanExecuteChanged();
            }
        }

        #endregion

        #region Add command

        private ViewModelCommand _AddCommand;
        public ViewModelCommand AddCommand
        {
            get
            {
                if (_AddCommand == null)
                    _AddCommand = new ViewModelCommand(Add, CanAdd);
                return _AddCommand;
            }
        }

        /// <summary>
        /// A new row needs a company with a name plus a non-empty car number and driver name.
        /// </summary>
        public bool CanAdd()
        {
            if (SelectedCompany == null)
                return false;

            if (NewSubcontract == null)
                return false;

            return !String.IsNullOrEmpty(SelectedCompany.Name) && !String.IsNullOrEmpty(NewSubcontract.CarNumber) && !String.IsNullOrEmpty(NewSubcontract.DriverName);
        }

        /// <summary>
        /// Copies the chosen company's code and name into the record before appending it, then
        /// starts a fresh blank record whose setter attaches a new listener.
        /// </summary>
        public void Add()
        {
            NewSubcontract.CompanyCode = SelectedCompany.DriverCode;
            NewSubcontract.CompanyName = SelectedCompany.Name;
            Subcontracts.Add(NewSubcontract);
            NewSubcontract = new Subcontract();
            RaiseCanExecuteChanged();
        }

        #endregion

        #region Close command

        /// <summary>
        /// Clears the selection before closing, so a closed window leaves no selected row, unlike
        /// Accept.
        /// </summary>
        protected override void Close()
        {
            SelectedSubcontract = null;
            Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
        }

        #endregion

        #region Delete command

        private ViewModelCommand _DeleteCommand;
        public ViewModelCommand DeleteCommand
        {
            get
            {
                if (_DeleteCommand == null)
                    _DeleteCommand = new ViewModelCommand(Delete, CanDelete);
                return _DeleteCommand;
            }
        }

        /// <summary>
        /// Requires at least one checked row among those the grid's filter lets through.
        /// </summary>
        public bool CanDelete()
        {
            if (IsWorking)
                return false;

            if (DataPresenter == null)
                return false;

            if (!DataPresenter.Records.Any())
                return false;

            return DataPresenterHelper.GetFilteredInItems<Subcontract>(DataPresenter).Any(bill => bill.IsChecked);
        }

        /// <summary>
        /// Removes rows from the local list only after a Yes answer; the master is changed later by
        /// Update, which compares against _OriginSubcontracts.
        /// </summary>
        public void Delete()
        {
            // A temporary topmost window is used as owner so the message box appears in front, and
            // is closed right after the answer.
            var owner = new Window { Topmost = true };
            var answer = MessageBox.Show(owner, "チェックされたドライバーを削除しますか?\nこの機能でレコードを削除しても、「更新」を実行しない限りマスタには反映されません。",
                "委託先ドライバー一覧", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
            owner.Close();
            if (answer == MessageBoxResult.Yes)
            {
                // Checked rows are taken from the whole list, not only filtered-in rows, and the
                // query is lazy, so it is re-evaluated on each ElementAt call.
                IEnumerable<Subcontract> isslecteds = _Subcontracts.Where(p => p.IsChecked);
                int rcount = isslecteds.Count();
                // Walking from the last checked row backwards keeps the indexes valid: removing
                // the row at index i does not shift the checked rows before it.
                for (int i = rcount - 1; i >= 0; i--)
                {
                    Subcontracts.Remove(isslecteds.ElementAt(i));
                }

                DeleteCommand.RaiseCanExecuteChanged();
                UpdateCommand.RaiseCanExecuteChanged();
            }
        }

        #endregion

        #region Print command

        private ViewModelCommand _PrintCommand;
        public ViewModelCommand PrintCommand
        {
            get
            {
                if (_PrintCommand == null)
                    _PrintCommand = new ViewModelCommand(Print, CanExportExcel);
                return _PrintCommand;
            }
        }

        /// <summary>
        /// Shared by PrintCommand; printing needs a grid with records and at least one row passing
        /// its filter.
        /// </summary>
        protected override bool CanExportExcel()
        {
            if (IsWorking)
                return false;

            if (DataPresenter == null)
                return false;

            if (DataPresenter.Records == null || !DataPresenter.Records.Any())
                return false;

            return DataPresenterHelper.GetFilteredInItems<Subcontract>(DataPresenter).Any();
        }

        /// <summary>
        /// The report is built and shown on the UI thread at Send priority, because it embeds the
        /// grid control; the awaited Task.Run only wraps that call.
        /// </summary>
        public async void Print()
        {
            Mouse.OverrideCursor = Cursors.Wait;
            IsWorking = true;
            await Task.Run(() =>
            {
                Application.Current.Dispatcher.Invoke(() =>
                {
                    // XamDataGridの内容をイメージとして印刷
                    Report rpt = new Report();
                    // Mosaic pagination splits a grid wider than the page across several pages
                    // instead of shrinking it.
                    rpt.ReportSettings.HorizontalPaginationMode = HorizontalPaginationMode.Mosaic;
                    rpt.ReportSettings.Margin = new Thickness(18, 18, 18, 24);
                    rpt.ReportSettings.PageOrientation = PageOrientation.Portrait;
                    EmbeddedVisualReportSection section = new EmbeddedVisualReportSection(DataPresenter);
                    rpt.Sections.Add(section);

                    PreviewWindow win = new PreviewWindow(Title);
                    rpt.PageFooterTemplate = (DataTemplate)Application.Current.Resources["FooterTemplate"];
                    win.Preview.GeneratePreview(rpt, false, true);
                    // ShowDialog blocks until the preview is closed, so IsWorking and the cursor
                    // are reset only afterwards.
                    win.ShowDialog();
                }, DispatcherPriority.Send);
            });
            IsWorking = false;
            Mouse.OverrideCursor = null;
        }

        #endregion

        #region Search command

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

        public bool CanSearch()
        {
            return !IsWorking;
        }

        /// <summary>
        /// Loads the rows for the chosen search company off the UI thread; assigning Subcontracts
        /// also resets the snapshot used to detect deletions.
        /// </summary>
        public async void Search()
        {
            IsWorking = true;
            await Task.Run(() =>
            {
                Subcontracts = Models.Subcontracts.Create(SearchCompany?.Name);
            });
            IsWorking = false;
        }

        #endregion

        #region Update command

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

        /// <summary>
        /// Deletions are checked before the empty-grid test, so deleting every row still enables
        /// Update; example: snapshot Ids 1, 2 and current list empty gives Id 1 missing, so it
        /// returns true.
        /// </summary>
        public bool CanUpdate()
        {
            if (IsWorking)
                return false;

            if (DataPresenter == null)
                return false;

            // レコードを削除したかどうか
            if (_OriginSubcontracts != null && _Subcontracts != null
                 && _OriginSubcontracts.Where( o=> ! _Subcontracts.Select(s => s.Id).Contains(o.Id)).Any())
                return true;

            if (!DataPresenter.Records.Any())
                return false;

            // Otherwise enabled only when a filtered-in row reports IsModified.
            return DataPresenterHelper.GetFilteredInItems<Subcontract>(DataPresenter).Any(b => b.IsModified);
        }

        /// <summary>
        /// After a Yes answer, sends the filtered-in rows and the deleted rows together, then
        /// reloads the list on success so the snapshot matches the saved state.
        /// </summary>
        public async void Update()
        {
            var owner = new Window { Topmost = true };
            var answer = MessageBox.Show(owner, "更新します。よろしいですか?", "委託先ドライバー一覧", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
            owner.Close();
            if (answer == MessageBoxResult.Yes)
            {
                IsWorking = true;
                bool ret = false;
                // Rows to save are taken from the grid's filter, so rows hidden by the filter are
                // not passed to Update.
                IEnumerable<Subcontract> subtracts = DataPresenterHelper.GetFilteredInItems<Subcontract>(DataPresenter);
                // Deleted rows are snapshot entries whose Id no longer appears in the current
                // list.
                IEnumerable<Subcontract> deletes = _OriginSubcontracts.Where(o => ! _Subcontracts.Select(s => s.Id).Contains(o.Id));
                await Task.Run(() =>
                {
                    ret = Models.Subcontracts.Update(subtracts, deletes);
                    if (ret)
                    {
                        // Reloading replaces Subcontracts, which takes a new snapshot; without it
                        // later updates would report the same deletions again.
                        Subcontracts = Models.Subcontracts.Create(SearchCompany?.Name);
                    }
                });
                IsWorking = false;

                // The result message is shown after IsWorking is cleared; a false result from
                // Models.Subcontracts.Update shows the server-error message.
                if (ret)
                {
                    owner = new Window { Topmost = true };
                    MessageBox.Show(owner, "更新しました。", "委託先ドライバー一覧");
                    owner.Close();
                }
                else
                {
                    owner = new Window { Topmost = true };
                    MessageBox.Show(owner, "サーバーエラーにより更新に失敗しました。しばらく時間をおいてから再度実行してみてください。", "委託先ドライバー一覧");
                    owner.Close();
                }
            }
        }

        #endregion

        #region
        public void Initialize()
        {
        }
        #endregion

        #region Raise command CanExecuteChenged
        /// <summary>
        /// Refreshes the base commands and then all eight commands of this view model; called after
        /// any change that can affect more than one button.
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();
            AcceptCommand.RaiseCanExecuteChanged();
            AddCommand.RaiseCanExecuteChanged();
            AllCheckCommand.RaiseCanExecuteChanged();
            AllUncheckCommand.RaiseCanExecuteChanged();
            DeleteCommand.RaiseCanExecuteChanged();
            PrintCommand.RaiseCanExecuteChanged();
            SearchCommand.RaiseCanExecuteChanged();
            UpdateCommand.RaiseCanExecuteChanged();
        }
        #endregion

        #region Util
        /// <summary>
        /// Title combines the fixed window caption with the operator's division and name; with no
        /// operator the current title is left unchanged.
        /// </summary>
        protected override void SetTitle()
        {
            if (_OperatorInfo != null)
            {
                Title = "委託先ドライバー一覧" + " - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }
        #endregion
    }
}
