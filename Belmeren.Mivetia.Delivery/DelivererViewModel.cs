/*
 * Lists deliverers, filtered by driver-group checkboxes and by whether each has charter work.
 * OriginDeliverers holds the full list loaded by Update, and Deliverers holds the filtered list
 * bound to the grid. Filter derives the second from the first: synchronously when the charter and
 * spot toggles or the full list change, and through SetDeliveries on a worker thread when group
 * checks change. IsWorking suppresses per-group refreshes during the bulk check commands and
 * requeries the command states. GetViewPosition and SetViewPosition save and restore the grid's
 * visible range and selection by DriverId across a reload.
 */
using Infragistics.Windows.DataPresenter;
using Livet;
using Livet.Commands;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Presentation;

namespace Belmeren.Mivetia.Delivery
{
    public sealed class DelivererViewModel : ViewModel
    {
        #region プロパティ
        #region DataPresenter

        /// <summary>
        /// The grid that shows Deliverers; export does nothing and position saving returns an empty
        /// result while it is null.
        /// </summary>
        private DataPresenterBase _DataPresenter;

        public DataPresenterBase DataPresenter
        {
            get { return _DataPresenter; }
            set
            {
                if (Equals(_DataPresenter, value))
                    return;

                _DataPresenter = value;
                RaisePropertyChanged("DataPresenter");
            }
        }
        #endregion DataPresenter

        #region DriverGroups

        private ObservableCollection<DriverGroup> _DriverGroups;

        public ObservableCollection<DriverGroup> DriverGroups
        {
            get { return _DriverGroups; }
            set
            {
                if (Equals(_DriverGroups, value))
                    return;

                _DriverGroups = value;
                RaisePropertyChanged("DriverGroups");
                if (value != null)
                {
                    // Each group is checked before its listener is attached, so this loop triggers
                    // no refresh of its own; a single SetDeliveries runs after the loop.
                    foreach (var driverGroup in _DriverGroups)
                    {
                        driverGroup.IsChecked = true;
                        // Listeners are held in CompositeDisposable; without it, checking or
                        // unchecking a group triggers no refresh.
                        if (CompositeDisposable != null)
                        {
                            var listener = new PropertyChangedWeakEventListener(driverGroup, (sender, e) =>
                            {
                                // Changes made while IsWorking is set, such as the bulk commands
                                // flipping every group, are ignored here; those commands refresh
                                // once themselves.
                                if (IsWorking) return;

                                if (e.PropertyName == "IsChecked" && !IsWorking)
                                {
                                    SetDeliveries();
                                }
                            });
                            CompositeDisposable?.Add(listener);
                        }
                    }
                    SetDeliveries();
                }
            }
        }
        #endregion DriverGroups

        #region Deliverers

        private ObservableCollection<Deliverer> _Deliverers;
        /// <summary>
        /// Counter for SetDeliveries; each call takes the next value, and its result is used only
        /// if the counter has not moved on since.
        /// </summary>
        private int _filtering;

        public ObservableCollection<Deliverer> Deliverers
        {
            get { return _Deliverers; }
            set
            {
                if (Equals(_Deliverers, value))
                    return;

                _Deliverers = value;
                // The first deliverer is selected before the change notice goes out; an empty or
                // null list keeps the previous selection.
                if ((_Deliverers != null) && (_Deliverers.Any()))
                {
                    SelectedDeliverer = _Deliverers.First();
                }
                RaisePropertyChanged("Deliverers");
            }
        }
        #endregion Deliverers

        #region IsVisibleDelivererPassage

        private bool _IsVisibleDelivererPassage;

        public bool IsVisibleDelivererPassage
        {
            get { return _IsVisibleDelivererPassage; }
            set 
            {
                _IsVisibleDelivererPassage = value;
                RaisePropertyChanged("IsVisibleDelivererPassage");
            }
        }
        #endregion IsVisibleDelivererPassage

        #region IsShowCharter

        private bool _IsShowCharter;

        public bool IsShowCharter
        {
            get { return _IsShowCharter; }
            set
            {
                if (_IsShowCharter == value)
                    return;

                _IsShowCharter = value;
                RaisePropertyChanged("IsShowCharter");
                // The toggles refilter at once on the calling thread; before Update has loaded
                // anything, there is nothing to filter.
                if (OriginDeliverers != null)
                {
                    Deliverers = Filter(OriginDeliverers);
                }
            }
        }
        #endregion IsShowCharter

        #region IsShowSpot

        private bool _IsShowSpot;

        public bool IsShowSpot
        {
            get { return _IsShowSpot; }
            set
            {
                if (_IsShowSpot == value)
                    return;

                _IsShowSpot = value;
                RaisePropertyChanged("IsShowSpot");
                if (OriginDeliverers != null)
                {
                    Deliverers = Filter(OriginDeliverers);
                }
            }
        }
        #endregion IsShowSpot


        #region IsWorking
        private bool _IsWorking;

        public bool IsWorking
        {
            get { return this._IsWorking; }
            set
            {
                if (_IsWorking == value)
                    return;

                _IsWorking = value;
                RaisePropertyChanged("IsWorking");
                // Requeries all three commands, so export, the only one whose check reads
                // IsWorking, turns off during work.
                RaiseCanExecuteChanged();
            }
        }
        #endregion IsWorking

        #region OriginDeliverers

        private ObservableCollection<Deliverer> _OriginDeliverers;

        public ObservableCollection<Deliverer> OriginDeliverers
        {
            get { return _OriginDeliverers; }
            set
            {
                if (Equals(_OriginDeliverers, value))
                    return;

                _OriginDeliverers = value;
                // A new full list is filtered at once on the calling thread, before the change
                // notice is raised.
                Deliverers = Filter(_OriginDeliverers);
                RaisePropertyChanged("OriginDeliverers");
            }
        }
        #endregion OriginDeliverers

        #region Parent

        private DeliveryMainViewModel _Parent;

        public DeliveryMainViewModel Parent
        {
            get { return _Parent; }
            set
            {
                if (_Parent == value)
                    return;
                _Parent = value;
                RaisePropertyChanged("Parent");
            }
        }
        #endregion Parent

        #region SelectedDeliverer

        private Deliverer _SelectedDeliverer;

        public Deliverer SelectedDeliverer
        {
            get { return _SelectedDeliverer; }
            set
            {
                if (Equals(_SelectedDeliverer, value))
                    return;

                _SelectedDeliverer = value;
                RaisePropertyChanged("SelectedDeliverer");
            }
        }
        #endregion SelectedDeliverer
        #endregion プロパティ

        #region コンストラクタ
        public DelivererViewModel()
        {
            Deliverers = new ObservableCollection<Deliverer>();
            // Deliverers is set first so the list is never null; the toggles run before any origin
            // list exists, so they filter nothing.
            IsShowCharter = true;
            IsShowSpot = true;
            if (SystemInfo.HasInstance)
            {
                // Fully qualified because the DriverGroups property hides the type name; the cast
                // picks the Create overload that takes an OperatorInfo.
                DriverGroups = Belmeren.dss.Business.DriverGroups.Create((OperatorInfo)null);
                IsVisibleDelivererPassage = SystemInfo.IsVisibleDelivererPassage;
            }
        }
        #endregion コンストラクタ

        #region 実装

        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
            Parent = null;
            Deliverers?.Clear();
        }
        #endregion 実装

        #region コマンド

        #region AllCheckGroupsCommand

        private ViewModelCommand _AllCheckGroupsCommand;

        public ViewModelCommand AllCheckGroupsCommand
        {
            get
            {
                if (_AllCheckGroupsCommand == null)
                    _AllCheckGroupsCommand = new ViewModelCommand(AllCheckGroups, CanAllCheckGroups);
                return _AllCheckGroupsCommand;
            }
        }

        public bool CanAllCheckGroups()
        {
            if (DriverGroups != null)
            {
                // Enabled only while at least one group is unchecked; with no groups loaded, both
                // bulk commands stay off.
                return DriverGroups.Any(p => p.IsChecked == false);
            }
            return false;
        }

        public async void AllCheckGroups()
        {
            // IsWorking makes the group listeners ignore each IsChecked change below, so the list
            // is refiltered once instead of once per group.
            IsWorking = true;
            await Task.Run(() =>
            {
                // Invoke runs the loop on the UI thread and blocks the worker until it finishes,
                // so SetDeliveries sees every group already checked.
                DispatcherHelper.UIDispatcher?.Invoke(new Action(() =>
                {
                    foreach (DriverGroup driverGroup in DriverGroups)
                    {
                        driverGroup.IsChecked = true;
                    }
                }));
                SetDeliveries();
            });
            IsWorking = false;
        }
        #endregion ALLCheckGroups

        #region AllUnCheckGroupsCommand

        private ViewModelCommand _AllUnCheckGroupsCommand;

        public ViewModelCommand AllUnCheckGroupsCommand
        {
            get
            {
                if (_AllUnCheckGroupsCommand == null)
                    _AllUnCheckGroupsCommand = new ViewModelCommand(AllUnCheckGroups, CanAllUnCheckGroups);
                return _AllUnCheckGroupsCommand;
            }
        }

        public bool CanAllUnCheckGroups()
        {
            if (DriverGroups != null)
            {
                return DriverGroups.Any(p => p.IsChecked);
            }
            return false;
        }

        public async void AllUnCheckGroups()
        {
            IsWorking = true;
            await Task.Run(() =>
            {
                DispatcherHelper.UIDispatcher?.Invoke(new Action(() =>
                {
                    foreach (DriverGroup driverGroup in DriverGroups)
                    {
                        driverGroup.IsChecked = false;
                    }
                }));
                SetDeliveries();
            });
            IsWorking = false;
        }
        #endregion AllUnCheckGroupsCommand

        #region ExportExcelCommand

        private ViewModelCommand _ExportExcelCommand;

        public ViewModelCommand ExportExcelCommand
        {
            get
            {
                if (_ExportExcelCommand == null)
                    _ExportExcelCommand = new ViewModelCommand(ExportExcel, CanExportExcel);
                return _ExportExcelCommand;
            }
        }
        private bool CanExportExcel()
        {
            if (IsWorking) return false;
            if (DataPresenter == null) return false;
            if (DataPresenter.Records == null) return false;
            if (DataPresenter.Records.Any() == false) return false;
            return DataPresenterHelper.GetFilteredInItems<object>(DataPresenter).Any();
        }

        public void ExportExcel()
        {
            if (DataPresenter != null)
            {
                DataPresenterHelper.ExportExcel(DataPresenter);
            }
        }
        #endregion ExportExcelCommand

        #endregion コマンド

        #region メソッド

        private ObservableCollection<Deliverer> Filter(IEnumerable<Deliverer> origin)
        {
            // A deferred query, so the checks are read when the join below runs, which for
            // SetDeliveries is on the worker thread.
            var groups = DriverGroups.Where(p => p.IsChecked);

            // A deliverer with charter work needs IsShowCharter and one without needs IsShowSpot;
            // with both toggles on everyone passes, and with both off nobody does.
            var deliverers = origin.Where(d => (d.HasCharter && IsShowCharter) || (!d.HasCharter && IsShowSpot));
            if (deliverers.Any())
            {
                Console.WriteLine($"Count = {deliverers.Count()} IsShowCharter = {IsShowCharter} IsShowSpot = {IsShowSpot} ");
                // The inner join on GroupName = Name keeps only deliverers in a checked group,
                // each appearing once per group that matches its name.
                deliverers = deliverers.Join(groups, d => d.GroupName, p => p.Name, (d, p) => d);
            }

            return new ObservableCollection<Deliverer>(deliverers);
        }

        public ViewPosition GetViewPosition()
        {
            var result = new ViewPosition();
            // Without a grid or an active row, the position is returned with nothing set.
            if (DataPresenter == null) return result;
            if (DataPresenter.ActiveDataItem == null) return result;
            var records = DataPresenter.GetRecordsInView(false);
            if (records != null)
            {
                // Only data rows count: with rows for drivers 12, 15 and 20 in view, Top is 12,
                // Bottom is 20, and Selected is the active row's driver.
                if (records.Any(r => r.IsDataRecord))
                {
                    var iEnumerable = records.Where(r => r.IsDataRecord).Select(r => ((Deliverer)((DataRecord)r).DataItem).DriverId);
                    if (iEnumerable.Any())
                    {
                        result.Bottom = iEnumerable.Last();
                        result.Top = iEnumerable.First();
                        result.Selected = ((Deliverer)DataPresenter.ActiveDataItem).DriverId;
                    }
                }
            }
            return result;
        }

        public void RaiseCanExecuteChanged()
        {
            AllCheckGroupsCommand.RaiseCanExecuteChanged();
            AllUnCheckGroupsCommand.RaiseCanExecuteChanged();
            ExportExcelCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// Filtering runs off the UI thread. An earlier call and a later one can overlap; only the
        /// latest one assigns Deliverers and clears IsWorking.
        /// </summary>
        private async void SetDeliveries()
        {
            if (OriginDeliverers == null)
                return;

            // Example: a call takes 1 and starts filtering, and a second call takes 2 before the
            // first finishes; when the first resumes, 1 differs from 2, so it returns and leaves
            // Deliverers and IsWorking to the second.
            var filtering = ++_filtering;
            IsWorking = true;
            // Filter reads the toggles and group checks as they stand when the worker runs, not as
            // they stood when the call was made.
            var deliverers = await Task.Run(() => Filter(OriginDeliverers));
            if (filtering != _filtering)
                return;
            Deliverers = deliverers;
            IsWorking = false;
        }
        public void SetViewPosition(ViewPosition pos)
        {
            // Positions are matched by DriverId, so a saved driver that is missing after a reload
            // is skipped.
            if (pos.IsEmpty()) return;
            if (Deliverers == null) return;
            if (Deliverers.Any() == false) return;

            // Bottom is brought into view first and Top second, so when both cannot fit, the last
            // scroll leaves the saved top row visible.
            var model = Deliverers.FirstOrDefault(d => d.DriverId == pos.Bottom);
            if (model != null)
            {
                var record = DataPresenter.GetRecordFromDataItem(model, true);
                if (record != null)
                {
                    DataPresenter.BringRecordIntoView(record);
                }
            }

            model = Deliverers.FirstOrDefault(d => d.DriverId == pos.Top);
            if (model != null)
            {
                var record = DataPresenter.GetRecordFromDataItem(model, true);
                if (record != null)
                {
                    DataPresenter.BringRecordIntoView(record);
                }
            }

            // The selection becomes null when the saved driver is no longer listed.
            SelectedDeliverer = Deliverers.FirstOrDefault(d => d.DriverId == pos.Selected);
        }

        public void Update()
        {
            // Fully qualified because the Deliverers property hides the type name; the new list is
            // then filtered by the OriginDeliverers setter.
            OriginDeliverers = Belmeren.Mivetia.Delivery.Deliverers.Create();
        }

        #endregion メソッド
    }
}
