/*
 * Drives a WPF order-entry screen. It holds child view models for the client, receipt, delivery,
 * account, stop-ats, schedules, payment, charge and driver, wires their property changes together,
 * and turns their contents into a SpotOrder that it registers. The constructor builds the children
 * with SetViewModels. Only when SystemInfo has an instance does it go on to subscribe to driver
 * selection, load settings in Initialize and attach weak listeners in SetEventListener. Commands
 * are created on first access, mostly call back into the owning OrderWindow2, and are gated on
 * IsAccept, which IsWait flips and which is pushed down to the children. Registering runs
 * Validate's chain of checks, asks for confirmation, saves the order, handles the driver or an
 * agreed payment, and returns the window to waiting mode.
 */
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using MySql.Data.MySqlClient;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Net;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using Belmeren.dss.Forms2;
using Belmeren.dss.Business;
using Belmeren.dss.Map;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Map2;
using Belmeren.Mivetia.Order;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;
using Belmeren.Database;

namespace Belmeren.Mivetia.Order2
{
    /// <summary>
    /// OrderViewModel2
    /// </summary>
    public class OrderViewModel2 : BaseViewModel
    {
        #region フィールド定義
        /// <summary>
        /// Ticks once a minute to refresh CurrentDateTime from the server clock. SetDispatcherTimer
        /// creates and starts it, and Dispose stops it.
        /// </summary>
        private System.Windows.Threading.DispatcherTimer _dispatcherTimer;

        /// <summary>
        /// Carries dispatch-sheet data from RequestTransport to Register. The first
        /// RequestTransport creates it and later calls reuse it. After a successful registration it
        /// is updated with the new order id and then set back to null, so the next order starts
        /// from a new instance.
        /// </summary>
        private RequestTranporter _RequestTranporter;
        /// <summary>
        /// Owning window that most commands call back into. When it is null, ChangeStateCommand is
        /// never created, History does nothing, and Charge, Clear, Copy and Preview skip their
        /// calls through the null-conditional operator.
        /// </summary>
        private readonly OrderWindow2 _Window;

        #endregion

        #region コンストラクタ
        /// <summary>
        /// The child view models are built before the SystemInfo check, so they exist even when
        /// there is no SystemInfo instance. In that case driver selection, settings loading, the
        /// clock timer and the cross-view-model listeners are all skipped.
        /// </summary>
        public OrderViewModel2(OrderWindow2 window, OperatorInfo operatorInfo)
        {
            this.OperatorInfo = operatorInfo;
            _Window = window;

            SetViewModels();

            if (SystemInfo.HasInstance == false) return;

            _DriverViewModel.DriverSelected += OnDriverSelected;

            Initialize();
            // SetEventListener attaches to the child view models created by SetViewModels, so it
            // has to run after them.
            SetEventListener();
        }
        #endregion

        #region Dispose
        /// <summary>
        /// The timer is stopped and the driver view model is disposed and cleared only on an
        /// explicit dispose, when disposing is true. The timer is stopped only if it was created
        /// and is still running.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);

            if (disposing)
            {
                if (_dispatcherTimer != null && _dispatcherTimer.IsEnabled)
                {
                    _dispatcherTimer.Stop();
                }
                if (DriverViewModel != null)
                {
                    DriverViewModel.Dispose();
                    // Clearing goes through the DriverViewModel setter, which uses
                    // RaisePropertyChangedIfSet, so bindings to the driver panel see the change.
                    DriverViewModel = null;
                }
            }
        }
        #endregion


        #region プロパティ

        /// <summary>
        /// 請求基準日
        /// </summary>
        private DateTime? _AccountDate;
        /// <summary>
        /// Billing base date. Every assignment recomputes ChargeViewModel.TaxRate, even when the
        /// value has not changed. A null date takes the rate for the current server time; otherwise
        /// the rate in force on the chosen date is used. Clearing the date, as Clear does,
        /// therefore returns the tax rate to today's.
        /// </summary>
        public DateTime? AccountDate
        {
            get { return _AccountDate; }
            set
            {
                RaisePropertyChangedIfSet(ref _AccountDate, value);
                if (_AccountDate.HasValue == false)
                {
                    this.ChargeViewModel.TaxRate = Tax.Create(ServerDate.Now()).Rate;
                }
                else
                {
                    this.ChargeViewModel.TaxRate = Tax.Create((DateTime)_AccountDate).Rate;
                }
            }
        }

        /// <summary>
        /// 請求情報
        /// </summary>
        private string _AccountNote;
        public string AccountNote
        {
            get { return _AccountNote; }
            set { RaisePropertyChangedIfSet(ref _AccountNote, value); }
        }

        /// <summary>
        /// 請求元情報CustomerViewModel
        /// </summary>
        private CustomerViewModel _AccountViewModel;
        public CustomerViewModel AccountViewModel
        {
            get { return _AccountViewModel; }
            set
            {
                // This child view model setter, like the others of its kind in this class, raises
                // PropertyChanged on every assignment, even when the same instance is assigned
                // again. The RaisePropertyChangedIfSet setters, by contrast, raise only on a
                // change.
                this._AccountViewModel = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 支店
        /// </summary>
        private ObservableCollection<Branch> _Branches;
        public ObservableCollection<Branch> Branches
        {
            get { return _Branches; }
            set { RaisePropertyChangedIfSet(ref _Branches, value); }
        }

        /// <summary>
        /// 選択支店
        /// </summary>
        private Branch _SelectedBranch;
        /// <summary>
        /// A null selection becomes branch id 0 in GetSpotOrder. Initialize places an empty Branch
        /// first in Branches as the no-branch choice.
        /// </summary>
        public Branch SelectedBranch
        {
            get { return _SelectedBranch; }
            set { RaisePropertyChangedIfSet(ref _SelectedBranch, value); }
        }

        /// <summary>
        /// 車両番号1
        /// </summary>
        private string _CarNumber;
        public string CarNumber
            {
            get { return _CarNumber; }
            set { RaisePropertyChangedIfSet(ref _CarNumber, value); }
        }

        /// <summary>
        /// 車両番号2
        /// </summary>
        private string _CarNumber2;
        public string CarNumber2
        {
            get { return _CarNumber2; }
            set { RaisePropertyChangedIfSet(ref _CarNumber2, value); }
        }

        private string _CarNumber2Caption;
        /// <summary>
        /// Label text for the second car number, taken from SystemInfo in Initialize.
        /// </summary>
        public string CarNumber2Caption
        {
            get { return _CarNumber2Caption; }
            set { RaisePropertyChangedIfSet(ref _CarNumber2Caption, value); }
        }

        /// <summary>
        /// 料金情報ChargeViewModel
        /// </summary>
        private ChargeViewModel _ChargeViewModel;
        public ChargeViewModel ChargeViewModel
        {
            get { return _ChargeViewModel; }
            set
            {
                this._ChargeViewModel = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 依頼主情報CustomerViewModel
        /// </summary>
        private CustomerViewModel _ClientViewModel;
        public CustomerViewModel ClientViewModel
        {
            get { return _ClientViewModel; }
            set
            {
                this._ClientViewModel = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// サーバーの現在の日時
        /// </summary>
        private DateTime _CurrentDateTime;
        /// <summary>
        /// Server clock shown on screen. Initialize sets it once and OnTimerTick sets it every
        /// minute.
        /// </summary>
        public DateTime CurrentDateTime
        {
            get { return _CurrentDateTime; }
            set
            {
                this._CurrentDateTime = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// フリーオプション
        /// </summary>
        private CustomOption _CustomOption = new CustomOption();
        /// <summary>
        /// Starts as an empty instance, so Clear and GetSpotOrder can use it before anything is
        /// assigned. Clear empties this instance rather than replacing it.
        /// </summary>
        public CustomOption CustomOption
        {
            get { return _CustomOption; }
            set
            {
                _CustomOption = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 配送先の予定時刻情報ScheduleViewModel
        /// </summary>
        private ScheduleViewModel _DeliverScheduleViewModel;
        public ScheduleViewModel DeliverScheduleViewModel
        {
            get { return _DeliverScheduleViewModel; }
            set
            {
                this._DeliverScheduleViewModel = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 配送先情報CustomerViewModel
        /// </summary>
        private CustomerViewModel _DeliverViewModel;
        public CustomerViewModel DeliverViewModel
        {
            get
            {
                return _DeliverViewModel;
            }
            set
            {
                this._DeliverViewModel = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 配送者情報
        /// </summary>
        private DriverControlViewModel _DriverViewModel;
        public DriverControlViewModel DriverViewModel
        {
            get { return _DriverViewModel; }
            set { RaisePropertyChangedIfSet(ref _DriverViewModel, value); }
        }

        /// <summary>
        /// 受付モード
        /// </summary>
        private bool _IsAccept;
        /// <summary>
        /// Accept mode. Each non-null child receives the new value. RaiseCanExecuteChanged then
        /// re-queries every command, because most CanExecute methods read IsAccept. Without a
        /// SystemInfo instance, only the flag itself changes.
        /// </summary>
        public bool IsAccept
        {
            get { return _IsAccept; }
            set
            {
                RaisePropertyChangedIfSet(ref _IsAccept, value);

                if (SystemInfo.HasInstance == false) return;
                if (ClientViewModel != null) this.ClientViewModel.IsAccept = value;
                if (ReceiptViewModel != null) this.ReceiptViewModel.IsAccept = value;
                if (DeliverViewModel != null) this.DeliverViewModel.IsAccept = value;
                if (AccountViewModel != null) this.AccountViewModel.IsAccept = value;
                if (ReceiptScheduleViewModel != null) this.ReceiptScheduleViewModel.IsAccept = value;
                if (DeliverScheduleViewModel != null) this.DeliverScheduleViewModel.IsAccept = value;
                if (StopAtPlainViewModel != null) this.StopAtPlainViewModel.IsAccept = value;
                if (PaymentViewModel != null) this.PaymentViewModel.IsAccept = value;
                if (ChargeViewModel != null) this.ChargeViewModel.IsAccept = value;

                RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// ボタンの活性性
        /// </summary>
        private bool _IsAcceptButtonEnabled;
        /// <summary>
        /// Second gate, together with IsAccept, for ChargeCommand and RegisterCommand. Changing it
        /// re-queries all commands.
        /// </summary>
        public bool IsAcceptButtonEnabled
        {
            get { return _IsAcceptButtonEnabled; }
            set
            {
                RaisePropertyChangedIfSet(ref _IsAcceptButtonEnabled, value);
                RaiseCanExecuteChanged();
            }
        }


        /// <summary>
        /// 立寄を配送先へコピーボタンの活性性
        /// </summary>
        private bool _IsDeliverToStopAtEnabled;
        /// <summary>
        /// Kept in step by the deliver and stop-at listeners. It is true only when a delivery
        /// customer is set and at least one stop-at exists.
        /// </summary>
        public bool IsDeliverToStopAtEnabled
        {
            get { return _IsDeliverToStopAtEnabled; }
            set { RaisePropertyChangedIfSet(ref _IsDeliverToStopAtEnabled, value); }
        }

        /// <summary>
        /// ドライバー通知
        /// </summary>
        private bool _IsDriverNotice;
        public bool IsDriverNotice
        {
            get { return _IsDriverNotice; }
            set { RaisePropertyChangedIfSet(ref _IsDriverNotice, value); }
        }

        /// <summary>
        /// 顧客専用設定
        /// </summary>
        private bool _IsDorrivoTrans;
        public bool IsDorrivoTrans
        {
            get { return _IsDorrivoTrans; }
            set { RaisePropertyChangedIfSet(ref _IsDorrivoTrans, value); }
        }

        /// <summary>
        /// 受取先を配送先へコピーボタンの活性性
        /// </summary>
        private bool _IsReceiptToDeliverEnabled;
        /// <summary>
        /// Updated by the deliver and receipt listeners. It is true when either the client or the
        /// receipt customer is non-empty.
        /// </summary>
        public bool IsReceiptToDeliverEnabled
        {
            get { return _IsReceiptToDeliverEnabled; }
            set { RaisePropertyChangedIfSet(ref _IsReceiptToDeliverEnabled, value); }
        }


        /// <summary>
        /// 読み取り専用を適用する
        /// </summary>
        private bool _IsReadOnly;
        /// <summary>
        /// Pushes the flag to all ten child view models without null checks. It therefore relies on
        /// SetViewModels having created them, which the constructor does first.
        /// </summary>
        public bool IsReadOnly
        {
            get { return _IsReadOnly; }
            set
            {
                RaisePropertyChangedIfSet(ref _IsReadOnly, value);

                AccountViewModel.IsReadOnly     = value;
                ClientViewModel.IsReadOnly      = value;
                DeliverViewModel.IsReadOnly     = value;
                ReceiptViewModel.IsReadOnly     = value;
                PaymentViewModel.IsReadOnly     = value;
                ChargeViewModel.IsReadOnly      = value;
                StopAtPlainViewModel.IsReadOnly = value;
                DriverViewModel.IsReadOnly      = value;
                ReceiptScheduleViewModel.IsReadOnly = value;
                DeliverScheduleViewModel.IsReadOnly = value;
            }
        }

        /// <summary>
        /// エリア設定の価格を使用する
        /// </summary>
        private bool _IsUseAreaPrice;
        public bool IsUseAreaPrice
        {
            get { return _IsUseAreaPrice; }
            set { RaisePropertyChangedIfSet(ref _IsUseAreaPrice, value); }
        }

        /// <summary>
        /// オーダー識別を有効にする
        /// </summary>
        private bool _IsUseOrderTag1;
        public bool IsUseOrderTag1
        {
            get { return _IsUseOrderTag1; }
            set { RaisePropertyChangedIfSet(ref _IsUseOrderTag1, value); }
        }

        /// <summary>
        /// 待機モード
        /// </summary>
        private bool _IsWait;
        /// <summary>
        /// Wait mode is the inverse of accept mode: setting IsWait sets IsAccept to the opposite
        /// value, which reaches the children and refreshes the commands. Entering wait mode also
        /// replaces OrderNote with the system default, discarding any notes appended during entry.
        /// </summary>
        public bool IsWait
        {
            get { return _IsWait; }
            set
            {
                RaisePropertyChangedIfSet(ref _IsWait, value);

                this.IsAccept = _IsWait == false;

                // 待機時、配送などへの指示事項へ注をコピー
                if (_IsWait == true)
                {
                    this.OrderNote = SystemInfo.DefaultOrderNote;
                }
            }
        }

        /// <summary>
        /// 運送業伝票コード
        /// </summary>
        private string _OrderCode;
        public string OrderCode
        {
            get { return _OrderCode; }
            set { RaisePropertyChangedIfSet(ref _OrderCode, value); }
        }

        /// <summary>
        /// 配送などへの指示事項へ注
        /// </summary>
        private string _OrderNote;
        public string OrderNote
        {
            get { return _OrderNote; }
            set { RaisePropertyChangedIfSet(ref _OrderNote, value); }
        }

        /// <summary>
        /// オーダー識別名称
        /// </summary>
        private string _OrderTag1Name;
        public string OrderTag1Name
        {
            get { return _OrderTag1Name; }
            set { RaisePropertyChangedIfSet(ref _OrderTag1Name, value); }
        }

        /// <summary>
        /// 受取先の予定時刻情報ScheduleViewModel
        /// </summary>
        private ScheduleViewModel _ReceiptScheduleViewModel;
        public ScheduleViewModel ReceiptScheduleViewModel
        {
            get { return _ReceiptScheduleViewModel; }
            set
            {
                this._ReceiptScheduleViewModel = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 受取先情報CustomerViewModel
        /// </summary>
        private CustomerViewModel _ReceiptViewModel;
        public CustomerViewModel ReceiptViewModel
        {
            get { return _ReceiptViewModel; }
            set
            {
                this._ReceiptViewModel = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 支払情報PaymentViewModel
        /// </summary>
        private PaymentViewModel _PaymentViewModel;
        public PaymentViewModel PaymentViewModel
        {
            get { return _PaymentViewModel; }
            set
            {
                this._PaymentViewModel = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 配送票プレビューの配送コードを指定する
        /// </summary>
        private int _PreviewId;
        /// <summary>
        /// Set to the new order's id after a successful Register, so the preview can show that
        /// order.
        /// </summary>
        public int PreviewId
        {
            get { return _PreviewId; }
            set { RaisePropertyChangedIfSet(ref _PreviewId, value); }
        }


        /// <summary>
        /// 支店情報表示Visibility
        /// </summary>
        private bool _ShowBranchComboBox;
        public bool ShowBranchComboBox
        {
            get { return _ShowBranchComboBox; }
            set { RaisePropertyChangedIfSet(ref _ShowBranchComboBox, value); }
        }

        /// <summary>
        /// 立寄り情報StopAtControlViewModel
        /// </summary>
        private StopAtPlainControlViewModel _StopAtPlainViewModel;
        /// <summary>
        /// This setter re-queries command availability instead of raising PropertyChanged for the
        /// property itself.
        /// </summary>
        public StopAtPlainControlViewModel StopAtPlainViewModel
        {
            get { return _StopAtPlainViewModel; }
            set
            {
                this._StopAtPlainViewModel = value;
                this.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// 立寄り情報StopAtControlViewModel
        /// </summary>
        private StopAtControlViewModel _StopAtViewModel;
        /// <summary>
        /// Each non-null assignment attaches a new AfterEdit listener through
        /// SetEventListenerStopAt. Edits made in that stop-at control then refresh every panel that
        /// shows the same customer.
        /// </summary>
        public StopAtControlViewModel StopAtViewModel
        {
            get { return _StopAtViewModel; }
            set
            {
                this._StopAtViewModel = value;
                RaisePropertyChanged();
                if (this._StopAtViewModel != null) SetEventListenerStopAt();
            }
        }

        /// <summary>
        /// オーダー識別
        /// </summary>
        private bool _Tag1;
        public bool Tag1
        {
            get { return _Tag1; }
            set { RaisePropertyChangedIfSet(ref _Tag1, value); }
        }


        /// <summary>
        /// 請求基準日のツールヒント
        /// </summary>
        private string _ToolHintAccountDate;
        public string ToolHintAccountDate
        {
            get { return _ToolHintAccountDate; }
            set { RaisePropertyChangedIfSet(ref _ToolHintAccountDate, value); }
        }


        #endregion

        #region DriverSelected
        /// <summary>
        /// Copies the selected driver's vehicle numbers into CarNumber and CarNumber2. A
        /// confirmation appears only when a car number is already entered and differs from the
        /// driver's, and a result of 7 from that box keeps the existing numbers. For example,
        /// CarNumber "A" with a driver whose vehicle is "B" prompts, while an empty CarNumber or a
        /// driver with vehicle "A" does not. A null driver sets both numbers to null.
        /// </summary>
        private void OnDriverSelected(object sender, DriverEventArgs e)
        {
            // 車両が設定されていたら確認
            if (this.CarNumber != e.Driver?.VehicleNo && string.IsNullOrEmpty(this.CarNumber) == false)
            {
                if (NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "車両が設定されてますが、上書きしますか?、", "伝票登録", 4, 0, "Belmeren.Mivetia.Order.OrderViewModel.OnDriverSelected") == 7) return;
            }

            this.CarNumber = e.Driver?.VehicleNo;
            this.CarNumber2 = e.Driver?.VehicleNo2;
        }
        #endregion

        #region OnTimerTick
        private void OnTimerTick(object sender, EventArgs e)
        {
            this.CurrentDateTime = ServerDate.Now();
        }
        #endregion

        #region コマンド

        /// <summary>
        ///  受付／ 待機を切替えます
        /// </summary>
        private RelayCommand _changeStateCommand;
        /// <summary>
        /// Built on first access, and only when a window exists; otherwise the getter keeps
        /// returning null. RaiseCanExecuteChanged tolerates that null through its null-conditional
        /// call.
        /// </summary>
        public RelayCommand ChangeStateCommand
        {
            get
            {
                if (this._changeStateCommand == null && _Window != null)
                {
                    _changeStateCommand = new RelayCommand(_Window.ChangeToAccept);
                }
                return _changeStateCommand;
            }
        }

        /// <summary>
        /// 料金を計算します
        /// </summary>
        private ViewModelCommand _ChargeCommand;
        /// <summary>
        /// Created once on first access and reused afterwards, like the other commands here.
        /// RaiseCanExecuteChanged refreshes its CanCharge gate whenever IsAccept or
        /// IsAcceptButtonEnabled changes.
        /// </summary>
        public ViewModelCommand ChargeCommand
        {
            get
            {
                if (this._ChargeCommand == null)
                {
                    this._ChargeCommand = new ViewModelCommand(this.Charge, this.CanCharge);
                }
                return _ChargeCommand;
            }
        }

        private bool CanCharge()
        {
            return this.IsAccept && this.IsAcceptButtonEnabled;
        }
        private void Charge()
        {
            _Window?.SetCharge();
        }


        /// <summary>
        /// 入力された内容をクリアします
        /// </summary>
        private ViewModelCommand _ClearCommand;
        public ViewModelCommand ClearCommand
        {
            get
            {
                if (this._ClearCommand == null)
                {
                    this._ClearCommand = new ViewModelCommand(this.ClearExecute, this.CanClear);
                }
                return _ClearCommand;
            }
        }
        private bool CanClear()
        {
            return this.IsAccept;
        }
        private void ClearExecute()
        {
            _Window?.ClearExecute();
        }


        private ViewModelCommand _ClosingCommand;
        public ViewModelCommand ClosingCommand
        {
            get
            {
                if (this._ClosingCommand == null)
                {
                    this._ClosingCommand = new ViewModelCommand(this.Closing, this.CanClosing);
                }
                return _ClosingCommand;
            }
        }

        /// <summary>
        /// Asks the user to confirm closing each time availability is queried. A result of 6 or 0
        /// allows the close; any other result blocks it.
        /// </summary>
        private bool CanClosing()
        {
            var result = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "画面を閉じますが、よろしいですか?", "伝票登録", 4, 0, "Belmeren.Mivetia.Order.OrderViewModel.CanClosing");
            return result == 6 || result == 0;
        }
        private void Closing()
        {

        }

        /// <summary>
        /// 依頼情報をコピー
        /// </summary>
        private ViewModelCommand _CopyCommand;
        public ViewModelCommand CopyCommand
        {
            get
            {
                if (this._CopyCommand == null)
                {
                    this._CopyCommand = new ViewModelCommand(this.Copy, this.CanCopy);
                }
                return _CopyCommand;
            }
        }

        private bool CanCopy()
        {
            return this.IsAccept;
        }
        private void Copy()
        {
            _Window?.SetCodeData();
        }


        /// <summary>
        /// コピー 「配送先をコピーして請求元にも表示する」コマンド
        /// </summary>
        private ViewModelCommand _CopyDeliverToAccountCommand;
        public ViewModelCommand CopyDeliverToAccountCommand
        {
            get
            {
                if (this._CopyDeliverToAccountCommand == null)
                {
                    this._CopyDeliverToAccountCommand = new ViewModelCommand(this.CopyDeliverToAccount, this.CanCopyDeliverToAccount);
                }
                return _CopyDeliverToAccountCommand;
            }
        }

        private bool CanCopyDeliverToAccount()
        {
            return !DeliverViewModel.Customer.IsEmpty;
        }
        /// <summary>
        /// The account's relay mode is switched to None first, so UpdateClient no longer overwrites
        /// the account when the client changes later. The account receives DeepCopy's result rather
        /// than the delivery customer instance itself.
        /// </summary>
        private void CopyDeliverToAccount()
        {
            if (DeliverViewModel.Customer.IsEmpty) return;

            AccountViewModel.CustomerRelayMode = CustomerRelayMode.None;
            AccountViewModel.Customer = DeliverViewModel.Customer.DeepCopy();
        }


        /// <summary>
        /// コピー 「受取先をコピーして請求元にも表示する」コマンド
        /// </summary>
        private ViewModelCommand _CopyReceiptToAccountCommand;
        public ViewModelCommand CopyReceiptToAccountCommand
        {
            get
            {
                if (this._CopyReceiptToAccountCommand == null)
                {
                    this._CopyReceiptToAccountCommand = new ViewModelCommand(this.CopyReceiptToAccount, this.CanCopyReceiptToAccount);
                }
                return _CopyReceiptToAccountCommand;
            }
        }

        private bool CanCopyReceiptToAccount()
        {
            return !ReceiptViewModel.Customer.IsEmpty;
        }
        /// <summary>
        /// Same steps as CopyDeliverToAccount, with the receipt customer as the source. Nothing
        /// happens when the receipt panel is empty.
        /// </summary>
        private void CopyReceiptToAccount()
        {
            if (ReceiptViewModel.Customer.IsEmpty) return;

            AccountViewModel.CustomerRelayMode = CustomerRelayMode.None;
            AccountViewModel.Customer = ReceiptViewModel.Customer.DeepCopy();
        }



        /// <summary>
        /// GoogleMap表示するコマンド
        /// </summary>
        private ViewModelCommand _GoogleMapCommand;
        public ViewModelCommand GoogleMapCommand
        {
            get
            {
                if (this._GoogleMapCommand == null)
                {
                    this._GoogleMapCommand = new ViewModelCommand(this.GoogleMap, this.CanGoogleMap);
                }
                return _GoogleMapCommand;
            }
        }

        private bool CanGoogleMap()
        {
            return IsAccept;
        }
        /// <summary>
        /// Builds the start and end by joining prefecture name and address with no separator. The
        /// receipt customer is the start and the delivery customer the end; stop-ats are not passed
        /// to the route search.
        /// </summary>
        private void GoogleMap()
        {
            var start = ReceiptViewModel.Customer.PrefectureName + ReceiptViewModel.Customer.Address;
            var end   = DeliverViewModel.Customer.PrefectureName + DeliverViewModel.Customer.Address;

            GoogleMaps.SearchRoute(start, end);
        }


        private ViewModelCommand _HistoryCommand;
        public ViewModelCommand HistoryCommand
        {
            get
            {
                if (this._HistoryCommand == null)
                {
                    this._HistoryCommand = new ViewModelCommand(this.History, this.CanHistory);
                }
                return _HistoryCommand;
            }
        }

        /// <summary>
        /// History needs a selected client, so a CustomerId of 0 disables it. The client listener
        /// re-queries this each time the client changes.
        /// </summary>
        private bool CanHistory()
        {
            return this.IsAccept && this.ClientViewModel.CustomerId != 0;
        }
        /// <summary>
        /// Shows the wait cursor while history loads and restores it in finally, even when the
        /// history call throws. SystemInfo.IsUseOrderHistoryWindow chooses between a modal history
        /// window and the window's embedded history control.
        /// </summary>
        private void History()
        {
            if (_Window != null)
            {
                Mouse.OverrideCursor = Cursors.Wait;
                try
                {
                    if (SystemInfo.IsUseOrderHistoryWindow)
                    {
                        ShowHistoryWindow();
                    }
                    else
                    {
                        _Window.SetHistoryControl();
                    }
                }
                finally
                {
                    Mouse.OverrideCursor = null;
                }
            }
        }

        /// <summary>
        /// 履歴ウィンドウを表示する
        /// </summary>
        internal void ShowHistoryWindow()
        {
            // The search starts at the client's own HistorySearchBeginDate when it is set.
            // Otherwise it starts at midnight of the server date OrderHistoryTerm months back;
            // with a term of 3, the search begins three months before today's server date at
            // 00:00.
            DateTime begin;
            if (ClientViewModel.Customer.HistorySearchBeginDate != null)
            {
                begin = (DateTime)ClientViewModel.Customer.HistorySearchBeginDate;
            }
            else
            {
                begin = ServerDate.Now().AddMonths(SystemInfo.OrderHistoryTerm * -1).Date;
            }

            // The dialog searches for this client and receives the current delivery customer.
            // After it closes, a chosen order takes precedence and is loaded into the window with
            // false as the second argument. Only when no order id was chosen does a chosen
            // delivery customer replace the current one. Closing with neither leaves the form
            // unchanged.
            using (var history = new OrderHistroyWindow() { BeginDate = begin, ClientId = ClientViewModel.CustomerId, Deliver = DeliverViewModel.Customer, IsClient = true })
            {
                history.Search();
                history.ShowDialog();

                if (history.SelectedOrderId != 0)
                {
                    _Window.SetOrderData(history.SelectedOrder, false);
                }
                else if (history.SelectedDeliver != null)
                {
                    DeliverViewModel.Customer = history.SelectedDeliver;
                }
            }
        }


        /// <summary>
        /// プレビューの伝票を表示する
        /// </summary>
        private ViewModelCommand _PreviewCommand;
        public ViewModelCommand PreviewCommand
        {
            get
            {
                if (this._PreviewCommand == null)
                {
                    this._PreviewCommand = new ViewModelCommand(this.Preview, this.CanPreview);
                }
                return _PreviewCommand;
            }
        }

        private bool CanPreview()
        {
            return this.IsAccept;
        }

        private void Preview()
        {
            _Window?.SetPreviewData();
        }


        /// <summary>
        /// 伝票登録
        /// </summary>
        private ViewModelCommand _RegisterCommand;
        public ViewModelCommand RegisterCommand
        {
            get
            {
                if (this._RegisterCommand == null)
                {
                    this._RegisterCommand = new ViewModelCommand(this.Register, this.CanRegister);
                }
                return _RegisterCommand;
            }
        }

        private bool CanRegister()
        {
            return this.IsAccept && this.IsAcceptButtonEnabled;
        }
        /// <summary>
        /// Runs in a fixed order: validation, confirmation, save, driver handling, dispatch-sheet
        /// update, then the switch to wait mode. A throw from any step jumps to the catch blocks,
        /// which turn the failure into a message box, and the cursor is restored in finally on
        /// every path. When RegisterSpot returns false, the method ends without a message and the
        /// screen stays in accept mode.
        /// </summary>
        private void Register()
        {
            try
            {
                if (Validate() == false) return;

                // A throwaway Topmost window owns the confirmation box and is closed as soon as
                // the box returns; every MessageBox in this class uses the same pattern. The
                // default button is Yes, and only an explicit No cancels.
                var owner = new Window() { Topmost = true };
                var result = MessageBox.Show(owner, "この内容で登録します。よろしいですか?", "登録確認", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.Yes);
                owner.Close();
                if (result == MessageBoxResult.No) return;

                Mouse.OverrideCursor = Cursors.Wait;

                // GetSpotOrder may also write the account id onto the client object (see
                // GetSpotOrder).
                var order = GetSpotOrder();

                if (order.RegisterSpot(OperatorInfo.OperatorId) == true)
                {
                    // The message shows the code that RegisterSpot assigned, read from the order
                    // after the save.
                    NativeMethods.SHMessageBoxCheck(IntPtr.Zero, $"伝票を登録しました。\n伝票番号は\n{order.Code} です。", "伝票登録", 0, 0, "Belmeren.Mivetia.Order.OrderViewModel.Register");

                    this.PreviewId = order.OrderId;

                    // 配送者の通知
                    if (this.DriverViewModel.Driver == null && this.DriverViewModel.Payment != 0)
                    {
                        // When no driver is chosen but the payment is non-zero, only the agreed
                        // value is stored for the new order. In every other case, including no
                        // driver with zero payment, DriverViewModel.Execute runs with both
                        // addresses and the order's update date, falling back to default(DateTime)
                        // when UpdateDate is null.
                        OrderRegister.UpdateAgreedValue(order.OrderId, this.DriverViewModel.Payment, OperatorInfo.OperatorId);
                    }
                    else
                    {
                        this.DriverViewModel.Execute(order.OrderId, ReceiptViewModel.Customer.Address, DeliverViewModel.Customer.Address, order.UpdateDate ?? default);
                    }

                    // The dispatch sheet is updated only if RequestTransport was used for this
                    // order. Its driver info is read again from the driver panel at this point,
                    // and the sheet is then saved against the new order id.
                    if (_RequestTranporter != null)
                    {
                        if (this.DriverViewModel.Driver == null)
                        {
                            _RequestTranporter.DriverInfo = "";
                        }
                        else
                        {
                            _RequestTranporter.SetDriverData(this.DriverViewModel.Driver.DriverId);
                        }
                        _RequestTranporter.OrderId = order.OrderId;
                        _RequestTranporter.Update();
                    }

                     // Switches the window back to wait mode. The transporter is dropped
                     // afterwards so the next order's dispatch sheet starts from a new instance.
                     _Window.ChangeToWaitMethod();

                    _RequestTranporter = null;
                }
            }
            catch (MySqlException e)
            {
                // Database errors are mapped by MySQL error number to a message: 1042 is a failed
                // connection, 1054 an unknown field, 1064 and 1149 an invalid query, and 1213 a
                // deadlock, as the messages state. Any other number is shown together with the
                // exception message.
                var owner = new Window() { Topmost = true };
                switch (e.Number)
                {
                    case 1042:
                        MessageBox.Show(owner, "データベースへの接続に失敗しました。サーバーに接続できません。\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case 1054:
                        MessageBox.Show(owner, "存在しないフィールドを指定しました。開発元に連絡してください。\n\n" + e.Message, "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case 1064:
                        MessageBox.Show(owner, "不正なクエリが検出されました。開発元に連絡してください。\n\n" + e.Message, "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case 1149:
                        MessageBox.Show(owner, "不正なクエリが検出されました。開発元に連絡してください。\n\n" + e.Message, "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case 1213:
                        MessageBox.Show(owner, "サーバーでデッドロックが発生しました。\nしばらく時間を置いてから再度実行ください。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    default:
                        MessageBox.Show(owner, $"データベースとの接続で問題が発生しました。 エラーコード : {e.Number}\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。\n\n{e.Message}", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                }
                owner.Close();
            }
            catch (WebException e)
            {
                // A WebException without a response means the remote side never answered. When a
                // response exists, its HTTP status code is shown.
                if (e.Response == null)
                {
                    var owner = new Window() { Topmost = true };
                    MessageBox.Show(owner, "リモートへの接続に失敗しました。\nネットワークの接続を確認してください。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    owner.Close();
                }
                else
                {
                    var response = e.Response as HttpWebResponse;
                    var owner = new Window() { Topmost = true };
                    MessageBox.Show(owner, $"リモートへの接続に失敗しました。\nエラーコード : {response.StatusCode}\nネットワークに障害が発生しています。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    owner.Close();
                }
            }
            catch (Exception e)
            {
                // Any other exception shows its message along with advice to retry later or ask an
                // administrator.
                var owner = new Window() { Topmost = true };
                MessageBox.Show(owner, "問題が発生しました。\n\n" + e.Message + "\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// 配送を依頼するコマンド
        /// </summary>
        private ViewModelCommand _RequestTransportCommand;
        public ViewModelCommand RequestTransportCommand
        {
            get
            {
                if (this._RequestTransportCommand == null)
                {
                    this._RequestTransportCommand = new ViewModelCommand(this.RequestTransport, this.CanRequestTransport);
                }
                return _RequestTransportCommand;
            }
        }

        private bool CanRequestTransport()
        {
            return IsAccept;
        }
        /// <summary>
        /// Fills a new RequestTransportViewModel from the current form, then asks the view through
        /// Livet's Messenger to open it. The TransitionMessage key "RequestTransportCommand" has to
        /// match a message trigger in the view, or nothing opens.
        /// </summary>
        private void RequestTransport()
        {
            var viewModel = new RequestTransportViewModel() { OperatorInfo = OperatorInfo };
            SetRequestTransport(viewModel);

            Messenger.Raise(new Livet.Messaging.TransitionMessage(viewModel, "RequestTransportCommand"));
        }

        /// <summary>
        /// 経路作成ツールの起動コマンド
        /// </summary>
        private ViewModelCommand _RouteCommand;
        public ViewModelCommand RouteCommand
        {
            get
            {
                if (_RouteCommand == null)
                {
                    _RouteCommand = new ViewModelCommand(this.Route, this.CanRoute);
                }
                return _RouteCommand;
            }
        }

        /// <summary>
        /// Disabled while a route window is already open, which _isRouting tracks.
        /// </summary>
        private bool CanRoute()
        {
            return this.IsAccept && !_isRouting;
        }

        /// <summary>
        /// Set for the whole of Route, so repeated clicks cannot open a second map window. It is
        /// reset in finally even when the map window throws.
        /// </summary>
        private bool _isRouting;
        /// <summary>
        /// Opens the map window with the current pricing pattern, the receipt address as start, the
        /// stop-at addresses as intermediate points and the delivery address as goal, and blocks
        /// until the window closes. Its results then update ChargeViewModel.Charge: the distance
        /// for distance patterns, the area price when non-zero, and the toll charge.
        /// </summary>
        private void Route()
        {
            _isRouting = true;
            RouteCommand.RaiseCanExecuteChanged();
            try
            {
                using (var window = new MapSeissWindow() { OperatorInfo = OperatorInfo })
                {
                    // The pattern is read once, so all settings and result handling below use the
                    // same pattern even if the selection changes meanwhile.
                    var pattern = this.ChargeViewModel.PatternInfo;
                    window.PatternId = pattern.Id;
                    window.SetCalculateType(pattern.CalculateType, pattern.Tallway);
                    window.SetStartPoint(this.ReceiptViewModel.Customer.FullAddress);
                    window.SetStopAtPoint(this.StopAtPlainViewModel.GetAddressList());
                    window.SetGoalPoint(this.DeliverViewModel.Customer.FullAddress);
                    window.ShowDialog();

                    // The route distance becomes the base count of the charge.
                    // This assignment applies only to distance-based patterns.
                    if (pattern.IsDistance)
                    {
                        this.ChargeViewModel.Charge.BaseCount = (decimal)window.Distance;
                    }

                    // An AreaPrice of 0 leaves PriceBase as it was.
                    if (window.AreaPrice != 0)
                    {
                        this.ChargeViewModel.Charge.PriceBase = window.AreaPrice;
                    }

                    // SystemInfo.IsSalesTollway chooses which price receives the toll:
                    // PriceSalesTollway or PriceTollWay. In both modes, a pattern whose Tallway is
                    // 0 sets that price to 0 instead of taking the map's toll.
                    if (SystemInfo.IsSalesTollway)
                    {
                        if (pattern.Tallway == 0)
                        {
                            this.ChargeViewModel.Charge.PriceSalesTollway = 0;
                        }
                        else
                        {
                            // In sales-toll mode, the stored price is the raw toll minus what
                            // Tax.GetInclusive returns for it. The rate used is the one in force
                            // on AccountDate, or on the local clock's date when no billing date is
                            // set.
                            var rawPrice = window.TollwayCharge;
                            var tax = Tax.Create(this.AccountDate ?? DateTime.Now);
                            this.ChargeViewModel.Charge.PriceSalesTollway = rawPrice - Tax.GetInclusive(rawPrice, tax.Rate);
                        }
                    }
                    else
                    {
                        if (pattern.Tallway == 0)
                        {
                            this.ChargeViewModel.Charge.PriceTollWay = 0;
                        }
                        else
                        {
                            this.ChargeViewModel.Charge.PriceTollWay = window.TollwayCharge;
                        }
                    }
                }
            }
            finally
            {
                _isRouting = false;
                RouteCommand.RaiseCanExecuteChanged();
            }
        }

        private RelayCommand _SwapClientForReceiptCommand;
        public RelayCommand SwapClientForReceiptCommand
        {
            get
            {
                if (_SwapClientForReceiptCommand == null)
                {
                    _SwapClientForReceiptCommand = new RelayCommand(this.SwapClientForReceipt, this.CanSwapClientForReceipt);
                }
                return _SwapClientForReceiptCommand;
            }
        }

        private bool CanSwapClientForReceipt()
        {
            return !this.ClientViewModel.Customer.IsEmpty || !this.ReceiptViewModel.Customer.IsEmpty;
        }
        /// <summary>
        /// Exchanges the two customer objects themselves; nothing happens when both are empty. The
        /// receipt is assigned first. The client assignment that follows can fire the client
        /// listener, whose UpdateClient copies the new client onto any panel still in IsClient
        /// relay mode.
        /// </summary>
        private void SwapClientForReceipt()
        {
            if (this.ClientViewModel.Customer.IsEmpty && this.ReceiptViewModel.Customer.IsEmpty) return;

            var client = this.ClientViewModel.Customer;
            var receipt = this.ReceiptViewModel.Customer;

            this.ReceiptViewModel.Customer = client;
            this.ClientViewModel.Customer = receipt;
        }


        /// <summary>
        /// Visibility flags for the stop-at swap buttons: each one is true when at least that many
        /// stop-ats exist. With 3 stop-ats, HasStopat02 and HasStopat03 are true and HasStopat04
        /// onward are false. They have no backing field; CanSwapDeliverForStopAtCommand raises
        /// their change notifications.
        /// </summary>
        public bool HasStopat02
        {
            get { return StopAtPlainViewModel.Count >= 2; }
        }
        public bool HasStopat03
        {
            get { return StopAtPlainViewModel.Count >= 3; }
        }
        public bool HasStopat04
        {
            get { return StopAtPlainViewModel.Count >= 4; }
        }
        public bool HasStopat05
        {
            get { return StopAtPlainViewModel.Count >= 5; }
        }
        public bool HasStopat06
        {
            get { return StopAtPlainViewModel.Count >= 6; }
        }
        public bool HasStopat07
        {
            get { return StopAtPlainViewModel.Count >= 7; }
        }
        public bool HasStopat08
        {
            get { return StopAtPlainViewModel.Count >= 8; }
        }
        public bool HasStopat09
        {
            get { return StopAtPlainViewModel.Count >= 9; }
        }
        public bool HasStopat10
        {
            get { return StopAtPlainViewModel.Count >= 10; }
        }

        private ListenerCommand<string> _swapDeliverForStopAtCommand;
        public ListenerCommand<string> SwapDeliverForStopAtCommand
        {
            get
            {
                if (_swapDeliverForStopAtCommand == null)
                {
                    _swapDeliverForStopAtCommand = new ListenerCommand<string>(this.SwapDeliverForStopAt, this.CanSwapDeliverForStopAtCommand);
                }
                return _swapDeliverForStopAtCommand;
            }
        }
        /// <summary>
        /// Each time command availability is queried, this raises PropertyChanged for all nine
        /// HasStopat flags so their bindings re-read the current stop-at count. As a result,
        /// RaiseCanExecuteChanged also refreshes those buttons.
        /// </summary>
        public bool CanSwapDeliverForStopAtCommand()
        {
            this.RaisePropertyChanged("HasStopat02");
            this.RaisePropertyChanged("HasStopat03");
            this.RaisePropertyChanged("HasStopat04");
            this.RaisePropertyChanged("HasStopat05");
            this.RaisePropertyChanged("HasStopat06");
            this.RaisePropertyChanged("HasStopat07");
            this.RaisePropertyChanged("HasStopat08");
            this.RaisePropertyChanged("HasStopat09");
            this.RaisePropertyChanged("HasStopat10");

            return this.StopAtPlainViewModel.Count >= 0;
        }
        /// <summary>
        /// The command parameter is the 1-based position of the stop-at row, passed as a string.
        /// Nothing happens when there is no table or it is empty, and a value that does not parse
        /// or lies outside 1 to the row count shows an error. For "2" with three rows, table row 1
        /// is used: the delivery panel receives that row as a StopAt-type customer, and the row is
        /// overwritten with the former delivery customer.
        /// </summary>
        private void SwapDeliverForStopAt(string index)
        {
            // The delivery customer is captured before it is replaced, so the row can receive the
            // old value.
            var deliver = this.DeliverViewModel.Customer;

            var table = this.StopAtPlainViewModel.StopAtList.Table;
            if (table == null || table.Rows.Count == 0) return;

            int tempIndex;
            if (int.TryParse(index, out tempIndex) == false || tempIndex < 1 || tempIndex > table.Rows.Count)
            {
                var owner = new Window() { Topmost = true };
                MessageBox.Show(owner, "無効な立寄先のインデックスです。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
                return;
            }

            var row = table.Rows[ConverterModule.ToInt32(index) - 1];

            this.DeliverViewModel.Customer = this.GetCustomerFromRow(row);
            this.SetRowFromCustomer(row, deliver);

        }


        /// <summary>
        /// 受取先に立寄/配送先と交換するコマンド
        /// </summary>
        private ViewModelCommand _SwapReceiptForDeliverCommand;
        public ViewModelCommand SwapReceiptForDeliverCommand
        {
            get
            {
                if (_SwapReceiptForDeliverCommand == null)
                {
                    _SwapReceiptForDeliverCommand = new ViewModelCommand(this.SwapReceiptForDeliver, this.CanSwapReceiptForDeliverCommand);
                }
                return _SwapReceiptForDeliverCommand;
            }
        }

        private bool CanSwapReceiptForDeliverCommand()
        {
            return !this.ReceiptViewModel.Customer.IsEmpty || !this.DeliverViewModel.Customer.IsEmpty;
        }
        /// <summary>
        /// Exchanges the receipt and delivery customer objects the same way SwapClientForReceipt
        /// does; nothing happens when both are empty. When those panels raise Customer changes,
        /// their listeners recompute the copy-button flags.
        /// </summary>
        private void SwapReceiptForDeliver()
        {
            if (this.ReceiptViewModel.Customer.IsEmpty && this.DeliverViewModel.Customer.IsEmpty) return;

            var receipt = this.ReceiptViewModel.Customer;
            var deliver = this.DeliverViewModel.Customer;

            this.DeliverViewModel.Customer = receipt;
            this.ReceiptViewModel.Customer = deliver;
        }

        #endregion




        #region ビジネスロジック

        #region Clear
        /// <summary>
        /// Resets every panel, then restores the default relay modes. The account follows the
        /// client's account. The receipt follows the client unless
        /// SystemInfo.DontCopyClientToRecipt is set, in which case the receipt is left independent.
        /// </summary>
        public void Clear()
        {
            this.AccountViewModel.ClearCommand.Execute();
            this.ClientViewModel.ClearCommand.Execute();
            this.DeliverViewModel.ClearCommand.Execute();
            this.ReceiptViewModel.ClearCommand.Execute();
            this.ReceiptScheduleViewModel.Clear();
            this.DeliverScheduleViewModel.Clear();
            this.PaymentViewModel.Clear();
            this.ChargeViewModel.Clear();

            this.AccountViewModel.CustomerRelayMode = CustomerRelayMode.IsClientAccount;

            if (SystemInfo.DontCopyClientToRecipt)
            {
                this.ReceiptViewModel.CustomerRelayMode = CustomerRelayMode.None;
            }
            else
            {
                this.ReceiptViewModel.CustomerRelayMode = CustomerRelayMode.IsClient;
            }

            this.StopAtPlainViewModel.Clear();

            // Clearing AccountDate also resets the tax rate to the server's current one through
            // its setter.
            this.AccountDate = null;

            this.SelectedBranch = null;
            this.CarNumber = "";
            this.AccountNote = "";
            // The order note returns to the system default rather than becoming empty, and driver
            // notice is switched back on.
            this.OrderNote = SystemInfo.DefaultOrderNote;
            this.IsDriverNotice = true;

            this.CustomOption.Clear();
        }
        #endregion

        #region GetCustomerFromRow
        /// <summary>
        /// Maps a stop-at DataRow to a Customer of type StopAt. order_no is unboxed straight to
        /// DeliveryOrderNo, so that column must hold the enum or its underlying integer type, or
        /// the cast throws. The prefecture comes from juusho1_id only; the juusho1 name column is
        /// not read.
        /// </summary>
        private Customer GetCustomerFromRow(DataRow row)
        {
            return new Customer()
            {
                Id = row.ToInt32("id"),
                AccountId = row.ToInt32("account_id"),
                Code = row["kokyaku_code"].ToString(),
                CustomerType = CustomerType.StopAt,
                OrderNo = (DeliveryOrderNo)row["order_no"],
                Name = row["kokyaku_mei"].ToString(),
                Kana = row["kokyaku_mei_kana"].ToString(),
                Zipcode = row["yuubin_bangou"].ToString(),
                PrefectureId = row.ToInt32("juusho1_id"),
                Address = row["juusho2"].ToString(),
                SubAddress = row["juusho3"].ToString(),
                Branch = row["shiten_mei"].ToString(),
                Post = row["busho_mei"].ToString(),
                Person = row["tantousha_mei"].ToString(),
                Note = row["bikou"].ToString(),
                Telephone = row["tel"].ToString(),
            };
        }
        #endregion

        #region GetSpotOrder

        /// <summary>
        /// SpotOrderへ変換
        /// </summary>
        public SpotOrder GetSpotOrder()
        {
            // When the client has no account id yet, the account panel's id is written onto the
            // client object itself, so this method changes ClientViewModel.Customer as a side
            // effect.
            var client = this.ClientViewModel.Customer;

            if (client.AccountId == 0)
            {
                client.AccountId = AccountViewModel.CustomerId;
            }

            // BranchId is 0 when no branch is selected, and StopAtTable is null when there is no
            // stop-at list. The charge is converted to a table through GetTable.
            var spotOrder = new SpotOrder()
            {
                Account = this.AccountViewModel.Customer,
                BranchId = this.SelectedBranch == null ? 0 : this.SelectedBranch.Id,
                Client = this.ClientViewModel.Customer,
                Deliver = this.DeliverViewModel.Customer,
                DeliverScheduler = this.DeliverScheduleViewModel.Scheduler,
                Receipt = this.ReceiptViewModel.Customer,
                ReceiptScheduler = this.ReceiptScheduleViewModel.Scheduler,
                StopAtTable = this.StopAtPlainViewModel.StopAtList?.Table,
                ChargeTable = this.ChargeViewModel.Charge.GetTable(),
                PriceOptions = this.ChargeViewModel.Charge.PriceOptions,
                HomeDeliveries = this.ChargeViewModel.Charge.HomeDeliveries,
                PatternId = this.ChargeViewModel.PatternInfo.Id,
                PaymentWay = this.PaymentViewModel.PaymentWay,

                AccountDate = this.AccountDate,
                IsDriverNotice = this.IsDriverNotice,
                CustomOption = this.CustomOption,
                Tag1 = this.Tag1,
                CarNumber = this.CarNumber,
                CarNumber2 = this.CarNumber2,
                AccountNote = this.AccountNote,
                OrderNote = this.OrderNote,


            };

            // A reserve date is set only when the receipt schedule falls on a day after today's
            // local date. A receipt scheduled today or earlier, or no receipt schedule at all,
            // leaves ReserveDate unset. For example, a receipt tomorrow at 09:00 makes the order a
            // reservation, while one later today does not.
            if (this.ReceiptScheduleViewModel.Schedule != null)
            {
                if (this.ReceiptScheduleViewModel.Schedule.Value.Date > DateTime.Today)
                {
                    spotOrder.ReserveDate = this.ReceiptScheduleViewModel.Schedule;
                }
            }

            return spotOrder;
        }

        #endregion

        #region Initialize
        /// <summary>
        /// Loads screen settings from SystemInfo, builds the branch list and starts the clock
        /// timer.
        /// </summary>
        private void Initialize()
        {
            this.SetToolHintAccountDate();

            this.CurrentDateTime = ServerDate.Now();

            this.IsDorrivoTrans = SystemInfo.IsDorrivoTrans;
            this.IsUseAreaPrice = SystemInfo.IsUseAreaPrice;
            this.IsUseOrderTag1 = SystemInfo.IsUseOrderTag1;

            this.AccountNote = "";
            this.OrderNote = SystemInfo.DefaultOrderNote;

            this.OrderTag1Name = SystemInfo.OrderTag1Name;

            this.Branches = Belmeren.Mivetia.Common.Branches.Create();
            // An empty Branch is inserted at index 0 as the no-branch choice. GetSpotOrder reads
            // the selected branch's Id, and Clear resets the selection to null.
            this.Branches.Insert(0, new Branch());
            this.ShowBranchComboBox = SystemInfo.ShowBranchComboBox;
            this.CarNumber2Caption = SystemInfo.CarNumber2Caption;

            this.SetDispatcherTimer();

        }
        #endregion

        #region RaiseCanExecuteChanged
        /// <summary>
        /// Re-queries every command on this view model after the base class has re-queried its own.
        /// Reading each command property here also creates any command not built yet. The
        /// null-conditional calls matter only for ChangeStateCommand, which stays null when there
        /// is no window.
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();

            ChangeStateCommand?.RaiseCanExecuteChanged();

            ChargeCommand?.RaiseCanExecuteChanged();
            ClearCommand?.RaiseCanExecuteChanged();
            CopyCommand?.RaiseCanExecuteChanged();
            HistoryCommand?.RaiseCanExecuteChanged();
            PreviewCommand?.RaiseCanExecuteChanged();
            RegisterCommand?.RaiseCanExecuteChanged();
            RequestTransportCommand?.RaiseCanExecuteChanged();
            RouteCommand?.RaiseCanExecuteChanged();
            GoogleMapCommand?.RaiseCanExecuteChanged();
            CopyDeliverToAccountCommand?.RaiseCanExecuteChanged();
            CopyReceiptToAccountCommand?.RaiseCanExecuteChanged();

            SwapClientForReceiptCommand?.RaiseCanExecuteChanged();
            SwapReceiptForDeliverCommand?.RaiseCanExecuteChanged();
            SwapDeliverForStopAtCommand?.RaiseCanExecuteChanged();
        }
        #endregion

        #region SetEventListener
        private void SetEventListener()
        {
            // Weak PropertyChanged listeners are attached to the four customer panels, the stop-at
            // list and the charge panel, and each one is added to CompositeDisposable. The
            // customer listeners share two behaviours: a non-empty ToOrderNote is appended to
            // OrderNote on a new line and then cleared, and an AfterEdit signal reloads that
            // customer everywhere before the flag is reset.
            var listener = new PropertyChangedWeakEventListener(this.AccountViewModel, (sender, e) =>
            {
                var item = sender as CustomerViewModel;

                // Once the user edits the account panel, it stops following the client, so
                // UpdateClient no longer overwrites it.
                if (e.PropertyName == "IsPropertyChanged" && item.IsPropertyChanged == true)
                {
                    item.CustomerRelayMode = CustomerRelayMode.None;
                }
                if (e.PropertyName == "ToOrderNote" && string.IsNullOrEmpty(item.ToOrderNote) == false)
                {
                    // OrderNote "A" with ToOrderNote "B" gives "A", a newline, then "B". Resetting
                    // ToOrderNote to null raises another change, which the empty check ignores.
                    this.OrderNote = this.OrderNote + "\n" + item.ToOrderNote;
                    item.ToOrderNote = null;
                }
                if (e.PropertyName == "AfterEdit" && item.IsAfterEdit == true)
                {
                    // Resetting IsAfterEdit afterwards lets the next edit signal again.
                    // UpdateCustomerAfterEdit may assign new Customer objects to this panel and to
                    // others.
                    this.UpdateCustomerAfterEdit(item.CustomerId);
                    item.IsAfterEdit = false;
                }
            });
            this.CompositeDisposable.Add(listener);

            var listenerClient = new PropertyChangedWeakEventListener(this.ClientViewModel, (sender, e) =>
            {
                var item = sender as CustomerViewModel;

                if (e.PropertyName == "Customer")
                {
                    // A new client drives the relay copies and the pattern choice in UpdateClient,
                    // and changes whether History is available.
                    this.UpdateClient();
                    this.HistoryCommand.RaiseCanExecuteChanged();
                }
                if (e.PropertyName == "ToOrderNote" && string.IsNullOrEmpty(item.ToOrderNote) == false)
                {
                    this.OrderNote = this.OrderNote + "\n" + item.ToOrderNote;
                    item.ToOrderNote = null;
                }
                if (e.PropertyName == "AfterEdit" && item.IsAfterEdit == true)
                {
                    this.UpdateCustomerAfterEdit(item.CustomerId);
                    item.IsAfterEdit = false;
                }
            });
            this.CompositeDisposable.Add(listenerClient);

            var listenerDeliver = new PropertyChangedWeakEventListener(this.DeliverViewModel, (sender, e) =>
            {
                var item = sender as CustomerViewModel;

                if (e.PropertyName == "Customer")
                {
                    // Both copy-button flags are recomputed from the current state of the panels.
                    this.IsReceiptToDeliverEnabled = !this.ClientViewModel.Customer.IsEmpty || !this.ReceiptViewModel.Customer.IsEmpty;
                    this.IsDeliverToStopAtEnabled = !this.DeliverViewModel.Customer.IsEmpty && this.StopAtPlainViewModel.Count != 0;
                }
                if (e.PropertyName == "ToOrderNote" && string.IsNullOrEmpty(item.ToOrderNote) == false)
                {
                    this.OrderNote = this.OrderNote + "\n" + item.ToOrderNote;
                    item.ToOrderNote = null;
                }
                if (e.PropertyName == "AfterEdit" && item.IsAfterEdit == true)
                {
                    this.UpdateCustomerAfterEdit(item.CustomerId);
                    item.IsAfterEdit = false;
                }
            });
            this.CompositeDisposable.Add(listenerDeliver);

            var listenerReceipt = new PropertyChangedWeakEventListener(this.ReceiptViewModel, (sender, e) =>
            {
                var item = sender as CustomerViewModel;

                if (e.PropertyName == "Customer")
                {
                    this.IsReceiptToDeliverEnabled = !this.ClientViewModel.Customer.IsEmpty || !this.ReceiptViewModel.Customer.IsEmpty;
                }
                if (e.PropertyName == "ToOrderNote" && string.IsNullOrEmpty(item.ToOrderNote) == false)
                {
                    this.OrderNote = this.OrderNote + "\n" + item.ToOrderNote;
                    item.ToOrderNote = null;
                }
                if (e.PropertyName == "AfterEdit" && item.IsAfterEdit == true)
                {
                    this.UpdateCustomerAfterEdit(item.CustomerId);
                    item.IsAfterEdit = false;
                }
            });
            this.CompositeDisposable.Add(listenerReceipt);

            var listenerStopAt = new PropertyChangedWeakEventListener(this.StopAtPlainViewModel);
            listenerStopAt.Add("Count", (sender, e) =>
            {
                var item = sender as StopAtPlainControlViewModel;
                // The stop-at count is passed to the charge panel, and the deliver-to-stop-at flag
                // follows it: a count of 0 disables that button.
                this.ChargeViewModel.StopAtCount = item.Count;

                this.IsDeliverToStopAtEnabled = !this.DeliverViewModel.Customer.IsEmpty && this.StopAtPlainViewModel.Count != 0;

            });
            this.CompositeDisposable.Add(listenerStopAt);

            var listenerCharge = new PropertyChangedWeakEventListener(this.ChargeViewModel);
            listenerCharge.Add("PatternInfo", (sender, e) =>
            {
                // A new pricing pattern re-runs SetAccount, so payment and account terms are
                // looked up again for that pattern.
                this.SetPatternInfo();
            });
            this.CompositeDisposable.Add(listenerCharge);

        }

        /// <summary>
        /// 請求情報を設定する
        /// </summary>
        public void SetAccount()
        {
            // Looks up payment terms for the account customer and the current pattern, then hands
            // the resulting account to the charge panel. The lookup has to come first, because
            // ChargeViewModel.Account is read from PaymentViewModel after SetAccont. The method
            // returns early when any of the three panels is null.
            if (this.AccountViewModel == null) return;

            if (this.PaymentViewModel == null) return;

            if (this.ChargeViewModel == null) return;

            this.PaymentViewModel.SetAccont(this.AccountViewModel.CustomerId, this.ChargeViewModel.PatternInfo.Id);

            this.ChargeViewModel.Account = this.PaymentViewModel.Account;
        }
        #endregion

        #region SetDispatcherTimer
        private void SetDispatcherTimer()
        {
            // Creates a one-minute timer at Normal priority. The tick handler is attached through
            // a Livet weak event listener kept in CompositeDisposable, so disposing that
            // collection detaches OnTimerTick. The timer starts at once, so the first refresh
            // comes one minute after Initialize sets CurrentDateTime.
            _dispatcherTimer = new System.Windows.Threading.DispatcherTimer(System.Windows.Threading.DispatcherPriority.Normal) { Interval = new TimeSpan(0, 1, 0) };
            this.CompositeDisposable.Add(new LivetWeakEventListener<EventHandler, EventArgs>(
                h => new EventHandler(h.Invoke),
               h => this._dispatcherTimer.Tick += new EventHandler(this.OnTimerTick),
               h => this._dispatcherTimer.Tick -= new EventHandler(this.OnTimerTick),
               OnTimerTick));

            _dispatcherTimer.Start();
        }
        #endregion

        #region SetEventListenerStopAt
        private void SetEventListenerStopAt()
        {

            // Called on every non-null StopAtViewModel assignment, and each call adds another
            // listener. A true AfterEdit reloads the edited temporary customer into all panels and
            // then resets the flag.
            var listenerStopAt = new PropertyChangedWeakEventListener(this.StopAtViewModel);
            listenerStopAt.Add("AfterEdit", (sender, e) =>
            {
                var item = sender as StopAtControlViewModel;
                if (item.AfterEdit == true)
                {
                    this.UpdateCustomerAfterEdit(item.TemporaryCustomer.Id);
                    item.AfterEdit = false;
                }
            });
            this.CompositeDisposable.Add(listenerStopAt);
        }
        #endregion

        #region SetPatternInfo
        public void SetPatternInfo()
        {
            // Called by the charge listener when PatternInfo changes; its only work is to re-run
            // SetAccount.
            this.SetAccount();
        }
        #endregion

        #region SetRequestTransport
        private void SetRequestTransport(RequestTransportViewModel viewModel)
        {
            // Reuses the transporter created on the first call, so IssueDate, title and sender are
            // fixed at that point. Notes and driver info are refreshed on every call.
            if (_RequestTranporter == null)
            {
                _RequestTranporter = new RequestTranporter()
                {
                    IssueDate = DateTime.Today,
                    ReportTitle = "配車指示書",
                    Sender = OperatorInfo.Sender,
                };
            }
            _RequestTranporter.DeliverNote = this.DeliverViewModel.Note;
            _RequestTranporter.ReceiptNote = this.ReceiptViewModel.Note;
            _RequestTranporter.OrderNote = this.OrderNote;
            if (this.DriverViewModel.Driver == null)
            {
                _RequestTranporter.DriverInfo = "";
            }
            else
            {
                _RequestTranporter.SetDriverData(this.DriverViewModel.Driver.DriverId);
            }

            viewModel.RequestTranporter = _RequestTranporter;
            // An unset schedule becomes default(DateTime) through GetValueOrDefault.
            viewModel.DeliverDate = this.DeliverScheduleViewModel.Schedule.GetValueOrDefault();
            viewModel.ReceiptDate = this.ReceiptScheduleViewModel.Schedule.GetValueOrDefault();

            SetRequestTransportCustomers(viewModel);
        }
        #endregion

        #region SetRequestTransportCustomers
        private void SetRequestTransportCustomers(RequestTransportViewModel viewModel)
        {
            // Builds the stop list in route order: the receipt first, then each stop-at row, then
            // the delivery customer. An empty receipt or delivery customer is skipped. Addresses
            // join prefecture and street with no space and put the sub-address after a space, then
            // trim, so an empty sub-address leaves no trailing space.
            var customers = new ObservableCollection<LightweightCustomer>();

            var receipt = this.ReceiptViewModel.Customer;
            if (receipt != null && !receipt.IsEmpty)
            {
                customers.Add(new LightweightCustomer()
                {
                    Address = (receipt.PrefectureName + receipt.Address + " " + receipt.SubAddress).Trim(),
                    Name = (receipt.Name + " " + receipt.Branch).Trim(),
                    Person = receipt.Person,
                    Telephone = receipt.Telephone,
                    OrderNo = (int)receipt.OrderNo,
                    StopAtType = StopAtType.Receipt
                });
            }

            if (this.StopAtPlainViewModel.StopAtList != null)
            {
                foreach (var row in this.StopAtPlainViewModel.StopAtList.Table.AsEnumerable())
                {
                    // Each stop-at row's type comes from tachiyori_kubun_id narrowed to a byte and
                    // cast to StopAtType, so a row carrying the Receipt value ends up in Receipts
                    // below.
                    customers.Add(new LightweightCustomer()
                    {
                        Address = $"{row["juusho1"]}{row["juusho2"]} {row["juusho3"]}".Trim(),
                        Name = $"{row["kokyaku_mei"]} {row["shiten_mei"]}".Trim(),
                        Person = row["tantousha_mei"].ToString(),
                        Telephone = row["tel"].ToString(),
                        OrderNo = row.ToInt32("order_no"),
                        StopAtType = (StopAtType)(byte)row.ToInt32("tachiyori_kubun_id"),
                    });
                }
            }

            var deliver = this.DeliverViewModel.Customer;
            if (deliver != null && !deliver.IsEmpty)
            {
                customers.Add(new LightweightCustomer()
                {
                    Address = (deliver.PrefectureName + deliver.Address + " " + deliver.SubAddress).Trim(),
                    Name = (deliver.Name + " " + deliver.Branch).Trim(),
                    Person = deliver.Person,
                    Telephone = deliver.Telephone,
                    OrderNo = (int)deliver.OrderNo,
                    StopAtType = StopAtType.Deliver,
                });
            }

            // Both are deferred LINQ queries over the local list. Receipts holds the Receipt-typed
            // entries; Delivers holds everything else in list order, including non-receipt
            // stop-ats and the delivery customer.
            viewModel.Receipts = from c in customers where c.StopAtType == StopAtType.Receipt select c;
            viewModel.Delivers = from c in customers where c.StopAtType != StopAtType.Receipt select c;
        }
        #endregion

        #region SetRowFromCustomer
        /// <summary>
        /// Customerからrowへ設定
        /// </summary>
        private void SetRowFromCustomer(DataRow row, Customer customer)
        {
            // Writes the customer's fields into a stop-at row and leaves kokyaku_code and order_no
            // untouched, so the row keeps its code and position. The juusho column receives the
            // full address passed through SystemInfo.GetOmitPrefectureName.
            row["id"] = customer.Id;
            row["account_id"] = customer.AccountId;
            row["kokyaku_mei"] = customer.Name;
            row["kokyaku_mei_kana"] = customer.Kana;
            row["yuubin_bangou"] = customer.Zipcode;
            row["juusho"] = SystemInfo.GetOmitPrefectureName(customer.GetFullAddress());
            row["juusho1_id"] = customer.PrefectureId;
            row["juusho1"] = customer.PrefectureName;
            row["juusho2"] = customer.Address;
            row["juusho3"] = customer.SubAddress;
            row["shiten_mei"] = customer.Branch;
            row["busho_mei"] = customer.Post;
            row["tantousha_mei"] = customer.Person;
            row["bikou"] = customer.Note;
            row["tel"] = customer.Telephone;

            // AcceptChanges marks the row Unchanged, so these writes do not appear as pending
            // modifications in the table's change tracking.
            row.AcceptChanges();
        }
        #endregion

        #region SetScheduleDeliverMinutes
        public void SetScheduleDeliverMinutes()
        {
            // Fills in a default receipt time only when none is set: the server time plus
            // SystemInfo.DefReceiptSchduleMinuits minutes, so a value of 30 gives half an hour
            // from now. An existing schedule is kept.
            if (this.ReceiptScheduleViewModel.Schedule == null)
            {
                this.ReceiptScheduleViewModel.Schedule = ServerDate.Now().AddMinutes(SystemInfo.DefReceiptSchduleMinuits);
            }
        }
        #endregion

        #region SetTitle
        protected override void SetTitle()
        {
            // The title shows the division and operator names; without operator info, the title is
            // left unchanged.
            if (_OperatorInfo != null)
            {
                this.Title = $"伝票登録 - [{_OperatorInfo.DivisionName} - {_OperatorInfo.OperatorName}]";
            }
        }
        #endregion

        #region SetToolHintAccountDate
        private void SetToolHintAccountDate()
        {
            // The tooltip template is filled with the event that the system uses as the default
            // billing date, chosen by SystemInfo.DefaultAccountDateType.
            var result = "請求基準日を設定します。\nシステムは通常 「{0}」を請求基準日に設定しますが、\n請求基準日を任意に設定した場合、ユーザー設定を優先します。";

            switch (SystemInfo.DefaultAccountDateType)
            {
                case DefaultAccountDateType.FinishDate:
                    result = string.Format(result, "配送完了日");
                    break;
                case DefaultAccountDateType.DeliverDate:
                    result = string.Format(result, "配車日");
                    break;
                case DefaultAccountDateType.ReceiptDate:
                    result = string.Format(result, "引取完了日");
                    break;
                case DefaultAccountDateType.RegistDate:
                    result = string.Format(result, "登録日");
                    break;
            }

            this.ToolHintAccountDate = result;
        }
        #endregion


        private void SetViewModels()
        {
            // The client panel is created first because the account, delivery and receipt panels
            // receive it as their ClientViewModel.
            this.ClientViewModel = new CustomerViewModel(OperatorInfo) { CustomerType = CustomerType.Client, IsUseCopyToOrderNote = true };
            this.AccountViewModel = new CustomerViewModel(OperatorInfo) { ClientViewModel = this.ClientViewModel, CustomerType = CustomerType.Account, IsUseCopyToOrderNote = true };
            this.DeliverViewModel = new CustomerViewModel(OperatorInfo) { ClientViewModel = this.ClientViewModel, CustomerType = CustomerType.Deliver, IsUseCopyToOrderNote = true };
            this.ReceiptViewModel = new CustomerViewModel(OperatorInfo) { ClientViewModel = this.ClientViewModel, CustomerType = CustomerType.Receipt, IsUseCopyToOrderNote = true };

            this.ReceiptScheduleViewModel = new ScheduleViewModel() { DeliveryOrderNo = DeliveryOrderNo.Receipt };
            this.DeliverScheduleViewModel = new ScheduleViewModel() { DeliveryOrderNo = DeliveryOrderNo.Deliver };
            this.PaymentViewModel = new PaymentViewModel();
            this.ChargeViewModel = new ChargeViewModel(OperatorInfo);
            this.DriverViewModel = new DriverControlViewModel(OperatorInfo);
            this.StopAtPlainViewModel = new StopAtPlainControlViewModel();

            // Re-runs SetAccount each time the account panel's Customer changes. This listener is
            // attached even when no SystemInfo instance exists.
            var listenerAccount = new PropertyChangedWeakEventListener(this.AccountViewModel);
            listenerAccount.Add("Customer", (sender, e) =>
            {
                this.SetAccount();
            });
            this.CompositeDisposable.Add(listenerAccount);
        }

        /// <summary>
        /// 編集後の内容に更新する
        /// </summary>
        private void UpdateCustomerAfterEdit(int customerId)
        {
            // Reloads the edited customer once and puts it in every place that shows that id:
            // client, receipt, delivery, matching stop-at rows, then account. Each panel gets its
            // own DeepCopy result, while stop-at rows receive field values through
            // SetRowFromCustomer. Assigning the client can fire UpdateClient before the remaining
            // panels are checked.
            var customer = Customer.Create(customerId);

            if (ClientViewModel.CustomerId == customerId)
            {
                ClientViewModel.Customer = customer.DeepCopy();
            }
            if (ReceiptViewModel.CustomerId == customerId)
            {
                ReceiptViewModel.Customer = customer.DeepCopy();
            }
            if (DeliverViewModel.CustomerId == customerId)
            {
                DeliverViewModel.Customer = customer.DeepCopy();
            }

            if (StopAtPlainViewModel.StopAtList != null)
            {
                var table = StopAtPlainViewModel.StopAtList.Table;
                if (table.Rows.Count > 0)
                {
                    foreach (var row in table.AsEnumerable())
                    {
                        // Rows are matched by converting each one to a Customer and comparing Id,
                        // which also reads order_no through the unboxing cast in
                        // GetCustomerFromRow.
                        if (GetCustomerFromRow(row).Id == customerId)
                        {
                            SetRowFromCustomer(row, customer);
                        }
                    }
                }
            }

            if (AccountViewModel.CustomerId == customerId)
            {
                AccountViewModel.Customer = customer.DeepCopy();
            }
        }

        /// <summary>
        /// 依頼元情報から自動入力処理
        /// </summary>
        private void UpdateClient()
        {
            // Copies the new client into each panel whose relay mode is IsClient. The account can
            // instead be in IsClientAccount mode, where it is loaded from the database by the
            // client's AccountId. Panels in None mode keep their current customer.
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                if (ReceiptViewModel.CustomerRelayMode == CustomerRelayMode.IsClient)
                {
                    ReceiptViewModel.Customer = ClientViewModel.Customer.DeepCopy();
                }

                if (DeliverViewModel.CustomerRelayMode == CustomerRelayMode.IsClient)
                {
                    DeliverViewModel.Customer = ClientViewModel.Customer.DeepCopy();
                }
                if (AccountViewModel.CustomerRelayMode == CustomerRelayMode.IsClient)
                {
                    AccountViewModel.Customer = ClientViewModel.Customer.DeepCopy();
                }
                else if (AccountViewModel.CustomerRelayMode == CustomerRelayMode.IsClientAccount)
                {
                    var customer = Customer.Create(ClientViewModel.Customer.AccountId);
                    AccountViewModel.Customer = customer;
                }
                var patternId = this.ClientViewModel.Customer.DefaultPatternId;
                // A client default pattern of 0 keeps the current pattern. An id missing from the
                // list also keeps the current pattern.
                if (patternId != 0)
                {
                    var info = this.ChargeViewModel.Patterns.Where(p => p.Id == patternId);
                    var found = info.FirstOrDefault();
                    if (found != null) this.ChargeViewModel.PatternInfo = found;
                }
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }
        #endregion

        #region バリデート

        /// <summary>
        /// 画面IDデータチェック
        /// </summary>
        public bool Validate()
        {
            // Runs the checks in a fixed order and stops at the first one that returns false, so
            // later prompts never appear. Some checks change state when they pass after a prompt;
            // ValidateAccount, for example, can reset the account id and payment way.
            if (ValidateAccountDate() == false) return false;
            if (ValidateCustomerLocked() == false) return false;
            if (ValidateCustomers() == false) return false;
            if (ValidateAccount() == false) return false;
            if (ValidateSchedule() == false) return false;
            if (ValidateDriver() == false) return false;
            if (ValidateOpenHours(ReceiptScheduleViewModel.Schedule, ChargeViewModel.Charge.PriceExtra) == false) return false;

            return true;
        }

        #region ValidateAccount
        /// <summary>
        /// 登録時の請求顧客のバリデートチェック
        /// </summary>
        public bool ValidateAccount()
        {
            // An account with id 0 is already treated as new and passes. Otherwise the stored
            // record for that id is loaded and compared with BusinessEqual. Any difference prompts
            // the user, and a result of 7 or 2 aborts registration.
            var account = AccountViewModel.Customer;
            if (account.Id == 0) return true;
            if (Customer.Create(account.Id).BusinessEqual(account) == true) return true;

            var windowInteropHelper = new System.Windows.Interop.WindowInteropHelper(_Window);
            int result = NativeMethods.SHMessageBoxCheck(windowInteropHelper.Handle, "請求先の顧客情報が変更されました。新しい顧客として登録します。\n新しい顧客で登録した場合、" +
                "\n\n・支払方法 = 現金\n・顧客値引 = 0円\n\nに設定されます。\n" +
                "「はい」なら新規で登録、「いいえ」なら登録を中断します。", "請求先の検証", 4, 0, "Belmeren.Mivetia.Order.OrderViewModel.ValidateAccount");
            if (result == 7 || result == 2) return false;

            // Continuing registers the edited account as a new customer: its id becomes 0, the
            // payment way is forced to cash, and SetAccount re-reads the terms for it.
            account.Id = 0;
            AccountViewModel.Customer = account;

            PaymentViewModel.PaymentWay = PaymentWay.Cash;

            SetAccount();

            return true;
        }
        #endregion

        #region ValidateAccountDate

        /// <summary>
        /// 請求基準日の検証
        /// </summary>
        public bool ValidateAccountDate()
        {
            // Enforced only when SystemInfo.IsValidateAccountDate is set; in that case a missing
            // billing date blocks registration.
            if (SystemInfo.IsValidateAccountDate == false) return true;

            if (this.AccountDate == null)
            {
                var owner = new Window() { Topmost = true };
                MessageBox.Show(owner, "請求基準日が設定されていません。確認してください。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }

            return true;
        }

        #endregion

        #region ValidateCustomerLocked
        /// <summary>
        /// 依頼主、発荷主、着荷主、立寄先の全てが登録されて無ければエラー
        /// </summary>
        public bool ValidateCustomerLocked()
        {
            // Enforced only when SystemInfo.IsCustomerLocked is set. Each panel's customer must
            // have a non-zero id, checked in the order client, receipt, delivery, account, then
            // every stop-at row, and the first unregistered one is reported. A null customer
            // yields a null id, which is not equal to 0 and so passes.
            if (!SystemInfo.IsCustomerLocked) return true;

            if (ClientViewModel.Customer?.Id == 0)
            {
                var owner = new Window() { Topmost = true };
                MessageBox.Show(owner, "依頼主が登録されてない顧客です。確認してください。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }
            if (ReceiptViewModel.Customer?.Id == 0)
            {
                var owner = new Window() { Topmost = true };
                MessageBox.Show(owner, "荷受先が登録されてない顧客です。確認してください。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }
            if (DeliverViewModel.Customer?.Id == 0)
            {
                var owner = new Window() { Topmost = true };
                MessageBox.Show(owner, "荷届先が登録されてない顧客です。確認してください。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }
            if (AccountViewModel.Customer?.Id == 0)
            {
                var owner = new Window() { Topmost = true };
                MessageBox.Show(owner, "請求先が登録されてない顧客です。確認してください。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }
            if (StopAtPlainViewModel?.StopAtList != null)
            {
                // row["id"] is unboxed to int, so the id column must hold Int32 values.
                if (StopAtPlainViewModel.StopAtList.Cast<DataRowView>().Any(row => (int)row["id"] == 0))
                {
                    var owner = new Window() { Topmost = true };
                    MessageBox.Show(owner, "立寄先に登録されてない顧客が存在します。確認してください。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    owner.Close();
                    return false;
                }
            }

            return true;
        }
        #endregion

        #region ValidateCustomers

        /// <summary>
        /// 登録時の顧客のバリデートチェック
        /// </summary>
        public bool ValidateCustomers()
        {
            // Each panel validates its own input in the order client, receipt, delivery, account,
            // and the first failing panel's ErrorMessage is shown.
            if (this.ClientViewModel.ValidateInput() == false)
            {
                var owner = new Window() { Topmost = true };
                MessageBox.Show(owner, this.ClientViewModel.ErrorMessage, "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }

            if (this.ReceiptViewModel.ValidateInput() == false)
            {
                var owner = new Window() { Topmost = true };
                MessageBox.Show(owner, this.ReceiptViewModel.ErrorMessage, "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }

            if (this.DeliverViewModel.ValidateInput() == false)
            {
                var owner = new Window() { Topmost = true };
                MessageBox.Show(owner, this.DeliverViewModel.ErrorMessage, "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }

            if (this.AccountViewModel.ValidateInput() == false)
            {
                var owner = new Window() { Topmost = true };
                MessageBox.Show(owner, this.AccountViewModel.ErrorMessage, "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }

            return true;
        }
        #endregion

        #region ValidateDriver

        /// <summary>
        /// 配送者未入力の確認
        /// </summary>
        public bool ValidateDriver()
        {
            // Registration may go ahead without a driver after confirmation; a result of 7 or 2
            // from the prompt cancels it.
            if (this.DriverViewModel.Driver != null) return true;

            var windowInteropHelper = new System.Windows.Interop.WindowInteropHelper(_Window);
            int result = NativeMethods.SHMessageBoxCheck(windowInteropHelper.Handle, "配送者が指定されていませんがよろしいですか?", "配送者の確認", 4, 0, "Belmeren.Mivetia.Order.OrderWindow.ValidateDriver");
            if (result == 7 || result == 2) return false;

            return true;
        }

        #endregion

        #region ValidateOpenHours

        /// <summary>
        /// 営業時間外の配送完了予定時刻で、割増料金が0円であること
        /// </summary>
        public bool ValidateOpenHours(DateTime? date, decimal? price)
        {
            // Warns only when OpenHoursValidater rejects the date and the extra price is null or
            // 0. A null date stands for the server's current time. The box defaults to No, and
            // only a No answer blocks registration. Validate passes the receipt schedule and the
            // charge's PriceExtra.
            bool result = true;
            if (date == null) date = ServerDate.Now();

            if (OpenHoursValidater.Validate(date) == false && (price ?? 0) == 0)
            {
                var owner = new Window() { Topmost = true };
                var answer = MessageBox.Show(owner, "営業時間外の配送ですが、割増料金が設定されていません。よろしいですか?", "登録確認", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
                owner.Close();
                if (answer == MessageBoxResult.No)
                {
                    result = false;
                }
            }
            return result;
        }

        #endregion

        #region ValidateSchedule

        /// <summary>
        /// スケジュールを検証する
        /// </summary>
        public bool ValidateSchedule()
        {
            // A missing receipt or delivery schedule counts as the server's current time. The
            // check fails only when the receipt is strictly later than the delivery: receipt 10:00
            // with delivery 09:00 fails, and equal times pass. A receipt set in the future with no
            // delivery schedule also fails, because the delivery becomes now.
            var now = ServerDate.Now();
            var receipt = (DateTime?)this.ReceiptScheduleViewModel.Schedule ?? now;
            var deliver = (DateTime?)this.DeliverScheduleViewModel.Schedule ?? now;

            if (receipt > deliver)
            {
                var owner = new Window() { Topmost = true };
                MessageBox.Show(owner, "荷受予定時刻が荷届予定時刻より後に指定されています。\n予定時刻を確認ください", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }

            return true;
        }
        #endregion
        #endregion
    }
}
