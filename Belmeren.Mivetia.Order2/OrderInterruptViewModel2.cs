/*
 * Drives a WPF order-entry window for an interrupt order, here called 割込確定登録. It builds child view
 * models for the client, account, receipt, deliver, stop-at, schedule, payment, charge and driver
 * sections, and keeps them in step through weak property-change listeners. Relay modes decide
 * whether a change of client is copied into the receipt, deliver and account sections. IsAccept
 * and IsAcceptButtonEnabled gate the commands. Register runs Validate, asks for confirmation,
 * saves the SpotOrder built by GetSpotOrder with Fixed status, then records driver and transport
 * data and switches the window to its wait state.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Net;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using System.Windows.Interop;
using System.Windows.Threading;
using GrapeCity.Win.Editors;
using Livet.Commands;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using MySql.Data.MySqlClient;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.dss.Map;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Map2;
using Belmeren.Mivetia.Order;
using Belmeren.Mivetia.Windows;
using Belmeren.Database;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Order2
{
    public class OrderInterruptViewModel2 : BaseViewModel
    {
        /// <summary>
        /// Refreshes CurrentDateTime from the server clock once a minute. It is created in
        /// Initialize and stopped in Dispose.
        /// </summary>
        private DispatcherTimer _dispatcherTimer;

        /// <summary>
        /// Carries dispatch-instruction data from RequestTransport to Register. SetRequestTransport
        /// creates it on first use and then reuses it. A successful Register writes the new order
        /// id into it, updates it, and drops it, so the next order starts fresh.
        /// </summary>
        private RequestTranporter _RequestTranporter;
        /// <summary>
        /// Host window that many commands call into. It can be null, and each command checks for
        /// null before using it.
        /// </summary>
        private readonly OrderInterruptWindow2 _Window;

        private DateTime? _AccountDate;
        private string _AccountNote;
        private CustomerViewModel _AccountViewModel;
        private ObservableCollection<Branch> _Branches;
        private Branch _SelectedBranch;
        private string _CarNumber;
        private string _CarNumber2;
        private string _CarNumber2Caption;
        private ChargeViewModel _ChargeViewModel;
        private CustomerViewModel _ClientViewModel;
        private DateTime _CurrentDateTime;
        /// <summary>
        /// Starts as an empty instance so that Clear and GetSpotOrder can use it before anything
        /// assigns one.
        /// </summary>
        private CustomOption _CustomOption = new CustomOption();
        private ScheduleViewModel _DeliverScheduleViewModel;
        private CustomerViewModel _DeliverViewModel;
        private DriverControlViewModel _DriverViewModel;
        private bool _IsAccept;
        private bool _IsAcceptButtonEnabled;
        private bool _IsDeliverToStopAtEnabled;
        private bool _IsDriverNotice;
        private bool _IsDorrivoTrans;
        private bool _IsReceiptToDeliverEnabled;
        private bool _IsReadOnly;
        private bool _IsUseAreaPrice;
        private bool _IsUseOrderTag1;
        private bool _IsWait;
        private string _OrderCode;
        private string _OrderNote;
        private string _OrderTag1Name;
        private ScheduleViewModel _ReceiptScheduleViewModel;
        private CustomerViewModel _ReceiptViewModel;
        private PaymentViewModel _PaymentViewModel;
        private int _PreviewId;
        private bool _ShowBranchComboBox;
        private StopAtPlainControlViewModel _StopAtPlainViewModel;
        private StopAtControlViewModel _StopAtViewModel;
        private bool _Tag1;
        private string _ToolHintAccountDate;

        /// <summary>
        /// The order of steps matters. SetViewModels must run before AccountDate is set, because
        /// the AccountDate setter writes into the schedule and charge view models. When SystemInfo
        /// has no instance, construction stops after the child view models and the date, so no
        /// driver handler, data load, listener or timer is set up.
        /// </summary>
        public OrderInterruptViewModel2(OrderInterruptWindow2 window, OperatorInfo operatorInfo)
        {
            OperatorInfo = operatorInfo;
            _Window = window;

            SetViewModels();

            AccountDate = DateTime.Today;

            if (!SystemInfo.HasInstance) return;

            _DriverViewModel.DriverSelected += OnDriverSelected;

            Initialize();
            SetEventListener();
        }

        protected override void Dispose(bool disposing)
        {
            // The base disposal runs first. The timer and the driver view model are released only
            // on the managed path (disposing true).
            base.Dispose(disposing);
            if (!disposing) return;
            if (_dispatcherTimer != null && _dispatcherTimer.IsEnabled)
            {
                _dispatcherTimer.Stop();
            }

            if (DriverViewModel != null)
            {
                // The driver view model is disposed here and set to null, so a second Dispose call
                // skips it.
                DriverViewModel.Dispose();
                DriverViewModel = null;
            }
        }

        #region プロパティ

        public DateTime? AccountDate
        {
            get => _AccountDate;
            set
            {
                // The side effects below run on every assignment, even when the value did not
                // change, because the result of RaisePropertyChangedIfSet is not checked.
                RaisePropertyChangedIfSet(ref _AccountDate, value);
                if (!_AccountDate.HasValue)
                {
                    // With no account date, the tax rate falls back to the rate for the server's
                    // current date. The schedules are left as they were.
                    ChargeViewModel.TaxRate = Tax.Create(ServerDate.Now()).Rate;
                    return;
                }

                var accountDate = _AccountDate.GetValueOrDefault();

                // The receipt and deliver planned times and finish times are all set to midnight
                // of the chosen date. Any time of day the user had entered is lost. For example,
                // setting the account date to a given day puts 00:00 of that day into all four
                // fields.
                _ReceiptScheduleViewModel.Schedule = new DateTime?(accountDate);
                _ReceiptScheduleViewModel.Finish = new DateTime?(accountDate);
                _DeliverScheduleViewModel.Schedule = new DateTime?(accountDate);
                _DeliverScheduleViewModel.Finish = new DateTime?(accountDate);
                // The charge tax rate follows the account date, so an order dated before a rate
                // change is priced at the older rate.
                ChargeViewModel.TaxRate = Tax.Create(accountDate).Rate;
            }
        }

        public string AccountNote
        {
            get => _AccountNote;
            set => RaisePropertyChangedIfSet(ref _AccountNote, value);
        }

        public CustomerViewModel AccountViewModel
        {
            get => _AccountViewModel;
            set
            {
                _AccountViewModel = value;
                RaisePropertyChanged();
            }
        }

        public ObservableCollection<Branch> Branches
        {
            get => _Branches;
            set => RaisePropertyChangedIfSet(ref _Branches, value);
        }

        public Branch SelectedBranch
        {
            get => _SelectedBranch;
            set => RaisePropertyChangedIfSet(ref _SelectedBranch, value);
        }

        public string CarNumber
        {
            get => _CarNumber;
            set => RaisePropertyChangedIfSet(ref _CarNumber, value);
        }

        public string CarNumber2
        {
            get => _CarNumber2;
            set => RaisePropertyChangedIfSet(ref _CarNumber2, value);
        }

        public string CarNumber2Caption
        {
            get => _CarNumber2Caption;
            set => RaisePropertyChangedIfSet(ref _CarNumber2Caption, value);
        }

        public ChargeViewModel ChargeViewModel
        {
            get => _ChargeViewModel;
            set
            {
                _ChargeViewModel = value;
                RaisePropertyChanged();
            }
        }

        public CustomerViewModel ClientViewModel
        {
            get => _ClientViewModel;
            set
            {
                _ClientViewModel = value;
                RaisePropertyChanged();
            }
        }

        public DateTime CurrentDateTime
        {
            get => _CurrentDateTime;
            set
            {
                _CurrentDateTime = value;
                RaisePropertyChanged();
            }
        }

        public CustomOption CustomOption
        {
            get => _CustomOption;
            set
            {
                _CustomOption = value;
                RaisePropertyChanged();
            }
        }

        public ScheduleViewModel DeliverScheduleViewModel
        {
            get => _DeliverScheduleViewModel;
            set
            {
                _DeliverScheduleViewModel = value;

                // Every deliver schedule that is assigned is switched into interrupt and revise
                // mode, and its scheduler gets fixed Sex and Sign values. The value is checked for
                // null first, so assigning null only raises the change notification.
                if (_DeliverScheduleViewModel != null)
                {
                    _DeliverScheduleViewModel.IsInterrupt = true;
                    _DeliverScheduleViewModel.IsRevice = true;
                    _DeliverScheduleViewModel.Scheduler.Sex = Belmeren.dss.Business.ItemDef.Sex.NotAapplicable;
                    _DeliverScheduleViewModel.Scheduler.Sign = Belmeren.dss.Business.ItemDef.SignTypes.Sign;
                }

                RaisePropertyChanged();
            }
        }

        public CustomerViewModel DeliverViewModel
        {
            get => _DeliverViewModel;
            set
            {
                _DeliverViewModel = value;
                RaisePropertyChanged();
            }
        }

        public DriverControlViewModel DriverViewModel
        {
            get => _DriverViewModel;
            set => RaisePropertyChangedIfSet(ref _DriverViewModel, value);
        }

        public bool IsAccept
        {
            get => _IsAccept;
            set
            {
                // When SystemInfo has no instance, only this view model's own flag changes.
                // Nothing is pushed to the children and the commands are not requeried.
                RaisePropertyChangedIfSet(ref _IsAccept, value);
                if (!SystemInfo.HasInstance) return;
                // Nine child view models receive the flag, each only when it is not null. The
                // driver and stop-at edit view models are not among them.
                if (ClientViewModel != null)
                {
                    ClientViewModel.IsAccept = value;
                }

                if (ReceiptViewModel != null)
                {
                    ReceiptViewModel.IsAccept = value;
                }

                if (DeliverViewModel != null)
                {
                    DeliverViewModel.IsAccept = value;
                }

                if (AccountViewModel != null)
                {
                    AccountViewModel.IsAccept = value;
                }

                if (ReceiptScheduleViewModel != null)
                {
                    ReceiptScheduleViewModel.IsAccept = value;
                }

                if (DeliverScheduleViewModel != null)
                {
                    DeliverScheduleViewModel.IsAccept = value;
                }

                if (StopAtPlainViewModel != null)
                {
                    StopAtPlainViewModel.IsAccept = value;
                }

                if (PaymentViewModel != null)
                {
                    PaymentViewModel.IsAccept = value;
                }

                if (ChargeViewModel != null)
                {
                    ChargeViewModel.IsAccept = value;
                }

                // Every command's CanExecute depends on IsAccept, so all of them are requeried.
                RaiseCanExecuteChanged();
            }
        }

        public bool IsAcceptButtonEnabled
        {
            get => _IsAcceptButtonEnabled;
            set
            {
                RaisePropertyChangedIfSet(ref _IsAcceptButtonEnabled, value);
                // Charge and Register depend on this flag together with IsAccept, so the commands
                // are requeried on every set.
                RaiseCanExecuteChanged();
            }
        }

        public bool IsDeliverToStopAtEnabled
        {
            get => _IsDeliverToStopAtEnabled;
            set => RaisePropertyChangedIfSet(ref _IsDeliverToStopAtEnabled, value);
        }

        public bool IsDriverNotice
        {
            get => _IsDriverNotice;
            set => RaisePropertyChangedIfSet(ref _IsDriverNotice, value);
        }

        public bool IsDorrivoTrans
        {
            get => _IsDorrivoTrans;
            set => RaisePropertyChangedIfSet(ref _IsDorrivoTrans, value);
        }

        public bool IsReceiptToDeliverEnabled
        {
            get => _IsReceiptToDeliverEnabled;
            set => RaisePropertyChangedIfSet(ref _IsReceiptToDeliverEnabled, value);
        }

        public bool IsReadOnly
        {
            get => _IsReadOnly;
            set
            {
                RaisePropertyChangedIfSet(ref _IsReadOnly, value);

                // Ten child view models receive the flag without null checks, so this setter
                // assumes SetViewModels has already run.
                AccountViewModel.IsReadOnly = value;
                ClientViewModel.IsReadOnly = value;
                DeliverViewModel.IsReadOnly = value;
                ReceiptViewModel.IsReadOnly = value;
                PaymentViewModel.IsReadOnly = value;
                ChargeViewModel.IsReadOnly = value;
                StopAtPlainViewModel.IsReadOnly = value;
                DriverViewModel.IsReadOnly = value;
                ReceiptScheduleViewModel.IsReadOnly = value;
                DeliverScheduleViewModel.IsReadOnly = value;
            }
        }

        public bool IsUseAreaPrice
        {
            get => _IsUseAreaPrice;
            set => RaisePropertyChangedIfSet(ref _IsUseAreaPrice, value);
        }

        public bool IsUseOrderTag1
        {
            get => _IsUseOrderTag1;
            set => RaisePropertyChangedIfSet(ref _IsUseOrderTag1, value);
        }

        public bool IsWait
        {
            get => _IsWait;
            set
            {
                RaisePropertyChangedIfSet(ref _IsWait, value);
                // Wait and accept are opposite states. Setting IsWait runs the whole IsAccept
                // propagation with the inverted value.
                IsAccept = !value;
                if (_IsWait)
                {
                    // Entering the wait state replaces the order note with the system default,
                    // which discards any text the user typed.
                    OrderNote = SystemInfo.DefaultOrderNote;
                }
            }
        }

        public string OrderCode
        {
            get => _OrderCode;
            set => RaisePropertyChangedIfSet(ref _OrderCode, value);
        }

        public string OrderNote
        {
            get => _OrderNote;
            set => RaisePropertyChangedIfSet(ref _OrderNote, value);
        }

        public string OrderTag1Name
        {
            get => _OrderTag1Name;
            set => RaisePropertyChangedIfSet(ref _OrderTag1Name, value);
        }

        public ScheduleViewModel ReceiptScheduleViewModel
        {
            get => _ReceiptScheduleViewModel;
            set
            {
                _ReceiptScheduleViewModel = value;

                // Same interrupt and revise setup as DeliverScheduleViewModel, but without the Sex
                // and Sign defaults.
                if (_ReceiptScheduleViewModel != null)
                {
                    _ReceiptScheduleViewModel.IsInterrupt = true;
                    _ReceiptScheduleViewModel.IsRevice = true;
                }

                RaisePropertyChanged();
            }
        }

        public CustomerViewModel ReceiptViewModel
        {
            get => _ReceiptViewModel;
            set
            {
                _ReceiptViewModel = value;
                RaisePropertyChanged();
            }
        }

        public PaymentViewModel PaymentViewModel
        {
            get => _PaymentViewModel;
            set
            {
                _PaymentViewModel = value;
                RaisePropertyChanged();
            }
        }

        public int PreviewId
        {
            get => _PreviewId;
            set => RaisePropertyChangedIfSet(ref _PreviewId, value);
        }

        public bool ShowBranchComboBox
        {
            get => _ShowBranchComboBox;
            set => RaisePropertyChangedIfSet(ref _ShowBranchComboBox, value);
        }

        public StopAtPlainControlViewModel StopAtPlainViewModel
        {
            get => _StopAtPlainViewModel;
            set
            {
                _StopAtPlainViewModel = value;
                // This setter requeries all commands instead of raising PropertyChanged, because
                // several CanExecute checks and the HasStopat flags read this view model.
                RaiseCanExecuteChanged();
            }
        }

        public StopAtControlViewModel StopAtViewModel
        {
            get => _StopAtViewModel;
            set
            {
                _StopAtViewModel = value;
                RaisePropertyChanged();

                // A new AfterEdit listener is hooked each time a non-null view model is assigned.
                // Each listener is added to CompositeDisposable and lives until this view model is
                // disposed.
                if (_StopAtViewModel != null)
                {
                    SetEventListenerStopAt();
                }
            }
        }

        public bool Tag1
        {
            get => _Tag1;
            set => RaisePropertyChangedIfSet(ref _Tag1, value);
        }

        public string ToolHintAccountDate
        {
            get => _ToolHintAccountDate;
            set => RaisePropertyChangedIfSet(ref _ToolHintAccountDate, value);
        }

        #endregion

        #region ドライバーイベント

        private void OnDriverSelected(object sender, DriverEventArgs e)
        {
            // A confirmation is asked only when a car number is already entered and it differs
            // from the selected driver's vehicle. For example, with CarNumber "A" and a driver
            // whose vehicle is "B", choosing No keeps "A".
            if (CarNumber != e.Driver?.VehicleNo && !string.IsNullOrEmpty(CarNumber))
            {
                if (NativeMethods.SHMessageBoxCheck(
                        WindowHelper.GetCurrentWindowHandle(),
                        "車両が設定されてますが、上書きしますか?、",
                        "割込確定登録",
                        NativeMethods.MSGBOX_YESNO,
                        0,
                        "Belmeren.Mivetia.Order.OrderViewModel.OnDriverSelected") == NativeMethods.MSGBOX_RESULT_NO)
                {
                    return;
                }
            }

            // When the event carries no driver, both car numbers are set to null.
            CarNumber = e.Driver?.VehicleNo;
            CarNumber2 = e.Driver?.VehicleNo2;
        }

        #endregion

        #region タイマーイベント

        private void OnTimerTick(object sender, EventArgs e)
        {
            // Displayed time comes from the server clock, not the local machine.
            CurrentDateTime = ServerDate.Now();
        }

        #endregion

        #region コマンド

        #region ChangeStateCommand

        private RelayCommand _changeStateCommand;

        public RelayCommand ChangeStateCommand
        {
            get
            {
                // The command is created lazily, and only when a window exists. Without a window
                // this property returns null, which is why RaiseCanExecuteChanged uses a
                // null-conditional call.
                if (_changeStateCommand == null && _Window != null)
                {
                    _changeStateCommand = new RelayCommand(_Window.ChangeToAccept);
                }

                return _changeStateCommand;
            }
        }

        #endregion

        #region ChargeCommand

        private ViewModelCommand _ChargeCommand;

        /// <summary>
        /// Each command below is created on first access and cached. RaiseCanExecuteChanged touches
        /// every property, which creates them all.
        /// </summary>
        public ViewModelCommand ChargeCommand => _ChargeCommand ?? (_ChargeCommand = new ViewModelCommand(Charge, CanCharge));

        private bool CanCharge()
        {
            return IsAccept && IsAcceptButtonEnabled;
        }

        private void Charge()
        {
            _Window?.SetCharge();
        }

        #endregion

        #region ClearCommand

        private ViewModelCommand _ClearCommand;

        public ViewModelCommand ClearCommand => _ClearCommand ?? (_ClearCommand = new ViewModelCommand(ClearExecute, CanClear));

        private bool CanClear()
        {
            return IsAccept;
        }

        private void ClearExecute()
        {
            _Window?.ClearExecute();
        }

        #endregion

        #region ClosingCommand

        private ViewModelCommand _ClosingCommand;

        public ViewModelCommand ClosingCommand => _ClosingCommand ?? (_ClosingCommand = new ViewModelCommand(Closing, CanClosing));

        private bool CanClosing()
        {
            // CanExecute itself shows a Yes/No prompt. This runs whenever the closing command is
            // queried, not only when the window actually closes.
            var result = NativeMethods.SHMessageBoxCheck(
                WindowHelper.GetCurrentWindowHandle(),
                "画面を閉じますが、よろしいですか?",
                "割込確定登録",
                NativeMethods.MSGBOX_YESNO,
                0,
                "Belmeren.Mivetia.Order.OrderViewModel.CanClosing");

            // A return value of 0 is accepted like Yes, so closing proceeds when the box returns 0
            // instead of a button result.
            return result == NativeMethods.MSGBOX_RESULT_YES || result == 0;
        }

        private void Closing()
        {
            // 処理無し
        }

        #endregion

        #region CopyCommand

        private ViewModelCommand _CopyCommand;

        public ViewModelCommand CopyCommand => _CopyCommand ?? (_CopyCommand = new ViewModelCommand(Copy, CanCopy));

        private bool CanCopy()
        {
            return IsAccept;
        }

        private void Copy()
        {
            _Window?.SetCodeData();
        }

        #endregion

        #region CopyDeliverToAccountCommand

        private ViewModelCommand _CopyDeliverToAccountCommand;

        public ViewModelCommand CopyDeliverToAccountCommand => _CopyDeliverToAccountCommand ?? (_CopyDeliverToAccountCommand = new ViewModelCommand(CopyDeliverToAccount, CanCopyDeliverToAccount));

        private bool CanCopyDeliverToAccount()
        {
            // No null check is made here: a null DeliverViewModel or a null Customer would throw
            // during CanExecute.
            return !DeliverViewModel.Customer.IsEmpty;
        }

        private void CopyDeliverToAccount()
        {
            if (DeliverViewModel.Customer.IsEmpty) return;
            // Relay mode is set to None first. UpdateClient only overwrites the account in the
            // IsClient or IsClientAccount modes, so this keeps a later client change from
            // replacing the copied account.
            AccountViewModel.CustomerRelayMode = CustomerRelayMode.None;
            // Passes the customer through CommonModule.DeepCopy instead of assigning the deliver
            // section's instance directly.
            AccountViewModel.Customer = CommonModule.DeepCopy(DeliverViewModel.Customer);
        }

        #endregion

        #region CopyReceiptToAccountCommand

        private ViewModelCommand _CopyReceiptToAccountCommand;

        public ViewModelCommand CopyReceiptToAccountCommand => _CopyReceiptToAccountCommand ?? (_CopyReceiptToAccountCommand = new ViewModelCommand(CopyReceiptToAccount, CanCopyReceiptToAccount));

        private bool CanCopyReceiptToAccount()
        {
            return !ReceiptViewModel.Customer.IsEmpty;
        }

        private void CopyReceiptToAccount()
        {
            if (ReceiptViewModel.Customer.IsEmpty) return;
            // Same reasoning as CopyDeliverToAccount: relay mode None stops client changes from
            // overwriting the copied account.
            AccountViewModel.CustomerRelayMode = CustomerRelayMode.None;
            AccountViewModel.Customer = CommonModule.DeepCopy(ReceiptViewModel.Customer);
        }

        #endregion

        #region GoogleMapCommand

        private ViewModelCommand _GoogleMapCommand;

        public ViewModelCommand GoogleMapCommand => _GoogleMapCommand ?? (_GoogleMapCommand = new ViewModelCommand(GoogleMap, CanGoogleMap));

        private bool CanGoogleMap()
        {
            return IsAccept;
        }

        private void GoogleMap()
        {
            // Builds both route ends from prefecture name plus address only. SubAddress is not
            // included.
            var start = ReceiptViewModel.Customer.PrefectureName + ReceiptViewModel.Customer.Address;
            var destination = DeliverViewModel.Customer.PrefectureName + DeliverViewModel.Customer.Address;
            GoogleMaps.SearchRoute(start, destination);
        }

        #endregion

        #region HistoryCommand

        private ViewModelCommand _HistoryCommand;

        public ViewModelCommand HistoryCommand => _HistoryCommand ?? (_HistoryCommand = new ViewModelCommand(History, CanHistory));

        private bool CanHistory()
        {
            // History needs a client with a non-zero customer id, so an unsaved or empty client
            // disables it.
            return IsAccept && ClientViewModel.CustomerId != 0;
        }

        private void History()
        {
            if (_Window == null) return;
            // A wait cursor covers both paths, and finally restores it even if loading throws.
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                // A system setting chooses between a modal history window and the history control
                // embedded in the host window.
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

        /// <summary>
        /// Opens the modal order-history dialog for the current client and applies the user's pick
        /// to this form.
        /// </summary>
        internal void ShowHistoryWindow()
        {
            DateTime dtBegin;
            if (ClientViewModel.Customer.HistorySearchBeginDate.HasValue)
            {
                // A begin date stored on the client customer takes priority over the default
                // look-back period.
                dtBegin = ClientViewModel.Customer.HistorySearchBeginDate.GetValueOrDefault();
            }
            else
            {
                var now = ServerDate.Now();
                // The default window reaches back OrderHistoryTerm months from server time,
                // truncated to midnight. For example, with a term of 3 the search starts at 00:00
                // of the same day three months earlier.
                now = now.AddMonths(SystemInfo.OrderHistoryTerm * -1);
                dtBegin = now.Date;
            }

            using (var win = new OrderHistroyWindow
            {
                BeginDate = dtBegin,
                ClientId = ClientViewModel.CustomerId,
                Deliver = DeliverViewModel.Customer,
                IsClient = true
            })
            {
                // The search runs before the dialog is shown, so results are present when it
                // opens.
                win.Search();
                win.ShowDialog();
                // A chosen order takes priority and loads the whole order into the window. Only
                // when no order id was picked does a chosen deliver customer replace the deliver
                // section.
                if (win.SelectedOrderId != 0)
                {
                    _Window.SetOrderData(win.SelectedOrder, false);
                }
                else if (win.SelectedDeliver != null)
                {
                    DeliverViewModel.Customer = win.SelectedDeliver;
                }
            }
        }

        #endregion

        #region PreviewCommand

        private ViewModelCommand _PreviewCommand;

        public ViewModelCommand PreviewCommand => _PreviewCommand ?? (_PreviewCommand = new ViewModelCommand(Preview, CanPreview));

        private bool CanPreview()
        {
            return IsAccept;
        }

        private void Preview()
        {
            _Window?.SetPreviewData();
        }

        #endregion

        #region RegisterCommand

        private ViewModelCommand _RegisterCommand;

        public ViewModelCommand RegisterCommand => _RegisterCommand ?? (_RegisterCommand = new ViewModelCommand(Register, CanRegister));

        private bool CanRegister()
        {
            return IsAccept && IsAcceptButtonEnabled;
        }

        private void Register()
        {
            try
            {
                if (!Validate()) return;
                // A hidden topmost owner window keeps the message box above other windows. The
                // owner is closed right after the answer comes back.
                var owner = new Window { Topmost = true };
                var result = MessageBox.Show(owner, "この内容で登録します。よろしいですか?", "登録確認", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.Yes);
                owner.Close();
                // Any result other than No continues. Yes is also the default button.
                if (result == MessageBoxResult.No) return;
                Mouse.OverrideCursor = Cursors.Wait;
                // Building the order can write the account id into the client customer. See
                // GetSpotOrder.
                var order = GetSpotOrder();

                // When RegisterSpot returns false, no message is shown and the form stays in its
                // current state. The finally block still restores the cursor.
                if (order.RegisterSpot(OperatorInfo.OperatorId))
                {
                    NativeMethods.SHMessageBoxCheck(
                        IntPtr.Zero,
                        $"伝票を登録しました。\n伝票番号は\n{order.Code} です。",
                        "割込確定登録",
                        0,
                        0,
                        "Belmeren.Mivetia.Order.OrderViewModel.Register");
                    // Remembers the saved order id for later preview.
                    PreviewId = order.OrderId;
                    // With no driver chosen but a payment amount entered, only the agreed value is
                    // stored. In every other case the driver view model records the assignment
                    // with both addresses and the order's update time.
                    if (DriverViewModel.Driver == null && DriverViewModel.Payment != 0)
                    {
                        OrderRegister.UpdateAgreedValue(order.OrderId, DriverViewModel.Payment,
                            OperatorInfo.OperatorId);
                    }
                    else
                    {
                        DriverViewModel.Execute(order.OrderId, ReceiptViewModel.Customer.Address,
                            DeliverViewModel.Customer.Address, order.UpdateDate.GetValueOrDefault());
                    }

                    // The transport data is only sent when RequestTransport was run for this
                    // order. It is then bound to the new order id before Update.
                    if (_RequestTranporter != null)
                    {
                        if (DriverViewModel.Driver == null)
                        {
                            _RequestTranporter.DriverInfo = "";
                        }
                        else
                        {
                            _RequestTranporter.SetDriverData(DriverViewModel.Driver.DriverId);
                        }

                        _RequestTranporter.OrderId = order.OrderId;
                        _RequestTranporter.Update();
                    }

                    // After a successful save the window enters the wait state, and the transport
                    // data is dropped so the next order starts fresh.
                    _Window.ChangeToWaitMethod();
                    _RequestTranporter = null;
                }
            }
            catch (MySqlException mex)
            {
                var owner = new Window { Topmost = true };
                // A few MySQL error numbers each get their own message. The default branch shows
                // the number and the server text.
                switch (mex.Number)
                {
                    case 1042:
                        MessageBox.Show(owner, "データベースへの接続に失敗しました。サーバーに接続できません。\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", "割込確定登録",
                                        MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case 1054:
                        MessageBox.Show(owner, $"存在しないフィールドを指定しました。開発元に連絡してください。\n\n{mex.Message}", "割込確定登録",
                                        MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case 1064:
                        MessageBox.Show(owner, $"不正なクエリが検出されました。開発元に連絡してください。\n\n{mex.Message}", "割込確定登録", MessageBoxButton.OK,
                                        MessageBoxImage.Exclamation);
                        break;
                    case 1149:
                        MessageBox.Show(owner, $"不正なクエリが検出されました。開発元に連絡してください。\n\n{mex.Message}", "割込確定登録", MessageBoxButton.OK,
                                        MessageBoxImage.Exclamation);
                        break;
                    case 1213:
                        MessageBox.Show(owner, "サーバーでデッドロックが発生しました。\nしばらく時間を置いてから再度実行ください。", "割込確定登録",
                                        MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    default:
                        MessageBox.Show(owner, $"データベースとの接続で問題が発生しました。 エラーコード : {mex.Number}\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。\n\n{mex.Message}",
                                        "割込確定登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                }
                owner.Close();
            }
            catch (WebException wex)
            {
                var owner = new Window { Topmost = true };
                // A missing response means the request never reached a server. Otherwise the HTTP
                // status code is shown.
                if (wex.Response == null)
                    MessageBox.Show(owner, "リモートへの接続に失敗しました。\nネットワークの接続を確認してください。", "割込確定登録", MessageBoxButton.OK,
                                    MessageBoxImage.Exclamation);
                else
                {
                    var httpResponse = wex.Response as HttpWebResponse;
                    MessageBox.Show(owner, $"リモートへの接続に失敗しました。\nエラーコード : {httpResponse.StatusCode}\nネットワークに障害が発生しています。", "割込確定登録",
                                    MessageBoxButton.OK, MessageBoxImage.Exclamation);
                }
                owner.Close();
            }
            catch (Exception e)
            {
                var owner = new Window { Topmost = true };
                MessageBox.Show(owner, $"問題が発生しました。\n\n{e.Message}\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。", "割込確定登録",
                                MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        #endregion

        #region RequestTransportCommand

        private ViewModelCommand _RequestTransportCommand;

        public ViewModelCommand RequestTransportCommand => _RequestTransportCommand ?? (_RequestTransportCommand = new ViewModelCommand(RequestTransport, CanRequestTransport));

        private bool CanRequestTransport()
        {
            return IsAccept;
        }

        private void RequestTransport()
        {
            // The transport view model gets the operator and the form's current data, then opens
            // through a Livet transition message keyed "RequestTransportCommand".
            var viewModel = new RequestTransportViewModel
            {
                OperatorInfo = OperatorInfo
            };

            SetRequestTransport(viewModel);

            Messenger.Raise(new TransitionMessage(viewModel, "RequestTransportCommand"));
        }

        #endregion

        #region RouteCommand

        private ViewModelCommand _RouteCommand;

        public ViewModelCommand RouteCommand => _RouteCommand ?? (_RouteCommand = new ViewModelCommand(Route, CanRoute));

        private bool _isRouting = false;

        private bool CanRoute()
        {
            // _isRouting makes the command unavailable while the map dialog is open, so a second
            // map window cannot open from a repeated click.
            return IsAccept && !_isRouting;
        }

        private void Route()
        {
            _isRouting = true;
            // Requery at once so the UI disables the button before the modal dialog blocks.
            RouteCommand.RaiseCanExecuteChanged();

            try
            {
                using (var win = new MapSeissWindow
                {
                    OperatorInfo = OperatorInfo
                })
                {
                    // The current charge pattern decides the calculation type and whether tolls
                    // count. The map window starts from the receipt address, passes through the
                    // stop-at addresses, and ends at the deliver address.
                    var info = ChargeViewModel.PatternInfo;

                    win.PatternId = info.Id;

                    win.SetCalculateType(info.CalculateType, info.Tallway);

                    win.SetStartPoint(ReceiptViewModel.Customer.FullAddress);
                    win.SetStopAtPoint(StopAtPlainViewModel.GetAddressList());
                    win.SetGoalPoint(DeliverViewModel.Customer.FullAddress);

                    win.ShowDialog();

                    // Only distance-based patterns take the routed distance as the billing
                    // quantity.
                    if (info.IsDistance)
                    {
                        ChargeViewModel.Charge.BaseCount = (decimal)win.Distance;
                    }

                    // An area price of zero means none was found, so the existing base price is
                    // kept.
                    if (win.AreaPrice != 0)
                    {
                        ChargeViewModel.Charge.PriceBase = win.AreaPrice;
                    }

                    if (SystemInfo.IsSalesTollway)
                    {
                        // A pattern whose Tallway is 0 clears the toll. This keeps a stale toll
                        // from an earlier route off the charge.
                        if (info.Tallway == 0)
                        {
                            ChargeViewModel.Charge.PriceSalesTollway = 0;
                        }
                        else
                        {
                            var value = win.TollwayCharge;
                            // Tax uses the account date, or the local clock when no date is set.
                            // The stored toll is the routed toll minus what Tax.GetInclusive
                            // returns for it. For example, a toll of 1100 with GetInclusive giving
                            // 100 stores 1000.
                            var tax = Tax.Create(AccountDate.GetValueOrDefault(DateTime.Now));
                            ChargeViewModel.Charge.PriceSalesTollway = value - Tax.GetInclusive(value, tax.Rate);
                        }
                    }
                    else
                    {
                        if (info.Tallway == 0)
                        {
                            ChargeViewModel.Charge.PriceTollWay = 0;
                        }
                        else
                        {
                            ChargeViewModel.Charge.PriceTollWay = win.TollwayCharge;
                        }
                    }
                }
            }
            finally
            {
                // Always re-enabled in finally, so an exception inside the map flow does not leave
                // the command disabled.
                _isRouting = false;
                RouteCommand.RaiseCanExecuteChanged();
            }
        }

        #endregion

        #region SwapClientForReceiptCommand

        private RelayCommand _SwapClientForReceiptCommand;

        /// <summary>
        /// 依頼主と荷受人のデータを入れ替えるコマンド
        /// </summary>
        public RelayCommand SwapClientForReceiptCommand => _SwapClientForReceiptCommand ?? (_SwapClientForReceiptCommand = new RelayCommand(SwapClientForReceipt, CanSwapClientForReceipt));

        private bool CanSwapClientForReceipt()
        {
            // Swapping is allowed when at least one side holds data. One empty side simply moves
            // the data across.
            return !ClientViewModel.Customer.IsEmpty || !ReceiptViewModel.Customer.IsEmpty;
        }

        /// <summary>
        /// 依頼主と荷受人のデータを入れ替える
        /// </summary>
        private void SwapClientForReceipt()
        {
            if (ClientViewModel.Customer.IsEmpty && ReceiptViewModel.Customer.IsEmpty) return;

            var temp = ReceiptViewModel;
            var temp2 = ClientViewModel;
            // Both customers are read before either assignment, so the second assignment gets the
            // original value and not the one just written.
            var clientCustomer = ClientViewModel.Customer;
            var receiptCustomer = ReceiptViewModel.Customer;
            temp.Customer = clientCustomer;
            // The client is assigned last. Its Customer change fires UpdateClient through the
            // listener, which can re-derive the receipt, deliver and account sections according to
            // their relay modes.
            temp2.Customer = receiptCustomer;
        }

        #endregion

        #region StopAtCommands

        /// <summary>
        /// Binding flags showing whether stop-at slot N exists. For example, with 3 stops
        /// HasStopat02 and HasStopat03 are true and the rest are false. They are refreshed from
        /// CanSwapDeliverForStopAtCommand.
        /// </summary>
        public bool HasStopat02 => StopAtPlainViewModel.Count >= 2;
        public bool HasStopat03 => StopAtPlainViewModel.Count >= 3;
        public bool HasStopat04 => StopAtPlainViewModel.Count >= 4;
        public bool HasStopat05 => StopAtPlainViewModel.Count >= 5;
        public bool HasStopat06 => StopAtPlainViewModel.Count >= 6;
        public bool HasStopat07 => StopAtPlainViewModel.Count >= 7;
        public bool HasStopat08 => StopAtPlainViewModel.Count >= 8;
        public bool HasStopat09 => StopAtPlainViewModel.Count >= 9;
        public bool HasStopat10 => StopAtPlainViewModel.Count >= 10;

        #endregion

        #region SwapDeliverForStopAtCommand

        private ListenerCommand<string> _swapDeliverForStopAtCommand;

        public ListenerCommand<string> SwapDeliverForStopAtCommand => _swapDeliverForStopAtCommand ?? (_swapDeliverForStopAtCommand = new ListenerCommand<string>(SwapDeliverForStopAt, CanSwapDeliverForStopAtCommand));

        /// <summary>
        /// Every CanExecute query raises change notifications for the nine HasStopat flags. This is
        /// what keeps them current as stops are added or removed.
        /// </summary>
        public bool CanSwapDeliverForStopAtCommand()
        {
            RaisePropertyChanged(nameof(HasStopat02));
            RaisePropertyChanged(nameof(HasStopat03));
            RaisePropertyChanged(nameof(HasStopat04));
            RaisePropertyChanged(nameof(HasStopat05));
            RaisePropertyChanged(nameof(HasStopat06));
            RaisePropertyChanged(nameof(HasStopat07));
            RaisePropertyChanged(nameof(HasStopat08));
            RaisePropertyChanged(nameof(HasStopat09));
            RaisePropertyChanged(nameof(HasStopat10));

            return StopAtPlainViewModel.Count >= 0;
        }

        private void SwapDeliverForStopAt(string index)
        {
            // The current deliver customer is captured before it is overwritten, so it can be
            // written into the stop-at row afterwards.
            var customer = DeliverViewModel.Customer;
            var table = StopAtPlainViewModel.StopAtList.Table;
            // With no stop-at rows there is nothing to swap, and the method returns silently
            // without a message.
            if (table == null || table.Rows.Count == 0) return;
            // The parameter is a 1-based slot number as a string. For example, with 3 rows "0",
            // "4" or "x" show the warning, while "2" selects Rows[1].
            if (!int.TryParse(index, out var num) || num < 1 || num > table.Rows.Count)
            {
                var owner = new Window { Topmost = true };
                MessageBox.Show(owner, "無効な立寄先のインデックスです。", "割込確定登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                owner.Close();
                return;
            }

            var row = table.Rows[ConverterModule.ToInt32(index) - 1];

            // The row becomes the deliver customer and the old deliver customer is written into
            // the row, so the two positions trade places.
            DeliverViewModel.Customer = GetCustomerFromRow(row);
            SetRowFromCustomer(row, customer);
        }

        #endregion

        #region SwapReceiptForDeliverCommand

        private ViewModelCommand _SwapReceiptForDeliverCommand;

        /// <summary>
        /// 荷受人と荷届人のデータを入れ替えるコマンド
        /// </summary>
        public ViewModelCommand SwapReceiptForDeliverCommand => _SwapReceiptForDeliverCommand ?? (_SwapReceiptForDeliverCommand = new ViewModelCommand(SwapReceiptForDeliver, CanSwapReceiptForDeliverCommand));

        private bool CanSwapReceiptForDeliverCommand()
        {
            return !ReceiptViewModel.Customer.IsEmpty || !DeliverViewModel.Customer.IsEmpty;
        }

        /// <summary>
        /// 荷受人と荷届人のデータを入れ替える
        /// </summary>
        private void SwapReceiptForDeliver()
        {
            if (ReceiptViewModel.Customer.IsEmpty && DeliverViewModel.Customer.IsEmpty) return;

            // Same capture-first order as SwapClientForReceipt, so the second assignment uses the
            // original values.
            var temp = DeliverViewModel;
            var temp2 = ReceiptViewModel;
            var receiptCustomer = ReceiptViewModel.Customer;
            var deliverCustomer = DeliverViewModel.Customer;
            temp.Customer = receiptCustomer;
            temp2.Customer = deliverCustomer;
        }

        #endregion

        #endregion

        #region メソッド

        public void Clear()
        {
            // The four customer sections are cleared through their own ClearCommand. The schedule,
            // payment and charge sections use Clear.
            AccountViewModel.ClearCommand.Execute();
            ClientViewModel.ClearCommand.Execute();
            DeliverViewModel.ClearCommand.Execute();
            ReceiptViewModel.ClearCommand.Execute();
            ReceiptScheduleViewModel.Clear();
            DeliverScheduleViewModel.Clear();
            PaymentViewModel.Clear();
            ChargeViewModel.Clear();

            /* 割込伝票登録なので、子会社へ引数.
             * 依頼主は 0 : なにもしない
             * 荷受人は 1 : 依頼主をコピー
             * 但し、顧客設定の荷受人コピーが 0 だったら 0.
             * 請求先は 2 : 依頼主を探す
             */
            AccountViewModel.CustomerRelayMode = CustomerRelayMode.IsClientAccount;

            // Unless a system setting says otherwise, the receipt section follows the client, so
            // choosing a client fills the receipt too.
            if (SystemInfo.DontCopyClientToRecipt)
            {
                ReceiptViewModel.CustomerRelayMode = CustomerRelayMode.None;
            }
            else
            {
                ReceiptViewModel.CustomerRelayMode = CustomerRelayMode.IsClient;
            }

            // Setting AccountDate to null leaves the schedules alone but resets the tax rate to
            // today's server rate.
            StopAtPlainViewModel.Clear();
            AccountDate = null;
            SelectedBranch = null;
            CarNumber = "";
            CarNumber2 = "";
            AccountNote = "";
            OrderNote = SystemInfo.DefaultOrderNote;
            // Driver notice defaults to on after every clear.
            IsDriverNotice = true;
            CustomOption.Clear();
        }

        /// <summary>
        /// Maps one stop-at table row to a Customer typed Other. The column names match those
        /// written by SetRowFromCustomer. Only the prefecture id is read here, not the prefecture
        /// name column.
        /// </summary>
        private Customer GetCustomerFromRow(DataRow row)
        {
            return new Customer
            {
                Id = row.ToInt32("id"),
                AccountId = row.ToInt32("account_id"),
                Code = row["kokyaku_code"].ToString(),
                CustomerType = CustomerType.Other,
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

        public SpotOrder GetSpotOrder()
        {
            // This changes the client customer object itself. A client without its own account id
            // takes the account section's customer id, and that id is also the one saved.
            var customer = ClientViewModel.Customer;

            if (customer.AccountId == 0)
            {
                customer.AccountId = AccountViewModel.CustomerId;
            }

            // A missing branch is sent as id 0. The stop-at table is null when no stop-at list
            // exists.
            var spotOrder = new SpotOrder
            {
                Account = AccountViewModel.Customer,
                BranchId = SelectedBranch == null ? 0 : SelectedBranch.Id,
                Client = ClientViewModel.Customer,
                Deliver = DeliverViewModel.Customer,
                DeliverScheduler = DeliverScheduleViewModel.Scheduler,
                Receipt = ReceiptViewModel.Customer,
                ReceiptScheduler = ReceiptScheduleViewModel.Scheduler,
                StopAtTable = StopAtPlainViewModel.StopAtList?.Table,
                ChargeTable = ChargeViewModel.Charge.GetTable(),
                PriceOptions = ChargeViewModel.Charge.PriceOptions,
                HomeDeliveries = ChargeViewModel.Charge.HomeDeliveries,
                PatternId = ChargeViewModel.PatternInfo.Id,
                PaymentWay = PaymentViewModel.PaymentWay,
                AccountDate = AccountDate,
                IsDriverNotice = IsDriverNotice,
                CustomOption = CustomOption,
                Tag1 = Tag1,
                CarNumber = CarNumber,
                CarNumber2 = CarNumber2,
                AccountNote = AccountNote,
                OrderNote = OrderNote,
                Status = SlipStatus.Fixed
            };

            // A reserve date is set only for a receipt schedule on a later calendar day than the
            // local today. A time later today is not reserved.
            if (ReceiptScheduleViewModel.Schedule.HasValue)
            {
                if (ReceiptScheduleViewModel.Schedule.Value.Date > DateTime.Today)
                {
                    spotOrder.ReserveDate = ReceiptScheduleViewModel.Schedule;
                }
            }

            return spotOrder;
        }

        private void Initialize()
        {
            // Reads system settings into the bindable flags and captions, then starts the minute
            // timer.
            SetToolHintAccountDate();
            CurrentDateTime = ServerDate.Now();
            IsDorrivoTrans = SystemInfo.IsDorrivoTrans;
            IsUseAreaPrice = SystemInfo.IsUseAreaPrice;
            IsUseOrderTag1 = SystemInfo.IsUseOrderTag1;
            AccountNote = "";
            OrderNote = SystemInfo.DefaultOrderNote;
            OrderTag1Name = SystemInfo.OrderTag1Name;
            Branches = Belmeren.Mivetia.Common.Branches.Create();
            // A blank Branch is inserted at index 0 so the combo box offers an empty choice.
            Branches.Insert(0, new Branch());
            ShowBranchComboBox = SystemInfo.ShowBranchComboBox;
            CarNumber2Caption = SystemInfo.CarNumber2Caption;
            SetDispatcherTimer();
        }

        /// <summary>
        /// Accessing each command property here also creates any command that has not been created
        /// yet. ChangeStateCommand stays null when there is no window.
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

        private void SetEventListener()
        {
            // 請求先プロパティ更新通知
            var accountViewModelWatcher = new PropertyChangedWeakEventListener(AccountViewModel, (sender, e) =>
            {
                var viewModel = sender as CustomerViewModel;;
                // Once the account is edited by hand, its relay mode becomes None, so a later
                // change of client no longer replaces it.
                if (e.PropertyName == "IsPropertyChanged" && viewModel.IsPropertyChanged)
                {
                    viewModel.CustomerRelayMode = CustomerRelayMode.None;
                }

                if (e.PropertyName == "ToOrderNote")
                {
                    if (!string.IsNullOrEmpty(viewModel.ToOrderNote))
                    {
                        // Text a customer section pushes out is appended to the order note on a
                        // new line. The source is then cleared to null so the same text is not
                        // appended again, and the null that follows stops at the empty check.
                        OrderNote = OrderNote + "\n" + viewModel.ToOrderNote;
                        viewModel.ToOrderNote = null;
                    }
                }

                if (e.PropertyName == "AfterEdit")
                {
                    if (viewModel.IsAfterEdit)
                    {
                        // After a customer record is edited, every section holding that customer
                        // id is reloaded, and the flag is reset so the reload happens once.
                        UpdateCustomerAfterEdit(viewModel.CustomerId);
                        viewModel.IsAfterEdit = false;
                    }
                }
            });
            CompositeDisposable.Add(accountViewModelWatcher);
            // 依頼主プロパティ更新通知
            var clientViewModelWatcher = new PropertyChangedWeakEventListener(ClientViewModel, (sender, e) =>
            {
                var viewModel = sender as CustomerViewModel;
                if (e.PropertyName == "Customer")
                {
                    // A new client can cascade into the receipt, deliver and account sections and
                    // the charge pattern. History availability depends on the client id.
                    UpdateClient();
                    HistoryCommand.RaiseCanExecuteChanged();
                }

                if (e.PropertyName == "ToOrderNote")
                {
                    if (!string.IsNullOrEmpty(viewModel.ToOrderNote))
                    {
                        OrderNote = OrderNote + "\n" + viewModel.ToOrderNote;
                        viewModel.ToOrderNote = null;
                    }
                }

                if (e.PropertyName == "AfterEdit")
                {
                    if (viewModel.IsAfterEdit)
                    {
                        UpdateCustomerAfterEdit(viewModel.CustomerId);
                        viewModel.IsAfterEdit = false;
                    }
                }
            });
            CompositeDisposable.Add(clientViewModelWatcher);
            // 荷届先プロパティ更新通知
            var deliverViewModelWatcher = new PropertyChangedWeakEventListener(DeliverViewModel, (sender, e) =>
            {
                var viewModel = sender as CustomerViewModel;
                if (e.PropertyName == "Customer")
                {
                    // For example, with an empty client and receipt the receipt-to-deliver control
                    // is disabled. Deliver-to-stop-at needs a deliver customer and at least one
                    // stop.
                    IsReceiptToDeliverEnabled = !ClientViewModel.Customer.IsEmpty || !ReceiptViewModel.Customer.IsEmpty;
                    IsDeliverToStopAtEnabled = !DeliverViewModel.Customer.IsEmpty && StopAtPlainViewModel.Count != 0;
                }

                if (e.PropertyName == "ToOrderNote")
                {
                    if (!string.IsNullOrEmpty(viewModel.ToOrderNote))
                    {
                        OrderNote = OrderNote + "\n" + viewModel.ToOrderNote;
                        viewModel.ToOrderNote = null;
                    }
                }

                if (e.PropertyName == "AfterEdit")
                {
                    if (viewModel.IsAfterEdit)
                    {
                        UpdateCustomerAfterEdit(viewModel.CustomerId);
                        viewModel.IsAfterEdit = false;
                    }
                }
            });
            CompositeDisposable.Add(deliverViewModelWatcher);
            // 荷受人プロパティ更新通知
            var receiptViewModelWatcher = new PropertyChangedWeakEventListener(ReceiptViewModel, (sender, e) =>
            {
                var viewModel = sender as CustomerViewModel;
                if (e.PropertyName == "Customer")
                {
                    IsReceiptToDeliverEnabled = !ClientViewModel.Customer.IsEmpty || !ReceiptViewModel.Customer.IsEmpty;
                }

                if (e.PropertyName == "ToOrderNote")
                {
                    if (!string.IsNullOrEmpty(viewModel.ToOrderNote))
                    {
                        OrderNote = OrderNote + "\n" + viewModel.ToOrderNote;
                        viewModel.ToOrderNote = null;
                    }
                }

                if (e.PropertyName == "AfterEdit")
                {
                    if (viewModel.IsAfterEdit)
                    {
                        UpdateCustomerAfterEdit(viewModel.CustomerId);
                        viewModel.IsAfterEdit = false;
                    }
                }
            });
            CompositeDisposable.Add(receiptViewModelWatcher);

            var stopAtWatcher = new PropertyChangedWeakEventListener(StopAtPlainViewModel);
            stopAtWatcher.Add("Count", (sender, e) =>
            {
                var viewModel = sender as StopAtPlainControlViewModel;
                // The stop count feeds the charge, and it also gates the deliver-to-stop-at
                // control.
                ChargeViewModel.StopAtCount = viewModel.Count;
                IsDeliverToStopAtEnabled = !DeliverViewModel.Customer.IsEmpty && StopAtPlainViewModel.Count != 0;
            });
            CompositeDisposable.Add(stopAtWatcher);

            var chargeViewModelWatcher = new PropertyChangedWeakEventListener(ChargeViewModel);
            // Changing the charge pattern reloads payment and account data, because the payment
            // lookup takes the pattern id.
            chargeViewModelWatcher.Add("PatternInfo", (sender, e) => { SetPatternInfo(); });
            CompositeDisposable.Add(chargeViewModelWatcher);
        }

        public void SetAccount()
        {
            // Returns quietly during construction, before all three view models exist.
            if (AccountViewModel == null) return;
            if (PaymentViewModel == null) return;
            if (ChargeViewModel == null) return;
            // Payment data is looked up by account customer id and pattern id, and the charge
            // section then shares the resulting account.
            PaymentViewModel.SetAccont(AccountViewModel.CustomerId, ChargeViewModel.PatternInfo.Id);
            ChargeViewModel.Account = PaymentViewModel.Account;
        }

        private void SetDispatcherTimer()
        {
            _dispatcherTimer = new DispatcherTimer(DispatcherPriority.Normal)
            {
                Interval = new TimeSpan(0, 1, 0)
            };

            // The Tick handler is attached through a weak-event listener held in
            // CompositeDisposable, so disposal detaches it as well as stopping the timer.
            CompositeDisposable.Add(new LivetWeakEventListener<EventHandler, EventArgs>(h => h.Invoke, h => _dispatcherTimer.Tick += OnTimerTick,
                                                                                h => _dispatcherTimer.Tick -= OnTimerTick, OnTimerTick));

            _dispatcherTimer.Start();
        }

        private void SetEventListenerStopAt()
        {
            var stopAtViewModelWatcher = new PropertyChangedWeakEventListener(StopAtViewModel);
            stopAtViewModelWatcher.Add("AfterEdit", (sender, e) =>
            {
                var viewModel = sender as StopAtControlViewModel;
                if (viewModel.AfterEdit)
                {
                    // A stop-at customer edit is propagated by the temporary customer's id to
                    // every section holding that id.
                    UpdateCustomerAfterEdit(viewModel.TemporaryCustomer.Id);
                    viewModel.AfterEdit = false;
                }
            });
            CompositeDisposable.Add(stopAtViewModelWatcher);
        }

        public void SetPatternInfo()
        {
            SetAccount();
        }

        private void SetRequestTransport(RequestTransportViewModel viewModel)
        {
            // The transporter is created once per order and kept. Later calls refresh only the
            // notes, the driver and the dates.
            if (_RequestTranporter == null)
            {
                _RequestTranporter = new RequestTranporter
                {
                    IssueDate = DateTime.Today,
                    ReportTitle = "配車指示書",
                    Sender = OperatorInfo.Sender
                };
            }

            _RequestTranporter.DeliverNote = DeliverViewModel.Note;
            _RequestTranporter.ReceiptNote = ReceiptViewModel.Note;
            _RequestTranporter.OrderNote = OrderNote;
            // No driver clears the driver text. Otherwise it is filled from the driver's id.
            if (DriverViewModel.Driver == null)
            {
                _RequestTranporter.DriverInfo = "";
            }
            else
            {
                _RequestTranporter.SetDriverData(DriverViewModel.Driver.DriverId);
            }

            viewModel.RequestTranporter = _RequestTranporter;
            // Unset schedules come through as DateTime's default value.
            viewModel.DeliverDate = DeliverScheduleViewModel.Schedule.GetValueOrDefault();
            viewModel.ReceiptDate = ReceiptScheduleViewModel.Schedule.GetValueOrDefault();
            SetRequestTransportCustomers(viewModel);
        }

        private void SetRequestTransportCustomers(RequestTransportViewModel viewModel)
        {
            // Stops are listed in route order: the receipt first, then the stop-at rows in table
            // order, then the deliver.
            var customers = new ObservableCollection<LightweightCustomer>();
            var receipt = ReceiptViewModel.Customer;
            if (receipt != null && !receipt.IsEmpty)
            {
                customers.Add(new LightweightCustomer
                {
                    Address = (receipt.PrefectureName + receipt.Address + " " + receipt.SubAddress).Trim(),
                    Name = (receipt.Name + " " + receipt.Branch).Trim(),
                    Person = receipt.Person,
                    Telephone = receipt.Telephone,
                    OrderNo = (int)receipt.OrderNo,
                    StopAtType = StopAtType.Receipt
                });
            }

            // 立寄先
            if (StopAtPlainViewModel.StopAtList != null)
            {
                var table = StopAtPlainViewModel.StopAtList.Table;
                foreach (var row in table.AsEnumerable())
                {
                    customers.Add(new LightweightCustomer
                    {
                        Address = string.Format("{0}{1} {2}", row["juusho1"], row["juusho2"], row["juusho3"]).Trim(),
                        Name = string.Format("{0} {1}", row["kokyaku_mei"], row["shiten_mei"]).Trim(),
                        Person = row["tantousha_mei"].ToString(),
                        Telephone = row["tel"].ToString(),
                        OrderNo = row.ToInt32("order_no"),
                        StopAtType = (StopAtType)row.ToInt32("tachiyori_kubun_id")
                    });
                }
            }
            
            // 荷届先
            var deliver = DeliverViewModel.Customer;
            if (deliver != null && !deliver.IsEmpty)
            {
                customers.Add(new LightweightCustomer
                {
                    Address = (deliver.PrefectureName + deliver.Address + " " + deliver.SubAddress).Trim(),
                    Name = (deliver.Name + " " + deliver.Branch).Trim(),
                    Person = deliver.Person,
                    Telephone = deliver.Telephone,
                    OrderNo = (int)deliver.OrderNo,
                    StopAtType = StopAtType.Deliver
                });
            }

            // The split is by stop type, so stop-at rows typed Receipt land among the receipts.
            // These Where queries are deferred and read the local collection whenever they are
            // enumerated.
            viewModel.Receipts = customers.Where(c => c.StopAtType == StopAtType.Receipt);
            viewModel.Delivers = customers.Where(c => c.StopAtType != StopAtType.Receipt);
        }

        private void SetRowFromCustomer(DataRow row, Customer customer)
        {
            row["id"] = customer.Id;
            row["account_id"] = customer.AccountId;
            row["kokyaku_mei"] = customer.Name;
            row["kokyaku_mei_kana"] = customer.Kana;
            row["yuubin_bangou"] = customer.Zipcode;
            // The combined juusho column holds the full address passed through
            // SystemInfo.GetOmitPrefectureName.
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
            // AcceptChanges marks the row Unchanged, so the swap or reload does not show as a
            // pending edit in the DataTable.
            row.AcceptChanges();
        }

        public void SetScheduleDeliverMinutes()
        {
            // Fills in a default receipt time only when none is set. For example, with
            // DefReceiptSchduleMinuits at 30 it becomes server time plus 30 minutes.
            if (!ReceiptScheduleViewModel.Schedule.HasValue)
            {
                ReceiptScheduleViewModel.Schedule = ServerDate.Now().AddMinutes(SystemInfo.DefReceiptSchduleMinuits);
            }
        }

        protected override void SetTitle()
        {
            if (_OperatorInfo != null)
            {
                // The title appends the division name and operator name in brackets. It is left
                // unchanged when no operator info exists.
                Title = "割込確定登録" + " - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }

        private void SetToolHintAccountDate()
        {
            var txt = "請求基準日を設定します。\nシステムは通常 「{0}」を請求基準日に設定しますが、\n請求基準日を任意に設定した場合、ユーザー設定を優先します。";
            // The placeholder names the date field used by default. For a setting outside these
            // four cases, "{0}" stays in the text as is.
            switch (SystemInfo.DefaultAccountDateType)
            {
                case DefaultAccountDateType.DeliverDate:
                    txt = string.Format(txt, "配車日");
                    break;
                case DefaultAccountDateType.FinishDate:
                    txt = string.Format(txt, "配送完了日");
                    break;
                case DefaultAccountDateType.ReceiptDate:
                    txt = string.Format(txt, "引取完了日");
                    break;
                case DefaultAccountDateType.RegistDate:
                    txt = string.Format(txt, "登録日");
                    break;
            }

            ToolHintAccountDate = txt;
        }

        private void SetViewModels()
        {
            // The client is created first because the account, deliver and receipt sections each
            // keep a reference to it.
            ClientViewModel = new CustomerViewModel(OperatorInfo)
            {
                CustomerType = CustomerType.Client,
                IsUseCopyToOrderNote = true
            };
            AccountViewModel = new CustomerViewModel(OperatorInfo)
            {
                ClientViewModel = ClientViewModel,
                CustomerType = CustomerType.Account,
                IsUseCopyToOrderNote = true
            };
            DeliverViewModel = new CustomerViewModel(OperatorInfo)
            {
                ClientViewModel = ClientViewModel,
                CustomerType = CustomerType.Deliver,
                IsUseCopyToOrderNote = true
            };
            ReceiptViewModel = new CustomerViewModel(OperatorInfo)
            {
                ClientViewModel = ClientViewModel,
                CustomerType = CustomerType.Receipt,
                IsUseCopyToOrderNote = true
            };
            ReceiptScheduleViewModel = new ScheduleViewModel
            {
                DeliveryOrderNo = DeliveryOrderNo.Receipt
            };
            DeliverScheduleViewModel = new ScheduleViewModel
            {
                DeliveryOrderNo = DeliveryOrderNo.Deliver
            };
            PaymentViewModel = new PaymentViewModel();
            ChargeViewModel = new ChargeViewModel(OperatorInfo);
            DriverViewModel = new DriverControlViewModel(OperatorInfo);
            StopAtPlainViewModel = new StopAtPlainControlViewModel();

            var accountViewModelWatcher = new PropertyChangedWeakEventListener(AccountViewModel);
            // Any account customer change reloads payment and charge account data through
            // SetAccount. This listener is attached here, even when SystemInfo has no instance.
            accountViewModelWatcher.Add("Customer", (sender, e) => SetAccount());
            CompositeDisposable.Add(accountViewModelWatcher);
        }

        private void UpdateCustomerAfterEdit(int customerId)
        {
            // The customer is loaded once by id. Each matching section receives its own DeepCopy,
            // and matching stop-at rows receive its field values.
            var customer = Customer.Create(customerId);
            if (ClientViewModel.CustomerId == customerId)
            {
                ClientViewModel.Customer = CommonModule.DeepCopy(customer);
            }

            if (ReceiptViewModel.CustomerId == customerId)
            {
                ReceiptViewModel.Customer = CommonModule.DeepCopy(customer);
            }

            if (DeliverViewModel.CustomerId == customerId)
            {
                DeliverViewModel.Customer = CommonModule.DeepCopy(customer);
            }

            if (StopAtPlainViewModel.StopAtList != null)
            {
                var table = StopAtPlainViewModel.StopAtList.Table;
                if (table.Rows.Count > 0)
                {
                    foreach (var row in table.AsEnumerable())
                    {
                        var cust = GetCustomerFromRow(row);
                        if (cust.Id == customerId)
                        {
                            SetRowFromCustomer(row, customer);
                        }
                    }
                }
            }

            if (AccountViewModel.CustomerId == customerId)
            {
                AccountViewModel.Customer = CommonModule.DeepCopy(customer);
            }
        }

        private void UpdateClient()
        {
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                // Each section set to the IsClient relay mode receives a copy of the new client.
                if (ReceiptViewModel.CustomerRelayMode == CustomerRelayMode.IsClient)
                {
                    ReceiptViewModel.Customer = CommonModule.DeepCopy(ClientViewModel.Customer);
                }

                if (DeliverViewModel.CustomerRelayMode == CustomerRelayMode.IsClient)
                {
                    DeliverViewModel.Customer = CommonModule.DeepCopy(ClientViewModel.Customer);
                }

                // 割込確定登録の条件にそった.
                if (AccountViewModel.CustomerRelayMode == CustomerRelayMode.IsClient)
                {
                    // 依頼主と同じ情報を設定.
                    AccountViewModel.Customer = CommonModule.DeepCopy(ClientViewModel.Customer);
                }
                else if (AccountViewModel.CustomerRelayMode == CustomerRelayMode.IsClientAccount)
                {
                    // 依頼主のアカウントから検索.
                    var wkAccount = Customer.Create(ClientViewModel.Customer.AccountId);
                    AccountViewModel.Customer = wkAccount;
                }

                // 基本的にデフォルトは0.
                var defPatternId = ClientViewModel.Customer.DefaultPatternId;
                // A client default pattern of 0 keeps the current pattern. A non-zero id not
                // present in Patterns is ignored too.
                if (defPatternId != 0)
                {
                    var target = ChargeViewModel.Patterns.Where(p => p.Id == defPatternId);
                    var found = target.FirstOrDefault();
                    if (found != null) ChargeViewModel.PatternInfo = found;
                }
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// Checks run in a fixed order and stop at the first failure. Some checks only warn and let
        /// the user continue, so true means every prompt was passed.
        /// </summary>
        public bool Validate()
        {
            bool result = false;

            if (!ValidateAccountDate())
            {
                return result;
            }

            if (!ValidateCustomerLocked())
            {
                return result;
            }

            if (!ValidateCustomers())
            {
                return result;
            }

            if (!ValidateAccount())
            {
                return result;
            }

            if (!ValidateSchedule())
            {
                return result;
            }

            if (!ValidateDriver())
            {
                return result;
            }

            if (!ValidateOpenHours(ReceiptScheduleViewModel.Schedule, ChargeViewModel.Charge.PriceExtra))
            {
                return result;
            }

            result = true;

            return result;
        }

        /// <summary>
        /// 請求先のバリデートを行います。
        /// [注意] このメソッドがfalseを返した場合、後続のバリデートは行わないで処理を中断してください。
        /// </summary>
        public bool ValidateAccount()
        {
            Customer viewModelCustomer = AccountViewModel.Customer;

            //新規登録の場合は処理しない
            if (viewModelCustomer.Id == 0)
            {
                return true;
            }

            // The account is reloaded from the database and compared with the form. Matching
            // business data passes without a prompt.
            var newestCustomer = Customer.Create(viewModelCustomer.Id);

            if (newestCustomer.BusinessEqual(viewModelCustomer))
            {
                return true;
            }

            System.Windows.Interop.WindowInteropHelper helper = new System.Windows.Interop.WindowInteropHelper(_Window);
            var result = NativeMethods.SHMessageBoxCheck(
                helper.Handle,
                "請求先の顧客情報が変更されました。新しい顧客として登録します。\n" +
                "新しい顧客で登録した場合、\n\n・支払方法 = 現金\n・顧客値引 = 0円\n\nに設定されます。\n" +
                "「はい」なら新規で登録、「いいえ」なら登録を中断します。",
                "請求先の検証",
                NativeMethods.MSGBOX_YESNO,
                0,
                "Belmeren.Mivetia.Order.OrderViewModel.ValidateAccount");

            // No or Cancel aborts registration.
            if (result == NativeMethods.MSGBOX_RESULT_NO || result == NativeMethods.MSGBOX_RESULT_CANCEL)
            {
                return false;
            }

            //新規顧客としてアカウントを設定
            viewModelCustomer.Id = 0;
            AccountViewModel.Customer = viewModelCustomer;
            PaymentViewModel.PaymentWay = PaymentWay.Cash;
            SetAccount();

            return true;
        }

        /// <summary>
        /// 「請求基準日」を確認するバリデートを行います。
        /// false = バリデートエラーがある
        /// true = なにもない.
        /// </summary>
        public bool ValidateAccountDate()
        {
            // This check is active only when the system setting enables it.
            if (!SystemInfo.IsValidateAccountDate) return true;
            if (!AccountDate.HasValue)
            {
                var owner = new Window { Topmost = true };
                MessageBox.Show(
                    owner,
                    "請求基準日が設定されていません。確認してください。",
                    "割込確定登録",
                    MessageBoxButton.OK,
                    MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }

            return true;
        }

        /// <summary>
        /// 顧客バリデートを行います。
        /// false = バリデートエラーがある
        /// true = なにもない.
        /// </summary>
        public bool ValidateCustomerLocked()
        {
            if (!SystemInfo.IsCustomerLocked) return true;

            // An id of 0 marks a customer not yet registered. A null customer gives null here,
            // which is not equal to 0, so it passes.
            if (ClientViewModel.Customer?.Id == 0)
            {
                var owner = new Window { Topmost = true };
                MessageBox.Show(
                    owner,
                    "依頼主が登録されてない顧客です。確認してください。",
                    "割込確定登録",
                    MessageBoxButton.OK,
                    MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }

            if (ReceiptViewModel.Customer?.Id == 0)
            {
                var owner = new Window { Topmost = true };
                MessageBox.Show(
                    owner,
                    "荷受先が登録されてない顧客です。確認してください。",
                    "割込確定登録",
                    MessageBoxButton.OK,
                    MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }

            if (DeliverViewModel.Customer?.Id == 0)
            {
                var owner = new Window { Topmost = true };
                MessageBox.Show(
                    owner,
                    "荷届先が登録されてない顧客です。確認してください。",
                    "割込確定登録",
                    MessageBoxButton.OK,
                    MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }

            if (AccountViewModel.Customer?.Id == 0)
            {
                var owner = new Window { Topmost = true };
                MessageBox.Show(
                    owner,
                    "請求先が登録されてない顧客です。確認してください。",
                    "割込確定登録",
                    MessageBoxButton.OK,
                    MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }

            // With no stop-at list there are no rows to check.
            if (StopAtPlainViewModel?.StopAtList == null) return true;

            if (StopAtPlainViewModel.StopAtList.Cast<DataRowView>().Any(row => (int)row["id"] == 0))
            {
                var owner = new Window { Topmost = true };
                MessageBox.Show(
                    owner,
                    "立寄先に登録されてない顧客が存在します。確認してください。",
                    "割込確定登録",
                    MessageBoxButton.OK,
                    MessageBoxImage.Warning);
                owner.Close();

                return false;
            }

            return true;
        }

        /// <summary>
        /// 顧客のバリデートを行います。
        /// </summary>
        public bool ValidateCustomers()
        {
            // One owner window serves every message and is closed on each exit path.
            var owner = new Window { Topmost = true };

            if (!ClientViewModel.ValidateInput())
            {
                MessageBox.Show(owner, ClientViewModel.ErrorMessage, "割込確定登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }

            if (!ReceiptViewModel.ValidateInput())
            {
                MessageBox.Show(owner, ReceiptViewModel.ErrorMessage, "割込確定登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }

            if (!DeliverViewModel.ValidateInput())
            {
                MessageBox.Show(owner, DeliverViewModel.ErrorMessage, "割込確定登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }

            if (!AccountViewModel.ValidateInput())
            {
                MessageBox.Show(owner, AccountViewModel.ErrorMessage, "割込確定登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }

            owner.Close();
            return true;
        }

        /// <summary>
        /// 配送者バリデートを行います.
        /// </summary>
        public bool ValidateDriver()
        {
            // Only a missing driver asks the user. Answering Yes still passes.
            if (DriverViewModel.Driver != null) return true;

            var helper = new WindowInteropHelper(_Window);
            var result = NativeMethods.SHMessageBoxCheck(
                helper.Handle,
                "配送者が指定されていませんがよろしいですか?",
                "配送者の確認",
                NativeMethods.MSGBOX_YESNO,
                0,
                "Belmeren.Mivetia.Order.OrderWindow.ValidateDriver");
            if (result == NativeMethods.MSGBOX_RESULT_NO || result == NativeMethods.MSGBOX_RESULT_CANCEL)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// 営業時間のバリデートを行います.
        /// 営業時間内なら true , 営業時間外ならメッセージにてbooleanの返答.
        /// </summary>
        /// <param name="date">日付。null は現在の時刻。</param>
        /// <param name="price">割増額</param>
        /// <returns>true または メッセージにて、はいを押下した場合 true / いいえを押下した場合 false</returns>
        public bool ValidateOpenHours(DateTime? date, decimal? price)
        {
            bool result = true;
            // null 日付はサーバー時刻にしておく.
            if (!date.HasValue)
            {
                date = ServerDate.Now();
            }

            // The prompt appears only outside opening hours when the extra charge is null or 0.
            // Its default button is No.
            if (!OpenHoursValidater.Validate(date) && price.GetValueOrDefault() == 0)
            {
                var owner = new Window { Topmost = true };
                var messageResult = MessageBox.Show(owner, "営業時間外の配送ですが、割増料金が設定されていません。よろしいですか?",
                                                    "登録確認", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
                owner.Close();

                if (messageResult == MessageBoxResult.No)
                {
                    result = false;
                }
            }

            return result;
        }

        /// <summary>
        /// スケジュールのバリデートを行います.
        /// </summary>
        public bool ValidateSchedule()
        {
            var now = ServerDate.Now();
            // A missing time counts as server now. For example, a receipt at 10:00 with no deliver
            // time checked at 9:00 fails, because 10:00 is later than 9:00. Equal times pass.
            var receiptTime = ReceiptScheduleViewModel.Schedule ?? now;
            var deliverTime = DeliverScheduleViewModel.Schedule ?? now;

            if (receiptTime > deliverTime)
            {
                var owner = new Window { Topmost = true };
                MessageBox.Show(owner, "荷受予定時刻が荷届予定時刻より後に指定されています。\n予定時刻を確認ください", "割込確定登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
                return false;
            }

            return true;
        }

        #endregion
    }
}
