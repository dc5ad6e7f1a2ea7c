/*
 * Drives a WPF gantt screen of each driver's deliveries in seven day columns, from the day before
 * CurrentDate to five days after, plus a pool of unassigned deliveries. Search loads drivers and
 * deliveries for CurrentDate, attaches weak property listeners held in CompositeDisposable,
 * applies pattern visibility and reapplies any saved column sort. Edits mark items IsModified, and
 * Accept collects them per driver and column and hands them to Models.Deliveries.Accept. IsWorking
 * is the shared busy flag: commands check it, and OnDeliveriesChaned and RefreshViewSource return
 * early while it is set. Initialize must run once after construction, and Dispose saves the
 * display settings.
 */
using Infragistics.Controls.Grids;
using Livet;
using Livet.Commands;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Microsoft.Win32;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Gantt.Models;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Utilities;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Configuration;
using System.Data;
using System.Deployment.Application;
using System.IO;
using System.Linq;
using System.Net.NetworkInformation;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Data;
using System.Windows.Media;
using System.Windows.Threading;
using System.Xml;
using System.Xml.Serialization;
using Driver = Belmeren.Mivetia.Gantt.Models.Driver;
using ColorConverter = System.Windows.Media.ColorConverter;

namespace Belmeren.Mivetia.Gantt.ViewModels
{
    /// <summary>
    /// 配送週単位ガント
    /// </summary>
    public sealed class DeliveryWeekGanttViewModel : BaseViewModel
    {
        #region メンバ変数宣言

        /// <summary>
        /// タイマーの初期化
        /// </summary>
        private DispatcherTimer _dispatcherTimer;

        /// <summary>
        /// 出庫中のドライバー
        /// </summary>
        private Brush _ActiveBrush;

        /// <summary>
        /// Color the user picked for drivers on the road. Null means the gradient from
        /// SetDefaultActiveBrush is used. SaveSettings writes it as text, and a null value becomes
        /// an empty string that SetSettings reads back as null.
        /// </summary>
        private Color? _ActiveColor;

        /// <summary>
        /// 手配完了のドライバー
        /// </summary>
        private Brush _ArrangeBrush;

        /// <summary>
        /// Color the user picked for drivers whose arrangement is complete. Null means the gradient
        /// from SetDefaultArrangeBrush is used. It round-trips through the settings file the same
        /// way as _ActiveColor.
        /// </summary>
        private Color? _ArrangeColor;

        /// <summary>
        /// 帰庫済みのドライバー
        /// </summary>
        private Brush _CloseBrush;

        /// <summary>
        /// Color the user picked for drivers who have returned. Null means a solid WhiteSmoke
        /// brush, set in the constructor and in the ClosedColor setter.
        /// </summary>
        private Color? _CloseColor;

        /// <summary>
        /// 現在日時
        /// </summary>
        private DateTime _CurrentDate;

        /// <summary>
        /// 住所の表示方法を管理
        /// </summary>
        private DisplayDeliverInfo _DeliverInfo;

        /// <summary>
        /// 配送情報
        /// </summary>
        private ObservableCollection<Delivery> _Deliveries;

        /// <summary>
        /// 配送情報の並び順
        /// </summary>
        private SortMode _DeliveriesSortMode;

        /// <summary>
        /// 選択された配送
        /// </summary>
        private Delivery _Delivery;

        /// <summary>
        /// ドライバー
        /// </summary>
        private Driver _Driver;

        /// <summary>
        /// 選択されたGroupId
        /// </summary>
        private int _DriverGroupId;

        /// <summary>
        /// ドライバーグループのリスト
        /// </summary>
        private ObservableCollection<DriverGroup> _DriverGroups;

        /// <summary>
        /// ドライバーのリスト
        /// </summary>
        private ObservableCollection<Driver> _Drivers;

        /// <summary>
        /// ドライバーの人数
        /// </summary>
        private int _DriversCount;

        /// <summary>
        /// ドライバー情報の並び順
        /// </summary>
        private DriverSortType _DriverSortType;

        /// <summary>
        /// 配送情報からの絞り込み日
        /// </summary>
        private DateTime? _FilterDate;

        /// <summary>
        /// Choices for the date filter. The empty-string key maps to null and stands for no filter,
        /// and each other key is a formatted delivery day. SetFilterDates rebuilds it whenever
        /// Deliveries is replaced.
        /// </summary>
        private Dictionary<string, DateTime?> _FilterDates;
        /// <summary>
        /// 配送情報からの絞り込み都道府県
        /// </summary>
        private int _FilterPrefecture;

        /// <summary>
        /// Choices for the prefecture filter. The empty-string key maps to 0, and each other key is
        /// a prefecture name taken from SystemInfo. SetFilterPrefectures rebuilds it whenever
        /// Deliveries is replaced.
        /// </summary>
        private Dictionary<string, int> _FilterPrefectures;
        /// <summary>
        /// ガント上で強調表示するかどうか
        /// </summary>
        private bool _IsHighlightOver;

        /// <summary>
        /// 初期化済みかどうか
        /// </summary>
        private bool _IsInitialized;

        /// <summary>
        /// 専用機能を有効にするかどうか
        /// </summary>
        private bool _IsQuaveto;

        /// <summary>
        /// Deliveriesが編集済みかどうか
        /// </summary>
        private bool _IsModified;

        /// <summary>
        /// 出勤済を表示するかどうか
        /// </summary>
        private bool _IsShowAttend;

        /// <summary>
        /// 私用車を表示するかどうか
        /// </summary>
        private bool _IsShowCharter;

        /// <summary>
        /// 帰庫済を表示するかどうか
        /// </summary>
        private bool _IsShowClosed;

        /// <summary>
        /// 積載率を表示するかどうか
        /// </summary>
        private bool _IsShowDayWeight;

        /// <summary>
        /// 納品を表示するかどうか
        /// </summary>
        private bool _IsShowDeliver;

        /// <summary>
        /// 売上高・件数を表示するかどうか
        /// </summary>
        private bool _IsShowExclusive;

        /// <summary>
        /// 未出勤を表示するかどうか
        /// </summary>
        private bool _IsShowNotAttend;

        /// <summary>
        /// 1週間の配送予定を表示するかどうか
        /// </summary>
        private bool _IsShowOneweek;

        /// <summary>
        /// 集荷を表示するかどうか
        /// </summary>
        private bool _IsShowReceipt;

        /// <summary>
        /// スポットを表示するかどうか
        /// </summary>
        private bool _IsShowSpot;

        /// <summary>
        /// 傭車を表示するかどうか
        /// </summary>
        private bool _IsShowSubcontract;

        /// <summary>
        /// Copied from SystemInfo in Initialize. Unlike the other IsShow flags it is not written by
        /// SaveSettings, and changing it triggers neither a view refresh nor DeliveriesChaned.
        /// </summary>
        private bool _IsShowDeliveryWeight;
        /// <summary>
        /// 当日かどうか
        /// </summary>
        private bool _IsToday;

        /// <summary>
        /// 翌日の配送情報
        /// </summary>
        private ObservableCollection<Delivery> _NextDeliveries;

        /// <summary>
        /// 翌日見出し
        /// </summary>
        private DateTime _NextHeader;

        /// <summary>
        /// 翌々日見出し
        /// </summary>
        private DateTime _Next2Header;

        /// <summary>
        /// Next3Header, Next4Header and Next5Header hold CurrentDate's date plus three, four and
        /// five days. Only the CurrentDate setter assigns them. Allocate uses Next5Header as the
        /// last day of its range.
        /// </summary>
        private DateTime _Next3Header;

        private DateTime _Next4Header;

        private DateTime _Next5Header;

        /// <summary>
        /// 翌日の配送情報の並び順
        /// </summary>
        private SortMode _NextSortMode;

        /// <summary>
        /// The seven per-day sort modes are mutually exclusive. Each public setter stores its own
        /// value and writes None straight into the other six fields, bypassing their setters so
        /// that no setter calls back into another. Search reapplies whichever one is still
        /// non-None.
        /// </summary>
        private SortMode _Next2SortMode;

        private SortMode _Next3SortMode;

        private SortMode _Next4SortMode;

        private SortMode _Next5SortMode;

        /// <summary>
        /// 配送状態のリスト
        /// </summary>
        private ObservableCollection<SlipStatus> _OrderStatuses;

        /// <summary>
        /// 配送情報の配送日のリスト
        /// </summary>
        private IEnumerable<DateTime> _OriginDays;

        /// <summary>
        /// 配送情報の都道府県IDのリスト
        /// </summary>
        private IEnumerable<int> _OriginPrefectures;

        /// <summary>
        /// 配送パターンのリスト
        /// </summary>
        private ObservableCollection<PatternInfo> _Patterns;

        /// <summary>
        /// 前日の配送情報
        /// </summary>
        private ObservableCollection<Delivery> _PreviewDelivelies;

        /// <summary>
        /// 前日見出し
        /// </summary>
        private DateTime _PreviewHeader;

        /// <summary>
        /// 前日の配送順の並び順
        /// </summary>
        private SortMode _PreviewSortMode;

        /// <summary>
        /// Grid
        /// </summary>
        private XamGrid _Selector;

        /// <summary>
        /// 選択された配送状態
        /// </summary>
        private SlipStatus _SelectedStatus;

        /// <summary>
        /// 差引
        /// </summary>
        private decimal _Subtract;

        /// <summary>
        /// 対象日
        /// </summary>
        private DateTime? _TargetDate;

        /// <summary>
        /// 当日見出し
        /// </summary>
        private DateTime _TargetHeader;

        /// <summary>
        /// 当日の並び順
        /// </summary>
        private SortMode _TargetSortMode;

        /// <summary>
        /// 料金合計
        /// </summary>
        private decimal _TotalContract;

        /// <summary>
        /// 売上高合計
        /// </summary>
        private decimal _TotalSales;

        #endregion

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public DeliveryWeekGanttViewModel()
        {
            // Starting busy means OnDeliveriesChaned, RefreshViewSource and the command guards
            // stay inert through the property setters below and until Initialize clears IsWorking.
            IsWorking = true;
            DeliverInfo = DisplayDeliverInfo.Address;
            CurrentDate = DateTime.Now;
            TargetDate = CurrentDate;
            DriverSortType = DriverSortType.DriverCode;

            // Without a SystemInfo instance, such as in a designer, one sample driver and one
            // sample delivery are created so bindings have something to show. No database access
            // happens on this path.
            if (!SystemInfo.HasInstance)
            {
                var driver = new Driver { PreviewDeliveries = new ObservableCollection<Delivery>() };
                driver.PreviewDeliveries.Add(new Delivery { Address = "東京都千代田区見本町1丁目2番3号", Name = "見本商事", Schedule = DateTime.Today });
                Drivers = new ObservableCollection<Driver> { driver };
                Deliveries = new ObservableCollection<Delivery>
                {
                    new Delivery { Address = "東京都千代田区見本町1丁目2番3号", Name = "見本商事", Schedule = DateTime.Today, DeliverType = DeliverType.Deliver },
                };
                IsShowDayWeight = true;
            }

            // The color fields start as null, and the color setters return early when the value
            // does not change. Setting null there would therefore never build a brush, so the
            // default brushes are assigned directly here.
            SetDefaultActiveBrush();
            SetDefaultArrangeBrush();
            ClosedBrush = new SolidColorBrush(Colors.WhiteSmoke);
        }

        #region コマンド

        /// <summary>
        ///     Acceptコマンドを返します。
        /// </summary>
        public ViewModelCommand AcceptCommand
        {
            get
            {
                // Each command is created on first access and cached in its backing field.
                // RaiseCanExecuteChanged therefore always notifies the same instance that the view
                // bound to.
                if (_AcceptCommand == null)
                    _AcceptCommand = new ViewModelCommand(Accept, CanAccept);
                return _AcceptCommand;
            }
        }

        private ViewModelCommand _AcceptCommand;

        /// <summary>
        /// Acceptメソッド実行可否を取得します。
        /// </summary>
        /// <returns>Acceptメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        public bool CanAccept()
        {
            // While busy, the answer is false and IsModified keeps its previous value.
            if (IsWorking)
            {
                return false;
            }

            var result = false;

            // This query also recomputes IsModified as a side effect, and the refresh timer reads
            // that flag before auto-searching. Drivers are checked first, then unassigned
            // Deliveries. For example, one edited unassigned delivery and no edited driver gives
            // true and IsModified true. When nothing is edited, or both collections are null, the
            // result is false.
            IsModified = false;
            if (Drivers != null)
            {
                result = Drivers.Any(d => d.IsModified);
                if (result)
                {
                    IsModified = true;
                    return true;
                }
            }

            if (Deliveries != null)
            {
                result = Deliveries.Any(d => d.IsModified);
                if (result)
                {
                    IsModified = true;
                    return true;
                }
            }

            return result;
        }

        /// <summary>
        /// Accept実行時の処理処理を行います。
        /// </summary>
        public void Accept()
        {
            // The loop repeats while no network is available. Any answer other than Yes abandons
            // the accept before anything is collected. Each message box is owned by a temporary
            // topmost window, which is closed right after.
            while (!NetworkInterface.GetIsNetworkAvailable())
            {
                var owner = new Window { Topmost = true };
                var answer = MessageBox.Show(owner, "ネットワークに接続できません。再試行しますか?", "配送管理", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
                owner.Close();
                if (answer != MessageBoxResult.Yes)
                {
                    return;
                }
            }

            var window = new Window { Topmost = true };
            var confirmed = MessageBox.Show(window, "編集した内容で確定してもよろしいですか?", "配送管理", MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No);
            window.Close();
            if (confirmed == MessageBoxResult.Yes)
            {
                // Every modified delivery in all seven of each driver's columns is gathered, and
                // AddModifies stamps it with that driver's Id. The list therefore carries both the
                // new assignment and the edit.
                var deliveries = new List<Delivery>();

                foreach (var driver in Drivers)
                {
                    AddModifies(deliveries, driver, driver.PreviewDeliveries);
                    AddModifies(deliveries, driver, driver.Deliveries);
                    AddModifies(deliveries, driver, driver.NextDeliveries);
                    AddModifies(deliveries, driver, driver.Next2Deliveries);
                    AddModifies(deliveries, driver, driver.Next3Deliveries);
                    AddModifies(deliveries, driver, driver.Next4Deliveries);
                    AddModifies(deliveries, driver, driver.Next5Deliveries);
                }

                // Modified deliveries left in the unassigned pool get DriverId 0 before they are
                // added. This is how a delivery dragged back off a driver is sent.
                var unassigned = Deliveries.Where(p => p.IsModified);
                if (unassigned.Any())
                {
                    foreach (var item in unassigned)
                    {
                        item.DriverId = 0;
                        deliveries.Add(item);
                    }
                }

                // When the model reports failure, the screen keeps the edits and does not reload.
                // On success Search(false) reloads without the discard and network prompts, and
                // that reload also clears every IsModified flag.
                var result = Models.Deliveries.Accept(Drivers, deliveries, OperatorInfo, SelectedStatus);
                if (!result)
                {
                    return;
                }

                Search(false);
            }
        }

        /// <summary>
        ///  AllCheckGroupsコマンドを返します。
        /// </summary>
        public ViewModelCommand AllCheckGroupsCommand
        {
            get
            {
                if (_AllCheckGroupsCommand == null)
                    _AllCheckGroupsCommand = new ViewModelCommand(AllCheckGroups, CanAllCheckGroups);
                return _AllCheckGroupsCommand;
            }
        }

        private ViewModelCommand _AllCheckGroupsCommand;

        /// <summary>
        /// AllCheckGroupsメソッド実行可否を取得します。
        /// </summary>
        /// <returns>AllCheckGroupsメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        public bool CanAllCheckGroups()
        {
            if (DriverGroups == null)
            {
                return false;
            }

            return DriverGroups.Any(p => !p.IsChecked);
        }

        /// <summary>
        /// AllCheckGroups実行時の処理処理を行います。
        /// </summary>
        public async void AllCheckGroups()
        {
            // Busy is set first so the per-group IsChecked changes do not trigger
            // RefreshViewSource or other IsWorking-guarded work item by item.
            IsWorking = true;

            await Task.Run(() =>
            {
                // The checkbox changes and the grid layout update must happen on the UI thread.
                // Task.Run only lets the await give the UI loop control until the dispatched work
                // has run.
                DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                    foreach (var item in DriverGroups)
                    {
                        item.IsChecked = true;
                    }

                    Selector.UpdateLayout();
                });
            });

            // IsWorking has to be false before RefreshViewSource, which returns early while busy.
            // The refresh then re-filters the grid and recomputes the count and totals over the
            // visible drivers.
            IsWorking = false;
            RefreshViewSource();
        }

        /// <summary>
        ///  AllUnCheckGroupsコマンドを返します。
        /// </summary>
        public ViewModelCommand AllUnCheckGroupsCommand
        {
            get
            {
                if (_AllUnCheckGroupsCommand == null)
                    _AllUnCheckGroupsCommand = new ViewModelCommand(AllUnCheckGroups, CanAllUnCheckGroups);
                return _AllUnCheckGroupsCommand;
            }
        }

        private ViewModelCommand _AllUnCheckGroupsCommand;

        /// <summary>
        /// AllUnCheckGroupsメソッド実行可否を取得します。
        /// </summary>
        /// <returns>AllUnCheckGroupsメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        public bool CanAllUnCheckGroups()
        {
            if (DriverGroups == null)
            {
                return false;
            }

            // Enabled only while at least one group is checked. A null group list disables the
            // command.
            return DriverGroups.Any(p => p.IsChecked);
        }

        /// <summary>
        /// AllUnCheckGroups実行時の処理処理を行います。
        /// </summary>
        public async void AllUnCheckGroups()
        {
            IsWorking = true;

            await Task.Run(() =>
            {
                DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                    foreach (var item in DriverGroups)
                    {
                        item.IsChecked = false;
                    }

                    Selector.UpdateLayout();
                });
            });

            IsWorking = false;
            RefreshViewSource();
        }

        /// <summary>
        ///  AllCheckPatternsコマンドを返します。
        /// </summary>
        public ViewModelCommand AllCheckPatternsCommand
        {
            get
            {
                if (_AllCheckPatternsCommand == null)
                    _AllCheckPatternsCommand = new ViewModelCommand(AllCheckPatterns, CanAllCheckPatterns);
                return _AllCheckPatternsCommand;
            }
        }

        private ViewModelCommand _AllCheckPatternsCommand;

        /// <summary>
        /// AllCheckPatternsメソッド実行可否を取得します。
        /// </summary>
        /// <returns>AllCheckPatternsメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        public bool CanAllCheckPatterns()
        {
            if (Patterns == null)
            {
                return false;
            }

            return Patterns.Any(p => !p.IsChecked);
        }

        /// <summary>
        /// AllCheckPatterns実行時の処理処理を行います。
        /// </summary>
        public async void AllCheckPatterns()
        {
            // Pattern listeners ignore IsChecked changes while IsWorking is set. Marking every
            // pattern therefore does not start SetDeliveries once per pattern; it runs once below.
            IsWorking = true;

            await Task.Run(() =>
            {
                DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                    foreach (var item in Patterns)
                    {
                        item.IsChecked = true;
                    }
                });

                // This runs on the worker thread after the UI dispatch has finished, so
                // SetDeliveries sees every pattern already checked. SetDeliveries is async void,
                // so this task finishes once SetDeliveries starts its own background step.
                SetDeliveries();
            });

            IsWorking = false;
        }

        /// <summary>
        ///  AllUnCheckPatternsコマンドを返します。
        /// </summary>
        public ViewModelCommand AllUnCheckPatternsCommand
        {
            get
            {
                if (_AllUnCheckPatternsCommand == null)
                    _AllUnCheckPatternsCommand = new ViewModelCommand(AllUnCheckPatterns, CanAllUnCheckPatterns);
                return _AllUnCheckPatternsCommand;
            }
        }

        private ViewModelCommand _AllUnCheckPatternsCommand;

        /// <summary>
        /// AllUnCheckPatternsメソッド実行可否を取得します。
        /// </summary>
        /// <returns>AllUnCheckPatternsメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        public bool CanAllUnCheckPatterns()
        {
            if (Patterns == null)
            {
                return false;
            }

            return Patterns.Any(p => p.IsChecked);
        }

        /// <summary>
        /// AllUnCheckPatterns実行時の処理処理を行います。
        /// </summary>
        public async void AllUnCheckPatterns()
        {
            IsWorking = true;

            await Task.Run(() =>
            {
                DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                    foreach (var item in Patterns)
                    {
                        item.IsChecked = false;
                    }
                });

                SetDeliveries();
            });

            IsWorking = false;
        }

        /// <summary>
        ///  Allocateコマンドを返します。
        /// </summary>
        public ViewModelCommand AllocateCommand
        {
            get
            {
                if (_AllocateCommand == null)
                    _AllocateCommand = new ViewModelCommand(Allocate, CanAllocate);
                return _AllocateCommand;
            }
        }

        private ViewModelCommand _AllocateCommand;

        /// <summary>
        /// Allocateメソッド実行可否を取得します。
        /// </summary>
        /// <returns>Allocateメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        private bool CanAllocate()
        {
            if (IsWorking)
            {
                return false;
            }

            if (Deliveries == null || !Deliveries.Any())
            {
                return false;
            }

            if (Selector == null)
            {
                return false;
            }

            // When ItemsSource is not a CollectionView, the conditional access yields null, and
            // null > 0 is false. A grid with no visible rows also disables the command.
            return (Selector.ItemsSource as CollectionView)?.Count > 0; ;
        }

        /// <summary>
        /// Allocate実行時の処理処理を行います。
        /// </summary>
        public async void Allocate()
        {
            // Receipt is the default, used when the dialog returns OK with neither option set.
            var result = DeliverType.Receipt;

            using (var vm = new AllocateOptionViewModel())
            {
                Messenger.Raise(new TransitionMessage(vm, nameof(AllocateCommand)));
                if (vm.DialogResult == MessageBoxResult.OK)
                {
                    if (vm.IsReceipt)
                    {
                        result = DeliverType.Receipt;
                    }

                    // IsDeliver is tested after IsReceipt, so when both are set, Deliver wins.
                    if (vm.IsDeliver)
                    {
                        result = DeliverType.Deliver;
                    }
                }
                else
                {
                    return;
                }
            }

            IsWorking = true;
            await Task.Run(() =>
            {
                Application.Current.Dispatcher.Invoke(() =>
                {

                    var count = Deliveries.Count;

                    // Runs on the UI thread at ApplicationIdle. Allocator works on the unassigned
                    // Deliveries and the Drivers across the full range from PreviewHeader to
                    // Next5Header.
                    Allocator.Execute(Deliveries, Drivers, result, PreviewHeader, Next5Header);

                    // A change in the unassigned count is taken as proof that allocation moved
                    // something. Example: 12 unassigned before and 9 after gives IsModified true;
                    // 12 and 12 gives false.
                    IsModified = Deliveries.Count != count;
                }, DispatcherPriority.ApplicationIdle);
            });

            // Sends a second message under the same key as the dialog transition, so a view action
            // bound to that key can react after allocation. OnDeliveriesChaned follows once
            // IsWorking is false, because it is skipped while busy.
            Messenger.Raise(new InteractionMessage(nameof(AllocateCommand)));
            IsWorking = false;
            OnDeliveriesChaned();
        }

        /// <summary>
        ///  Areaコマンドを返します。
        /// </summary>
        public ViewModelCommand AreaCommand
        {
            get
            {
                // Despite the method names, this command opens the area list dialog. It is enabled
                // whenever the view model is not busy.
                if (_AreaCommand == null)
                    _AreaCommand = new ViewModelCommand(SetDriver, CanDriver);
                return _AreaCommand;
            }
        }

        private ViewModelCommand _AreaCommand;

        /// <summary>
        /// AreaCommandメソッド実行可否を取得します。
        /// </summary>
        /// <returns>AreaCommandメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        private bool CanDriver()
        {
            return IsWorking == false;
        }

        /// <summary>
        /// Area実行時の処理処理を行います。
        /// </summary>
        public void SetDriver()
        {
            // The dialog view model is disposed as soon as Messenger.Raise returns. Livet raises
            // the transition synchronously, so the dialog has closed by then.
            using (var vm = new AreaListViewModel { OperatorInfo = OperatorInfo })
            {
                Messenger.Raise(new TransitionMessage(vm, nameof(AreaCommand)));
            }
        }

        /// <summary>
        ///  CarNumberコマンドを返します。
        /// </summary>
        public ViewModelCommand CarNumberCommand
        {
            get
            {
                if (_CarNumberCommand == null)
                    _CarNumberCommand = new ViewModelCommand(CarNumber, CanCarNumber);
                return _CarNumberCommand;
            }
        }

        private ViewModelCommand _CarNumberCommand;

        /// <summary>
        /// CarNumberメソッド実行可否を取得します。
        /// </summary>
        /// <returns>CarNumberメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        public bool CanCarNumber()
        {
            // Available only when IsQuaveto is set, nothing is running, and the grid has at least
            // one visible row.
            if (!IsQuaveto)
            {
                return false;
            }

            if (IsWorking)
            {
                return false;
            }

            if (Selector == null)
            {
                return false;
            }

            return (Selector.ItemsSource as CollectionView)?.Count > 0; ;
        }

        /// <summary>
        /// CarNumber実行時の処理処理を行います。
        /// </summary>
        public void CarNumber()
        {
            // Opens the contact table dialog under this command's message key and passes on the
            // current OperatorInfo.
            var vm = new ContactTableViewModel { OperatorInfo = OperatorInfo };
            Messenger.Raise(new TransitionMessage(vm, nameof(CarNumberCommand)));
        }


        /// <summary>
        ///  Fetchコマンドを返します。
        /// </summary>
        public ViewModelCommand FetchCommand
        {
            get
            {
                if (_FetchCommand == null)
                    _FetchCommand = new ViewModelCommand(Fetch, CanFetch);
                return _FetchCommand;
            }
        }

        private ViewModelCommand _FetchCommand;

        /// <summary>
        /// Fetchメソッド実行可否を取得します。
        /// </summary>
        /// <returns>Fetchメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        private bool CanFetch()
        {
            if (!IsQuaveto)
            {
                return false;
            }

            return !IsWorking;
        }

        /// <summary>
        /// Fetch実行時の処理処理を行います。
        /// </summary>
        public void Fetch()
        {
            // The finally block clears busy even when the dialog is cancelled or parsing the CSV
            // throws.
            IsWorking = true;

            try
            {
                var ofd = new OpenFileDialog
                {
                    Title = "CSVファイルの選択",
                    Filter = "CSVファイル|*.csv",
                    Multiselect = false,
                };

                if (ofd.ShowDialog() == true)
                {
                    // Rows parsed from the chosen CSV are passed to RestraintTimes.Update first.
                    // They are then copied onto matching drivers so the grid shows them without a
                    // new search.
                    var rests = RestraintTimes.Create(ofd.FileName);
                    if (rests.Any())
                    {
                        RestraintTimes.Update(rests);
                        foreach (var rest in rests)
                        {
                            // A row is matched by driver code and by EqualsYearMonth against
                            // CurrentDate. A row that matches no loaded driver changes nothing on
                            // screen.
                            var driver = Drivers.FirstOrDefault(d => d.Code == rest.DriverCode && CurrentDate.EqualsYearMonth(rest.CurrentDate));
                            if (driver != null)
                            {
                                driver.RestraintTime = rest.Total;
                            }
                        }
                    }
                }
            }
            finally
            {
                IsWorking = false;
            }
        }

        /// <summary>
        ///  Nextコマンドを返します。
        /// </summary>
        public ViewModelCommand NextCommand
        {
            get
            {
                if (_NextCommand == null)
                    _NextCommand = new ViewModelCommand(Next, CanNext);
                return _NextCommand;
            }
        }

        private ViewModelCommand _NextCommand;

        /// <summary>
        ///  Nextコマンドを実行できるかどうかを取得します。
        /// </summary>
        public bool CanNext()
        {
            return IsWorking == false;
        }

        /// <summary>
        ///  Next実行時の処理を行います。
        /// </summary>
        public void Next()
        {
            // The step is taken from CurrentDate rather than TargetDate, so it always moves one
            // day from the day on display. Search(true) may still prompt and abandon; TargetDate
            // then stays moved while the display does not.
            TargetDate = CurrentDate.AddDays(1);
            Search(true);
        }

        /// <summary>
        ///  Packingコマンドを返します。
        /// </summary>
        public ViewModelCommand PackingCommand
        {
            get
            {
                if (_PackingCommand == null)
                    _PackingCommand = new ViewModelCommand(Packing, CanPacking);
                return _PackingCommand;
            }
        }

        private ViewModelCommand _PackingCommand;

        /// <summary>
        /// CanPackingメソッド実行可否を取得します。
        /// </summary>
        /// <returns>CanPackingメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        private bool CanPacking()
        {
            return IsWorking == false;
        }

        /// <summary>
        /// Packing実行時の処理処理を行います。
        /// </summary>
        public void Packing()
        {
            using (var vm = new PackingMasterViewModel { OperatorInfo = OperatorInfo })
            {
                Messenger.Raise(new TransitionMessage(vm, nameof(PackingCommand)));
            }
        }

        /// <summary>
        ///  Previewコマンドを返します。
        /// </summary>
        public ViewModelCommand PreviewCommand
        {
            get
            {
                if (_PreviewCommand == null)
                    _PreviewCommand = new ViewModelCommand(Preview, CanPreview);
                return _PreviewCommand;
            }
        }

        /// <summary>
        ///  Previewコマンドを実行できるかどうかを取得します。
        /// </summary>
        public bool CanPreview()
        {
            return IsWorking == false;
        }

        /// <summary>
        ///  Preview実行時の処理を行います。
        /// </summary>
        public void Preview()
        {
            // Moves back one day from the displayed CurrentDate, with the same prompts and outcome
            // rules as Next.
            TargetDate = CurrentDate.AddDays(-1);
            Search(true);
        }
        private ViewModelCommand _PreviewCommand;

        /// <summary>
        ///  ResetColorコマンドを返します。
        /// </summary>
        public ViewModelCommand ResetColorCommand
        {
            get
            {
                // No CanExecute predicate is given, so resetting colors stays available even while
                // busy.
                if (_ResetColorCommand == null)
                    _ResetColorCommand = new ViewModelCommand(ResetColor);
                return _ResetColorCommand;
            }
        }

        private ViewModelCommand _ResetColorCommand;

        /// <summary>
        ///  ResetColor実行時の処理を行います。
        /// </summary>
        public void ResetColor()
        {
            // Setting each color to null makes its setter rebuild the default brush: the two
            // gradients for active and arranged, and WhiteSmoke for closed.
            ActiveColor = null;
            ArrangeColor = null;
            ClosedColor = null;
        }

        /// <summary>
        ///  Searchコマンドを返します。
        /// </summary>
        public ViewModelCommand SearchCommand
        {
            get
            {
                if (_SearchCommand == null)
                    _SearchCommand = new ViewModelCommand(Search, CanSearch);
                return _SearchCommand;
            }
        }

        private ViewModelCommand _SearchCommand;

        /// <summary>
        ///  Searchコマンドを実行できるかどうかを取得します。
        /// </summary>
        private bool CanSearch()
        {
            if (IsWorking)
            {
                return false;
            }

            if (TargetDate == null)
            {
                return false;
            }

            // Requires a TargetDate later than the fixed lower bound written here. Null and
            // earlier dates disable the search command, and the TargetDate setter re-queries this
            // on every change.
            return TargetDate > new DateTime(2000, 1, 1);
        }

        /// <summary>
        /// Parameterless overload used by SearchCommand and the refresh timer. It always shows the
        /// discard and network prompts.
        /// </summary>
        public void Search()
        {
            Search(true);
        }

        /// <summary>
        ///  最新の配送情報に更新を行います。
        /// </summary>
        /// <param name="showMessage">メッセージを表示するかどうか</param>
        public async void Search(bool showMessage)
        {
            // Does nothing while SystemInfo reports the suspend power mode, so neither a timer
            // tick nor a command reloads then.
            if (SystemInfo.PowerMode == Microsoft.Win32.PowerModes.Suspend)
            {
                return;
            }

            if (showMessage)
            {
                // Only driver-level IsModified is consulted for the discard prompt. Answering No
                // leaves the screen and its edits unchanged.
                if (Drivers.Any(d => d.IsModified))
                {
                    var owner = new Window { Topmost = true };
                    var answer = MessageBox.Show(owner, "編集された配送があります。編集を取り消し最新の情報に更新しますか?", "配送管理", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
                    owner.Close();
                    if (answer != MessageBoxResult.Yes)
                    {
                        return;
                    }
                }

                while (!NetworkInterface.GetIsNetworkAvailable())
                {
                    var owner = new Window { Topmost = true };
                    var answer = MessageBox.Show(owner, "ネットワークに接続できません。再試行しますか?", "配送管理", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
                    owner.Close();
                    if (answer != MessageBoxResult.Yes)
                    {
                        return;
                    }
                }
            }

            IsWorking = true;

            await Task.Run(() =>
            {
                Application.Current.Dispatcher.Invoke(() =>
                {
                    // GetDateTime carries TargetDate's day with the current hour and minute.
                    // Setting CurrentDate also shifts all seven column headers and IsToday.
                    CurrentDate = GetDateTime();
                    // Clearing CompositeDisposable detaches every earlier weak listener, including
                    // the timer tick. The steps below re-attach them: SetDispatcherTimer,
                    // SetPatternsListener(false) without changing the user's checks, and the
                    // Drivers and Deliveries setters inside CreateDrivers and CreateDeliveris.
                    CompositeDisposable.Clear();
                    SetDispatcherTimer();
                    SetPatternsListener(false);
                    CreateDrivers();
                    CreateDeliveris();
                    // Pattern visibility must be reapplied after loading, because the newly
                    // created Delivery objects carry no IsHidPattern state yet.
                    SetDeliveries();

                    IsModified = false;

                    // A column sort is only reapplied when no driver-level sort is active, because
                    // RaisePropertyChangedSortMode clears the column modes whenever DriverSortType
                    // is set. With isnext false each call re-sorts by the stored mode without
                    // advancing it.
                    if (DriverSortType == DriverSortType.None)
                    {
                        if (PreviewSortMode != SortMode.None)
                        {
                            SortDriversOfAddress(nameof(Driver.PreviewDeliveries), PreviewSortMode);
                        }

                        if (TargetSortMode != SortMode.None)
                        {
                            SortDriversOfAddress(nameof(Driver.Deliveries), TargetSortMode);
                        }

                        if (NextSortMode != SortMode.None)
                        {
                            SortDriversOfAddress(nameof(Driver.NextDeliveries), NextSortMode);
                        }

                        if (Next2SortMode != SortMode.None)
                        {
                            SortDriversOfAddress(nameof(Driver.Next2Deliveries), Next2SortMode);
                        }

                        if (Next3SortMode != SortMode.None)
                        {
                            SortDriversOfAddress(nameof(Driver.Next3Deliveries), Next3SortMode);
                        }

                        if (Next4SortMode != SortMode.None)
                        {
                            SortDriversOfAddress(nameof(Driver.Next4Deliveries), Next4SortMode);
                        }

                        if (Next5SortMode != SortMode.None)
                        {
                            SortDriversOfAddress(nameof(Driver.Next5Deliveries), Next5SortMode);
                        }
                    }
                }, DispatcherPriority.ApplicationIdle);
            });

            // The busy flag must drop before OnDeliveriesChaned and RefreshViewSource, since both
            // return at once while it is set.
            IsWorking = false;
            OnDeliveriesChaned();
            RefreshViewSource();
        }
        public ListenerCommand<DateTime> SendMailCommand
        {
            get
            {
                if (_SendMailCommand == null)
                {
                    // The command takes the column's date as its parameter, so one command serves
                    // all seven day headers.
                    _SendMailCommand = new ListenerCommand<DateTime>(SendMail, CanSendMail);
                    
                }
                return _SendMailCommand;
            }
        }

        private ListenerCommand<DateTime> _SendMailCommand;

        /// <summary>
        /// SendMailメソッド実行可否を取得します。
        /// </summary>
        /// <returns>SendMailメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        private bool CanSendMail()
        {
            if (IsWorking)
            {
                return false;
            }

            if (Deliveries == null || !Deliveries.Any())
            {
                return false;
            }

            if (Selector == null)
            {
                return false;
            }

            // The pattern match also requires the grid's ItemsSource to be a CollectionView with
            // at least one visible row.
            return Selector.ItemsSource is CollectionView collectionView && collectionView.Count > 0;
        }

        public void SendMail(DateTime parameter)
        {
            try
            {
                IsWorking = true;

                // Only drivers in the grid's current view are considered. A driver qualifies with
                // at least one non-closed delivery on the chosen date in any of the seven columns.
                // The query is deferred, so it is evaluated again when SendDeliveryChangeMail
                // enumerates it.
                var drivers = (Selector.ItemsSource as CollectionView).Cast<Driver>().Where(driver => 
                    driver.PreviewDeliveries.Any(d => d.Schedule.Date == parameter.Date && !d.IsClosed) ||
                    driver.Deliveries.Any(d => d.Schedule.Date == parameter.Date && !d.IsClosed) ||
                    driver.NextDeliveries.Any(d => d.Schedule.Date == parameter.Date && !d.IsClosed) ||
                    driver.Next2Deliveries.Any(d => d.Schedule.Date == parameter.Date && !d.IsClosed) ||
                    driver.Next3Deliveries.Any(d => d.Schedule.Date == parameter.Date && !d.IsClosed) ||
                    driver.Next4Deliveries.Any(d => d.Schedule.Date == parameter.Date && !d.IsClosed) ||
                    driver.Next5Deliveries.Any(d => d.Schedule.Date == parameter.Date && !d.IsClosed));

                if (!drivers.Any())
                {
                    var window = new Window { Topmost = true };
                    MessageBox.Show(window, "対象ドライバーが存在しないため、配車変更メールは送信されません。", "配送管理");
                    window.Close();
                    return;
                }

                var owner = new Window { Topmost = true };
                var answer = MessageBox.Show(owner, "ドライバーに配車変更のメールを送信しますか?", "配送管理", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
                owner.Close();
                if (answer == MessageBoxResult.Yes)
                {
                    // The returned count is the number of drivers mailed. Zero produces the
                    // explanatory message, and any other value is shown in the confirmation text.
                    var count = Models.Drivers.SendDeliveryChangeMail(drivers, OperatorInfo);
                    if (count == 0)
                    {
                        owner = new Window { Topmost = true };
                        MessageBox.Show(owner, "対象ドライバーが存在しないか、メールアドレスが設定されていないため、配車変更メールは送信されませんでした。", "配送管理");
                        owner.Close();
                        return;
                    }
                    owner = new Window { Topmost = true };
                    MessageBox.Show(owner, $"{count}名のドライバーに配車変更のメールを送信しました。", "配送管理");
                    owner.Close();
                }
            }
            finally
            {
                IsWorking = false;
            }
        }

        /// <summary>
        /// ShowDailyコマンド
        /// </summary>
        public ViewModelCommand ShowDailyCommand
        {
            get
            {
                if (_ShowDailyCommand == null)
                    _ShowDailyCommand = new ViewModelCommand(ShowDaily, CanShowDaily);
                return _ShowDailyCommand;
            }
        }

        private ViewModelCommand _ShowDailyCommand;

        /// <summary>
        /// ShowDailyメソッド実行可否を取得します。
        /// </summary>
        /// <returns>ShowDailyメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        private bool CanShowDaily()
        {
            if (!IsQuaveto)
            {
                return false;
            }

            return IsWorking == false;
        }

        /// <summary>
        /// ShowDaily実行時の処理処理を行います。
        /// </summary>
        public void ShowDaily()
        {
            // Opens the operation id matching dialog under this command's message key with the
            // current OperatorInfo. Like the other IsQuaveto-gated commands, it is enabled only
            // when that flag is set and the view model is not busy.
            var vm = new OperationIdMatcningViewModel { OperatorInfo = OperatorInfo };
            Messenger.Raise(new TransitionMessage(vm, nameof(ShowDailyCommand)));
        }

        /// <summary>
        ///  配送情報の並び替えコマンドを返します。
        /// </summary>
        public ViewModelCommand SortDeliveriesCommand
        {
            get
            {
                if (_SortDeliveriesCommand == null)
                    _SortDeliveriesCommand = new ViewModelCommand(SortDeliveries, CanSortDeliveries);
                return _SortDeliveriesCommand;
            }
        }

        private ViewModelCommand _SortDeliveriesCommand;

        /// <summary>
        /// SortDeliveriesCommandメソッド実行可否を取得します。
        /// </summary>
        /// <returns>SortDeliveriesCommandメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        public bool CanSortDeliveries()
        {
            if (IsWorking)
            {
                return false;
            }

            if (Drivers == null || !Drivers.Any())
            {
                return false;
            }

            if (Selector == null)
            {
                return false;
            }

            return (Selector.ItemsSource as CollectionView)?.Count > 0; ;
        }

        /// <summary>
        /// SortDeliveriesCommand実行時の処理処理を行います。
        /// </summary>
        public async void SortDeliveries()
        {
            IsWorking = true;
            await Task.Run(() =>
            {
                Application.Current.Dispatcher.Invoke(() =>
                {
                    // With isnext true, each click moves the pool to the next order and stores the
                    // mode it produced. The cycle is default, then prefecture and address
                    // ascending, then descending, then back to the default order.
                    DeliveriesSortMode = SortDeliveries(DeliveriesSortMode, true);

                }, DispatcherPriority.ApplicationIdle);
            });

            IsWorking = false;
        }

        /// <summary>
        ///  翌日の配送情報の並び替えコマンドを返します。
        /// </summary>
        public ViewModelCommand SortNextDeliveriesCommand
        {
            get
            {
                if (_SortNextDeliveriesCommand == null)
                    _SortNextDeliveriesCommand = new ViewModelCommand(SortNextDeliveries, CanSortNextDeliveries);
                return _SortNextDeliveriesCommand;
            }
        }

        private ViewModelCommand _SortNextDeliveriesCommand;

        /// <summary>
        /// SortNextDeliveriesCommandメソッド実行可否を取得します。
        /// </summary>
        /// <returns>SortNextDeliveriesCommandメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        public bool CanSortNextDeliveries()
        {
            if (IsWorking)
            {
                return false;
            }

            if (Drivers == null || !Drivers.Any())
            {
                return false;
            }

            if (Selector == null)
            {
                return false;
            }

            return (Selector.ItemsSource as CollectionView)?.Count > 0; ;
        }

        /// <summary>
        /// SortNextDeliveriesCommand実行時の処理処理を行います。
        /// </summary>
        public async void SortNextDeliveries()
        {
            IsWorking = true;
            await Task.Run(() =>
            {
                Application.Current.Dispatcher.Invoke(() =>
                {
                    // Each click re-sorts the drivers by the last delivery in their next-day
                    // column and stores the resulting mode. That clears every other column's mode
                    // and turns the driver sort type to None.
                    NextSortMode = SortDriversOfAddress(nameof(Driver.NextDeliveries), NextSortMode, true);

                }, DispatcherPriority.ApplicationIdle);
            });

            IsWorking = false;
        }

        /// <summary>
        ///  翌々日の配送情報の並び替えコマンドを返します。
        /// </summary>
        public ViewModelCommand SortNext2DeliveriesCommand
        {
            get
            {
                if (_SortNext2DeliveriesCommand == null)
                    _SortNext2DeliveriesCommand = new ViewModelCommand(SortNext2Deliveries, CanSortNext2Deliveries);
                return _SortNext2DeliveriesCommand;
            }
        }

        private ViewModelCommand _SortNext2DeliveriesCommand;

        /// <summary>
        /// SortNext2DeliveriesCommandメソッド実行可否を取得します。
        /// </summary>
        /// <returns>SortNext2DeliveriesCommandメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        public bool CanSortNext2Deliveries()
        {
            if (IsWorking)
            {
                return false;
            }

            if (Drivers == null || !Drivers.Any())
            {
                return false;
            }

            if (Selector == null)
            {
                return false;
            }

            return (Selector.ItemsSource as CollectionView)?.Count > 0; ;
        }

        /// <summary>
        /// SortNext2DeliveriesCommand実行時の処理処理を行います。
        /// </summary>
        public async void SortNext2Deliveries()
        {
            IsWorking = true;
            await Task.Run(() =>
            {
                Application.Current.Dispatcher.Invoke(() =>
                {
                    Next2SortMode = SortDriversOfAddress(nameof(Driver.Next2Deliveries), Next2SortMode, true);

                }, DispatcherPriority.ApplicationIdle);
            });

            IsWorking = false;
        }

        /// <summary>
        ///  3日後の配送情報の並び替えコマンドを返します。
        /// </summary>
        public ViewModelCommand SortNext3DeliveriesCommand
        {
            get
            {
                if (_SortNext3DeliveriesCommand == null)
                    _SortNext3DeliveriesCommand = new ViewModelCommand(SortNext3Deliveries, CanSortNext3Deliveries);
                return _SortNext3DeliveriesCommand;
            }
        }

        private ViewModelCommand _SortNext3DeliveriesCommand;

        /// <summary>
        /// SortNext3DeliveriesCommandメソッド実行可否を取得します。
        /// </summary>
        /// <returns>SortNext3DeliveriesCommandメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        public bool CanSortNext3Deliveries()
        {
            if (IsWorking)
            {
                return false;
            }

            if (Drivers == null || !Drivers.Any())
            {
                return false;
            }

            if (Selector == null)
            {
                return false;
            }

            return (Selector.ItemsSource as CollectionView)?.Count > 0; ;
        }

        /// <summary>
        /// SortNext3DeliveriesCommand実行時の処理処理を行います。
        /// </summary>
        public async void SortNext3Deliveries()
        {
            IsWorking = true;
            await Task.Run(() =>
            {
                Application.Current.Dispatcher.Invoke(() =>
                {
                    Next3SortMode = SortDriversOfAddress(nameof(Driver.Next3Deliveries), Next3SortMode, true);

                }, DispatcherPriority.ApplicationIdle);
            });

            IsWorking = false;
        }

        /// <summary>
        ///  4日後の配送情報の並び替えコマンドを返します。
        /// </summary>
        public ViewModelCommand SortNext4DeliveriesCommand
        {
            get
            {
                if (_SortNext4DeliveriesCommand == null)
                    _SortNext4DeliveriesCommand = new ViewModelCommand(SortNext4Deliveries, CanSortNext4Deliveries);
                return _SortNext4DeliveriesCommand;
            }
        }

        private ViewModelCommand _SortNext4DeliveriesCommand;

        /// <summary>
        /// SortNext4DeliveriesCommandメソッド実行可否を取得します。
        /// </summary>
        /// <returns>SortNext4DeliveriesCommandメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        public bool CanSortNext4Deliveries()
        {
            if (IsWorking)
            {
                return false;
            }

            if (Drivers == null || !Drivers.Any())
            {
                return false;
            }

            if (Selector == null)
            {
                return false;
            }

            return (Selector.ItemsSource as CollectionView)?.Count > 0; ;
        }

        /// <summary>
        /// SortNext4DeliveriesCommand実行時の処理処理を行います。
        /// </summary>
        public async void SortNext4Deliveries()
        {
            IsWorking = true;
            await Task.Run(() =>
            {
                Application.Current.Dispatcher.Invoke(() =>
                {
                    Next4SortMode = SortDriversOfAddress(nameof(Driver.Next4Deliveries), Next4SortMode, true);

                }, DispatcherPriority.ApplicationIdle);
            });

            IsWorking = false;
        }

        /// <summary>
        ///  5日後の配送情報の並び替えコマンドを返します。
        /// </summary>
        public ViewModelCommand SortNext5DeliveriesCommand
        {
            get
            {
                if (_SortNext5DeliveriesCommand == null)
                    _SortNext5DeliveriesCommand = new ViewModelCommand(SortNext5Deliveries, CanSortNext5Deliveries);
                return _SortNext5DeliveriesCommand;
            }
        }

        private ViewModelCommand _SortNext5DeliveriesCommand;

        /// <summary>
        /// SortNext5DeliveriesCommandメソッド実行可否を取得します。
        /// </summary>
        /// <returns>SortNext5DeliveriesCommandメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        public bool CanSortNext5Deliveries()
        {
            if (IsWorking)
            {
                return false;
            }

            if (Drivers == null || !Drivers.Any())
            {
                return false;
            }

            if (Selector == null)
            {
                return false;
            }

            return (Selector.ItemsSource as CollectionView)?.Count > 0; ;
        }

        /// <summary>
        /// SortNext5DeliveriesCommand実行時の処理処理を行います。
        /// </summary>
        public async void SortNext5Deliveries()
        {
            IsWorking = true;
            await Task.Run(() =>
            {
                Application.Current.Dispatcher.Invoke(() =>
                {
                    Next5SortMode = SortDriversOfAddress(nameof(Driver.Next5Deliveries), Next5SortMode, true);

                }, DispatcherPriority.ApplicationIdle);
            });

            IsWorking = false;
        }

        /// <summary>
        ///  前日の配送情報の並び替えコマンドを返します。
        /// </summary>
        public ViewModelCommand SortPreviewDeliveriesCommand
        {
            get
            {
                if (_SortPreviewDeliveriesCommand == null)
                    _SortPreviewDeliveriesCommand = new ViewModelCommand(SortPreviewDeliveries, CanSortPreviewDeliveries);
                return _SortPreviewDeliveriesCommand;
            }
        }

        private ViewModelCommand _SortPreviewDeliveriesCommand;

        /// <summary>
        /// SortPreviewDeliveriesCommandメソッド実行可否を取得します。
        /// </summary>
        /// <returns>SortPreviewDeliveriesCommandメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        public bool CanSortPreviewDeliveries()
        {
            if (IsWorking)
            {
                return false;
            }

            if (Drivers == null || !Drivers.Any())
            {
                return false;
            }

            if (Selector == null)
            {
                return false;
            }

            return (Selector.ItemsSource as CollectionView)?.Count > 0; ;
        }

        /// <summary>
        /// SortPreviewDeliveriesCommand実行時の処理処理を行います。
        /// </summary>
        public async void SortPreviewDeliveries()
        {
            IsWorking = true;
            await Task.Run(() =>
            {
                Application.Current.Dispatcher.Invoke(() =>
                {
                    // Sorts drivers by their last delivery in the previous-day column, following
                    // the same three-step cycle as the other column sorts.
                    PreviewSortMode = SortDriversOfAddress(nameof(Driver.PreviewDeliveries), PreviewSortMode, true);

                }, DispatcherPriority.ApplicationIdle);
            });

            IsWorking = false;
        }

        /// <summary>
        ///  当日の配送情報の並び替えコマンドを返します。
        /// </summary>
        public ViewModelCommand SortTargetDeliveriesCommand
        {
            get
            {
                if (_SortTargetDeliveriesCommand == null)
                    _SortTargetDeliveriesCommand = new ViewModelCommand(SortTargetDeliveries, CanSortTargetDeliveries);
                return _SortTargetDeliveriesCommand;
            }
        }

        private ViewModelCommand _SortTargetDeliveriesCommand;

        /// <summary>
        /// SortTargetDeliveriesCommandメソッド実行可否を取得します。
        /// </summary>
        /// <returns>SortTargetDeliveriesCommandメソッドを実行できる場合はtrue。実行できない場合はfalse。</returns>
        public bool CanSortTargetDeliveries()
        {
            if (IsWorking)
            {
                return false;
            }

            if (Drivers == null || !Drivers.Any())
            {
                return false;
            }

            if (Selector == null)
            {
                return false;
            }

            return (Selector.ItemsSource as CollectionView)?.Count > 0; ;
        }

        /// <summary>
        /// SortTargetDeliveriesCommand実行時の処理処理を行います。
        /// </summary>
        public async void SortTargetDeliveries()
        {
            IsWorking = true;
            await Task.Run(() =>
            {
                Application.Current.Dispatcher.Invoke(() =>
                {
                    // The current-day column is the driver's Deliveries property, so that property
                    // name is passed rather than a Target-prefixed one.
                    TargetSortMode = SortDriversOfAddress(nameof(Driver.Deliveries), TargetSortMode, true);
                }, DispatcherPriority.ApplicationIdle);
            });

            IsWorking = false;
        }

        #endregion

        #region プロパティ

        /// <summary>
        /// 出庫中のドライバー
        /// </summary>
        public Brush ActiveBrush
        {
            get => _ActiveBrush;
            set
            {
                if (_ActiveBrush == value)
                {
                    return;
                }

                _ActiveBrush = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// The brush is what the gantt binds to, and this color is the saved user choice behind it.
        /// </summary>
        public Color? ActiveColor
        {
            get { return _ActiveColor; }
            set
            {
                if (_ActiveColor == value)
                {
                    return;
                }

                _ActiveColor = value;

                RaisePropertyChanged();

                // Null restores the default gradient. Any concrete color becomes a solid brush,
                // assigned through ActiveBrush so the change is raised to the view.
                if (_ActiveColor is null)
                {
                    SetDefaultActiveBrush();
                    return;
                }

                ActiveBrush = new SolidColorBrush(_ActiveColor.GetValueOrDefault());
            }
        }

        /// <summary>
        /// 手配完了のドライバー
        /// </summary>
        public Brush ArrangeBrush
        {
            get => _ArrangeBrush;
            set
            {
                if (_ArrangeBrush == value)
                {
                    return;
                }

                _ArrangeBrush = value;
                RaisePropertyChanged();
            }
        }

        public Color? ArrangeColor
        {
            get { return _ArrangeColor; }
            set
            {
                if (_ArrangeColor == value)
                {
                    return;
                }

                _ArrangeColor = value;

                RaisePropertyChanged();

                if (_ArrangeColor is null)
                {
                    SetDefaultArrangeBrush();
                    return;
                }

                ArrangeBrush = new SolidColorBrush(_ArrangeColor.GetValueOrDefault());
            }
        }

        /// <summary>
        /// 帰庫済みのドライバー
        /// </summary>
        public Brush ClosedBrush
        {
            get => _CloseBrush;
            set
            {
                if (_CloseBrush == value)
                {
                    return;
                }

                _CloseBrush = value;
                RaisePropertyChanged();
            }
        }

        public Color? ClosedColor
        {
            get { return _CloseColor; }
            set
            {
                if (_CloseColor == value)
                {
                    return;
                }

                _CloseColor = value;

                RaisePropertyChanged();

                // Null falls back to solid WhiteSmoke, the same brush the constructor sets.
                if (_CloseColor is null)
                {
                    ClosedBrush = new SolidColorBrush(Colors.WhiteSmoke);
                    return;
                }

                ClosedBrush = new SolidColorBrush(_CloseColor.GetValueOrDefault());
            }
        }

        /// <summary>
        /// 現在日時
        /// </summary>
        public DateTime CurrentDate
        {
            get { return _CurrentDate; }
            set
            {
                if (_CurrentDate == value)
                {
                    return;
                }

                // A value that is exactly midnight of today is replaced with the current time.
                // Example: at 14:30, setting today at 00:00 stores today at 14:30. The equality
                // check above compares the value as passed in, before this adjustment.
                if (value.Date == DateTime.Now.Date && value == value.Date)
                {
                    value = DateTime.Now;
                }

                _CurrentDate = value;

                RaisePropertyChanged();

                // Headers run from the date before to five days after. Example: a CurrentDate of
                // today at 10:00 gives PreviewHeader yesterday, TargetHeader today and Next5Header
                // five days ahead, all at midnight.
                PreviewHeader = _CurrentDate.Date.AddDays(-1);
                TargetHeader = _CurrentDate.Date;
                NextHeader = _CurrentDate.Date.AddDays(1);
                Next2Header = _CurrentDate.Date.AddDays(2);
                Next3Header = _CurrentDate.Date.AddDays(3);
                Next4Header = _CurrentDate.Date.AddDays(4);
                Next5Header = _CurrentDate.Date.AddDays(5);
                // IsToday gates the five-minute auto-refresh in SetDispatcherTimer.
                IsToday = _CurrentDate.Date == DateTime.Today;
            }
        }

        /// <summary>
        /// 住所の表示方法を管理
        /// </summary>
        public DisplayDeliverInfo DeliverInfo
        {
            get { return _DeliverInfo; }
            set
            {
                if (_DeliverInfo == value)
                {
                    return;
                }

                _DeliverInfo = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 配送情報
        /// </summary>
        public ObservableCollection<Delivery> Deliveries
        {
            get => _Deliveries;
            set
            {
                if (_Deliveries == value)
                {
                    return;
                }

                _Deliveries = value;

                // Every assignment resets each item's IsModified, links it back to this collection
                // through _Parrent and calls SetInfo. Each assignment also adds a new weak
                // listener. The sorts in SortDeliveries assign through this setter, so re-sorting
                // the pool also clears its pending edit flags.
                if (_Deliveries != null && _Deliveries.Any())
                {
                    foreach (var item in _Deliveries)
                    {
                        item._Parrent = _Deliveries;
                        item.IsModified = false;
                        item.SetInfo();

                        // The name compared is the string "IsModified", which matches Delivery's
                        // own property of that name. Any other property change only triggers
                        // OnDeliveriesChaned.
                        var listener = new PropertyChangedWeakEventListener(item, (_, e) =>
                        {
                            if (e.PropertyName == nameof(IsModified))
                            {
                                AcceptCommand.RaiseCanExecuteChanged();
                            }

                            OnDeliveriesChaned();
                        });

                        CompositeDisposable.Add(listener);
                    }

                    // OriginDays is a deferred distinct query over this collection.
                    // OriginPrefectures is sorted by id before the distinct step, so the filter
                    // lists in ascending id order.
                    OriginDays = _Deliveries.Select(d => d.Schedule.Date).Distinct();
                    OriginPrefectures = _Deliveries.Select(d => d.PrefictureId).OrderBy(p => p).Distinct();
                    // For a null or empty collection, OriginDays, OriginPrefectures and Delivery
                    // keep their previous values. The filter lists below are therefore rebuilt
                    // from the older data.
                    Delivery = _Deliveries.First();
                }

                // The date and prefecture filter choices are rebuilt here from OriginDays and
                // OriginPrefectures.
                SetFilterDates();
                SetFilterPrefectures();

                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 配送情報の並び順
        /// </summary>
        public SortMode DeliveriesSortMode
        {
            get => _DeliveriesSortMode;
            set
            {
                if (_DeliveriesSortMode == value)
                {
                    return;
                }

                _DeliveriesSortMode = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 選択された配送
        /// </summary>
        public Delivery Delivery
        {
            get { return _Delivery; }
            set
            {
                if (_Delivery == value)
                {
                    return;
                }

                _Delivery = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// ドライバー
        /// </summary>
        public Driver Driver
        {
            get { return _Driver; }
            set
            {
                if (_Driver == value)
                {
                    return;
                }

                _Driver = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 選択されたGroupId
        /// </summary>
        public int DriverGroupId
        {
            get { return _DriverGroupId; }
            set
            {
                if (_DriverGroupId == value)
                {
                    return;
                }

                _DriverGroupId = value;
                RaisePropertyChanged();
                // OnDeliveriesChaned counts only drivers in this group, with 0 meaning all groups.
                // A new group therefore needs a new maximum sent to listeners.
                OnDeliveriesChaned();
            }
        }

        /// <summary>
        /// ドライバーグループのリスト
        /// </summary>
        public ObservableCollection<DriverGroup> DriverGroups
        {
            get => _DriverGroups;
            set
            {
                if (_DriverGroups == value)
                {
                    return;
                }

                _DriverGroups = value;
                RaisePropertyChanged();

                // Pattern visibility is recomputed whenever a non-null group list arrives, for
                // example from the OperatorInfo setter.
                if (value != null)
                {
                    SetDeliveries();
                }
            }
        }

        /// <summary>
        /// ドライバーのリスト
        /// </summary>
        public ObservableCollection<Driver> Drivers
        {
            get => _Drivers;
            set
            {
                if (_Drivers == value)
                {
                    return;
                }

                _Drivers = value;
                RaisePropertyChanged();
                // The order matters. Restraint times, count and both totals are derived first, and
                // SetTotalSales depends on TotalContract already being current. Listeners are then
                // attached to each driver, and listeners are told the new maximum last. Every sort
                // that rebuilds Drivers goes through all of this again.
                SetResraintTime();
                SetDriversCount();
                SetTotalContract();
                SetTotalSales();
                SetDriversPropertyChanged();
                OnDeliveriesChaned();
            }
        }

        /// <summary>
        /// ドライバーの人数
        /// </summary>
        public int DriversCount
        {
            get { return _DriversCount; }
            set
            {
                if (_DriversCount == value)
                {
                    return;
                }

                _DriversCount = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// ドライバー情報の並び順
        /// </summary>
        public DriverSortType DriverSortType
        {
            get { return _DriverSortType; }
            set
            {
                if (_DriverSortType == value)
                {
                    return;
                }

                _DriverSortType = value;
                RaisePropertyChanged();

                if (Drivers == null)
                {
                    return;
                }

                // Contract, DeliveriesCount and Sales sort largest first. The other types sort
                // ascending. None, and any value not listed here, keeps the current order. Each
                // case builds a new collection and assigns it through the Drivers setter.
                switch (_DriverSortType)
                {
                    case DriverSortType.Contract:
                        Drivers = new ObservableCollection<Driver>(Drivers.OrderByDescending(driver => driver.Contract));
                        break;

                    case DriverSortType.DeliveriesCount:
                        Drivers = new ObservableCollection<Driver>(Drivers.OrderByDescending(driver => driver.Deliveries.Count));
                        break;

                    case DriverSortType.DriverCode:
                        Drivers = new ObservableCollection<Driver>(Drivers.OrderBy(driver => driver.Code));
                        break;

                    case DriverSortType.DriverKana:
                        Drivers = new ObservableCollection<Driver>(Drivers.OrderBy(driver => driver.Kana));
                        break;

                    case DriverSortType.DriverName:
                        Drivers = new ObservableCollection<Driver>(Drivers.OrderBy(driver => driver.Name));
                        break;

                    case DriverSortType.Sales:
                        Drivers = new ObservableCollection<Driver>(Drivers.OrderByDescending(driver => driver.Sales));
                        break;

                    case DriverSortType.Vehicle1:
                        Drivers = new ObservableCollection<Driver>(Drivers.OrderBy(driver => driver.Vehicle1));
                        break;

                    case DriverSortType.Vehicle2:
                        Drivers = new ObservableCollection<Driver>(Drivers.OrderBy(driver => driver.Vehicle2));
                        break;
                }

                // A driver-level sort overrides any per-column sort, so the column modes are
                // cleared here when the type is not None.
                RaisePropertyChangedSortMode();
            }
        }

        /// <summary>
        /// 配送情報からの絞り込み日
        /// </summary>
        public DateTime? FilterDate
        {
            get { return _FilterDate; }
            set
            {
                if (_FilterDate == value)
                {
                    return;
                }

                _FilterDate = value;
                RaisePropertyChanged();
            }
        }

        public Dictionary<string, DateTime?> FilterDates
        {
            get { return _FilterDates; }
            set
            {
                if (_FilterDates == value)
                {
                    return;
                }

                _FilterDates = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 配送情報からの絞り込み都道府県
        /// </summary>
        public int FilterPrefecture
        {
            get { return _FilterPrefecture; }
            set
            {
                if (_FilterPrefecture == value)
                {
                    return;
                }

                _FilterPrefecture = value;
                RaisePropertyChanged();
            }
        }

        public Dictionary<string, int> FilterPrefectures
        {
            get { return _FilterPrefectures; }
            set
            {
                if (_FilterPrefectures == value)
                {
                    return;
                }

                _FilterPrefectures = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// ガント上で強調表示するかどうか
        /// </summary>
        public bool IsHighlightOver
        {
            get { return _IsHighlightOver; }
            set
            {
                if (_IsHighlightOver == value)
                {
                    return;
                }

                _IsHighlightOver = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 初期化完了かどうか
        /// </summary>
        public bool IsInitialized

        {
            get { return _IsInitialized; }
            // No change notification is raised, because only RefreshViewSource reads this flag to
            // skip refreshes until Initialize has finished.
            private set
            {
                if (_IsInitialized == value)
                {
                    return;
                }

                _IsInitialized = value;
            }
        }

        /// <summary>
        /// 専用機能を有効にするかどうか
        /// </summary>
        public bool IsQuaveto
        {
            get { return _IsQuaveto; }
            set
            {
                if (_IsQuaveto == value)
                {
                    return;
                }

                _IsQuaveto = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// Deliveriesが編集済みかどうか
        /// </summary>
        public bool IsModified
        {
            get { return _IsModified; }
            // Only this class sets the flag: CanAccept, Allocate and Search. The refresh timer
            // skips its tick while it is true.
            private set
            {
                if (_IsModified == value)
                {
                    return;
                }

                _IsModified = value;
                RaisePropertyChanged();
            }
        }


        /// <summary>
        /// 出勤済を表示するかどうか
        /// </summary>
        public bool IsShowAttend
        {
            get { return _IsShowAttend; }
            set
            {
                if (_IsShowAttend == value)
                {
                    return;
                }

                _IsShowAttend = value;
                RaisePropertyChanged();
                // The attendance, exclusive and subcontract flags re-filter the grid rows. The
                // charter, closed, deliver, receipt and spot flags instead raise DeliveriesChaned
                // with a new maximum, because they change which deliveries are counted.
                RefreshViewSource();
            }
        }

        /// <summary>
        /// 私用車を表示するかどうか
        /// </summary>
        public bool IsShowCharter
        {
            get { return _IsShowCharter; }
            set
            {
                if (_IsShowCharter == value)
                {
                    return;
                }

                _IsShowCharter = value;
                RaisePropertyChanged();
                // The charter flag is one of the inputs to the maximum count in
                // OnDeliveriesChaned.
                OnDeliveriesChaned();
            }
        }

        /// <summary>
        /// 帰庫済を表示するかどうか
        /// </summary>
        public bool IsShowClosed
        {
            get { return _IsShowClosed; }
            set
            {
                if (_IsShowClosed == value)
                {
                    return;
                }

                _IsShowClosed = value;
                RaisePropertyChanged();
                OnDeliveriesChaned();
            }
        }

        public bool IsShowDayWeight
        {
            get { return _IsShowDayWeight; }
            set
            {
                if (_IsShowDayWeight == value)
                {
                    return;
                }

                _IsShowDayWeight = value;
                RaisePropertyChanged();
            }
        }



        /// <summary>
        /// 納品を表示するかどうか
        /// </summary>
        public bool IsShowDeliver
        {
            get { return _IsShowDeliver; }
            set
            {
                if (_IsShowDeliver == value)
                {
                    return;
                }

                _IsShowDeliver = value;
                RaisePropertyChanged();
                OnDeliveriesChaned();
            }
        }

        /// <summary>
        /// 売上高・件数を表示するかどうか
        /// </summary>
        public bool IsShowExclusive
        {
            get { return _IsShowExclusive; }
            set
            {
                if (_IsShowExclusive == value)
                {
                    return;
                }

                _IsShowExclusive = value;
                RaisePropertyChanged();
                RefreshViewSource();
            }
        }

        /// <summary>
        /// 未出勤を表示するかどうか
        /// </summary>
        public bool IsShowNotAttend
        {
            get { return _IsShowNotAttend; }
            set
            {
                if (_IsShowNotAttend == value)
                {
                    return;
                }

                _IsShowNotAttend = value;
                RaisePropertyChanged();
                RefreshViewSource();
            }
        }

        /// <summary>
        /// 1週間の配送予定を表示するかどうか
        /// </summary>
        public bool IsShowOneweek
        {
            get { return _IsShowOneweek; }
            set
            {
                if (_IsShowOneweek == value)
                {
                    return;
                }

                _IsShowOneweek = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 集荷を表示するかどうか
        /// </summary>
        public bool IsShowReceipt
        {
            get { return _IsShowReceipt; }
            set
            {
                if (_IsShowReceipt == value)
                {
                    return;
                }

                _IsShowReceipt = value;
                RaisePropertyChanged();
                OnDeliveriesChaned();
            }
        }

        /// <summary>
        /// スポットを表示するかどうか
        /// </summary>
        public bool IsShowSpot
        {
            get { return _IsShowSpot; }
            set
            {
                if (_IsShowSpot == value)
                {
                    return;
                }

                _IsShowSpot = value;
                RaisePropertyChanged();
                OnDeliveriesChaned();
            }
        }

        /// <summary>
        /// 傭車を表示するかどうか
        /// </summary>
        public bool IsShowSubcontract
        {
            get { return _IsShowSubcontract; }
            set
            {
                if (_IsShowSubcontract == value)
                {
                    return;
                }

                _IsShowSubcontract = value;
                RaisePropertyChanged();
                RefreshViewSource();
            }
        }

        public bool IsShowDeliveryWeight
        {
            get { return _IsShowDeliveryWeight; }
            set
            {
                if (_IsShowDeliveryWeight == value)
                {
                    return;
                }

                _IsShowDeliveryWeight = value;
                RaisePropertyChanged();
            }
        }
        /// <summary>
        /// 当日かどうか
        /// </summary>
        public bool IsToday
        {
            get { return _IsToday; }
            set
            {
                if (_IsToday == value)
                {
                    return;
                }

                _IsToday = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 翌日の配送情報
        /// </summary>
        public ObservableCollection<Delivery> NextDeliveries
        {
            get => _NextDeliveries;
            set
            {
                if (_NextDeliveries == value)
                {
                    return;
                }

                _NextDeliveries = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 翌日見出し
        /// </summary>
        public DateTime NextHeader
        {
            get { return _NextHeader; }
            set
            {
                if (_NextHeader == value)
                {
                    return;
                }

                _NextHeader = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 翌々日見出し
        /// </summary>
        public DateTime Next2Header
        {
            get { return _Next2Header; }
            set
            {
                if (_Next2Header == value)
                {
                    return;
                }

                _Next2Header = value;
                RaisePropertyChanged();
            }
        }

        public DateTime Next3Header
        {
            get { return _Next3Header; }
            set
            {
                if (_Next3Header == value)
                {
                    return;
                }

                _Next3Header = value;
                RaisePropertyChanged();
            }
        }

        public DateTime Next4Header
        {
            get { return _Next4Header; }
            set
            {
                if (_Next4Header == value)
                {
                    return;
                }

                _Next4Header = value;
                RaisePropertyChanged();
            }
        }

        public DateTime Next5Header
        {
            get { return _Next5Header; }
            set
            {
                if (_Next5Header == value)
                {
                    return;
                }

                _Next5Header = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 翌日の配送情報の並び順
        /// </summary>
        public SortMode NextSortMode
        {
            get => _NextSortMode;
            set
            {
                if (_NextSortMode == value)
                {
                    return;
                }

                // The other six column modes are cleared through their fields, not their setters.
                // This prevents each setter from clearing the others in turn, and the single
                // RaisePropertyChangedSortMode call reports all seven.
                _NextSortMode = value;

                _PreviewSortMode = SortMode.None;
                _TargetSortMode = SortMode.None;
                _Next2SortMode = SortMode.None;
                _Next3SortMode = SortMode.None;
                _Next4SortMode = SortMode.None;
                _Next5SortMode = SortMode.None;

                RaisePropertyChangedSortMode();
            }
        }

        /// <summary>
        /// 翌々日の配送情報の並び順
        /// </summary>
        public SortMode Next2SortMode
        {
            get => _Next2SortMode;
            set
            {
                if (_Next2SortMode == value)
                {
                    return;
                }

                _Next2SortMode = value;

                _PreviewSortMode = SortMode.None;
                _TargetSortMode = SortMode.None;
                _NextSortMode = SortMode.None;
                _Next3SortMode = SortMode.None;
                _Next4SortMode = SortMode.None;
                _Next5SortMode = SortMode.None;

                RaisePropertyChangedSortMode();
            }
        }

        /// <summary>
        /// 3日後の配送情報の並び順
        /// </summary>
        public SortMode Next3SortMode
        {
            get => _Next3SortMode;
            set
            {
                if (_Next3SortMode == value)
                {
                    return;
                }

                _Next3SortMode = value;

                _PreviewSortMode = SortMode.None;
                _TargetSortMode = SortMode.None;
                _NextSortMode = SortMode.None;
                _Next2SortMode = SortMode.None;
                _Next4SortMode = SortMode.None;
                _Next5SortMode = SortMode.None;

                RaisePropertyChangedSortMode();
            }
        }

        public SortMode Next4SortMode
        {
            get => _Next4SortMode;
            set
            {
                if (_Next4SortMode == value)
                {
                    return;
                }

                _Next4SortMode = value;

                _PreviewSortMode = SortMode.None;
                _TargetSortMode = SortMode.None;
                _NextSortMode = SortMode.None;
                _Next2SortMode = SortMode.None;
                _Next3SortMode = SortMode.None;
                _Next5SortMode = SortMode.None;

                RaisePropertyChangedSortMode();
            }
        }

        /// <summary>
        /// 5日後の配送情報の並び順
        /// </summary>
        public SortMode Next5SortMode
        {
            get => _Next5SortMode;
            set
            {
                if (_Next5SortMode == value)
                {
                    return;
                }

                _Next5SortMode = value;

                _PreviewSortMode = SortMode.None;
                _TargetSortMode = SortMode.None;
                _NextSortMode = SortMode.None;
                _Next2SortMode = SortMode.None;
                _Next3SortMode = SortMode.None;
                _Next4SortMode = SortMode.None;

                RaisePropertyChangedSortMode();
            }
        }

        public override OperatorInfo OperatorInfo
        {
            [System.Diagnostics.DebuggerNonUserCode]
            get { return _OperatorInfo; }
            set
            {
                if (Equals(_OperatorInfo, value))
                {
                    return;
                }

                _OperatorInfo = value;
                RaisePropertyChanged();

                if (value != null)
                {
                    // Each new operator reloads the driver groups and patterns. DriverGroups is
                    // set first, so its setter's SetDeliveries runs before Patterns is replaced.
                    DriverGroups = Belmeren.dss.Business.DriverGroups.Create(OperatorInfo);
                    var patterns = PatternInfos.Create(value, false);
                    foreach (var pattern in patterns)
                    {
                        pattern.IsChecked = true;
                    }

                    // Patterns receives a deep copy with every pattern checked. Its setter then
                    // attaches the IsChecked listeners and recomputes which deliveries are hidden.
                    Patterns = CommonModule.DeepCopy(patterns);
                    SetTitle();
                }
            }
        }

        /// <summary>
        /// 配送状態のリスト
        /// </summary>
        public ObservableCollection<SlipStatus> OrderStatuses
        {
            get => _OrderStatuses;
            set
            {
                if (_OrderStatuses == value)
                {
                    return;
                }

                _OrderStatuses = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 配送情報の配送日のリスト
        /// </summary>
        public IEnumerable<DateTime> OriginDays
        {
            get { return _OriginDays; }
            set
            {
                // No change notification is raised. This value only feeds SetFilterDates, which
                // the Deliveries setter calls right after assigning it.
                if (_OriginDays == value)
                {
                    return;
                }

                _OriginDays = value;
            }
        }

        /// <summary>
        /// 配送情報の都道府県IDのリスト
        /// </summary>
        public IEnumerable<int> OriginPrefectures
        {
            get { return _OriginPrefectures; }
            set
            {
                if (_OriginPrefectures == value)
                {
                    return;
                }

                _OriginPrefectures = value;
            }
        }

        /// <summary>
        /// パターンのリスト
        /// </summary>
        public ObservableCollection<PatternInfo> Patterns
        {
            [System.Diagnostics.DebuggerNonUserCode]
            get { return _Patterns; }
            set
            {
                if (Equals(_Patterns, value))
                {
                    return;
                }

                _Patterns = value;
                RaisePropertyChanged();

                // SetPatternsListener(true) checks every pattern again and attaches the listeners.
                // SetDeliveries then hides deliveries whose pattern is not checked.
                if (value != null)
                {
                    SetPatternsListener(true);
                    SetDeliveries();
                }
            }
        }

        /// <summary>
        /// 前日の配送情報
        /// </summary>
        public ObservableCollection<Delivery> PreviewDelivelies
        {
            get => _PreviewDelivelies;
            set
            {
                if (_PreviewDelivelies == value)
                {
                    return;
                }

                _PreviewDelivelies = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 前日見出し
        /// </summary>
        public DateTime PreviewHeader
        {
            get { return _PreviewHeader; }
            set
            {
                if (_PreviewHeader == value)
                {
                    return;
                }

                _PreviewHeader = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 前日の配送情報の並び順
        /// </summary>
        public SortMode PreviewSortMode
        {
            get => _PreviewSortMode;
            set
            {
                if (_PreviewSortMode == value)
                {
                    return;
                }

                _PreviewSortMode = value;

                _TargetSortMode = SortMode.None;
                _NextSortMode = SortMode.None;
                _Next2SortMode = SortMode.None;
                _Next3SortMode = SortMode.None;
                _Next4SortMode = SortMode.None;
                _Next5SortMode = SortMode.None;

                RaisePropertyChangedSortMode();
            }
        }

        /// <summary>
        /// Grid
        /// </summary>
        public XamGrid Selector
        {
            get { return _Selector; }
            set
            {
                if (_Selector == value)
                {
                    return;
                }

                // Set from outside the view model and read by the commands and RefreshViewSource
                // through its ItemsSource. No change notification is raised.
                _Selector = value;
            }
        }
        /// <summary>
        /// 選択された配送状態
        /// </summary>
        public SlipStatus SelectedStatus
        {
            get => _SelectedStatus;
            set
            {
                if (_SelectedStatus == value)
                {
                    return;
                }

                _SelectedStatus = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 差引
        /// </summary>
        public decimal Subtract
        {
            get { return _Subtract; }
            set
            {
                if (_Subtract == value)
                {
                    return;
                }

                _Subtract = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 対象日
        /// </summary>
        public DateTime? TargetDate
        {
            get => _TargetDate;
            set
            {
                if (_TargetDate == value)
                {
                    return;
                }

                _TargetDate = value;
                RaisePropertyChanged();

                // CanSearch depends on TargetDate, so the search button is re-evaluated
                // immediately.
                SearchCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// 当日見出し
        /// </summary>
        public DateTime TargetHeader
        {
            get { return _TargetHeader; }
            set
            {
                if (_TargetHeader == value)
                {
                    return;
                }

                _TargetHeader = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 当日の配送順の並び順
        /// </summary>
        public SortMode TargetSortMode
        {
            get => _TargetSortMode;
            set
            {
                if (_TargetSortMode == value)
                {
                    return;
                }

                _TargetSortMode = value;

                _PreviewSortMode = SortMode.None;
                _NextSortMode = SortMode.None;
                _Next2SortMode = SortMode.None;
                _Next3SortMode = SortMode.None;
                _Next4SortMode = SortMode.None;
                _Next5SortMode = SortMode.None;

                RaisePropertyChangedSortMode();
            }
        }

        /// <summary>
        /// 料金合計
        /// </summary>
        public decimal TotalContract
        {
            get { return _TotalContract; }
            set
            {
                if (_TotalContract == value)
                {
                    return;
                }

                _TotalContract = value;
                RaisePropertyChanged();
            }
        }
        /// <summary>
        /// 売上高合計
        /// </summary>
        public decimal TotalSales
        {
            get { return _TotalSales; }
            set
            {
                if (_TotalSales == value)
                {
                    return;
                }

                _TotalSales = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region イベント

        /// <summary>
        /// Carries the largest number of counted current-day deliveries held by any single driver.
        /// </summary>
        public event EventHandler<DeliveriesChanedEventArgs> DeliveriesChaned;

        /// <summary>
        /// 配送情報が変更後に引き渡す情報を作成
        /// </summary>
        private void OnDeliveriesChaned()
        {
            // Skipped while busy. Long operations therefore call this again after clearing
            // IsWorking.
            if (IsWorking)
            {
                return;
            }

            if (DeliveriesChaned is not null)
            {
                var maxSimultaneously = 0;

                if (Drivers != null && Drivers.Any())
                {
                    // A DriverGroupId of 0 includes every driver. Any other value restricts the
                    // count to that group.
                    var drivers = Drivers.Where(dr => DriverGroupId == 0 || dr.GroupId == DriverGroupId);
                    if (drivers.Any())
                    {
                        // Only each driver's current-day Deliveries is counted. A delivery counts
                        // when its type's flag is on and, unless IsShowSpot is set, it is a
                        // charter. Example: 2 deliver, 1 receipt and 1 charter with deliver and
                        // charter shown gives 3 when spot is shown and 1 when it is not.
                        maxSimultaneously = drivers.Max(driver => driver.Deliveries.Where(d =>
                        ((IsShowCharter && d.DeliverType == DeliverType.Charter)
                        || (IsShowReceipt && d.DeliverType == DeliverType.Receipt)
                        || (IsShowDeliver && d.DeliverType == DeliverType.Deliver))
                        && (IsShowSpot || d.DeliverType == DeliverType.Charter)).Count());
                    }
                }

                var args = new DeliveriesChanedEventArgs(maxSimultaneously);
                DeliveriesChaned.Invoke(this, args);
            }
        }
        #endregion

        #region Publicメソッド宣言

        /// <summary>
        /// Disposeパターンの実装
        /// </summary>
        /// <param name="disposing">リソースの解放を行うかどうか</param>
        protected override void Dispose(bool disposing)
        {
            // The base dispose runs first. The settings are then saved and the timer stopped.
            // Exceptions from SaveSettings other than the two it catches leave Dispose before the
            // timer is stopped.
            base.Dispose(disposing);
            if (disposing)
            {
                SaveSettings();
                if (_dispatcherTimer != null && _dispatcherTimer.IsEnabled)
                {
                    _dispatcherTimer.Stop();
                }
            }
        }

        /// <summary>
        /// Initializeメソッド
        /// </summary>
        public void Initialize()
        {
            // CurrentDate is set before loading, because CreateDrivers and CreateDeliveris read it
            // to pick their dates.
            CurrentDate = DateTime.Now;
            CreateDrivers();
            CreateDeliveris();
            // OrderStatuses must exist before SetSettings, which looks up the saved status in it.
            SetOrderStatuses();
            SetDispatcherTimer();
            // The setters called while settings are restored find IsInitialized false and
            // IsWorking true, so none of them refreshes the view. A saved DriverSortType still
            // re-sorts Drivers right away.
            SetSettings();
            // IsInitialized is set before IsWorking is cleared, so RefreshViewSource becomes
            // usable from this point on.
            IsInitialized = true;
            IsWorking = false;
            IsQuaveto = SystemInfo.IsQuaveto;
            IsShowDayWeight = SystemInfo.IsShowDayWeight;
            IsShowDeliveryWeight = SystemInfo.IsShowDeliveryWeight;
        }

        /// <summary>
        /// RaiseCanExecuteChangedの処理
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            // Re-queries every command so buttons follow busy state, pattern and group checks, and
            // grid contents. ResetColorCommand is left out because it has no CanExecute predicate.
            base.RaiseCanExecuteChanged();
            AcceptCommand.RaiseCanExecuteChanged();
            AllCheckGroupsCommand.RaiseCanExecuteChanged();
            AllCheckPatternsCommand.RaiseCanExecuteChanged();
            AllocateCommand.RaiseCanExecuteChanged();
            AllUnCheckGroupsCommand.RaiseCanExecuteChanged();
            AllUnCheckPatternsCommand.RaiseCanExecuteChanged();
            AreaCommand.RaiseCanExecuteChanged();
            CarNumberCommand.RaiseCanExecuteChanged();
            FetchCommand.RaiseCanExecuteChanged();
            NextCommand.RaiseCanExecuteChanged();
            PackingCommand.RaiseCanExecuteChanged();
            PreviewCommand.RaiseCanExecuteChanged();
            SearchCommand.RaiseCanExecuteChanged();
            SendMailCommand.RaiseCanExecuteChanged();
            ShowDailyCommand.RaiseCanExecuteChanged();
            SortDeliveriesCommand.RaiseCanExecuteChanged();
            SortPreviewDeliveriesCommand.RaiseCanExecuteChanged();
            SortTargetDeliveriesCommand.RaiseCanExecuteChanged();
            SortNextDeliveriesCommand.RaiseCanExecuteChanged();
            SortNext2DeliveriesCommand.RaiseCanExecuteChanged();
            SortNext3DeliveriesCommand.RaiseCanExecuteChanged();
            SortNext4DeliveriesCommand.RaiseCanExecuteChanged();
            SortNext5DeliveriesCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// 日毎のDeliveriesのソート状態をクリアする
        /// </summary>
        public void RaisePropertyChangedSortMode()
        {
            // When a driver-level sort is active, every per-column mode is cleared, because the
            // driver sort already fixes the row order. All seven modes are reported in either
            // case, including when a column setter calls this.
            if (_DriverSortType != DriverSortType.None)
            {
                _PreviewSortMode = SortMode.None;
                _TargetSortMode = SortMode.None;
                _NextSortMode = SortMode.None;
                _Next2SortMode = SortMode.None;
                _Next3SortMode = SortMode.None;
                _Next4SortMode = SortMode.None;
                _Next5SortMode = SortMode.None;
            }

            RaisePropertyChanged(nameof(PreviewSortMode));
            RaisePropertyChanged(nameof(TargetSortMode));
            RaisePropertyChanged(nameof(NextSortMode));
            RaisePropertyChanged(nameof(Next2SortMode));
            RaisePropertyChanged(nameof(Next3SortMode));
            RaisePropertyChanged(nameof(Next4SortMode));
            RaisePropertyChanged(nameof(Next5SortMode));
        }

        /// <summary>
        /// 表示を更新する
        /// </summary>
        public async void RefreshViewSource()
        {
            // Skipped while busy or before Initialize, so property setters that fire during
            // loading or settings restore do not refresh the grid.
            if (IsWorking)
            {
                return;
            }

            if (!IsInitialized)
            {
                return;
            }

            IsWorking = true;
            try
            {
                await Task.Run(() =>
                {
                    // Runs on the UI thread at Send priority, ahead of other queued dispatcher
                    // work. Refreshing the view re-applies the grid's filter to the driver rows.
                    Application.Current.Dispatcher.Invoke(() =>
                    {
                        var view = Selector.ItemsSource as CollectionView;
                        if (view != null)
                        {
                            view.Refresh();

                            var drivers = view.Cast<Driver>();
                            if (drivers.Any())
                            {
                                // The first visible driver becomes the current Driver. With no
                                // visible rows, Driver keeps its previous value.
                                Driver = drivers.First();
                            }

                            DriversCount = drivers.Count();
                            // These totals cover only the visible rows. They replace the
                            // all-driver totals from SetTotalContract and SetTotalSales until
                            // those run again. Example: visible sales 500 and contract 300 gives
                            // Subtract 200.
                            TotalContract = drivers.Sum(d => d.Contract);
                            TotalSales = drivers.Sum(d => d.Sales);
                            Subtract = TotalSales - TotalContract;
                        }
                    }, DispatcherPriority.Send);
                });
            }
            finally
            {
                IsWorking = false;
            }
        }

        #endregion
        #region Privateメソッド宣言

        /// <summary>
        /// 設定ファイルに配送ガントの色、出庫状態等を保存する
        /// </summary>
        private void SaveSettings()
        {
            try
            {
                // A network-deployed application writes an XML file in its deployment data
                // directory. Otherwise the values go into the DeliveryGanttSection of the
                // configuration file.
                if (ApplicationDeployment.IsNetworkDeployed)
                {
                    // A null Color? turns into an empty string through ToString. SetSettings maps
                    // that empty string back to null, which keeps the default brush.
                    var setting = new DeliveryGanttSetting
                    {
                        ActiveColor = ActiveColor.ToString(),
                        ArrangeColor = ArrangeColor.ToString(),
                        ClosedColor = ClosedColor.ToString(),
                        DeliverInfo = DeliverInfo,
                        DriverGroupId = DriverGroupId,
                        DriverSortType = DriverSortType,
                        IsHighlightOver = IsHighlightOver,
                        IsShowAttend = IsShowAttend,
                        IsShowCharter = IsShowCharter,
                        IsShowClosed = IsShowClosed,
                        IsShowDeliver = IsShowDeliver,
                        IsShowExclusive = IsShowExclusive,
                        IsShowNotAttend = IsShowNotAttend,
                        IsShowOneweek = IsShowOneweek,
                        IsShowReceipt = IsShowReceipt,
                        IsShowSpot = IsShowSpot,
                        IsShowSubcontract = IsShowSubcontract,
                        SelectedGroups = Belmeren.dss.Business.DriverGroups.GetSelectedGroups(DriverGroups),
                        SlipStatus = SelectedStatus,
                    };

                    // Serialized with XmlSerializer so that SetSettings can read it back with a
                    // serializer for the same type.
                    var serializer = new XmlSerializer(typeof(DeliveryGanttSetting));

                    // FileMode.Create creates the file when it is missing and empties it otherwise.
                    using (var streamWriter = new FileStream($"{ApplicationDeployment.CurrentDeployment.DataDirectory}\\delivery_gantt_setting.xml", FileMode.Create, FileAccess.Write))
                    {
                        serializer.Serialize(streamWriter, setting);
                    }
                    return;
                }

                // Returns without saving when no configuration is available, or when it has no
                // DeliveryGanttSection.
                var config = ConfigurationExpress.GetConfiguration();
                if (config == null)
                {
                    return;
                }

                if (config.GetSection(typeof(DeliveryGanttSection).Name) is DeliveryGanttSection section)
                {
                    section.ActiveColor = ActiveColor.ToString();
                    section.ArrangeColor = ArrangeColor.ToString();
                    section.ClosedColor = ClosedColor.ToString();
                    section.DeliverInfo = DeliverInfo;
                    section.DriverGroupId = DriverGroupId;
                    section.DriverSortType = DriverSortType;
                    section.IsHighlightOver = IsHighlightOver;
                    section.IsShowAttend = IsShowAttend;
                    section.IsShowCharter = IsShowCharter;
                    section.IsShowClosed = IsShowClosed;
                    section.IsShowDeliver = IsShowDeliver;
                    section.IsShowExclusive = IsShowExclusive;
                    section.IsShowNotAttend = IsShowNotAttend;
                    section.IsShowOneweek = IsShowOneweek;
                    section.IsShowReceipt = IsShowReceipt;
                    section.IsShowSpot = IsShowSpot;
                    section.IsShowSubcontract = IsShowSubcontract;
                    section.SelectedGroups = Belmeren.dss.Business.DriverGroups.GetSelectedGroups(DriverGroups);
                    section.SlipStatus = SelectedStatus;
                    // Saves only the modified entries. Configuration and file-load errors are
                    // ignored, so closing the screen is not blocked by a failed save.
                    config.Save(ConfigurationSaveMode.Modified);
                }
            }
            catch (System.Configuration.ConfigurationErrorsException)
            {// NOP
            }
            catch (FileLoadException)
            {// NOP
            }
        }
        /// <summary>
        /// 出庫中のドライバーのガントの色を初期化
        /// </summary>
        private void SetDefaultActiveBrush()
        {
            // A vertical three-stop gradient from white at the top, through a middle stop, to the
            // bottom color. Offsets 0, 0.531 and 1 place the middle stop just past halfway.
            var gradationStops = new GradientStopCollection
            {
                new(Colors.White, 0),
                new(Color.FromArgb(255,192,247,202),0.531),
                new(Color.FromArgb(255,152,228,143),1),
            };
            var linearGradientBrush = new LinearGradientBrush
            {
                GradientStops = gradationStops,
                EndPoint = new Point(0.5, 1),
                StartPoint = new Point(0.5, 0)
            };
            ActiveBrush = linearGradientBrush;
        }

        /// <summary>
        /// 手配完了のドライバーのガントの色を初期化
        /// </summary>
        private void SetDefaultArrangeBrush()
        {
            var gradationStops = new GradientStopCollection
            {
                new(Colors.White, 0),
                new(Color.FromArgb(255,188,219,238),0.523),
                new(Color.FromArgb(255,159,219,253),1),
            };
            var linearGradientBrush = new LinearGradientBrush
            {
                GradientStops = gradationStops,
                EndPoint = new Point(0.5, 1),
                StartPoint = new Point(0.5, 0)
            };
            ArrangeBrush = linearGradientBrush;
        }

        /// <summary>
        /// 配送情報のデータソースをセットする
        /// </summary>
        private async void SetDeliveries()
        {
            // Returns when no drivers are loaded. The IsChecked array is taken once, so every
            // collection is judged against the same snapshot of checks.
            if (Drivers == null)
            {
                return;
            }

            IsWorking = true;
            await Task.Run(() =>
            {
                // Reads Patterns from the worker thread. IsHidPattern is then set on each delivery
                // from that thread too.
                var patterns = Patterns.Where(p => p.IsChecked).ToArray();
                foreach (var driver in Drivers)
                {
                    SetIsHidPattern(driver.PreviewDeliveries, patterns);
                    SetIsHidPattern(driver.Deliveries, patterns);
                    SetIsHidPattern(driver.NextDeliveries, patterns);
                    SetIsHidPattern(driver.Next2Deliveries, patterns);
                    SetIsHidPattern(driver.Next3Deliveries, patterns);
                    SetIsHidPattern(driver.Next4Deliveries, patterns);
                    SetIsHidPattern(driver.Next5Deliveries, patterns);
                    // The unassigned pool is included so that hidden patterns disappear there as
                    // well. It sits inside the driver loop, so it is marked once per driver.
                    SetIsHidPattern(Deliveries, patterns);
                }
            });

            IsWorking = false;
        }

        /// <summary>
        /// 配送ガントを更新するテイマーをセットする
        /// </summary>
        private void SetDispatcherTimer()
        {
            // Every call builds a fresh timer ticking every five minutes. Search calls it after
            // clearing CompositeDisposable, so the old timer's tick handler has already been
            // detached.
            _dispatcherTimer = new DispatcherTimer(DispatcherPriority.Normal)
            {
                Interval = new TimeSpan(0, 5, 0),
            };
            var listener = new LivetWeakEventListener<EventHandler, EventArgs>(
            handler => handler.Invoke, h => _dispatcherTimer.Tick += h, h => _dispatcherTimer.Tick -= h, (sender, e) =>
            {
                // Auto-refresh happens only when the current day is on display and there are no
                // unsaved edits, so the timer never throws away pending work.
                if (!IsToday)
                {
                    return;
                }

                if (IsModified)
                {
                    return;
                }

                // Uses the prompting overload, so a tick while offline shows the network retry
                // dialog.
                Search();
            });
            // Keeping the weak listener in CompositeDisposable lets Search's Clear detach the tick
            // handler before a replacement timer is made.
            CompositeDisposable.Add(listener);
            _dispatcherTimer.Start();
        }

        /// <summary>
        /// ドライバーの人数を設定する
        /// </summary>
        private void SetDriversCount()
        {
            if (_Drivers == null)
            {
                DriversCount = 0;
                return;
            }

            DriversCount = _Drivers.Count;
        }

        /// <summary>
        /// ドライバーのデータソースにリスナーを登録する
        /// </summary>
        private void SetDriversPropertyChanged()
        {
            // Called from the Drivers setter each time Drivers is replaced. A listener is added
            // for each driver in the new collection.
            foreach (var item in Drivers)
            {
                var listener = new PropertyChangedWeakEventListener(item, (_, e) =>
                {
                    // A change to Contract or Sales recomputes both totals over all drivers.
                    // TotalContract goes first, because SetTotalSales derives Subtract from it.
                    if (e.PropertyName == nameof(Driver.Contract) || e.PropertyName == nameof(Driver.Sales))
                    {
                        SetTotalContract();
                        SetTotalSales();
                    }

                    if (e.PropertyName == nameof(Driver.IsModified))
                    {
                        AcceptCommand.RaiseCanExecuteChanged();
                    }

                    OnDeliveriesChaned();
                });

                CompositeDisposable.Add(listener);
            }
        }

        private void SetFilterDates()
        {
            if (!SystemInfo.HasInstance)
            {
                return;
            }

            if (OriginDays is null)
            {
                return;
            }

            // The old dictionary is emptied before the new one replaces it. A consumer still
            // holding the old reference sees it empty.
            FilterDates?.Clear();

            // The empty key with a null value comes first and means no date filter.
            var filterDates = new Dictionary<string, DateTime?>
            {
                { "", null },
            };

            foreach (var day in OriginDays)
            {
                // Each key is a day in year/month/day form followed by the weekday name. Keys stay
                // unique because OriginDays is already distinct by date.
                filterDates.Add(day.ToString("yyyy/MM/dd (ddd)"), day);
            }

            FilterDates = filterDates;
        }

        private void SetFilterPrefectures()
        {
            if (!SystemInfo.HasInstance)
            {
                return;
            }

            if (OriginPrefectures is null)
            {
                return;
            }

            FilterPrefectures?.Clear();

            var filterPrefectures = new Dictionary<string, int>
            {
                { "", 0 },
            };

            // Names come from SystemInfo.GetPrefectureName. Dictionary.Add requires each name to
            // be unique and different from the empty key.
            foreach (var prefectureId in OriginPrefectures)
            {
                filterPrefectures.Add(SystemInfo.GetPrefectureName(prefectureId), prefectureId);
            }

            FilterPrefectures = filterPrefectures;
        }

        /// <summary>
        /// パターンを非表示にする
        /// </summary>
        private void SetIsHidPattern(IEnumerable<Delivery> deliveries, IEnumerable<PatternInfo> patterns)
        {
            if (patterns is null)
            {
                return;
            }

            foreach (var delivery in deliveries)
            {
                // A delivery is hidden when its PatternId matches no checked pattern. Example:
                // with patterns 1 and 3 checked, PatternId 2 is hidden and 3 is shown. With
                // nothing checked, every delivery is hidden.
                delivery.IsHidPattern = !patterns.Any(p => p.Id == delivery.PatternId);
            }
        }

        /// <summary>
        /// OrderStatusesのデータソースを設定する
        /// </summary>
        private void SetOrderStatuses()
        {
            // These four statuses are all the choices offered for Accept.
            OrderStatuses = new ObservableCollection<SlipStatus>
            {
                SlipStatus.Arrange,
                SlipStatus.Close,
                SlipStatus.Depart,
                SlipStatus.Return,
            };

            // Arrange, the first entry, is the default until SetSettings restores a saved status.
            SelectedStatus = OrderStatuses.First();
        }

        /// <summary>
        /// パターンのデータソースにリスナーを登録する
        /// </summary>
        /// <param name="isAllCheck"></param>
        private void SetPatternsListener(bool isAllCheck)
        {
            foreach (var item in _Patterns)
            {
                // With true, every pattern is checked before its listener is created, so checking
                // it does not trigger the listener. Search passes false to re-attach listeners and
                // keep the user's checks.
                if (isAllCheck)
                {
                    item.IsChecked = true;
                }

                var listener = new PropertyChangedWeakEventListener(item, (_, e) =>
                {
                    // Checks that a bulk operation makes while busy are ignored. That operation
                    // then calls SetDeliveries once itself.
                    if (IsWorking)
                    {
                        return;
                    }

                    if (e.PropertyName == nameof(PatternInfo.IsChecked) && !IsWorking)
                    {
                        SetDeliveries();
                        RaiseCanExecuteChanged();
                    }
                });

                CompositeDisposable.Add(listener);
            }
        }

        /// <summary>
        /// 拘束時間情報を設定する
        /// </summary>
        private void SetResraintTime()
        {
            if (_Drivers != null && _Drivers.Any())
            {
                // The parameterless Create supplies the stored restraint times. They are matched
                // to drivers by code and month exactly as in Fetch.
                var rests = RestraintTimes.Create();
                if (rests.Any())
                {
                    foreach (var rest in rests)
                    {
                        var driver = _Drivers.FirstOrDefault(d => d.Code == rest.DriverCode && CurrentDate.EqualsYearMonth(rest.CurrentDate));
                        if (driver != null)
                        {
                            driver.RestraintTime = rest.Total;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// 設定ファイルから状態を復元する
        /// </summary>
        private void SetSettings()
        {
            try
            {
                // The XML file is used only for network-deployed runs. Its branch returns after
                // reading and never falls through to the configuration section.
                if (ApplicationDeployment.IsNetworkDeployed)
                {
                    var serializer = new XmlSerializer(typeof(DeliveryGanttSetting));

                    // FileMode.Open throws FileNotFoundException when no settings file exists yet;
                    // that case is caught below and the defaults are kept.
                    using (var stream = new FileStream($"{ApplicationDeployment.CurrentDeployment.DataDirectory}" + "\\delivery_gantt_setting.xml", FileMode.Open, FileAccess.Read))
                    {
                        try
                        {
                            var deserializer = serializer.Deserialize(stream);
                            if (deserializer is DeliveryGanttSetting setting)
                            {
                                // An empty string maps to null, which keeps the default brush. Any
                                // other text is parsed with ColorConverter, which reads the form
                                // that Color.ToString wrote.
                                ActiveColor = setting.ActiveColor == "" ? null : (Color?)ColorConverter.ConvertFromString(setting.ActiveColor);
                                ArrangeColor = setting.ArrangeColor == "" ? null : (Color?)ColorConverter.ConvertFromString(setting.ArrangeColor);
                                ClosedColor = setting.ClosedColor == "" ? null : (Color?)ColorConverter.ConvertFromString(setting.ClosedColor);
                                DeliverInfo = setting.DeliverInfo;
                                DriverGroupId = setting.DriverGroupId;
                                // Setting DriverSortType re-sorts Drivers immediately through its
                                // setter. It also clears any column sort when the type is not
                                // None.
                                DriverSortType = setting.DriverSortType;
                                IsHighlightOver = setting.IsHighlightOver;
                                IsShowAttend = setting.IsShowAttend;
                                IsShowCharter = setting.IsShowCharter;
                                IsShowClosed = setting.IsShowClosed;
                                IsShowDeliver = setting.IsShowDeliver;
                                IsShowExclusive = setting.IsShowExclusive;
                                IsShowNotAttend = setting.IsShowNotAttend;
                                IsShowOneweek = setting.IsShowOneweek;
                                IsShowReceipt = setting.IsShowReceipt;
                                IsShowSpot = setting.IsShowSpot;
                                IsShowSubcontract = setting.IsShowSubcontract;
                                // Restores which driver groups are checked from the saved
                                // selection.
                                Belmeren.dss.Business.DriverGroups.SetSelectedGroups(DriverGroups, setting.SelectedGroups);

                                // Falls back to the first status when the lookup yields
                                // SlipStatus.None.
                                var status = OrderStatuses.FirstOrDefault(s => s == setting.SlipStatus);
                                SelectedStatus = status == SlipStatus.None ? OrderStatuses.First() : status;
                            }
                        }
                        catch (InvalidOperationException ex)
                        {
                            // A malformed settings file is ignored and the defaults stay. Any
                            // other deserialization failure is rethrown.
                            if (ex.InnerException is not XmlException)
                            {
                                throw;
                            }
                        }

                        // Returns after the XML branch even when the content was not a
                        // DeliveryGanttSetting.
                        return;
                    }
                }

                // Used when not network-deployed. A missing configuration or section leaves the
                // defaults in place.
                var config = ConfigurationExpress.GetConfiguration();
                if (config == null)
                {
                    return;
                }

                var section = config.GetSection(typeof(DeliveryGanttSection).Name);

                if (section is DeliveryGanttSection deliveryGanttSection)
                {
                    ActiveColor = deliveryGanttSection.ActiveColor == "" ? null : (Color?)ColorConverter.ConvertFromString(deliveryGanttSection.ActiveColor);
                    ArrangeColor = deliveryGanttSection.ArrangeColor == "" ? null : (Color?)ColorConverter.ConvertFromString(deliveryGanttSection.ArrangeColor);
                    ClosedColor = deliveryGanttSection.ClosedColor == "" ? null : (Color?)ColorConverter.ConvertFromString(deliveryGanttSection.ClosedColor);
                    DeliverInfo = deliveryGanttSection.DeliverInfo;
                    DriverGroupId = deliveryGanttSection.DriverGroupId;
                    DriverSortType = deliveryGanttSection.DriverSortType;
                    IsHighlightOver = deliveryGanttSection.IsHighlightOver;
                    IsShowAttend = deliveryGanttSection.IsShowAttend;
                    IsShowCharter = deliveryGanttSection.IsShowCharter;
                    IsShowClosed = deliveryGanttSection.IsShowClosed;
                    IsShowDeliver = deliveryGanttSection.IsShowDeliver;
                    IsShowExclusive = deliveryGanttSection.IsShowExclusive;
                    IsShowNotAttend = deliveryGanttSection.IsShowNotAttend;
                    IsShowOneweek = deliveryGanttSection.IsShowOneweek;
                    IsShowReceipt = deliveryGanttSection.IsShowReceipt;
                    IsShowSpot = deliveryGanttSection.IsShowSpot;
                    IsShowSubcontract = deliveryGanttSection.IsShowSubcontract;
                    Belmeren.dss.Business.DriverGroups.SetSelectedGroups(DriverGroups, deliveryGanttSection.SelectedGroups);

                    var status = OrderStatuses.FirstOrDefault(s => s == deliveryGanttSection.SlipStatus);
                    SelectedStatus = status == SlipStatus.None ? OrderStatuses.First() : status;
                }
            }
            catch (ConfigurationErrorsException)
            {// NOP
            }
            catch (FileLoadException)
            {// NOP
            }
            catch (FileNotFoundException)
            {// NOP
            }
        }

        protected override void SetTitle()
        {
            if (_OperatorInfo != null)
            {
                // The title shows the division name and operator name in brackets after the fixed
                // heading.
                Title = "配送管理 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }

        /// <summary>
        /// 料金合計の値を算出
        /// </summary>
        private void SetTotalContract()
        {
            if (_Drivers == null)
            {
                TotalContract = 0;
                return;
            }

            // Sums over every loaded driver, not only the visible rows. RefreshViewSource later
            // replaces this with a visible-only total.
            TotalContract = _Drivers.Sum(d => d.Contract);
        }

        /// <summary>
        /// 売上高合計の値を算出
        /// </summary>
        private void SetTotalSales()
        {
            if (_Drivers == null)
            {
                TotalSales = 0;
            }
            else
            {
                TotalSales = _Drivers.Sum(d => d.Sales);
            }

            // Always recomputed from the current totals. Example: sales 120000 and contract 90000
            // give 30000.
            Subtract = TotalSales - TotalContract;
        }

        /// <summary>
        /// 配送情報のソート
        /// </summary>
        /// <param name="sortmode"></param>
        public SortMode SortDeliveries(SortMode sortmode, bool isnext = false)
        {
            // With isnext true, the mode steps None to Ascending to Descending and back to None,
            // and the method returns the new mode. With isnext false it applies the order for the
            // given mode and returns that mode unchanged. Every branch assigns through the
            // Deliveries setter.
            var next = SortMode.None;
            switch (sortmode)
            {
                case SortMode.None:
                    if (isnext)
                    {
                        Deliveries = new ObservableCollection<Delivery>(Deliveries.OrderBy(d => d.PrefictureId).ThenBy(d => d.Address));
                        next = SortMode.Ascending;
                    }
                    else
                    {
                        // The default order is by delivery date, then Client, prefecture,
                        // DeliverPrefId, ReceiptToDeliver, and finally the full Schedule.
                        Deliveries = new ObservableCollection<Delivery>(Deliveries.OrderBy(d => d.Schedule.Date).ThenBy(d => d.Client).ThenBy(d => d.PrefictureId).ThenBy(d => d.DeliverPrefId).ThenBy(d => d.ReceiptToDeliver).ThenBy(d => d.Schedule));
                    }
                    break;

                case SortMode.Ascending:
                    if (isnext)
                    {
                        Deliveries = new ObservableCollection<Delivery>(Deliveries.OrderByDescending(d => d.PrefictureId).ThenByDescending(d => d.Address));
                        next = SortMode.Descending;
                    }
                    else
                    {
                        Deliveries = new ObservableCollection<Delivery>(Deliveries.OrderBy(d => d.PrefictureId).ThenBy(d => d.Address));
                    }

                    break;

                case SortMode.Descending:
                    if (isnext)
                    {
                        Deliveries = new ObservableCollection<Delivery>(Deliveries.OrderBy(d => d.Schedule.Date).ThenBy(d => d.Client).ThenBy(d => d.PrefictureId).ThenBy(d => d.DeliverPrefId).ThenBy(d => d.ReceiptToDeliver).ThenBy(d => d.Schedule));
                        next = SortMode.None;
                    }
                    else
                    {
                        Deliveries = new ObservableCollection<Delivery>(Deliveries.OrderByDescending(d => d.PrefictureId).ThenByDescending(d => d.Address));
                    }
                    break;
            }

            // The caller assigns the returned mode to DeliveriesSortMode afterwards, so the reset
            // here only matters when the result is not stored.
            DeliveriesSortMode = SortMode.None;
            return isnext ? next : sortmode;
        }

        /// <summary>
        /// ドライバー情報のソート
        /// </summary>
        /// <param name="propname">並び替えの基準にする配送情報のプロパティ名</param>
        /// <param name="sortmode"></param>
        /// <param name="isnext"></param>
        public SortMode SortDriversOfAddress(string propname, SortMode sortmode, bool isnext = false)
        {
            var next = SortMode.None;

            foreach (var driver in Drivers)
            {
                // Reads the named column through reflection. Callers pass nameof of a Driver
                // property of type IEnumerable<Delivery>.
                var deliveries = (IEnumerable<Delivery>)driver.GetType().GetProperty(propname).GetValue(driver);
                var prefectureId = deliveries?.LastOrDefault()?.PrefictureId;

                if (prefectureId.HasValue)
                {
                    // The key combines the last delivery's prefecture id, padded to three digits,
                    // with its Address. Example: prefecture 13 and address X give "013 - X".
                    driver.SortNumber = $"{prefectureId.GetValueOrDefault():000} - {deliveries?.LastOrDefault()?.Address}";
                }
                else if (isnext)
                {
                    // A driver with no delivery in the column gets "999" or "000", chosen so it
                    // sorts to the end. Ascending sorts place "999" last, and descending sorts
                    // place "000" last.
                    driver.SortNumber = sortmode == SortMode.None ? "999" : "000";
                }
                else
                {
                    driver.SortNumber = sortmode == SortMode.Ascending ? "999" : "000";
                }
            }

            // With isnext, None moves to ascending by SortNumber, Ascending moves to descending,
            // and Descending goes back to driver code order. Without isnext the stored mode is
            // reapplied. None means code order.
            switch (sortmode)
            {
                case SortMode.None:
                    if (isnext)
                    {
                        Drivers = new ObservableCollection<Driver>(Drivers.OrderBy(d => d.SortNumber));
                        next = SortMode.Ascending;
                    }
                    else
                    {
                        Drivers = new ObservableCollection<Driver>(Drivers.OrderBy(d => d.Code));
                    }

                    break;

                case SortMode.Ascending:
                    if (isnext)
                    {
                        Drivers = new ObservableCollection<Driver>(Drivers.OrderByDescending(d => d.SortNumber));
                        next = SortMode.Descending;
                    }
                    else
                    {
                        Drivers = new ObservableCollection<Driver>(Drivers.OrderBy(d => d.SortNumber));
                    }

                    break;

                case SortMode.Descending:
                    if (isnext)
                    {
                        Drivers = new ObservableCollection<Driver>(Drivers.OrderBy(d => d.Code));
                        next = SortMode.None;
                    }
                    else
                    {
                        Drivers = new ObservableCollection<Driver>(Drivers.OrderByDescending(d => d.SortNumber));
                    }

                    break;
            }

            // Marks the driver-level sort as off. The per-column mode that the caller stores then
            // survives RaisePropertyChangedSortMode.
            DriverSortType = DriverSortType.None;
            return isnext ? next : sortmode;
        }

        /// <summary>
        /// 現在日時を取得する処理
        /// </summary>
        /// <returns></returns>
        private DateTime GetDateTime()
        {
            // Keeps the day of TargetDate and takes the hour and minute from the clock, with
            // seconds at zero. Example: at 09:42:17 any target day becomes that day at 09:42:00.
            var target = TargetDate.GetValueOrDefault();
            return new DateTime(target.Year, target.Month, target.Day, DateTime.Now.Hour, DateTime.Now.Minute, 0);
        }

        /// <summary>
        /// 編集済みの配送情報にドライバーIDを設定し、対象リストに追加する処理。
        /// </summary>
        /// <param name="targets">追加先のDelivery型のList</param>
        /// <param name="driver">ドライバー情報</param>
        /// <param name="deliveries">配送情報</param>
        private void AddModifies(List<Delivery> targets, Driver driver, IEnumerable<Delivery> deliveries)
        {
            // Each modified delivery in the column is stamped with this driver's Id and appended
            // to the list. An unmodified column adds nothing.
            var count = deliveries.Where(p => p.IsModified);

            if (count.Any())
            {
                foreach (var item in count)
                {
                    item.DriverId = driver.Id;
                    targets.Add(item);
                }
            }
        }

        /// <summary>
        /// 配送情報を作成
        /// </summary>
        private void CreateDeliveris()
        {
            FilterDate = null;
            // Loads from the day before CurrentDate up to a fixed far-future bound, covering the
            // previous-day column and every later day. The date filter is cleared first.
            Deliveries = Models.Deliveries.Create(CurrentDate.Date.AddDays(-1), new DateTime(2099, 12, 31), 0);
        }

        /// <summary>
        /// ドライバー情報を作成
        /// 選択されているドライバーを取得する
        /// </summary>
        private void CreateDrivers()
        {
            // Loads the drivers for CurrentDate's day through the Drivers setter, which also
            // computes totals and attaches listeners. The first driver becomes the selected one.
            Drivers = Models.Drivers.Create(CurrentDate.Date, true);

            if (Drivers != null && Drivers.Any())
            {
                Driver = Drivers.First();
            }
        }

        #endregion

        /// <summary>
        /// Sort用に、IdとorderIdをまとめたクラス
        /// </summary>
        private struct DriverOrder
        {
            /// <summary>
            /// ドライバーID
            /// </summary>
            public int DriverId;

            /// <summary>
            /// 並び順のための順番
            /// </summary>
            public int OrderId;

            /// <summary>
            /// コンストラクタ
            /// </summary>
            /// <param name="driverId">ドライバーID</param>
            /// <param name="orderId">並び順のための順番</param>
            public DriverOrder(int driverId, int orderId)
            {
                DriverId = driverId;
                OrderId = orderId;
            }
        }
    }
}
