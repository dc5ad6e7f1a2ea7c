/*
 * Holds the shared state of a delivery list shown in an Infragistics data presenter: a full list
 * in OriginDeliveries and a filtered list in Deliveries, which the abstract Filter produces from
 * it. Assigning the origin list or the patterns, changing the period mode, changing either date
 * while in period mode, or checking a pattern re-runs the filter. The Deliveries setter restores
 * each item's check state from a dictionary keyed by OrderId and attaches weak listeners that turn
 * item changes into the ChangeIsChecked and ChangeIsModified events. IsWorking brackets long
 * operations and refreshes command availability. Commands that act on checked rows read the
 * presenter's filtered-in items.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Threading;

using Infragistics.Windows.DataPresenter;

using Livet;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;

using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Presentation;

namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// Derived classes supply filtering, allocation, detail display and reloading for one concrete
    /// Delivery type.
    /// </summary>
    public abstract class BaseDeliveryViewModel<TDelivery> : ViewModel where TDelivery: Delivery
    {
        #region Fields
        private DateTime? _BeginDate;
        /// <summary>
        /// Check state per OrderId that outlives any single Deliveries list, so an order that is
        /// filtered out and later returns shows its earlier check; created on first non-empty
        /// assignment and emptied on disposal.
        /// </summary>
        private ConcurrentDictionary<int, bool> _checkeds;
        private ObservableCollection<TDelivery> _Deliveries;
        /// <summary>
        /// Listener group for the items of the current Deliveries list only; it is replaced on
        /// every assignment.
        /// </summary>
        private LivetCompositeDisposable _deliveryListeners;
        private DateTime? _EndDate;
        private DataPresenterBase _DataPresenter;
        private bool _IsDisposed;
        private bool _IsPeriodMode;
        private bool _IsWorking;
        /// <summary>
        /// Ticket counter for SetDeliveries; each call takes the next number and keeps its result
        /// only if no later call has started.
        /// </summary>
        private int _filtering;
        /// <summary>
        /// Unfiltered source list that SetDeliveries passes to Filter.
        /// </summary>
        private ObservableCollection<TDelivery> _OriginDeliveries;
        private OperatorInfo _OperatorInfo;
        private ObservableCollection<PatternInfo> _Patterns;
        private TDelivery _SelectedDelivery;
        private ViewModelCommand _AllCheckPatternsCommand;
        private ViewModelCommand _AllUnCheckPatternsCommand;
        private ViewModelCommand _AllCheckDeliveryCommand;
        private ViewModelCommand _AllUnCheckDeliveryCommand;
        private ViewModelCommand _AlocateCommand;
        private ViewModelCommand _DeleteCommand;
        private ViewModelCommand _DetailCommand;
        private ViewModelCommand _ExportExcelCommand;
        #endregion
        #region Constructor
        public BaseDeliveryViewModel()
        {
            // Default period is the 30 days up to today; no filtering runs here because period
            // mode is still off and there is no origin list yet.
            BeginDate = DateTime.Today.AddDays(-30);
            EndDate = DateTime.Today;
            // The field is already false, so the setter returns before it would call
            // SetDeliveries.
            IsPeriodMode = false;
        }
        #endregion
        #region ViewModel Methods
        protected override void Dispose(bool disposing)
        {
            // The base class is disposed first, then the lists and check states are emptied.
            base.Dispose(disposing);
            if (disposing)
            {
                OriginDeliveries?.Clear();
                Deliveries?.Clear();
                _checkeds?.Clear();
                // Once this is true, the Deliveries setter ignores assignments, such as one from a
                // filter that finishes after disposal.
                IsDisposed = true;
            }
        }
        #endregion
        #region Public Properties	
        public DateTime? BeginDate
        {
            [DebuggerNonUserCode] get => _BeginDate;
            set
            {
                // Assigning the same date does nothing; a different one re-filters only in period
                // mode.
                if (_BeginDate == value)
                    return;
                _BeginDate = value;
                RaisePropertyChanged();
                if (IsPeriodMode)
                    SetDeliveries();
            }
        }
        public ObservableCollection<TDelivery> Deliveries
        {
            [DebuggerNonUserCode] get => _Deliveries;
            set
            {
                if (IsDisposed == true)
                    return;
                // Reassigning the same collection instance keeps its current listeners and check
                // states untouched.
                if (Equals(_Deliveries, value) == true)
                    return;
                _Deliveries = value;
                RaisePropertyChanged();
                // The item listeners of the previous list are released, so that an item Filter
                // returns again is not listened to twice.
                if (_deliveryListeners != null)
                {
                    // The old group is taken out of CompositeDisposable before disposal so the
                    // container doesn't keep a disposed entry.
                    CompositeDisposable?.Remove(_deliveryListeners);
                    _deliveryListeners.Dispose();
                }
                // A fresh group is registered even for a null or empty list, so the next
                // assignment always has one to release.
                _deliveryListeners = new LivetCompositeDisposable();
                CompositeDisposable?.Add(_deliveryListeners);
                if (value?.Any() == true)
                {
                    if (_checkeds == null)
                        _checkeds = new ConcurrentDictionary<int, bool>();
                    foreach (var item in value)
                    {
                        // Known orders get their stored check back; new ones are recorded as
                        // unchecked. Example: order 7 was checked, filtered out, then returns: the
                        // entry for 7 is true, so the item is checked again. Items sharing an
                        // OrderId share one entry.
                        if (_checkeds.TryGetValue(item.OrderId, out bool isChk) == true)
                            item.IsChecked = isChk;
                        else
                            _checkeds.GetOrAdd(item.OrderId, false);
                        // Listeners are only attached while CompositeDisposable exists, so that
                        // they are released with the next list or together with the view model.
                        if (CompositeDisposable != null)
                        {
                            // The listener is created after the check was restored above, so that
                            // restore raises no ChangeIsChecked.
                            var lsnr = new PropertyChangedWeakEventListener(item, (sender, e) =>
                            {
                                if (e.PropertyName == nameof(Delivery.IsChecked))
                                {
                                    // The event is raised before the dictionary is updated, so a
                                    // handler that reads check state through this view model sees
                                    // the items, not the stored map.
                                    OnChangeIsChecked(new EventArgs());
                                    if(_checkeds.ContainsKey(item.OrderId))
                                        _checkeds[item.OrderId] = item.IsChecked;
                                }
                                if (e.PropertyName == nameof(Delivery.DriverInput))
                                    OnChangeIsModified(new EventArgs());
                            });
                            _deliveryListeners.Add(lsnr);
                        }
                    }

                    // An earlier selection is kept as is, even if the new list doesn't contain it;
                    // only an empty selection moves to the first row.
                    if (SelectedDelivery == null)
                        SelectedDelivery = value.First();
                }
            }
        }
        public DateTime? EndDate
        {
            [DebuggerNonUserCode] get => _EndDate;
            set
            {
                // Same rule as BeginDate: only a real change, and only in period mode, re-filters.
                if (_EndDate == value)
                    return;
                _EndDate = value;
                RaisePropertyChanged();
                if (IsPeriodMode)
                    SetDeliveries();
            }
        }
        public DataPresenterBase DataPresenter
        {
            [DebuggerNonUserCode] get => _DataPresenter;
            set
            {
                if (Equals(_DataPresenter, value) == true)
                    return;
                _DataPresenter = value;
                RaisePropertyChanged();
            }
        }
        /// <summary>
        /// Looks at the presenter's filtered-in items rather than at Deliveries, and is false
        /// without a presenter or without records.
        /// </summary>
        public bool HasChecked
        {
            [DebuggerNonUserCode]
            get
            {
                if (DataPresenter == null)
                    return false;
                if (DataPresenter == null)
                    return false;
                if (DataPresenter.Records?.Any() != true)
                    return false;
                return DataPresenter.GetFilteredInItems<TDelivery>().Any(d => d.IsChecked == true);
            }
        }
        public bool IsDisposed
        {
            get => _IsDisposed;
            // Set only by Dispose.
            private set
            {
                if (_IsDisposed == value)
                    return;
                _IsDisposed = value;
                RaisePropertyChanged();
            }
        }
        public bool IsPeriodMode
        {
            [DebuggerNonUserCode] get => _IsPeriodMode;
            set
            {
                // Every real change re-filters, whether period mode is switched on or off.
                if (_IsPeriodMode == value)
                    return;
                _IsPeriodMode = value;
                RaisePropertyChanged();
                SetDeliveries();
            }
        }
        public bool IsWorking
        {
            [DebuggerNonUserCode] get => _IsWorking;
            set
            {
                if (_IsWorking == value)
                    return;
                _IsWorking = value;
                RaisePropertyChanged();
                // Each change re-queries the commands, whose CanExecute checks return false while
                // this is true.
                RaiseCanExecuteChanged();
            }
        }
        /// <summary>
        /// 処理中に画面に重ねて表示する文言を取得または設定します。
        /// </summary>
        public string OverlayText
        {
            get => _OverlayText;
            set
            {
                if (_OverlayText == value)
                    return;
                _OverlayText = value;
                RaisePropertyChanged();
            }
        }
        private string _OverlayText;
        public ObservableCollection<TDelivery> OriginDeliveries
        {
            [DebuggerNonUserCode] get => _OriginDeliveries;
            set
            {
                if (Equals(_OriginDeliveries, value) == true)
                    return;
                _OriginDeliveries = value;
                // Precondition: Patterns must already hold at least one entry when a non-null list
                // is assigned, since the first pattern is read here. Example: an item with
                // PatternId 0 and a first pattern with Id 3 ends up with PatternId 3 and that
                // pattern's name.
                if (value != null)
                {
                    var patternId = Patterns.First().Id;
                    var patternName = Patterns.First().Name;
                    foreach (var item in value)
                    {
                        if (item.PatternId == 0)
                        {
                            item.PatternId = patternId;
                            item.PatternName = patternName;
                        }
                    }
                }

                // Filters synchronously on the calling thread, unlike SetDeliveries; a null list
                // is passed to Filter too.
                Deliveries = Filter(value);

                // Notification comes after Deliveries was assigned, so handlers already see the
                // filtered list.
                RaisePropertyChanged();
            }
        }
        public OperatorInfo OperatorInfo
        {
            [DebuggerNonUserCode] get => _OperatorInfo;
            set
            {
                if (Equals(_OperatorInfo, value) == true)
                    return;
                _OperatorInfo = value;
                RaisePropertyChanged();
            }
        }
        public ObservableCollection<PatternInfo> Patterns
        {
            get => _Patterns;
            set
            {
                if (Equals(_Patterns, value) == true)
                    return;
                _Patterns = value;
                RaisePropertyChanged();
                if (value != null)
                {
                    foreach (var pattern in _Patterns)
                    {
                        // The pattern is checked before its listener exists, so this loop triggers
                        // no filtering; one SetDeliveries runs after the loop.
                        pattern.IsChecked = true;
                        if (CompositeDisposable != null)
                        {
                            var lsnr = new PropertyChangedWeakEventListener(pattern, (sender, e) =>
                            {
                                // Pattern changes are ignored while IsWorking is true. That covers
                                // the bulk pattern commands, which filter once themselves, and any
                                // toggle made while a filter is still running.
                                if (IsWorking == true)
                                    return;
                                if (e.PropertyName == nameof(PatternInfo.IsChecked))
                                {
                                    if (IsWorking == false)
                                        SetDeliveries();
                                }
                            });
                            CompositeDisposable?.Add(lsnr);
                        }
                    }
                    SetDeliveries();
                }
            }
        }
        public TDelivery SelectedDelivery
        {
            [DebuggerNonUserCode] get => _SelectedDelivery;
            set
            {
                if (_SelectedDelivery == value)
                    return;
                _SelectedDelivery = value;
                RaisePropertyChanged();
                // Each non-null selection adds a weak listener that re-evaluates AlocateCommand
                // when that delivery's DriverInput changes; listeners live in CompositeDisposable
                // until the view model is disposed.
                if (_SelectedDelivery != null)
                {
                    var lsnr = new PropertyChangedWeakEventListener(_SelectedDelivery);
                    lsnr.Add((sender, e) =>
                    {
                        if (e.PropertyName == nameof(Delivery.DriverInput))
                            AlocateCommand.RaiseCanExecuteChanged();
                    });
                    CompositeDisposable.Add(lsnr);
                }
                RaiseCanExecuteChanged();
            }
        }
        #endregion
        #region Commands
        #region AllChechPatternsCommand
        public ViewModelCommand AllCheckPatternsCommand
        {
            get
            {
                // Commands are created lazily on first access and then reused.
                if (_AllCheckPatternsCommand == null)
                    _AllCheckPatternsCommand = new ViewModelCommand(AllCheckPatterns, CanAllCheckPatterns);
                return _AllCheckPatternsCommand;
            }
        }
        public bool CanAllCheckPatterns()
        {
            if (Patterns != null)
                return Patterns.Any(p => p.IsChecked == false);
            return false;
        }
        public async void AllCheckPatterns()
        {
            // IsWorking is set first so the pattern listeners skip each of the changes below.
            IsWorking = true;
            SetIsLockedPatterns(false);
            await Task.Run(() =>
            {
                // The checks are set synchronously on the UI thread, and only then is filtering
                // started from the worker.
                DispatcherHelper.UIDispatcher?.Invoke(() => 
                {
                    foreach (var pattern in Patterns)
                    {
                        pattern.IsChecked = true;
                    }
                });
                SetDeliveries();
                OnChangeIsChecked(new EventArgs());
            });
            // Patterns are unlocked for the duration and locked again afterwards.
            SetIsLockedPatterns(true);
            IsWorking = false;
        }
        #endregion
        #region AllUnCheckPatternsCommand
        public ViewModelCommand AllUnCheckPatternsCommand
        {
            get
            {
                if (_AllUnCheckPatternsCommand == null)
                    _AllUnCheckPatternsCommand = new ViewModelCommand(AllUnCheckPatterns, CanAllUnCheckPatterns);
                return _AllUnCheckPatternsCommand;
            }
        }
        public bool CanAllUnCheckPatterns()
        {
            if (Patterns != null)
                return Patterns.Any(p => p.IsChecked == true);
            return false;
        }
        public async void AllUnCheckPatterns()
        {
            // Mirrors AllCheckPatterns with every pattern cleared.
            IsWorking = true;
            SetIsLockedPatterns(false);
            await Task.Run(() =>
            {
                DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                    foreach (var pattern in Patterns)
                    {
                        pattern.IsChecked = false;
                    }
                });
                SetDeliveries();
                OnChangeIsChecked(new EventArgs());
            });
            SetIsLockedPatterns(true);
            IsWorking = false;
        }
        #endregion
        #region AllCheckDeliveryCommand
        public ViewModelCommand AllCheckDeliveryCommand
        {
            get
            {
                if (_AllCheckDeliveryCommand == null)
                    _AllCheckDeliveryCommand = new ViewModelCommand(AllCheckDelivery, CanAllCheckDelivery);
                return _AllCheckDeliveryCommand;
            }
        }
        public bool CanAllCheckDelivery()
        {
            // Disabled while working, without a presenter or records, or when every filtered-in
            // item is already checked.
            if (IsWorking == true)
                return false;

            if (DataPresenter == null)
                return false;
            if (DataPresenter.Records?.Any() != true)
                return false;
            return DataPresenter.GetFilteredInItems<TDelivery>().Any(d => d.IsChecked == false);
        }
        public void AllCheckDelivery()
        {
            try
            {
                // With IsWorking set, the commands are disabled, but each item change still
                // reaches its Deliveries listener, which raises ChangeIsChecked and updates the
                // stored check.
                IsWorking = true;
                var deliveries = DataPresenter.GetFilteredInItems<TDelivery>();
                foreach (var delivery in deliveries)
                {
                    delivery.IsChecked = true;
                }
                // An empty call at Background priority makes the dispatcher run queued work of
                // higher priority, such as rendering, before the final event is raised.
                DispatcherHelper.UIDispatcher?.Invoke(() => { }, DispatcherPriority.Background);
                OnChangeIsChecked(new EventArgs());
            }
            finally
            {
                // Reset in finally so a failure while checking doesn't leave the commands
                // disabled.
                IsWorking = false;
            }
        }
        #endregion
        #region AllUnCheckDeliveryCommand
        public ViewModelCommand AllUnCheckDeliveryCommand
        {
            get
            {
                if (_AllUnCheckDeliveryCommand == null)
                    _AllUnCheckDeliveryCommand = new ViewModelCommand(AllUnCheckDelivery, CanAllUnCheckDelivery);
                return _AllUnCheckDeliveryCommand;
            }
        }
        public bool CanAllUnCheckDelivery()
        {
            // Same conditions as CanAllCheckDelivery, but it needs at least one checked item.
            if (IsWorking == true)
                return false;
            if (DataPresenter == null)
                return false;
            if(DataPresenter.Records?.Any() != true)
                return false;
            return DataPresenter.GetFilteredInItems<TDelivery>().Any(d => d.IsChecked == true);
        }
        public void AllUnCheckDelivery()
        {
            try
            {
                // Mirrors AllCheckDelivery, clearing the checks instead.
                IsWorking = true;
                var deliveries = DataPresenter.GetFilteredInItems<TDelivery>();
                foreach (var delivery in deliveries)
                {
                    delivery.IsChecked = false;
                }
                DispatcherHelper.UIDispatcher?.Invoke(() => { }, DispatcherPriority.Background);
                OnChangeIsChecked(new EventArgs());
            }
            finally
            {
                IsWorking = false;
            }
        }
        #endregion
        #region AlocateCommand
        public ViewModelCommand AlocateCommand
        {
            get
            {
                if (_AlocateCommand == null)
                    _AlocateCommand = new ViewModelCommand(Alocate, CanAlocate);
                return _AlocateCommand;
            }
        }
        /// <summary>
        /// Derived classes decide when allocation is possible and what it does; the command is also
        /// re-evaluated when the selected delivery's DriverInput changes.
        /// </summary>
        public abstract bool CanAlocate();
        public abstract void Alocate();
        #endregion
        #region DeleteCommand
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
        /// Needs a selection and no running work.
        /// </summary>
        public bool CanDelete()
        {
            if (IsWorking == true)
                return false;
            if (SelectedDelivery == null)
                return false;
            return true;
        }
        public void Delete()
        {
            // Asks twice, the second time with a warning icon; the delivery is deleted only if
            // both answers are Yes.
            if (MessageBox.Show("伝票を取り消します。よろしいですか?", "配車", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No, MessageBoxOptions.DefaultDesktopOnly) == MessageBoxResult.Yes)
            {
                if (MessageBox.Show("伝票を取り消すと配送者との紐付や下払金額は初期化され、\n復旧しても元へ戻せません。それでもよろしいですか?", "配車", MessageBoxButton.YesNo, MessageBoxImage.Warning, MessageBoxResult.No, MessageBoxOptions.DefaultDesktopOnly) == MessageBoxResult.Yes)
                {
                    if (SelectedDelivery.Delete(OperatorInfo) == true)
                    {
                        MessageBox.Show("伝票を取り消しました。", "配車", MessageBoxButton.OK, MessageBoxImage.None, MessageBoxResult.OK, MessageBoxOptions.DefaultDesktopOnly);
                        // The origin entry is found by OrderId, and the displayed entry is removed
                        // by reference; First throws if the origin list has no matching order.
                        OriginDeliveries.Remove(OriginDeliveries.First(d => d.OrderId == SelectedDelivery.OrderId));
                        Deliveries.Remove(SelectedDelivery);
                    }
                    else
                        MessageBox.Show("伝票の取り消しに失敗しました。", "配車", MessageBoxButton.OK, MessageBoxImage.None, MessageBoxResult.OK, MessageBoxOptions.DefaultDesktopOnly);
                }
            }
        }
        #endregion
        #region DetailCommand
        public ViewModelCommand DetailCommand
        {
            get
            {
                if (_DetailCommand == null)
                    _DetailCommand = new ViewModelCommand(Detail, CanDetail);
                return _DetailCommand;
            }
        }

        public bool CanDetail()
        {
            // Only a selection is needed; IsWorking is not checked here.
            return SelectedDelivery != null;
        }
        /// <summary>
        /// Derived classes show the details of the selected delivery.
        /// </summary>
        public abstract void Detail();

        #endregion
        #region ExportExcelCommand
        public ViewModelCommand ExportExcelCommand
        {
            get
            {
                if (_ExportExcelCommand == null)
                    _ExportExcelCommand = new ViewModelCommand(ExportExcel, CanExportExcel);
                return _ExportExcelCommand;
            }
        }
        /// <summary>
        /// Derived classes may tighten these conditions; the object type argument means any
        /// filtered-in item counts.
        /// </summary>
        protected virtual bool CanExportExcel()
        {
            if(IsWorking == true)
                return false;
            if(DataPresenter == null)
                return false;
            if(DataPresenter.Records == null)
                return false;
            if(DataPresenter.Records?.Any() != true)
                return false;
            return DataPresenter.GetFilteredInItems<object>().Any();
        }

        public void ExportExcel()
        {
            // Does nothing without a presenter.
            if (DataPresenter != null)
                DataPresenter.ExportExcel();
        }
        #endregion
        #endregion
        #region Public Method
        public event EventHandler ChangeIsModified;
        /// <summary>
        /// Raised when any listened item's DriverInput changes.
        /// </summary>
        protected virtual void OnChangeIsModified(EventArgs e)
        {
            ChangeIsModified?.Invoke(this, e);
        }
        public event EventHandler ChangeIsChecked;
        /// <summary>
        /// Raised for each item whose check changes and once more after each bulk check operation.
        /// </summary>
        protected virtual void OnChangeIsChecked(EventArgs e)
        {
            ChangeIsChecked?.Invoke(this, e);
        }
        public int AllDelete()
        {
            int ret = 0;
            // Runs synchronously on the UI dispatcher; without one, nothing is deleted and 0 is
            // returned.
            DispatcherHelper.UIDispatcher?.Invoke(() =>
            {
                var deliveries = DataPresenter.GetFilteredInItems<TDelivery>();
                if (deliveries.Any(d => d.IsChecked == true))
                {
                    foreach (var d in deliveries.Where(d => d.IsChecked == true))
                    {
                        d.Delete(OperatorInfo);
                        // Counts each checked filtered-in item handed to Delete, whatever Delete
                        // returns. Example: three checked items give 3.
                        ret++;
                    }
                    // Derived reload runs once, and only if something was checked.
                    Update();
                }
            });
            return ret;
        }
        public ViewPosition GetViewPosition()
        {
            ViewPosition ret = new ViewPosition();
            // An empty position is returned without a presenter or without an active row.
            if (DataPresenter == null)
                return ret;
            if (DataPresenter.ActiveDataItem == null)
                return ret;
            var records = DataPresenter.GetRecordsInView(false);
            if (records != null)
            {
                if (records.Any(r => r.IsDataRecord == true))
                {
                    // Group and other non-data records are skipped. Example: visible orders 10, 11
                    // and 12 with 11 active give Top 10, Bottom 12, Selected 11.
                    var ids = records.Where(r => r.IsDataRecord == true).Select(r=> ((TDelivery)((DataRecord)r).DataItem).OrderId);
                    if (ids.Any())
                    {
                        ret.Bottom = ids.Last();
                        ret.Top = ids.First();
                        ret.Selected = ((TDelivery)DataPresenter.ActiveDataItem).OrderId;
                    }
                }
            }
            return ret;
        }

        public virtual void RaiseCanExecuteChanged()
        {
            // Derived classes override this to add their own commands; AlocateCommand is
            // re-evaluated separately by the selection listener.
            AllCheckPatternsCommand.RaiseCanExecuteChanged();
            AllUnCheckPatternsCommand.RaiseCanExecuteChanged();
            AllCheckDeliveryCommand.RaiseCanExecuteChanged();
            AllUnCheckDeliveryCommand.RaiseCanExecuteChanged();
            DeleteCommand.RaiseCanExecuteChanged();
            ExportExcelCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// Called on a worker thread by SetDeliveries and on the caller's thread by
        /// OriginDeliveries. If it returns the instance Deliveries already holds, that setter does
        /// nothing.
        /// </summary>
        protected abstract ObservableCollection<TDelivery> Filter(IEnumerable<TDelivery> origin);

        public void RaiseIsCheckedPatterns()
        {
            // Hands each pattern to its own RaiseIsChecked; Patterns must not be null.
            foreach (var pattern in Patterns)
            {
                pattern.RaiseIsChecked();
            }
        }

        /// <summary>
        /// Filter runs on a worker thread. IsWorking brackets the call so that the commands are
        /// disabled and the pattern listeners stay quiet meanwhile. When calls overlap, only the
        /// latest one assigns Deliveries and clears IsWorking.
        /// </summary>
        public async void SetDeliveries()
        {
            // With no origin list, IsWorking is left untouched.
            if (OriginDeliveries == null)
                return;
            // Example: call A takes ticket 1 and call B takes 2 before A's filter ends; A then
            // sees 1 ≠ 2 and returns, and only B assigns the list and clears IsWorking.
            var filtering = ++_filtering;
            IsWorking = true;
            // Filter reads OriginDeliveries when the worker runs, not when this call started.
            var deliveries = await Task.Run(() => Filter(OriginDeliveries));
            if (filtering != _filtering)
                return;
            Deliveries = deliveries;
            IsWorking = false;
        }
        public abstract void Update();
        public void SetViewPosition(Belmeren.Tools.Presentation.ViewPosition pos)
        {
            // Nothing is restored for an empty position or an empty list.
            if (pos.IsEmpty())
                return;
            if (Deliveries == null || Deliveries.Any() == false)
                return;
            // The bottom row is scrolled to first and the top row last. DataPresenter must be set
            // whenever a matching row is found.
            var btm = Deliveries.FirstOrDefault(r => r.OrderId == pos.Bottom);
            if (btm != null)
            {
                var record = DataPresenter.GetRecordFromDataItem(btm, true);
                if (record != null)
                {
                    DataPresenter.BringRecordIntoView(record);
                }
            }
            var top = Deliveries.FirstOrDefault(r => r.OrderId == pos.Top);
            if (top != null)
            {
                var record = DataPresenter.GetRecordFromDataItem(top, true);
                if (record != null)
                {
                    DataPresenter.BringRecordIntoView(record);
                }
            }
            // The selection becomes null if the stored order is no longer in the list.
            SelectedDelivery = Deliveries.FirstOrDefault(r => r.OrderId == pos.Selected);

        }
        public void SetIsLockedPatterns(bool isLocked)
        {
            // Applied to every pattern; the bulk pattern commands clear it before their changes
            // and set it again afterwards.
            foreach (var p in Patterns)
            {
                p.IsLocked = isLocked;
            }
        }
        #endregion
    }

}
