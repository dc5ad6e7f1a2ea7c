/*
 * Drives a delivery Gantt chart for one day. It loads the drivers and the list of deliveries for
 * the chosen date, shows only drivers whose group is checked, and marks deliveries as hidden when
 * their pattern is unchecked. It tracks edits so that Accept can write the modified deliveries
 * back and then reload. Weak property-change listeners on drivers, deliveries, groups, patterns
 * and the refresh timer all live in CompositeDisposable, and Search clears it before rebuilding
 * them; these listeners keep the totals, command states, filters and the DeliveriesChaned event
 * current. Initialize must run first: the constructor leaves IsWorking true, which suppresses
 * events until Initialize clears it. Display options are read during Initialize and written on
 * Dispose, either to an XML file in the ClickOnce data directory or to a configuration section.
 */
namespace Belmeren.Mivetia.Gantt.ViewModels
{
    using Livet;
    using Livet.Commands;
    using Livet.EventListeners.WeakEvents;
    using Livet.Messaging;
    using Microsoft.Win32;
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Configuration;
    using System.Deployment.Application;
    using System.IO;
    using System.Linq;
    using System.Net.NetworkInformation;
    using System.Threading.Tasks;
    using System.Windows;
    using System.Windows.Threading;
    using System.Xml;
    using System.Xml.Serialization;
    using Belmeren.dss.Business;
    using Belmeren.dss.Forms2;
    using Belmeren.Mivetia.Common;
    using Belmeren.Mivetia.Gantt.Models;
    using Belmeren.Mivetia.Windows;
    using Belmeren.Tools.Utilities;
    using Driver = Belmeren.Mivetia.Gantt.Models.Driver;

    /// <summary>
    /// 配送ガントチャートのビューモデルクラスです。
    /// </summary>
    public sealed class DeliveryGanttViewModel : BaseViewModel
    {
        #region フィールド ==================================================

        /// <summary>
        /// Created by SetDispatcherTimer on each call with a three-minute interval; its Tick runs
        /// an automatic Search on today's view, and Dispose stops it if it is running.
        /// </summary>
        private DispatcherTimer _dispatcherTimer;
        /// <summary>
        /// Holds the selected day together with a time of day; the setter replaces a bare midnight
        /// value for today with the current time.
        /// </summary>
        private DateTime _CurrentDate;
        private DisplayDeliverInfo _DeliverInfo;
        private ObservableCollection<Delivery> _Deliveries;
        private Driver _Driver;
        private ObservableCollection<Driver> _Drivers;
        /// <summary>
        /// Derived from the current Drivers collection by SetDriversCount, and 0 when that
        /// collection is null.
        /// </summary>
        private int _DriversCount;
        private int _DriverGroupId;
        private ObservableCollection<DriverGroup> _DriverGroups;
        private double _DriversListWidth;
        private DriverSortType _DriverSortType;
        private bool _IsHighlightOver;
        private bool _IsInitialized;
        private bool _IsModified;
        private bool _IsShowAttend;
        private bool _IsShowCharter;
        private bool _IsShowClosed;
        private bool _IsShowDeliver;
        private bool _IsShowNotAttend;
        private bool _IsShowReceipt;  
        private bool _IsShowSpot;
        private bool _IsToday;
        private ObservableCollection<SlipStatus> _OrderStatuses;
        /// <summary>
        /// Full driver list for the current date before group filtering; Drivers holds the filtered
        /// copy built by FilterDriverGroups.
        /// </summary>
        private ObservableCollection<Driver> _OriginDrivers;
        private ObservableCollection<PatternInfo> _Patterns;
        private SlipStatus _SelectedStatus;
        /// <summary>
        /// Always TotalSales minus TotalContract, recomputed at the end of SetTotalSales.
        /// </summary>
        private decimal _Subtract;
        private decimal _TotalContract;
        private decimal _TotalSales;

        #endregion

        #region イベント ====================================================

        /// <summary>
        /// 配送が変更されたときに発生します。
        /// </summary>
        public event EventHandler<DeliveriesChanedEventArgs> DeliveriesChaned;

        /// <summary>
        /// <see cref="DeliveriesChaned"/>イベントを発生させます。
        /// </summary>
        private void OnDeliveriesChaned()
        {
            // While a bulk operation (construction, Initialize, Search, Allocate, the check-all
            // commands) runs, the per-item change notifications would each raise this event; they
            // are dropped here, and those operations raise it once after IsWorking is cleared.
            if (this.IsWorking)
            {
                return;
            }

            // Without subscribers the maximum count is not computed at all.
            if (this.DeliveriesChaned != null)
            {
                // Stays 0 when there are no drivers or none belongs to a checked group, so
                // subscribers then receive 0.
                int maxCnt = 0;

                if (this.Drivers != null && this.Drivers.Any())
                {
                    // This query is deferred, so the checked group ids are read again for each
                    // driver tested below.
                    var checkedGroups = this.DriverGroups.Where(groups => groups.IsChecked).Select(groups => groups.GroupId);
                    var drivers = this.Drivers.Where(dr => checkedGroups.Contains(dr.GroupId));
                    if (drivers.Any())
                    {
                        // Counts, per driver, the deliveries whose type is switched on, and when
                        // IsShowSpot is off only Charter deliveries count; the largest count wins.
                        // Example: a driver with 2 Charter, 3 Receipt and 1 Deliver and
                        // IsShowReceipt off gives 3 with IsShowSpot on and 2 with it off.
                        // IsShowClosed and the pattern filter do not enter this count.
                        maxCnt = drivers.Max(driver => driver.Deliveries.Where(d => ((this.IsShowCharter && d.DeliverType == DeliverType.Charter) || (this.IsShowReceipt && d.DeliverType == DeliverType.Receipt) || (this.IsShowDeliver && d.DeliverType == DeliverType.Deliver)) && (this.IsShowSpot || d.DeliverType == DeliverType.Charter)).Count());
                    }
                }

                // The event argument carries only the maximum count computed above.
                var args = new DeliveriesChanedEventArgs(maxCnt);
                this.DeliveriesChaned(this, args);
            }
        }

        #endregion

        #region コンストラクタ ==============================================

        /// <summary>
        /// <see cref="DeliveryGanttViewModel"/>クラスの新しいインスタンスを生成します。
        /// </summary>
        public DeliveryGanttViewModel()
            : base()
        {
            // Keeps the setter calls below and those in Initialize from raising DeliveriesChaned
            // before the collections exist; Initialize sets this back to false at its end.
            this.IsWorking = true;
            // Every display option starts switched on; SetSettings may overwrite these with the
            // stored values during Initialize.
            this.IsShowClosed = true;
            this.IsShowSpot = true;
            this.IsShowCharter = true;
            this.IsShowReceipt = true;
            this.IsShowDeliver = true;
            this.IsShowAttend = true;
            this.IsShowNotAttend = true;
            this.IsHighlightOver = true;
        }

        #endregion

        #region オーバーライド ==============================================

        /// <summary>
        /// このオブジェクトを破棄するときに実行するアクションを行います。
        /// </summary>
        /// <param name="disposing">リソースが破棄されているかどうかを示す値です。</param>
        protected override void Dispose(bool disposing)
        {
            // SaveSettings below reads only this view model's own properties, so it can still run
            // after the base disposal.
            base.Dispose(disposing);

            if (disposing)
            {
                // User options are saved on every disposing call, in whichever store SaveSettings
                // picks for the current deployment.
                this.SaveSettings();
                // Stopping the timer keeps a later Tick from starting another Search.
                if (this._dispatcherTimer != null && this._dispatcherTimer.IsEnabled)
                {
                    this._dispatcherTimer.Stop();
                }
            }
        }

        #endregion

        #region プロパティ(Binding用) =======================================

        #region CurrentDateプロパティ =======================================
        /// <summary>
        /// CurrentDateプロパティのゲッター・セッターです。
        /// </summary>
        public DateTime CurrentDate
        {
            get { return this._CurrentDate; }
            set
            {
                if (this._CurrentDate != value)
                {
                    // Only a value that is today at exactly 00:00 is changed, typically a date
                    // chosen without a time; it becomes today at the current clock time. Another
                    // day keeps 00:00, and a value that already carries a time is kept as given.
                    if (value.Date == DateTime.Now.Date && value == value.Date)
                    {
                        value = DateTime.Now;
                    }

                    this._CurrentDate = value;
                    RaisePropertyChanged(nameof(CurrentDate));

                    // IsToday is derived after the date is stored; the refresh timer acts only
                    // while it is true.
                    this.IsToday = this._CurrentDate.Date == DateTime.Now.Date;
                }
            }
        }
        #endregion

        #region DeliverInfoプロパティ =======================================

        /// <summary>
        /// DeliverInfoプロパティのゲッター・セッターです。
        /// </summary>
        public DisplayDeliverInfo DeliverInfo
        {
            get { return this._DeliverInfo; }
            set
            {
                if (this._DeliverInfo != value)
                {
                    this._DeliverInfo = value;
                    RaisePropertyChanged(nameof(DeliverInfo));
                }
            }
        }
        #endregion

        #region Deliveriesプロパティ =========================================
        /// <summary>
        /// Deliveriesプロパティのゲッター・セッターです。
        /// </summary>
        public ObservableCollection<Delivery> Deliveries
        {
            get { return this._Deliveries; }
            set
            {
                if (this._Deliveries != value)
                {
                    this._Deliveries = value;
                    RaisePropertyChanged(nameof(Deliveries));
                    // CanAllocate depends on this list being non-empty, so the command is
                    // refreshed whenever the list is replaced.
                    this.AllocateCommand.RaiseCanExecuteChanged();

                    //--- _Deliveriesに含まれる全てのDeliveryにプロパティ変更のイベントリスナーをセット ---
                    this.SetDeliveriesPropertyChanged();
                }
            }
        }
        #endregion

        #region Driverプロパティ =============================================
        /// <summary>
        /// Driverプロパティのゲッター・セッターです。
        /// </summary>
        public Driver Driver
        {
            get { return this._Driver; }
            set
            {
                if (this._Driver != value)
                {
                    this._Driver = value;
                    RaisePropertyChanged(nameof(Driver));
                }
            }
        }
        #endregion

        #region Driversプロパティ ============================================
        /// <summary>
        /// Driversプロパティのゲッター・セッターです。
        /// </summary>
        public ObservableCollection<Driver> Drivers
        {
            get { return this._Drivers; }
            set
            {
                if (this._Drivers != value)
                {
                    this._Drivers = value;
                    RaisePropertyChanged(nameof(Drivers));

                    // Count and totals are recomputed from the new collection; SetTotalContract
                    // must run before SetTotalSales because Subtract uses the contract total just
                    // set.
                    SetDriversCount();
                    SetTotalContract();
                    SetTotalSales();

                    //--- _Driversに含まれる全てのDriverにプロパティ変更のイベントリスナーをセット ---
                    this.SetDriversPropertyChanged();

                    // Suppressed while IsWorking is true, which is the case inside Search,
                    // Initialize and Allocate.
                    this.OnDeliveriesChaned();
                }
            }
        }
        #endregion

        #region DriversCountプロパティ =======================================
        /// <summary>
        /// DriversCountプロパティのゲッター・セッターです。
        /// </summary>
        public int DriversCount
        {
            get { return this._DriversCount; }
            set
            {
                if (this._DriversCount != value)
                {
                    this._DriversCount = value;
                    RaisePropertyChanged(nameof(DriversCount));
                }
            }
        }
        #endregion

        #region DriverGroupIdプロパティ ======================================
        /// <summary>
        /// DriverGroupIdプロパティのゲッター・セッターです。
        /// </summary>
        public int DriverGroupId
        {
            get { return this._DriverGroupId; }
            set
            {
                if (this._DriverGroupId != value)
                {
                    this._DriverGroupId = value;
                    RaisePropertyChanged(nameof(DriverGroupId));

                    // Raises the event so subscribers recompute, though the group id itself does
                    // not enter the count.
                    this.OnDeliveriesChaned();
                }
            }
        }
        #endregion

        #region DriverGroupsプロパティ =======================================
        /// <summary>
        /// DriverGroupsプロパティのゲッター・セッターです。
        /// </summary>
        public ObservableCollection<DriverGroup> DriverGroups
        {
            get { return this._DriverGroups; }
            set
            {
                if (this._DriverGroups != value)
                {
                    this._DriverGroups = value;
                    RaisePropertyChanged(nameof(DriverGroups));

                    // Only the IsChecked changes of the groups in the new collection will refilter
                    // Drivers.
                    this.SetDriverGroupsListener();
                }
            }
        }
        #endregion

        #region DriversListWidthプロパティ ===================================
        /// <summary>
        /// DriversListWidthプロパティのゲッター・セッターです。
        /// </summary>
        public double DriversListWidth
        {
            get { return this._DriversListWidth; }
            set
            {
                if (this._DriversListWidth != value)
                {
                    this._DriversListWidth = value;
                    RaisePropertyChanged(nameof(DriversListWidth));
                }
            }
        }
        #endregion

        #region DriverSortTypeプロパティ =====================================
        /// <summary>
        /// DriverSortTypeプロパティのゲッター・セッターです。
        /// </summary>
        public DriverSortType DriverSortType
        {
            get { return this._DriverSortType; }
            set
            {
                if (this._DriverSortType != value)
                {
                    this._DriverSortType = value;
                    RaisePropertyChanged(nameof(DriverSortType));
                }
            }
        }
        #endregion

        #region IsHighlightOverプロパティ ====================================
        /// <summary>
        /// IsHighlightOverプロパティのゲッター・セッターです。
        /// </summary>
        public bool IsHighlightOver
        {
            get { return this._IsHighlightOver; }
            set
            {
                if (this._IsHighlightOver != value)
                {
                    this._IsHighlightOver = value;
                    RaisePropertyChanged(nameof(IsHighlightOver));
                }
            }
        }
        #endregion

        #region IsInitializedプロパティ ======================================        
        /// <summary>
        /// IsInitializedプロパティのゲッター・セッターです。
        /// </summary>
        public bool IsInitialized
        {
            get { return this._IsInitialized; }
            // Private and set only at the end of Initialize; no change notification is raised for
            // it.
            private set
            {
                if (this._IsInitialized == value)
                {
                    return;
                }

                this._IsInitialized = value;
            }
        }
        #endregion

        #region IsModifiedプロパティ =========================================
        /// <summary>
        /// IsModifiedプロパティのゲッター・セッターです。
        /// </summary>
        public bool IsModified
        {
            get { return _IsModified; }
            // Written by CanAccept, Allocate and Search; the refresh timer reads it to skip
            // automatic reloads while edits are pending.
            private set
            {
                if (this._IsModified == value) // 値が変更されていない場合は何もしない
                {
                    return;
                }

                this._IsModified = value;
                RaisePropertyChanged(nameof(IsModified));
            }
        }
        #endregion

        #region IsShowAttendプロパティ =======================================
        /// <summary>
        /// IsShowAttendプロパティのゲッター・セッターです。
        /// </summary>
        public bool IsShowAttend
        {
            get { return this._IsShowAttend; }
            set
            {
                if (this._IsShowAttend != value)
                {
                    this._IsShowAttend = value;
                    RaisePropertyChanged(nameof(IsShowAttend));
                }
            }
        }
        #endregion

        #region IsShowCharterプロパティ ======================================
        /// <summary>
        /// IsShowCharterプロパティのゲッター・セッターです。
        /// </summary>
        public bool IsShowCharter
        {
            get { return this._IsShowCharter; }
            set
            {
                if (this._IsShowCharter != value)
                {
                    this._IsShowCharter = value;
                    RaisePropertyChanged(nameof(IsShowCharter));

                    // Delivery type flags enter the maximum count in OnDeliveriesChaned, so each
                    // change re-raises the event.
                    this.OnDeliveriesChaned();
                }
            }
        }
        #endregion

        #region IsShowClosedプロパティ =======================================
        /// <summary>
        /// IsShowClosedプロパティのゲッター・セッターです。
        /// </summary>
        public bool IsShowClosed
        {
            get { return this._IsShowClosed; }
            set
            {
                if (this._IsShowClosed != value)
                {
                    this._IsShowClosed = value;
                    RaisePropertyChanged(nameof(IsShowClosed));

                    // Raises the event like the other display flags, although the closed flag
                    // itself does not affect the computed count.
                    this.OnDeliveriesChaned();
                }
            }
        }
        #endregion

        #region IsShowDeliverプロパティ ======================================
        /// <summary>
        /// IsShowDeliverプロパティのゲッター・セッターです。
        /// </summary>
        public bool IsShowDeliver
        {
            get { return this._IsShowDeliver; }
            set
            {
                if (this._IsShowDeliver != value)
                {
                    this._IsShowDeliver = value;
                    RaisePropertyChanged(nameof(IsShowDeliver));

                    this.OnDeliveriesChaned();
                }
            }
        }
        #endregion

        #region IsShowNotAttendプロパティ ====================================
        /// <summary>
        /// IsShowNotAttendプロパティのゲッター・セッターです。
        /// </summary>
        public bool IsShowNotAttend
        {
            get { return this._IsShowNotAttend; }
            set
            {
                if (this._IsShowNotAttend != value)
                {
                    this._IsShowNotAttend = value;
                    RaisePropertyChanged(nameof(IsShowNotAttend));
                }
            }
        }
        #endregion

        #region IsShowReceiptプロパティ ======================================
        /// <summary>
        /// IsShowReceiptプロパティのゲッター・セッターです。
        /// </summary>
        public bool IsShowReceipt
        {
            get { return this._IsShowReceipt; }
            set
            {
                if (this._IsShowReceipt != value)
                {
                    this._IsShowReceipt = value;
                    RaisePropertyChanged(nameof(IsShowReceipt));

                    this.OnDeliveriesChaned();
                }
            }
        }
        #endregion

        #region IsShowSpotプロパティ =========================================
        /// <summary>
        /// IsShowSpotプロパティのゲッター・セッターです。
        /// </summary>
        public bool IsShowSpot
        {
            get { return this._IsShowSpot; }
            set
            {
                if (this._IsShowSpot != value)
                {
                    this._IsShowSpot = value;
                    RaisePropertyChanged(nameof(IsShowSpot));

                    // When this flag is off, only Charter deliveries count in OnDeliveriesChaned,
                    // whatever the other type flags say.
                    this.OnDeliveriesChaned();
                }
            }
        }
        #endregion

        #region IsTodayプロパティ ============================================
        /// <summary>
        /// IsTodayプロパティのゲッター・セッターです。
        /// </summary>
        public bool IsToday
        {
            get { return this._IsToday; }
            set
            {
                if (this._IsToday != value)
                {
                    this._IsToday = value;
                    RaisePropertyChanged(nameof(IsToday));
                }
            }
        }
        #endregion

        #region OrderStatusesプロパティ ======================================
        /// <summary>
        /// OrderStatusesプロパティのゲッター・セッターです。
        /// </summary>
        public ObservableCollection<SlipStatus> OrderStatuses
        {
            get { return this._OrderStatuses; }
            set
            {
                if (this._OrderStatuses != value)
                {
                    this._OrderStatuses = value;
                    RaisePropertyChanged(nameof(OrderStatuses));
                }
            }
        }
        #endregion

        #region OriginDriversプロパティ ======================================
        /// <summary>
        /// OriginDriversプロパティのゲッター・セッターです。
        /// </summary>
        private ObservableCollection<Driver> OriginDrivers
        {
            // Private and without change notification; the setter stores the value
            // unconditionally.
            get { return this._OriginDrivers; }
            set
            {
                this._OriginDrivers = value;
                // Drivers briefly receives this same unfiltered instance; callers then run
                // FilterDriverGroups, which replaces it with a filtered copy.
                this.Drivers = this._OriginDrivers;
            }
        }
        #endregion

        #region Patternsプロパティ ============================================
        /// <summary>
        /// Patternsプロパティのゲッター・セッターです。
        /// </summary>
        public ObservableCollection<PatternInfo> Patterns
        {
            get { return this._Patterns; }
            set
            {
                // object.Equals also handles a null current value, so assigning the same
                // collection again does nothing.
                if (object.Equals(this._Patterns, value))
                {
                    return;
                }

                this._Patterns = value;
                RaisePropertyChanged(nameof(Patterns));

                //--- _PatternsのIsCheckedに対するリスナーをセットする ---
                this.SetPatternListener();
            }
        }
        #endregion

        #region SelectedStatusプロパティ ======================================
        /// <summary>
        /// SelectedStatusプロパティのゲッター・セッターです。
        /// </summary>
        public SlipStatus SelectedStatus
        {
            get { return this._SelectedStatus; }
            set
            {
                if (this._SelectedStatus != value)
                {
                    this._SelectedStatus = value;
                    RaisePropertyChanged(nameof(SelectedStatus));
                }
            }
        }
        #endregion

        #region SubtractProperty ============================================

        /// <summary>
        /// Subtractのプロパティ定義です。
        /// </summary>
        public decimal Subtract
        {
            // Set by SetTotalSales after each total change; a negative value means contracts
            // exceed sales.
            get { return this._Subtract; }
            set
            {
                if (this._Subtract != value)
                {
                    this._Subtract = value;
                    RaisePropertyChanged(nameof(Subtract));
                }
            }
        }
        #endregion

        #region TotalContract ===============================================

        /// <summary>
        /// TotalContractのプロパティ定義です。
        /// </summary>
        public decimal TotalContract
        {
            get { return this._TotalContract; }
            set
            {
                if (this._TotalContract != value)
                {
                    this._TotalContract = value;
                    RaisePropertyChanged(nameof(TotalContract));
                }
            }
        }
        #endregion

        #region TotalSalesプロパティ =========================================
        /// <summary>
        /// TotalSalesプロパティのゲッター・セッターです。
        /// </summary>
        public decimal TotalSales
        {
            get { return this._TotalSales; }
            set
            {
                if (this._TotalSales != value)
                {
                    this._TotalSales = value;
                    RaisePropertyChanged(nameof(TotalSales));
                }
            }
        }
        #endregion

        #endregion

        #region プロパティ(Command用) =======================================
        
        #region AcceptCommand ===============================================

        /// <summary>
        /// AcceptCommandのコマンド定義です。
        /// </summary>
        public ViewModelCommand AcceptCommand
        {
            get
            {
                if (this._AcceptCommand == null)
                {
                    // Created lazily on first access, as are the other commands below.
                    this._AcceptCommand = new ViewModelCommand(new Action(this.Accept), new Func<bool>(this.CanAccept));
                }
                return _AcceptCommand;
            }
        }
        private ViewModelCommand _AcceptCommand;

        #region AcceptCommandイベント定義 -----------------------------------

        /// <summary>
        /// Acceptの実行可能の問い合わせ時に発生します。
        /// </summary>
        /// <returns>コマンドが実行可能な場合true</returns>
        private bool CanAccept()
        {
            // Returning false while busy also keeps IsModified unchanged during Search and
            // Allocate.
            if (this.IsWorking)
            {
                return false;
            }

            // Each CanExecute query recomputes IsModified from scratch: it is cleared here and set
            // again only if a driver or a delivery in the unassigned list reports a change.
            bool b = false;
            this.IsModified = false;

            if (this.Drivers != null)
            {
                // Only the drivers' own IsModified flags are checked here, not the flags of the
                // deliveries inside each driver. Example: no driver modified but one delivery in
                // Deliveries modified gives IsModified true and a true result from the second
                // check.
                b = this.Drivers.Any(d => d.IsModified);
                if (b)
                {
                    this.IsModified = true;
                    return true;
                }
            }

            if (this.Deliveries != null)
            {
                b = this.Deliveries.Any(d => d.IsModified);
                if (b)
                {
                    this.IsModified = true;
                    return true;
                }
            }

            return b;
        }

        /// <summary>
        /// Acceptの実行時に発生します。
        /// </summary>
        public void Accept()
        {
            // The default button is No, so anything but an explicit Yes cancels before any data is
            // touched.
            if (MessageBox.Show("編集した内容で確定してもよろしいですか?", "確定", MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) != MessageBoxResult.Yes)
            {
                return;
            }

            // Repeats the connectivity check until a network is reported or the user declines a
            // retry.
            while (!NetworkInterface.GetIsNetworkAvailable())
            {
                if (MessageBox.Show("ネットワークに接続できません。再試行しますか?", "配送管理", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) != MessageBoxResult.Yes)
                {
                    return;
                }
            }

            // 修正をチェック
            var deliveries = new List<Delivery>();

            // Only drivers in the filtered Drivers list are visited, so drivers of unchecked
            // groups contribute nothing to this update.
            foreach (var driver in this.Drivers)
            {
                var dvDelis = driver.Deliveries.Where(p => p.IsModified);
                if (dvDelis.Any())
                {
                    foreach (var delivery in dvDelis)
                    {
                        // Each modified delivery takes the id of the driver whose list now holds
                        // it, so a delivery moved between drivers is written with its new owner.
                        delivery.DriverId = driver.Id;
                        deliveries.Add(delivery);
                    }
                }
            }

            // Deferred query over the deliveries without a driver; it is enumerated again for Any,
            // AddRange and the loop below.
            var grDelis = this.Deliveries.Where(p => p.IsModified);
            if (grDelis.Any())
            {
                // Unassigned changes follow the driver changes, ordered by OrderNo and then
                // OrderId.
                deliveries.AddRange(grDelis.OrderBy(d => d.OrderNo).ThenBy(d => d.OrderId));

                foreach (var delivery in grDelis)
                {
                    // The list holds these same objects, so the 0 set after AddRange is what the
                    // update receives.
                    delivery.DriverId = 0;
                }
            }            

            // 更新
            if (!Models.Deliveries.Accept(this.Drivers, deliveries, this.OperatorInfo, this.SelectedStatus))
            {
                // When the update reports failure, no mail is offered and no reload happens, so
                // the edits stay on screen.
                return;
            }

            // ドライバーにメール送信
            if (MessageBox.Show("ドライバーに配車変更のメールを送信しますか?", "配送管理", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) == MessageBoxResult.Yes)
            {
                // Drivers are selected by their IsModified flag as it stands after the update
                // call.
                Models.Drivers.SendDeliveryChangeMail(this.Drivers.Where(d => d.IsModified), this.OperatorInfo);
            }

            // 再検索
            this.Search(false);
        }

        #endregion
        
        #endregion
        
        #region AllCheckGroupsCommand =======================================

        /// <summary>
        /// AllCheckGroupsCommandのコマンド定義です。
        /// </summary>
        public ViewModelCommand AllCheckGroupsCommand
        {
            get
            {
                if (this._AllCheckGroupsCommand == null)
                {
                    // Both the action and its CanExecute check are bound once here and reused.
                    this._AllCheckGroupsCommand = new ViewModelCommand(new Action(this.AllCheckGroups), new Func<bool>(this.CanAllCheckGroups));
                }
                return this._AllCheckGroupsCommand;
            }
        }
        private ViewModelCommand _AllCheckGroupsCommand;

        #region AllCheckGroupsCommandイベント定義 ---------------------------

        /// <summary>
        /// AllCheckGroupsの実行可能の問い合わせ時に発生します。
        /// </summary>
        /// <returns>コマンドが実行可能な場合true</returns>
        public bool CanAllCheckGroups()
        {
            // Enabled only while at least one group is unchecked; with no groups loaded it is
            // disabled.
            if (this.DriverGroups != null)
            {
                return this.DriverGroups.Any(p => !p.IsChecked);
            }

            return false;
        }

        /// <summary>
        /// AllCheckGroupsの実行時に発生します。
        /// </summary>
        public async void AllCheckGroups()
        {
            // While IsWorking is true each group's IsChecked listener skips filtering, so the
            // driver list is filtered only once after every group is checked.
            this.IsWorking = true;
            await Task.Run(() =>
            {
                // The check changes run through the UI dispatcher, and the null-conditional skips
                // them when no dispatcher has been stored.
                DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                    foreach (var drvGrp in this.DriverGroups)
                    {
                        drvGrp.IsChecked = true;
                    }
                });

                this.FilterDriverGroups();
            });
            // Cleared only after the awaited work, so listeners fired during the loop did no
            // filtering.
            this.IsWorking = false;
        }

        #endregion
        
        #endregion

        #region AllUnCheckGroupsCommand =====================================

        /// <summary>
        /// AllUnCheckGroupsCommandのコマンド定義です。
        /// </summary>
        public ViewModelCommand AllUnCheckGroupsCommand
        {
            get
            {
                if (this._AllUnCheckGroupsCommand == null)
                {
                    this._AllUnCheckGroupsCommand = new ViewModelCommand(new Action(this.AllUnCheckGroupss), new Func<bool>(this.CanAllUnCheckGroupss));
                }
                return this._AllUnCheckGroupsCommand;
            }
        }
        private ViewModelCommand _AllUnCheckGroupsCommand;

        #region AllUnCheckGroupsCommandイベント定義 -------------------------

        /// <summary>
        /// AllUnCheckGroupsCommandの実行可能の問い合わせ時に発生します。
        /// </summary>
        /// <returns>コマンドが実行可能な場合true</returns>
        public bool CanAllUnCheckGroupss()
        {
            if (this.DriverGroups != null)
            {
                // Enabled only while at least one group is checked.
                return this.DriverGroups.Any(p => p.IsChecked);
            }

            return false;
        }

        /// <summary>
        /// AllUnCheckGroupsCommandの実行時に発生します。
        /// </summary>
        public async void AllUnCheckGroupss()
        {
            // Same order as checking all: flags change with IsWorking set, then a single
            // FilterDriverGroups call, which leaves Drivers empty when every group is unchecked.
            this.IsWorking = true;
            await Task.Run(() =>
            {
                DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                    foreach (var drvGrp in this.DriverGroups)
                    {
                        drvGrp.IsChecked = false;
                    }
                });

                this.FilterDriverGroups();
            });
            this.IsWorking = false;
        }
        #endregion

        #endregion

        #region AllCheckPatternsCommand =====================================

        /// <summary>
        /// AllCheckPatternsCommand
        /// </summary>
        public ViewModelCommand AllCheckPatternsCommand
        {
            get
            {
                if (this._AllCheckPatternsCommand == null)
                {
                    this._AllCheckPatternsCommand = new ViewModelCommand(new Action(this.AllCheckPatterns), new Func<bool>(this.CanAllCheckPatterns));
                }
                return this._AllCheckPatternsCommand;
            }
        }
        private ViewModelCommand _AllCheckPatternsCommand;

        #region AllCheckPatternsCommandイベント定義 -------------------------

        /// <summary>
        /// AllCheckPatternsの実行可能の問い合わせ時に発生します。
        /// </summary>
        /// <returns>コマンドが実行可能な場合true</returns>
        public bool CanAllCheckPatterns()
        {
            if (this.Patterns != null)
            {
                // Enabled only while at least one pattern is unchecked; a null Patterns disables
                // it.
                return this.Patterns.Any(p => !p.IsChecked);
            }

            return false;
        }

        /// <summary>
        /// AllCheckPatternsの実行時に発生します。
        /// </summary>
        public async void AllCheckPatterns()
        {
            // The pattern listeners skip filtering while IsWorking is true, so FilterPatterns runs
            // once afterwards and every delivery in the unassigned list becomes visible.
            this.IsWorking = true;
            await Task.Run(() =>
            {
                DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                    foreach (var pattern in this.Patterns)
                    {
                        pattern.IsChecked = true;
                    }
                });

                this.FilterPatterns();
            });
            this.IsWorking = false;
        }

        #endregion

        #endregion

        #region AllUnCheckPatternsCommand ===================================

        /// <summary>
        /// AllUnCheckPatternsCommand
        /// </summary>
        public ViewModelCommand AllUnCheckPatternsCommand
        {
            get
            {
                if (this._AllUnCheckPatternsCommand == null)
                {
                    this._AllUnCheckPatternsCommand = new ViewModelCommand(new Action(this.AllUnCheckPatterns), new Func<bool>(this.CanAllUnCheckPatterns));
                }
                return this._AllUnCheckPatternsCommand;
            }
        }
        private ViewModelCommand _AllUnCheckPatternsCommand;

        #region AllUnCheckPatternsCommandイベント定義 -----------------------

        /// <summary>
        /// AllUnCheckPatternsの実行可能の問い合わせ時に発生します。
        /// </summary>
        /// <returns>コマンドが実行可能な場合true</returns>
        public bool CanAllUnCheckPatterns()
        {
            if (this.Patterns != null)
            {
                return this.Patterns.Any(p => p.IsChecked);
            }

            return false;
        }

        /// <summary>
        /// AllUnCheckPatternsの実行時に発生します。
        /// </summary>
        public async void AllUnCheckPatterns()
        {
            // Same order as checking all; afterwards every delivery in the unassigned list is
            // marked hidden by pattern.
            this.IsWorking = true;
            await Task.Run(() =>
            {
                DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                    foreach (var pattern in this.Patterns)
                    {
                        pattern.IsChecked = false;
                    }
                });

                this.FilterPatterns();
            });
            this.IsWorking = false;
        }

        #endregion

        #endregion
        
        #region AllocateCommand =============================================

        /// <summary>
        /// AllocateCommandのコマンド定義です。
        /// </summary>
        public ViewModelCommand AllocateCommand
        {
            get
            {
                if (this._AllocateCommand == null)
                {
                    this._AllocateCommand = new ViewModelCommand(new Action(this.Allocate), new Func<bool>(this.CanAllocate));
                }
                return _AllocateCommand;
            }
        }
        private ViewModelCommand _AllocateCommand;

        #region AllocateCommandイベント定義 ---------------------------------
        
        /// <summary>
        /// Allocateの実行可能の問い合わせ時に発生します。
        /// </summary>
        /// <returns>コマンドが実行可能な場合true</returns>
        private bool CanAllocate()
        {
            // Disabled during any bulk operation.
            if (this.IsWorking)
            {
                return false;
            }

            // Needs at least one delivery in the unassigned list; the Deliveries setter and each
            // delivery's IsModified change refresh this check.
            return (this.Deliveries != null && this.Deliveries.Any());
        }

        /// <summary>
        /// Allocateの実行時に発生します。
        /// </summary>
        public async void Allocate()
        {
            // Receipt is the fallback: with neither option chosen it stays Receipt, and with both
            // chosen Deliver wins because it is tested last.
            var deliverType = DeliverType.Receipt;
            using (var vm = new AllocateOptionViewModel())
            {
                // The option dialog's result is read as soon as Raise returns.
                this.Messenger.Raise(new TransitionMessage(vm, "AllocateCommand"));
                if (vm.DialogResult == MessageBoxResult.OK)
                {
                    if (vm.IsReceipt)
                    {
                        deliverType = DeliverType.Receipt;
                    }

                    if (vm.IsDeliver)
                    {
                        deliverType = DeliverType.Deliver;
                    }
                }
                else
                {
                    // Returning inside the using block still disposes the option view model.
                    return;
                }
            }

            this.IsWorking = true;
            await Task.Run(() =>
            {
                // The allocation runs on the UI dispatcher at ApplicationIdle priority; Task.Run
                // only waits for it.
                Application.Current.Dispatcher.Invoke(new Action(() =>
                {
                    var OrderCount = this.Deliveries.Count;
                    Allocator.Execute(this.Deliveries, this.Drivers, deliverType, this.CurrentDate);
                    // IsModified is set only from a change in the list size. Example: 10
                    // deliveries before and 7 after means three were taken by the allocation,
                    // giving true; an unchanged count gives false.
                    this.IsModified = this.Deliveries.Count == OrderCount ? false : true;
                }), DispatcherPriority.ApplicationIdle);
            });
            this.Messenger.Raise(new InteractionMessage("AllocateCommand"));
            this.IsWorking = false;

            // Raised after IsWorking is cleared, because the call would otherwise return at once.
            this.OnDeliveriesChaned();
        }

        #endregion

        #endregion
        
        #region AreaCommand ================================================
        
        /// <summary>
        /// AreaCommand
        /// </summary>
        public ViewModelCommand AreaCommand
        {
            get
            {
                if (this._AreaCommand == null)
                {
                    // Bound to SetDriver and CanDriver, which open the area list rather than
                    // change the selected driver.
                    this._AreaCommand = new ViewModelCommand(new Action(this.SetDriver), new Func<bool>(this.CanDriver));
                }
                return this._AreaCommand;
            }
        }
        private ViewModelCommand _AreaCommand;

        #region AreaCommandイベント定義 ------------------------------------
        
        /// <summary>
        /// AreaCommandの実行可能の問い合わせ時に発生します。
        /// </summary>
        /// <returns>コマンドが実行可能な場合true</returns>
        private bool CanDriver()
        {
            return !IsWorking;
        }

        /// <summary>
        /// AreaCommandの実行時に発生します。
        /// </summary>
        public void SetDriver()
        {
            var vm = new AreaListViewModel();
            // The operator is assigned before the transition so that the area list opens with it.
            vm.OperatorInfo = this.OperatorInfo;
            // The area list view model is disposed once the Raise call returns.
            using (vm)
            {
                this.Messenger.Raise(new TransitionMessage(vm, "AreaCommand"));
            }
        }

        #endregion
        
        #endregion

        #region SearchCommand ===============================================
        
        /// <summary>
        /// SearchCommand
        /// </summary>
        public ViewModelCommand SearchCommand
        {
            get
            {
                if (this._SearchCommand == null)
                {
                    this._SearchCommand = new ViewModelCommand(new Action(this.Search), new Func<bool>(this.CanSearch));
                }
                return this._SearchCommand;
            }
        }
        private ViewModelCommand _SearchCommand;

        #region SearchComandイベント定義 -----------------------------------

        /// <summary>
        /// SearchCommandの実行可能の問い合わせ時に発生します。
        /// </summary>
        /// <returns>コマンドが実行可能な場合true</returns>
        private bool CanSearch()
        {
            // Disabled while a bulk operation is running.
            return !IsWorking;
        }

        /// <summary>
        /// SearchCommandの実行時に発生します。
        /// </summary>
        public void Search()
        {
            // Used by SearchCommand and by the refresh timer; both take the prompting path, so an
            // automatic refresh can still show the network retry prompt.
            this.Search(true);
        }

        /// <summary>
        /// SearchCommandの実行時に発生します。
        /// </summary>
        /// <param name="showMessage"></param>
        public async void Search(bool showMessage)
        {
            // Nothing is loaded while the system reports a suspended power mode.
            if (SystemInfo.PowerMode == Microsoft.Win32.PowerModes.Suspend)
            {
                return;
            }

            if (showMessage)
            {
                // Only the drivers' IsModified flags trigger the discard prompt; edits in the
                // unassigned list are not checked here.
                if (this.Drivers.Any(d => d.IsModified))
                {
                    if (MessageBox.Show("編集された配送があります。編集を取り消し最新の情報に更新しますか?", "配送", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) != MessageBoxResult.Yes)
                    {
                        return;
                    }
                }

                // Repeats the connectivity check until a network is reported or the user declines
                // a retry.
                while (!NetworkInterface.GetIsNetworkAvailable())
                {
                    if (MessageBox.Show("ネットワークに接続できません。再試行しますか?", "配送管理", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) != MessageBoxResult.Yes)
                    {
                        return;
                    }
                }
            }

            // Suppresses DeliveriesChaned and listener-driven filtering while the collections are
            // rebuilt.
            this.IsWorking = true;
            await Task.Run(() =>
            {
                Application.Current.Dispatcher.Invoke(new Action(() =>
                {
                    // Keeps the selected day but takes the current hour and minute, so the chart
                    // time moves on at each reload.
                    this.CurrentDate = this.GetDateTime();

                    // クリア
                    this.CompositeDisposable?.Clear();

                    // SetListener
                    this.SetDriverGroupsListener();
                    this.SetPatternListener();
                    // A new timer and Tick listener are created, starting a fresh three-minute
                    // interval.
                    this.SetDispatcherTimer();

                    // Assigning OriginDrivers passes the unfiltered list to Drivers first;
                    // FilterDriverGroups then sets the filtered copy, and listeners are attached
                    // in both passes.
                    this.OriginDrivers = Models.Drivers.Create(this.CurrentDate, false);
                    this.FilterDriverGroups();

                    // Unlike Initialize, an empty driver list leaves Driver at its previous value.
                    if (this.Drivers.Any())
                    {
                        this.Driver = Drivers.First();
                    }

                    // Loaded with driver id 0, the id Accept gives to deliveries left in this
                    // list.
                    this.Deliveries = Models.Deliveries.Create(this.CurrentDate, 0);
                    // Must follow the Deliveries assignment, since it marks IsHidPattern on the
                    // newly loaded list.
                    this.FilterPatterns();

                    // The reload discards pending edits, so the modified state starts over.
                    this.IsModified = false;
                }), DispatcherPriority.ApplicationIdle);
            });
            this.IsWorking = false;
            // Raised once after IsWorking is cleared, covering every change made during the
            // reload.
            this.OnDeliveriesChaned();
        }

        #endregion
        
        #endregion

        #region ShowCustomerNoteCommand =====================================

        /// <summary>
        /// ShowCustomerNoteCommand
        /// </summary>
        public ListenerCommand<string> ShowCustomerNoteCommand
        {
            get
            {
                if (this._ShowCustomerNoteCommand == null)
                {
                    // Built without a CanExecute check, so it is not part of
                    // RaiseCanExecuteChanged.
                    this._ShowCustomerNoteCommand = new ListenerCommand<string>(new Action<string>(this.ShowCustomerNote));
                }
                return this._ShowCustomerNoteCommand;
            }
        }
        private ListenerCommand<string> _ShowCustomerNoteCommand;

        #region ShowCustomerNoteCommandイベント定義 ------------------------

        /// <summary>
        /// ShowCustomerNoteの実行時に発生します。
        /// </summary>
        /// <param name="parameter"></param>
        public void ShowCustomerNote(string parameter)
        {
        }

        #endregion
        
        #endregion

        #endregion

        #region メソッド ====================================================

        /// <summary>
        /// <see cref="CurrentDate"/>を取得します。
        /// </summary>
        /// <returns></returns>
        private DateTime GetDateTime()
        {
            // Example: a selected day at 00:00 and a clock reading of 14:37:52 give that day at
            // 14:37:00; seconds are always dropped, and the CurrentDate setter keeps this value
            // because it is not midnight.
            return new DateTime(this.CurrentDate.Year, this.CurrentDate.Month, this.CurrentDate.Day, DateTime.Now.Hour, DateTime.Now.Minute, 0);
        }

        /// <summary>
        /// 初期化を行います。
        /// </summary>
        public void Initialize()
        {
            // IsWorking is still true from the constructor, so the setter calls in this method
            // raise no DeliveriesChaned.
            this.CurrentDate = DateTime.Now;
            // This assignment reaches the Drivers setter while DriverGroups is still null; its
            // event call returns early only because IsWorking is true.
            this.OriginDrivers = Models.Drivers.Create(this.CurrentDate, false);
            this.Driver = this.Drivers.Any() ? this.Drivers.First() : null;
            // Groups and patterns are loaded for the current operator and must exist before
            // SetSettings applies the stored selections.
            this.DriverGroups = Belmeren.dss.Business.DriverGroups.Create(this.OperatorInfo);
            this.Patterns = PatternInfos.Create(this.OperatorInfo, false);

            // Every loaded pattern is unlocked before its listeners and stored selection apply.
            foreach (var p in this.Patterns)
            {
                p.IsLocked = false;
            }

            // 配送情報 Delivery
            this.Deliveries = Models.Deliveries.Create(this.CurrentDate, 0);

            // The status list must exist before SetSettings looks up the stored status in it.
            this.SetOrderStatuses();
            // Stored options may change the display flags and the group and pattern checks; their
            // listeners skip filtering here because IsWorking is true.
            this.SetSettings();

            // Filtering follows the settings so that the stored group and pattern selections
            // decide what is shown first.
            this.FilterDriverGroups();
            this.FilterPatterns();

            this.SetDispatcherTimer();            

            // Both flags are set only after everything above is loaded, so the single
            // DeliveriesChaned below sees complete data.
            this.IsInitialized = true;
            this.IsWorking = false;

            this.OnDeliveriesChaned();
        }

        /// <summary>
        /// ドライバーグループのフィルタ処理を行います。
        /// </summary>
        private void FilterDriverGroups()
        {
            // Example: with groups 1 and 3 checked, only drivers whose GroupId is 1 or 3 remain;
            // with no group checked Drivers becomes empty.
            var ids = this.DriverGroups.Where(group => group.IsChecked).Select(group => group.GroupId);
            // A new collection is built each time, so the Drivers setter always runs, recomputing
            // the count and totals and attaching listeners to the kept drivers again.
            this.Drivers = new ObservableCollection<Driver>(this.OriginDrivers.Where(driver => ids.Contains(driver.GroupId)));
        }

        /// <summary>
        /// パターンのフィルタ処理を行います。
        /// </summary>
        public void FilterPatterns()
        {
            // Only deliveries in the unassigned list are marked; deliveries inside drivers keep
            // their IsHidPattern value.
            var ids = this.Patterns.Where(group => group.IsChecked).Select(pattern => pattern.Id);
            foreach (var delivery in this.Deliveries)
            {
                // A delivery is hidden when its PatternId is not among the checked pattern ids, so
                // with no pattern checked every delivery is hidden.
                delivery.IsHidPattern = !ids.Contains(delivery.PatternId);
            }
        }

        /// <summary>
        /// 全てのコマンドを実行可能状態の設定を行います。
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            // After the base refresh, each of the eight ViewModelCommands of this class re-queries
            // CanExecute; AcceptCommand's query also recomputes IsModified.
            base.RaiseCanExecuteChanged();

            this.AllCheckGroupsCommand.RaiseCanExecuteChanged();
            this.AllCheckPatternsCommand.RaiseCanExecuteChanged();
            this.AllocateCommand.RaiseCanExecuteChanged();
            this.AllUnCheckGroupsCommand.RaiseCanExecuteChanged();
            this.AllUnCheckPatternsCommand.RaiseCanExecuteChanged();
            this.AreaCommand.RaiseCanExecuteChanged();
            this.AcceptCommand.RaiseCanExecuteChanged();
            this.SearchCommand.RaiseCanExecuteChanged();
        }
       
        /// <summary>
        /// パターン一覧のIsCheckedでイベントに介入するための穴埋めメソッドです。
        /// </summary>
        public void RaiseIsCheckedPatterns()
        {
            // A null Patterns makes this loop throw, so call it only after Initialize has loaded
            // the patterns.
            foreach (var pattern in this.Patterns)
            {
                pattern.RaiseIsChecked();
            }
        }

        /// <summary>
        /// ユーザー設定を保存します。
        /// </summary>
        private void SaveSettings()
        {
            // Configuration errors and FileLoadException are swallowed, so saving during Dispose
            // does not stop disposal in those cases; other exceptions still propagate.
            try
            {
                // A ClickOnce-deployed application writes the options as XML into its deployment
                // data directory; otherwise they go into the configuration section.
                if (ApplicationDeployment.IsNetworkDeployed)
                {
                    var setting = new DeliveryGanttSetting();
                    setting.DeliverInfo = this.DeliverInfo;
                    setting.DriverSortType = this.DriverSortType;
                    setting.IsHighlightOver = this.IsHighlightOver;
                    setting.IsShowAttend = this.IsShowAttend;
                    setting.IsShowCharter = this.IsShowCharter;
                    setting.IsShowClosed = this.IsShowClosed;
                    setting.IsShowDeliver = this.IsShowDeliver;
                    setting.IsShowNotAttend = this.IsShowNotAttend;
                    setting.IsShowReceipt = this.IsShowReceipt;
                    setting.IsShowSpot = this.IsShowSpot;
                    // Only the selected groups and patterns are stored, in the form returned by
                    // the two helper methods; SetSettings passes them back to the matching setter
                    // helpers.
                    setting.SelectedGroups = Belmeren.dss.Business.DriverGroups.GetSelectedGroups(this.DriverGroups);
                    setting.SelectedPatterns = PatternInfos.GetSelectedInfos(this.Patterns);
                    setting.SlipStatus = this.SelectedStatus;

                    var serializer = new XmlSerializer(typeof(DeliveryGanttSetting));
                    // FileMode.Create creates the file when it is missing and empties it otherwise.
                    using (var fs = new FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory + "\\delivery_gantt_setting.xml", FileMode.Create, FileAccess.Write))
                    {
                        serializer.Serialize(fs, setting);
                    }
                }
                else
                {
                    // Without a configuration object nothing is saved.
                    var conf = ConfigurationExpress.GetConfiguration();
                    if (conf == null)
                    {
                        return;
                    }

                    // The section is looked up by the name of its type; when it is missing,
                    // nothing is written.
                    var section = conf.GetSection(typeof(DeliveryGanttSection).Name) as DeliveryGanttSection;
                    if (section != null)
                    {
                        section.DeliverInfo = this.DeliverInfo;
                        section.DriverSortType = this.DriverSortType;
                        section.IsHighlightOver = this.IsHighlightOver;
                        section.IsShowAttend = this.IsShowAttend;
                        section.IsShowCharter = this.IsShowCharter;
                        section.IsShowClosed = this.IsShowClosed;
                        section.IsShowDeliver = this.IsShowDeliver;
                        section.IsShowNotAttend = this.IsShowNotAttend;
                        section.IsShowReceipt = this.IsShowReceipt;
                        section.IsShowSpot = this.IsShowSpot;
                        section.SelectedGroups = Belmeren.dss.Business.DriverGroups.GetSelectedGroups(this.DriverGroups);
                        section.SelectedPatterns = PatternInfos.GetSelectedInfos(this.Patterns);
                        section.SlipStatus = this.SelectedStatus;
                        // ConfigurationSaveMode.Modified writes only the properties that have
                        // changed.
                        conf.Save(ConfigurationSaveMode.Modified);
                    }
                }
            }
            catch (ConfigurationErrorsException)
            {
                // 無視
            }
            catch (FileLoadException)
            {
            }
        }

        /// <summary>
        /// 配送情報プロパティを設定します。
        /// </summary>
        private void SetDeliveriesPropertyChanged()
        {
            // One weak listener per delivery, held by CompositeDisposable until Search clears it.
            foreach (var delivery in this.Deliveries)
            {
                var listener = new PropertyChangedWeakEventListener(delivery, (sender, e) =>
                {
                    // An IsModified change affects CanAllocate and CanAccept, so both commands
                    // re-query.
                    if (e.PropertyName == nameof(Delivery.IsModified))
                    {
                        this.AllocateCommand.RaiseCanExecuteChanged();
                        this.AcceptCommand.RaiseCanExecuteChanged();
                    }

                    // Every property change of a delivery raises DeliveriesChaned, subject to the
                    // IsWorking check inside it.
                    this.OnDeliveriesChaned();
                });
                this.CompositeDisposable.Add(listener);
            }
        }

        /// <summary>
        /// ディスパッチャータイマーを設定します。
        /// </summary>
        private void SetDispatcherTimer()
        {
            // A new timer is created on each call; Search clears the previous Tick listener before
            // calling this again.
            this._dispatcherTimer = new DispatcherTimer(DispatcherPriority.Normal);
            // Three minutes between automatic refreshes.
            this._dispatcherTimer.Interval = new TimeSpan(0, 3, 0);
            // The first lambda adapts the handler type, and the next two subscribe and unsubscribe
            // Tick, so disposing this listener detaches the timer.
            var listener = new LivetWeakEventListener<EventHandler, EventArgs>(
                h => (sender, e) => h(sender, e),
                h => this._dispatcherTimer.Tick += h,
                h => this._dispatcherTimer.Tick -= h, (sender, e) =>
            {
                // Automatic reloads run only while the chart shows today.
                if (this.IsToday == false)
                {
                    return;
                }

                // Pending edits block the reload, so a tick never discards unsaved changes.
                if (this.IsModified)
                {
                    return;
                }

                // Uses the prompting overload, so a reload can still wait on a network retry
                // prompt.
                this.Search();
            });
            this.CompositeDisposable.Add(listener);

            this._dispatcherTimer.Start();
        }

        /// <summary>
        /// ドライバーの合計を設定します。
        /// </summary>
        private void SetDriversCount()
        {
            // A null collection counts as 0 drivers.
            if (this._Drivers == null)
            {
                this.DriversCount = 0;
                return;
            }

            this.DriversCount = this._Drivers.Count();
        }

        /// <summary>
        /// ドライバーグループ一覧のプロパティを設定します。
        /// </summary>
        private void SetDriverGroupsListener()
        {
            // With no groups loaded there is nothing to listen to.
            if (this._DriverGroups == null)
            {
                return;
            }

            foreach (var group in this._DriverGroups)
            {
                var listener = new PropertyChangedWeakEventListener(group, (sender, e) =>
                {
                    if (e.PropertyName == nameof(DriverGroup.IsChecked))
                    {
                        // Bulk operations set IsWorking and filter once themselves, so individual
                        // check changes are ignored then.
                        if (!this.IsWorking)
                        {
                            // Any single group check change rebuilds Drivers from OriginDrivers.
                            this.FilterDriverGroups();
                        }
                    }
                });
                this.CompositeDisposable.Add(listener);
            }
        }

        /// <summary>
        /// パターン一覧のプロパティを設定します。
        /// </summary>
        private void SetPatternListener()
        {
            // With no patterns loaded there is nothing to listen to.
            if (this._Patterns == null)
            {
                return;
            }

            foreach (var pattern in this._Patterns)
            {
                var listener = new PropertyChangedWeakEventListener(pattern, (sender, e) =>
                {
                    if (e.PropertyName == nameof(PatternInfo.IsChecked))
                    {
                        // Skipped during bulk work, for which the calling command runs
                        // FilterPatterns once at the end.
                        if (!this.IsWorking)
                        {
                            this.FilterPatterns();
                        }
                    }
                });
                this.CompositeDisposable.Add(listener);
            }
        }

        /// <summary>
        /// パターン一覧のプロパティを設定します。
        /// </summary>
        private void SetPatternsListener()
        {
            if (this._Patterns == null)
            {
                return;
            }

            foreach (var pattern in this._Patterns)
            {
                pattern.IsChecked = true;
                if (this.CompositeDisposable != null)
                {
                    var listener = new PropertyChangedWeakEventListener(pattern, (sender, e) =>
                    {
                        if (this.IsWorking)
                        {
                            return;
                        }

                        if (e.PropertyName == nameof(PatternInfo.IsChecked))
                        {
                            bool isWorking = this.IsWorking;
                        }
                    });
                    this.CompositeDisposable?.Add(listener);
                }
            }
        }

        /// <summary>
        /// Driversに含まれる全てのDriverにプロパティ変更のイベントリスナーをセットします。
        /// </summary>
        private void SetDriversPropertyChanged()
        {
            // Drivers must not be null here; each driver gets one weak listener, and drivers kept
            // by a refilter receive another.
            foreach (var driver in this.Drivers)
            {
                var listener = new PropertyChangedWeakEventListener(driver, (sender, e) =>
                {
                    // A change to either amount recomputes both totals, contract first, so
                    // Subtract stays consistent.
                    if (e.PropertyName == nameof(Driver.Contract) | e.PropertyName == nameof(Driver.Sales))
                    {
                        this.SetTotalContract();
                        this.SetTotalSales();
                    }
                    if (e.PropertyName == nameof(Driver.IsModified))
                    {
                        // A driver's IsModified change is what enables or disables Accept for
                        // driver edits.
                        this.AcceptCommand.RaiseCanExecuteChanged();
                    }

                    // Every property change of a driver raises DeliveriesChaned, subject to the
                    // IsWorking check inside it.
                    this.OnDeliveriesChaned();
                });
                this.CompositeDisposable.Add(listener);
            }
        }

        /// <summary>
        /// 配送区分を設定します。
        /// </summary>
        private void SetOrderStatuses()
        {
            // Four statuses in this order; the list is rebuilt whenever this method runs.
            this.OrderStatuses = new ObservableCollection<SlipStatus>()
            {
                SlipStatus.Accept,
                SlipStatus.Dispatch,
                SlipStatus.Release,              
                SlipStatus.Complete
            };

            // Accept, the first entry, is the default until SetSettings restores a stored choice.
            this.SelectedStatus = this.OrderStatuses.First();
        }

        /// <summary>
        /// ユーザー設定を取得します。
        /// </summary>
        private void SetSettings()
        {
            try
            {
                // Reads the same XML file that SaveSettings writes when deployed; FileMode.Open
                // throws FileNotFoundException when it does not exist yet, and the catch below
                // keeps the defaults.
                if (ApplicationDeployment.IsNetworkDeployed)
                {
                    var serializer = new XmlSerializer(typeof(DeliveryGanttSetting));
                    using (var fs = new FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory + "\\delivery_gantt_setting.xml", FileMode.Open, FileAccess.Read))
                    {
                        try
                        {
                            // A file that is not valid XML surfaces as InvalidOperationException
                            // with an inner XmlException and is ignored; any other
                            // InvalidOperationException is rethrown.
                            var o = serializer.Deserialize(fs);
                            var setting = o as DeliveryGanttSetting;
                            if (setting != null)
                            {
                                this.DeliverInfo = setting.DeliverInfo;
                                this.DriverSortType = setting.DriverSortType;
                                this.IsHighlightOver = setting.IsHighlightOver;
                                this.IsShowAttend = setting.IsShowAttend;
                                this.IsShowCharter = setting.IsShowCharter;
                                this.IsShowClosed = setting.IsShowClosed;
                                this.IsShowDeliver = setting.IsShowDeliver;
                                this.IsShowNotAttend = setting.IsShowNotAttend;
                                this.IsShowReceipt = setting.IsShowReceipt;
                                this.IsShowSpot = setting.IsShowSpot;
                                // When the stored status is not in the list, FirstOrDefault yields
                                // default(SlipStatus) and the first status is used instead; a
                                // stored value equal to that default also takes this path.
                                var selectedStatus = this.OrderStatuses.FirstOrDefault(s => s == setting.SlipStatus);
                                
                                // Stored selections set IsChecked on groups and patterns; their
                                // listeners skip filtering because IsWorking is true, and
                                // Initialize filters afterwards.
                                Belmeren.dss.Business.DriverGroups.SetSelectedGroups(this.DriverGroups, setting.SelectedGroups);
                                PatternInfos.SetSelectedInfos(this.Patterns, setting.SelectedPatterns);

                                this.SelectedStatus = selectedStatus == default(SlipStatus) ? this.OrderStatuses.First() : selectedStatus;
                            }
                        }
                        catch (InvalidOperationException ex)
                        {
                            if (!(ex.InnerException is XmlException))
                            {
                                // The bare throw rethrows the original exception with its stack
                                // trace.
                                throw;
                            }
                        }
                    }
                }
                else
                {
                    // Without a configuration object the constructor defaults stay in effect.
                    var conf = ConfigurationExpress.GetConfiguration();
                    if (conf == null)
                    {
                        return;
                    }

                    // A missing section leaves every option at its current value.
                    var section = conf.GetSection(typeof(DeliveryGanttSection).Name) as DeliveryGanttSection;
                    if (section != null)
                    {
                        this.DeliverInfo = section.DeliverInfo;
                        this.DriverSortType = section.DriverSortType;
                        this.IsHighlightOver = section.IsHighlightOver;
                        this.IsShowAttend = section.IsShowAttend;
                        this.IsShowCharter = section.IsShowCharter;
                        this.IsShowClosed = section.IsShowClosed;
                        this.IsShowDeliver = section.IsShowDeliver;
                        this.IsShowNotAttend = section.IsShowNotAttend;
                        this.IsShowReceipt = section.IsShowReceipt;
                        this.IsShowSpot = section.IsShowSpot;
                        var selectedStatus = this.OrderStatuses.FirstOrDefault(s => s == section.SlipStatus);
                        
                        Belmeren.dss.Business.DriverGroups.SetSelectedGroups(this.DriverGroups, section.SelectedGroups);
                        PatternInfos.SetSelectedInfos(this.Patterns, section.SelectedPatterns);

                        // Falls back to the first status in the same way as the deployed branch.
                        this.SelectedStatus = selectedStatus == default(SlipStatus) ? this.OrderStatuses.First() : selectedStatus;
                    }
                }
            }
            catch (ConfigurationErrorsException)
            {
                // 無視
            }
            catch (FileLoadException)
            {
            }
            catch (FileNotFoundException)
            {
            }
        }

        /// <summary>
        /// Titleプロパティをセットする
        /// </summary>
        protected override void SetTitle()
        {
            // Titleプロパティ
            if (this._OperatorInfo != null)
            {
                // Built only when operator information has been assigned; otherwise the title is
                // left unchanged.
                this.Title = "配送管理" + " - " + "[" + this._OperatorInfo.DivisionName + " - " + this._OperatorInfo.OperatorName + "]";
            }
        }

        /// <summary>
        /// 合計契約料のセットを行います。
        /// </summary>
        private void SetTotalContract()
        {
            // Totals cover only the drivers in the filtered Drivers list, so checking or
            // unchecking groups changes them.
            if (this._Drivers == null)
            {
                this.TotalContract = 0.0m;
                return;
            }

            // The Contract values of all drivers in the current collection are summed.
            this.TotalContract = this._Drivers.Sum(d => d.Contract);
        }

        /// <summary>
        /// 合計収入のセットを行います
        /// </summary>
        private void SetTotalSales()
        {
            // A null collection gives a sales total of 0.
            if (this._Drivers == null)
            {
                this.TotalSales = 0.0m;
            }
            else
            {
                this.TotalSales = this._Drivers.Sum(d => d.Sales);
            }

            // Relies on TotalContract being current, which holds because every caller runs
            // SetTotalContract first. Example: sales 120000 and contract 90000 give 30000; a
            // contract total above sales gives a negative value.
            this.Subtract = this.TotalSales - this.TotalContract;
        }

        #endregion
    }
}
