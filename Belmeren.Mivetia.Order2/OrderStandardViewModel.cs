/*
 * Backs the standard order-entry window. It holds the client, billing, receipt and delivery
 * customer panels, the two schedules, the stop-overs, payment, charge and driver view models, and
 * it exposes the commands the window binds to. The child view models are built once in the
 * constructor. Weak property listeners on them keep the panels in step, relay the chosen client
 * into the other slots, append panel text to the order note and refresh an edited customer
 * wherever it appears. IsAccept and IsWait switch the screen between entry and wait, and most
 * CanExecute checks depend on them. Register runs Validate, builds a SpotOrder with GetSpotOrder,
 * saves it and then hands follow-up work to the driver view model and the window.
 */
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Livet.Messaging.IO;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using System.Windows.Interop;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.dss.Map;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Order;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Order2
{
    /// <summary>
    /// OperatorInfo, _OperatorInfo, Title, CompositeDisposable and Messenger are not declared here,
    /// so they come from BaseViewModel, as do the Dispose and RaiseCanExecuteChanged that this
    /// class overrides.
    /// </summary>
    public class OrderStandardViewModel : BaseViewModel
    {
        /// <summary>
        /// These follow the Win32 message box values. MB_OK is 0 and MB_YESNO is 4, and IDCANCEL 2,
        /// IDYES 6 and IDNO 7 are the button ids that SHMessageBoxCheck returns. 0 is also passed
        /// as the default, which the box returns once the user has suppressed it.
        /// </summary>
        private const int MessageBoxOk = 0;
        private const int MessageBoxYesNo = 4;
        private const int MessageBoxResultNone = 0;
        private const int MessageBoxResultCancel = 2;
        private const int MessageBoxResultYes = 6;
        private const int MessageBoxResultNo = 7;

        /// <summary>
        /// Created only by SetDispatcherTimer, which runs only when a SystemInfo instance exists.
        /// Otherwise it stays null, and Dispose checks for that.
        /// </summary>
        private System.Windows.Threading.DispatcherTimer _dispatcherTimer;
        /// <summary>
        /// The dispatch document for the order being entered. SetRequestTransport creates it on
        /// first use and reuses it, and Register drops it after a successful save so the next order
        /// starts a new one.
        /// </summary>
        private RequestTranporter _RequestTranporter;
        /// <summary>
        /// The hosting window. It can be null: several commands use null-conditional calls on it,
        /// and ChangeControl and ChangeState build no command without it.
        /// </summary>
        private readonly OrderStandardWindow _Window;

        #region Constructors

        /// <summary>
        /// SetViewModels runs before the SystemInfo check so the child view models always exist.
        /// Without a SystemInfo instance, as when the view is created with no running system,
        /// listeners, timer and driver events are not set up.
        /// </summary>
        public OrderStandardViewModel(OrderStandardWindow window, OperatorInfo operatorInfo)
        {
            this.OperatorInfo = operatorInfo;
            _Window = window;
            // The child view models must exist before the listeners are attached, because
            // SetEventListener subscribes to each of them by reference.
            this.SetViewModels();

            if (SystemInfo.HasInstance == false) return;

            this._DriverViewModel.DriverSelected += this.OnDriverSelected;
            // Initialize reads flags and texts from SystemInfo and starts the clock timer, so it
            // also depends on the instance checked above.
            this.Initialize();
            // Attaches the listeners that link the customer, stop-over and charge panels to this
            // view model and to each other.
            this.SetEventListener();
        }

        #endregion

        #region Dispose

        /// <summary>
        /// The timer is stopped as well as unsubscribed, and the driver view model is disposed here
        /// because this view model creates and owns it.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);

            if (disposing)
            {
                // The timer is null when no SystemInfo instance existed at construction, so it is
                // checked before Stop is called.
                if (_dispatcherTimer != null && _dispatcherTimer.IsEnabled)
                {
                    _dispatcherTimer.Stop();
                }
                if (DriverViewModel != null)
                {
                    DriverViewModel.Dispose();
                    // Assigning null goes through the property setter, which raises a
                    // DriverViewModel change so bindings let go of the disposed instance.
                    DriverViewModel = null;
                }
            }
        }

        #endregion
        
        #region Properties

        #region AccountDate

        private DateTime? _AccountDate;

        public DateTime? AccountDate
        {
            get { return _AccountDate; }
            set
            {
                // Nullable comparison: null against null counts as equal and returns early, while
                // a change between null and a date goes on to reset the tax rate.
                if (_AccountDate == value) return;

                _AccountDate = value;
                this.RaisePropertyChanged("AccountDate");
                if (_AccountDate.HasValue == false)
                {
                    // The tax rate follows the billing date. With no date, the rate for the
                    // server's current date is used.
                    this.ChargeViewModel.TaxRate = Tax.Create(ServerDate.Now()).Rate;
                }
                else
                {
                    // HasValue was checked above, so this is the chosen date itself. Tax.Create is
                    // given the full value, time included.
                    var date = _AccountDate.GetValueOrDefault();
                    this.ChargeViewModel.TaxRate = Tax.Create(date).Rate;
                }
            }
        }

        #endregion

		#region AccountNote

		private string _AccountNote;

        public string AccountNote
        {
            get { return _AccountNote; }
            set
            {
                // object.Equals treats two nulls as equal and compares strings by value, so
                // setting the same note again raises nothing.
                if (object.Equals(_AccountNote, value)) return;

                _AccountNote = value;
                this.RaisePropertyChanged("AccountNote");
            }
        }

        #endregion

        #region AccountViewModel

        private CustomerViewModel _AccountViewModel;

        public CustomerViewModel AccountViewModel
        {
            get { return _AccountViewModel; }
            set
            {
                // There is no equality check, so assigning the same instance again still raises a
                // change.
                _AccountViewModel = value;
                this.RaisePropertyChanged("AccountViewModel");
            }
        }

        #endregion

        #region CarNumber

        private string _CarNumber;

        /// <summary>
        /// OnDriverSelected fills this and CarNumber2 from the chosen driver's vehicle numbers, and
        /// GetSpotOrder copies both into the order.
        /// </summary>
        public string CarNumber
        {
            get { return _CarNumber; }
            set
            {
                if (_CarNumber == value) return;

                _CarNumber = value;
                this.RaisePropertyChanged("CarNumber");
            }
        }

        #endregion

        #region CarNumber2

        private string _CarNumber2;

        public string CarNumber2
        {
            get { return _CarNumber2; }
            set
            {
                if (_CarNumber2 == value) return;

                _CarNumber2 = value;
                this.RaisePropertyChanged("CarNumber2");
            }
        }

        #endregion

        #region ChargeViewModel

        private ChargeViewModel _ChargeViewModel;

        public ChargeViewModel ChargeViewModel
        {
            get { return _ChargeViewModel; }
            set
            {
                // AccountDate's setter writes TaxRate on this instance, so it has to be assigned
                // before AccountDate is first given a value. SetViewModels does that in the
                // constructor.
                _ChargeViewModel = value;
                this.RaisePropertyChanged("ChargeViewModel");
            }
        }

        #endregion
        
        #region ClientViewModel

        private CustomerViewModel _ClientViewModel;

        /// <summary>
        /// Each assignment adds a new weak listener to CompositeDisposable, so replacing the view
        /// model keeps the earlier listener until disposal.
        /// </summary>
        public CustomerViewModel ClientViewModel
        {
            get { return _ClientViewModel; }
            set
            {
                _ClientViewModel = value;
                this.RaisePropertyChanged("ClientViewModel");

                // The lambda reads the captured value, the instance given to this call, not
                // whatever ClientViewModel holds when the event fires.
                PropertyChangedWeakEventListener listener = new PropertyChangedWeakEventListener(_ClientViewModel, (sender, e) =>
                {
                    if (e.PropertyName == "Customer")
                    {
                        // The receipt panel stays read-only until a client is chosen. Choosing a
                        // saved client, with a non-zero id, also opens the order history.
                        if (value.Customer == null)
                        {
                            ReceiptViewModel.IsReadOnly = true;
                        }
                        else
                        {
                            ReceiptViewModel.IsReadOnly = value.Customer.IsEmpty;
                            if (!value.Customer.IsEmpty)
                            {
                                // History opens either the history window or the embedded control,
                                // depending on SystemInfo, and does nothing when there is no
                                // window.
                                if (value.Customer.Id != 0) this.History();
                            }
                        }
                    }
                });

                // The null-conditional lets the setter run even when CompositeDisposable is null.
                // In that case the listener is not kept for disposal.
                this.CompositeDisposable?.Add(listener);
            }
        }

        #endregion

        #region CurrentDateTime

        private DateTime _CurrentDateTime;

        public DateTime CurrentDateTime
        {
            // There is no equality check, so each timer tick raises a change even when the shown
            // minute has not moved.
            get { return _CurrentDateTime; }
            set
            {
                _CurrentDateTime = value;
                this.RaisePropertyChanged("CurrentDateTime");
            }
        }

        #endregion

        #region CustomeOption

        private CustomOption _CustomOption = new CustomOption();

        /// <summary>
        /// GetSpotOrder passes this instance to the order, and Clear calls its own Clear method
        /// rather than replacing it.
        /// </summary>
        public CustomOption CustomOption
        {
            get { return _CustomOption; }
            set
            {
                _CustomOption = value;
                this.RaisePropertyChanged("CustomOption");
            }
        }

        #endregion

        #region DeliverScheduleViewModel

        private ScheduleViewModel _DeliverScheduleViewModel;

        public ScheduleViewModel DeliverScheduleViewModel
        {
            get { return _DeliverScheduleViewModel; }
            set
            {
                _DeliverScheduleViewModel = value;
                this.RaisePropertyChanged("DeliverScheduleViewModel");
            }
        }

        #endregion
        
        #region DeliverViewModel

        private CustomerViewModel _DeliverViewModel;

        public CustomerViewModel DeliverViewModel
        {
            get { return _DeliverViewModel; }
            set {
                _DeliverViewModel = value;
                this.RaisePropertyChanged("DeliverViewModel");
            }
        }

        #endregion

        #region DriverViewModel

        private DriverControlViewModel _DriverViewModel;

        public DriverControlViewModel DriverViewModel
        {
            get {
                return _DriverViewModel;
            }
            set
            {
                // object.Equals compares the instances, so assigning null over null, as Dispose
                // may do, raises nothing.
                if (object.Equals(_DriverViewModel, value)) return;

                _DriverViewModel = value;
                this.RaisePropertyChanged("DriverViewModel");
            }
        }

        #endregion

        #region IsAccept

        private bool _IsAccept;

        /// <summary>
        /// IsWait's setter writes the opposite of the new wait value here. Both flags start false.
        /// </summary>
        public bool IsAccept
        {
            get { return _IsAccept; }
            set
            {
                if (_IsAccept == value) return;

                _IsAccept = value;
                this.RaisePropertyChanged("IsAccept");

                // Without a SystemInfo instance, only the flag changes and the child panels are
                // not touched.
                if (SystemInfo.HasInstance == false) return;

                // Each panel is null-checked before its accept state is copied from this view
                // model. The driver view model is not in this list.
                if (ClientViewModel != null) ClientViewModel.IsAccept = value;
                if (ReceiptViewModel != null) ReceiptViewModel.IsAccept = value;
                if (DeliverViewModel != null) DeliverViewModel.IsAccept = value;
                if (AccountViewModel != null) AccountViewModel.IsAccept = value;
                if (ReceiptScheduleViewModel != null) ReceiptScheduleViewModel.IsAccept = value;
                if (DeliverScheduleViewModel != null) DeliverScheduleViewModel.IsAccept = value;
                if (StopAtPlainViewModel != null) StopAtPlainViewModel.IsAccept = value;
                if (PaymentViewModel != null) PaymentViewModel.IsAccept = value;
                if (ChargeViewModel != null) ChargeViewModel.IsAccept = value;

                // Most command CanExecute methods read IsAccept, so they are all re-queried after
                // the panels are updated.
                RaiseCanExecuteChanged();
            }
        }

        #endregion

        #region IsAcceptButtonEnabled

        private bool _IsAcceptButtonEnabled;

        public bool IsAcceptButtonEnabled
        {
            // CanCharge and CanRegister read this flag together with IsAccept, so both commands
            // are re-queried when it changes.
            get { return _IsAcceptButtonEnabled; }
            set
            {
                if (_IsAcceptButtonEnabled == value) return;

                _IsAcceptButtonEnabled = value;
                this.RaisePropertyChanged("IsAcceptButtonEnabled");

                this.RaiseCanExecuteChanged();
            }
        }

        #endregion

        #region IsDeliverToStopAtEnabled

        private bool _IsDeliverToStopAtEnabled;

        public bool IsDeliverToStopAtEnabled
        {
            // Written only by the delivery and stop-over count listeners in SetEventListener. It
            // is true only with a delivery customer and at least one stop-over.
            get { return _IsDeliverToStopAtEnabled; }
            set
            {
                if (_IsDeliverToStopAtEnabled == value) return;

                _IsDeliverToStopAtEnabled = value;
                this.RaisePropertyChanged("IsDeliverToStopAtEnabled");
            }
        }

        #endregion
        
        #region IIsDriverNotice

        private bool _IsDriverNotice;

        public bool IsDriverNotice
        {
            // GetSpotOrder copies this into the order, and Clear sets it back to true for the next
            // order.
            get { return _IsDriverNotice; }
            set
            {
                if (_IsDriverNotice == value) return;

                _IsDriverNotice = value;
                this.RaisePropertyChanged("IsDriverNotice");
            }
        }

        #endregion

        #region IsDorrivoTrans

        private bool _IsDorrivoTrans;

        public bool IsDorrivoTrans
        {
            // Set once from SystemInfo in Initialize. Nothing else in this class writes it.
            get { return _IsDorrivoTrans; }
            set
            {
                if (_IsDorrivoTrans == value) return;

                _IsDorrivoTrans = value;
                this.RaisePropertyChanged("IsDorrivoTrans");
            }
        }

        #endregion

        #region IsReceiptToDeliverEnabled

        private bool _IsReceiptToDeliverEnabled;

        public bool IsReceiptToDeliverEnabled
        {
            // Written by the delivery and receipt listeners. It is true when either the client or
            // the receipt customer is filled.
            get { return _IsReceiptToDeliverEnabled; }
            set
            {
                if (_IsReceiptToDeliverEnabled == value) return;

                _IsReceiptToDeliverEnabled = value;
                this.RaisePropertyChanged("IsReceiptToDeliverEnabled");
            }
        }

        #endregion

        #region IsReadOnly

        private bool _IsReadOnly;

        public bool IsReadOnly
        {
            get { return _IsReadOnly; }
            set
            {
                if (_IsReadOnly == value) return;

                _IsReadOnly = value;
                this.RaisePropertyChanged("IsReadOnly");
                // Only the client panel follows the flag in both directions.
                this.ClientViewModel.IsReadOnly = value;
                // Setting read-only locks every panel. Clearing it unlocks only the client panel,
                // and the others are unlocked by the client and receipt listeners as customers are
                // chosen.
                if (_IsReadOnly)
                {
                    this.AccountViewModel.IsReadOnly = value;
                    this.DeliverViewModel.IsReadOnly = value;
                    this.ReceiptViewModel.IsReadOnly = value;
                    this.PaymentViewModel.IsReadOnly = value;
                    this.ChargeViewModel.IsReadOnly = value;
                    this.StopAtPlainViewModel.IsReadOnly = value;
                    this.DriverViewModel.IsReadOnly = value;
                    this.ReceiptScheduleViewModel.IsReadOnly = value;
                    this.DeliverScheduleViewModel.IsReadOnly = value;
                }
            }
        }

        #endregion

        #region IsUseAreaPrice

        private bool _IsUseAreaPrice;

        public bool IsUseAreaPrice
        {
            // Set once from SystemInfo in Initialize, as are IsUseOrderTag1 and OrderTag1Name
            // below.
            get { return _IsUseAreaPrice; }
            set
            {
                if (_IsUseAreaPrice == value) return;

                _IsUseAreaPrice = value;
                this.RaisePropertyChanged("IsUseAreaPrice");
            }
        }

        #endregion

        #region IsUseOrderTag1

        private bool _IsUseOrderTag1;

        public bool IsUseOrderTag1
        {
            get { return _IsUseOrderTag1; }
            set
            {
                if (_IsUseOrderTag1 == value) return;

                _IsUseOrderTag1 = value;
                this.RaisePropertyChanged("IsUseOrderTag1");
            }
        }

        #endregion

        #region IsWait

		private bool _IsWait;

        public bool IsWait
        {
            get { return _IsWait; }
            set {
                if (_IsWait == value) return;

                _IsWait = value;
                this.RaisePropertyChanged("IsWait");
                // Wait and accept states are mutually exclusive. Entering wait also resets the
                // order note to the default.
                this.IsAccept = !value;
                if (_IsWait)
                {
                    this.OrderNote = SystemInfo.DefaultOrderNote;
                }
            }
        }

        #endregion

        #region MapViewModel

        private MapWpfControlViewModel _MapViewModel;

        public MapWpfControlViewModel MapViewModel
        {
            get { return _MapViewModel; }
            set
            {
                _MapViewModel = value;
                this.RaisePropertyChanged("MapViewModel");

                // A null map attaches nothing. Each non-null assignment adds a further AddMinutes
                // listener on the map it is given.
                if (_MapViewModel != null)
                {
                    this.SetEventListenerMap();
                }
            }
        }

        #endregion

        #region OrderCode

        private string _OrderCode;

        public string OrderCode
        {
            get { return _OrderCode; }
            set {
				if (object.Equals(_OrderCode, value)) return;

                _OrderCode = value;
                this.RaisePropertyChanged("OrderCode");
            }
        }

        #endregion

        #region OrderNote

		private string _OrderNote;

        /// <summary>
        /// Text from a customer panel's ToOrderNote is appended here on a new line. Clear,
        /// Initialize and entering wait reset it to the configured default.
        /// </summary>
        public string OrderNote
        {
            get { return _OrderNote; }
            set
            {
                if (object.Equals(_OrderNote, value)) return;

                _OrderNote = value;
                this.RaisePropertyChanged("OrderNote");
            }
        }

        #endregion

        #region OrderTag1

        private string _OrderTag1Name;

        public string OrderTag1Name
        {
            get { return _OrderTag1Name; }
            set
            {
                if (object.Equals(_OrderTag1Name, value)) return;

                _OrderTag1Name = value;
                this.RaisePropertyChanged("OrderTag1Name");
            }
        }

        #endregion

        #region ReceiptScheduleViewModel

        private ScheduleViewModel _ReceiptScheduleViewModel;

        public ScheduleViewModel ReceiptScheduleViewModel
        {
            get { return _ReceiptScheduleViewModel; }
            set { 
                _ReceiptScheduleViewModel = value;
                this.RaisePropertyChanged("ReceiptScheduleViewModel");
            }
        }

        #endregion

        #region ReceiptViewModel

        private CustomerViewModel _ReceiptViewModel;

        public CustomerViewModel ReceiptViewModel
        {
            get { return _ReceiptViewModel; }
            set {
                _ReceiptViewModel = value;
                this.RaisePropertyChanged("ReceiptViewModel");

                PropertyChangedWeakEventListener listener = new PropertyChangedWeakEventListener(_ReceiptViewModel, (sender, e) =>
                {
                    if (e.PropertyName == "Customer")
                    {
                        // The delivery panel stays read-only until a receipt is chosen, so entry
                        // proceeds client, then receipt, then delivery.
                        if (value.Customer == null)
                        {
                            // DeliverViewModel already exists when this fires, because
                            // SetViewModels creates it before the receipt panel.
                            DeliverViewModel.IsReadOnly = true;
                        }
                        else {
                            DeliverViewModel.IsReadOnly = value.Customer.IsEmpty;
                        }
                    }
                });

                // As with the client panel, each assignment adds another listener to
                // CompositeDisposable.
                this.CompositeDisposable?.Add(listener);
            }
        }

        #endregion

        #region PaymentViewModel

        private PaymentViewModel _PaymentViewModel;

        public PaymentViewModel PaymentViewModel
        {
            get { return _PaymentViewModel; }
            set { 
                _PaymentViewModel = value;
                this.RaisePropertyChanged("PaymentViewModel");
            }
        }

        #endregion

        #region PreviewId

        private int _PreviewId;

        public int PreviewId
        {
            get { return _PreviewId;}
            // The id of the last registered order is kept for preview. No change notification is
            // raised.
            private set
            {
                if (_PreviewId == value) return;
                _PreviewId = value;
            }
        }

        #endregion

        #region StopAtPlainViewModel

        private StopAtPlainControlViewModel _StopAtPlainViewModel;

        public StopAtPlainControlViewModel StopAtPlainViewModel
        {
            get { return _StopAtPlainViewModel; }
            set
            {
                // No PropertyChanged is raised for this property. Only the command states are
                // refreshed.
                _StopAtPlainViewModel = value;
                this.RaiseCanExecuteChanged();
            }
        }

        #endregion

        #region StopAtViewModel

        private StopAtControlViewModel _StopAtViewModel;

        public StopAtControlViewModel StopAtViewModel
        {
            get { return _StopAtViewModel; }
            set
            {
                _StopAtViewModel = value;
                // Unlike StopAtPlainViewModel, this setter raises a property change.
                RaisePropertyChanged("StopAtViewModel");

                if (_StopAtViewModel != null)
                {
                    // Attaching the AfterEdit listener means a customer edited in the stop-over
                    // editor is refreshed in every slot through UpdateCustomerAfterEdit.
                    this.SetEventListenerStopAt();
                }
            }
        }

        #endregion

        #region Tag1

		private bool _Tag1;

        public bool Tag1
        {
            get { return _Tag1; }
            set
            {
                if (_Tag1 == value) return;

                _Tag1 = value;
                this.RaisePropertyChanged("Tag1");
            }
        }

        #endregion

        #region ToolHintAccountDate
        
        private string _ToolHintAccountDate;

        public string ToolHintAccountDate
        {
            get { return _ToolHintAccountDate; }
            set
            {
                if (_ToolHintAccountDate == value) return;

                _ToolHintAccountDate = value;
                this.RaisePropertyChanged("ToolHintAccountDate");
            }
        }

        private void OnDriverSelected(object sender, DriverEventArgs e)
        {
            // Overwriting needs confirmation only when a vehicle is already set and differs from
            // the driver's. A driver with no vehicle, or a null driver, clears both numbers.
            if (this.CarNumber != e.Driver?.VehicleNo
            && string.IsNullOrEmpty(this.CarNumber) == false)
            {
                // Once the user suppresses this box it returns the default 0, which is not No (7),
                // so the vehicle is overwritten without asking.
                if (NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(),
                     "車両が設定されてますが、上書きしますか?、",
                     "伝票登録",
                     MessageBoxYesNo,
                     MessageBoxResultNone,
                     "Belmeren.Mivetia.Order.OrderViewModel.OnDriverSelected") == MessageBoxResultNo) { return; }
            }
            // Example: with CarNumber empty there is no prompt and both numbers take the driver's
            // values. With CarNumber equal to the driver's vehicle there is no prompt either.
            this.CarNumber = e.Driver?.VehicleNo;
            this.CarNumber2 = e.Driver?.VehicleNo2;
        }

        #endregion

        private void OnTimerTick(object sender, EventArgs e)
        {
            // DispatcherTimer raises Tick on the dispatcher thread it was created on, so the bound
            // property is set directly from here.
            this.CurrentDateTime = ServerDate.Now();
        }

        #endregion

        #region Commands

        #region ChangeControlCommand

        private RelayCommand _changeControlCommand;


        public RelayCommand ChangeControlCommand
        {
            get
            {
                // The command stays null when there is no window, and callers use null-conditional
                // access for that case.
                if (_changeControlCommand == null && _Window != null)
                    _changeControlCommand = new RelayCommand(_Window.SetMapControlThread, CanChangeControlCommand);

                return _changeControlCommand;
            }
        }

        /// <summary>
        /// Public, unlike most CanExecute methods here. Without a window it returns false.
        /// </summary>
        public bool CanChangeControlCommand()
        {
            if (_Window == null) return false;

            return this.IsAccept;
        }

        #endregion

        #region ChangeStateCommand

        private RelayCommand _changeStateCommand;

        public RelayCommand ChangeStateCommand
        {
            get
            {
                // No CanExecute method is passed, unlike the other commands, so this command
                // carries no enable check of its own.
                if (_changeStateCommand == null && _Window != null)
                    _changeStateCommand = new RelayCommand(_Window.ChangeToAccept);

                return _changeStateCommand;
            }
        }

        #endregion
        #region ChargeCommand

        private ViewModelCommand _ChargeCommand;

        public ViewModelCommand ChargeCommand
        {
            get
            {
                if (_ChargeCommand == null)
                {
                    _ChargeCommand = new ViewModelCommand(this.Charge, this.CanCharge);
                }
                return _ChargeCommand;
            }
        }

        private bool CanCharge()
        {
            // Same condition as CanRegister, so Charge and Register are enabled and disabled
            // together.
            return this.IsAccept && this.IsAcceptButtonEnabled;
        }

        private void Charge()
        {
            _Window?.SetCharge();
        }

        #endregion

        #region ClearCommand

        private ViewModelCommand _ClearCommand;

        public ViewModelCommand ClearCommand
        {
            get
            {
                if (_ClearCommand == null)
                {
                    _ClearCommand = new ViewModelCommand(this.ClearExecute, this.CanClear);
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
            // Clearing is delegated to the window. This view model's own Clear is a separate
            // public method.
            _Window?.ClearExecute();
        }

        #endregion

        #region ClosingCommand

        private ViewModelCommand _ClosingCommand;

        public ViewModelCommand ClosingCommand
        {
            get
            {
                if (_ClosingCommand == null)
                {
                    _ClosingCommand = new ViewModelCommand(this.Closing, this.CanClosing);
                }
                return _ClosingCommand;
            }
        }

        private bool CanClosing()
        {
            // The closing prompt is shown from CanExecute, so the answer decides whether closing
            // proceeds. A suppressed box returns 0 and allows it.
            var result = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(),
                "画面を閉じますが、よろしいですか?",
                "伝票登録",
                MessageBoxYesNo,
                MessageBoxResultNone,
                "Belmeren.Mivetia.Order.OrderViewModel.CanClosing");
            // Example: Yes (6) or a suppressed box (0) lets closing go on. No (7) makes CanExecute
            // false.
            return result == MessageBoxResultYes || result == MessageBoxResultNone;
        }

        /// <summary>
        /// All the work happens in CanClosing, so executing the command does nothing further.
        /// </summary>
        private void Closing()
        {
        }

        #endregion

        #region CopyCommand

        private ViewModelCommand _CopyCommand;

        public ViewModelCommand CopyCommand
        {
            get
            {
                if (_CopyCommand == null)
                {
                    _CopyCommand = new ViewModelCommand(this.Copy, this.CanCopy);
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

        #endregion

        #region CopyDeliverToAccountCommand

        private ViewModelCommand _CopyDeliverToAccountCommand;

        public ViewModelCommand CopyDeliverToAccountCommand
        {
            get
            {
                if (_CopyDeliverToAccountCommand == null)
                {
                    _CopyDeliverToAccountCommand = new ViewModelCommand(this.CopyDeliverToAccount, this.CanCopyDeliverToAccount);
                }
                return _CopyDeliverToAccountCommand;
            }
        }

        private bool CanCopyDeliverToAccount()
        {
            // Reads DeliverViewModel.Customer directly, so the delivery panel must hold a non-null
            // Customer whenever the command is queried.
            return DeliverViewModel.Customer.IsEmpty == false;
        }

        private void CopyDeliverToAccount()
        {
            // Execute checks again, so a direct call with an empty delivery customer does nothing.
            if (DeliverViewModel.Customer.IsEmpty) return;

            // Switching the relay mode to None first keeps a later client change from overwriting
            // the copied billing party.
            AccountViewModel.CustomerRelayMode = CustomerRelayMode.None;
            // A deep copy keeps edits to the billing party from changing the delivery customer.
            AccountViewModel.Customer = CommonModule.DeepCopy(DeliverViewModel.Customer);
        }

        #endregion

        #region CopyReceiptToAccountCommand

        private ViewModelCommand _CopyReceiptToAccountCommand;

        public ViewModelCommand CopyReceiptToAccountCommand
        {
            get
            {
                if (_CopyReceiptToAccountCommand == null)
                {
                    _CopyReceiptToAccountCommand = new ViewModelCommand(this.CopyReceiptToAccount, this.CanCopyReceiptToAccount);
                }
                return _CopyReceiptToAccountCommand;
            }
        }

        private bool CanCopyReceiptToAccount()
        {
            return ReceiptViewModel.Customer.IsEmpty == false;
        }

        private void CopyReceiptToAccount()
        {
            if (ReceiptViewModel.Customer.IsEmpty) return;

            // Same steps as the delivery copy: the relay mode goes to None first, then a deep copy
            // of the receipt customer is assigned.
            AccountViewModel.CustomerRelayMode = CustomerRelayMode.None;
            AccountViewModel.Customer = CommonModule.DeepCopy(ReceiptViewModel.Customer);
        }

        #endregion

        #region GoogleMapCommand

        private ViewModelCommand _GoogleMapCommand;

        public ViewModelCommand GoogleMapCommand
        {
            get
            {
                if (_GoogleMapCommand == null)
                {
                    _GoogleMapCommand = new ViewModelCommand(this.GoogleMap, this.CanGoogleMap);
                }
                return _GoogleMapCommand;
            }
        }

        private bool CanGoogleMap()
        {
            return this.IsAccept;
        }

        private void GoogleMap()
        {
            // Prefecture and address are joined without a separator to form each route endpoint.
            var orgine = ReceiptViewModel.Customer.PrefectureName + ReceiptViewModel.Customer.Address;
            var destination = DeliverViewModel.Customer.PrefectureName + DeliverViewModel.Customer.Address;
            // Null name parts concatenate as empty strings, so empty customers give empty
            // endpoints, and the search is still started.
            GoogleMaps.SearchRoute(orgine, destination);
        }

        #endregion

        #region HistoryCommand

        private ViewModelCommand _HistoryCommand;

        public ViewModelCommand HistoryCommand
        {
            get
            {
                if (_HistoryCommand == null)
                {
                    _HistoryCommand = new ViewModelCommand(this.History, this.CanHistory);
                }
                return _HistoryCommand;
            }
        }

        private bool CanHistory()
        {
            // History needs a saved client, with a non-zero id.
            return (this.IsAccept && ClientViewModel.CustomerId != 0);
        }

        private void History()
        {
            if (_Window != null)
            {
                try
                {
                    // The wait cursor is set before the branch. The finally block also clears it
                    // after the early return for the history window.
                    Mouse.OverrideCursor = Cursors.Wait;

                    // The configured history window takes precedence over the embedded history
                    // control.
                    if (SystemInfo.IsUseOrderHistoryWindow)
                    {
                        ShowHistoryWindow();
                        return;
                    }
                    
                    _Window.SetHistoryControl();
                }
                finally
                {
                    Mouse.OverrideCursor = null;
                }
            }
        }

        internal void ShowHistoryWindow()
        {
            DateTime beginDate;
            if (ClientViewModel.Customer.HistorySearchBeginDate.HasValue)
            {
                beginDate = ClientViewModel.Customer.HistorySearchBeginDate.GetValueOrDefault();
            }
            else {
                // With no per-client start date, the search covers the configured number of months
                // back from today's server date.
                beginDate = ServerDate.Now().AddMonths(SystemInfo.OrderHistoryTerm * -1).Date;
            }
            // The using block disposes the window after ShowDialog returns and its selection has
            // been read.
            using (OrderHistroyWindow win = new OrderHistroyWindow() { BeginDate = beginDate, ClientId = ClientViewModel.CustomerId, Deliver = DeliverViewModel.Customer, IsClient = true })
            {
                // Search runs before ShowDialog, so the results are loaded when the modal window
                // opens.
                win.Search();
                win.ShowDialog();
                // Picking an order loads the whole order. Otherwise only a picked delivery address
                // is applied.
                if (win.SelectedOrderId != 0)
                {
                    _Window.SetOrderData(win.SelectedOrder, false);
                    return;
                }
                if (win.SelectedDeliver != null)
                {
                    DeliverViewModel.Customer = win.SelectedDeliver;
                }
            }
        }

        #endregion

        #region PreviewCommand

        private ViewModelCommand _PreviewCommand;

        public ViewModelCommand PreviewCommand
        {
            get
            {
                if (_PreviewCommand == null)
                {
                    _PreviewCommand = new ViewModelCommand(this.Preview, this.CanPreview);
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

        #endregion

        #region RegisterCommand

        private ViewModelCommand _RegisterCommand;

        public ViewModelCommand RegisterCommand
        {
            get
            {
                if (_RegisterCommand == null)
                {
                    _RegisterCommand = new ViewModelCommand(this.Register, this.CanRegister);
                }
                return _RegisterCommand;
            }
        }

        private bool CanRegister()
        {
            return this.IsAccept && this.IsAcceptButtonEnabled;
        }

        /// <summary>
        /// Registration runs in a fixed order: validate, confirm, save, report the new number,
        /// record the driver or agreed payment, update the dispatch document, then switch the
        /// window to the wait state. Any exception before the save leaves the screen unchanged, and
        /// the finally block always restores the cursor.
        /// </summary>
        private void Register()
        {
            try
            {
                // Validate shows its own message for the first failed check, so a false result
                // ends here with no confirmation prompt.
                if (this.Validate() == false) return;

                // A new topmost window owns each message box so the box appears above other
                // windows. It is closed right after the box returns.
                var owner = new Window() { Topmost = true };
                var answer = MessageBox.Show(owner,
                    "この内容で登録します。よろしいですか?",
                    "登録確認",
                    MessageBoxButton.YesNo,
                    MessageBoxImage.None,
                    MessageBoxResult.Yes);
                owner.Close();
                // The default button is Yes, and any answer other than No goes on to save.
                if (answer == MessageBoxResult.No) return;

                // The wait cursor is set only after the prompt, so the confirmation shows the
                // normal cursor.
                Mouse.OverrideCursor = Cursors.Wait;

                // GetSpotOrder may set the client's AccountId in place before the save, so the
                // bound client can change here.
                var newOrder = this.GetSpotOrder();
                if (newOrder.RegisterSpot(this.OperatorInfo.OperatorId))
                {
                    // IntPtr.Zero gives this box no owner window. The message shows the code the
                    // save assigned to the new order.
                    NativeMethods.SHMessageBoxCheck(IntPtr.Zero,
                        string.Format("伝票を登録しました。\n伝票番号は\n{0} です。", newOrder.Code),
                        "伝票登録",
                        MessageBoxOk,
                        MessageBoxResultNone,
                        "Belmeren.Mivetia.Order.OrderViewModel.Register");

                    this.PreviewId = newOrder.OrderId;
                    // With no driver chosen but a non-zero payment entered, only the agreed value
                    // is stored against the order. In every other case, including a driver with a
                    // zero payment, the driver view model records the assignment itself.
                    if (this.DriverViewModel.Driver == null && this.DriverViewModel.Payment != decimal.Zero)
                    {
                        OrderRegister.UpdateAgreedValue(newOrder.OrderId, this.DriverViewModel.Payment, this.OperatorInfo.OperatorId);
                    }
                    else
                    {
                        // The order's update date comes back from the save, and an empty value
                        // becomes DateTime.MinValue through GetValueOrDefault.
                        this.DriverViewModel.Execute(newOrder.OrderId, this.ReceiptViewModel.Customer.Address, this.DeliverViewModel.Customer.Address, newOrder.UpdateDate.GetValueOrDefault());
                    }

                    // The dispatch document exists only if the transport request was opened at
                    // least once for this order. It is linked to the new order id and then
                    // dropped, so the next order starts a fresh one.
                    if (this._RequestTranporter != null)
                    {
                        // The driver is read again at save time, so a driver chosen after the
                        // transport request was opened is still recorded.
                        if (this.DriverViewModel.Driver == null)
                        {
                            this._RequestTranporter.DriverInfo = "";
                        }
                        else {
                            this._RequestTranporter.SetDriverData(this.DriverViewModel.Driver.DriverId);
                        }
                        this._RequestTranporter.OrderId = newOrder.OrderId;
                        this._RequestTranporter.Update();
                    }
                    // The window changes state only after a successful save. A false return from
                    // RegisterSpot shows nothing and keeps the entered data for another try.
                    _Window.ChangeToWaitMethod();
                    _RequestTranporter = null;
                }
                
            }
            catch (MySql.Data.MySqlClient.MySqlException ex)
            {
                var owner = new Window() { Topmost = true };
                // MySQL server error numbers select the message. Every code not listed falls to
                // the generic message, which shows the number and the server text.
                switch (ex.Number)
                {
                    case 1042: //connection error
                        MessageBox.Show(
                                        owner,
                                        "データベースへの接続に失敗しました。サーバーに接続できません。\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。",
                                        "伝票登録",
                                        MessageBoxButton.OK,
                                        MessageBoxImage.Warning);
                        break;
                    // Codes 1054, 1064 and 1149 append the server text for reporting. Codes 1042
                    // and 1213 ask the user to try again later.
                    case 1054: //field not exist
                        MessageBox.Show(
                                        owner,
                                        "存在しないフィールドを指定しました。開発元に連絡してください。\n\n" + ex.Message,
                                        "伝票登録",
                                        MessageBoxButton.OK,
                                        MessageBoxImage.Warning);
                        break;
                    case 1064: //SQL error
                        MessageBox.Show(
                                        owner,
                                        "不正なクエリが検出されました。開発元に連絡してください。\n\n" + ex.Message,
                                        "伝票登録",
                                        MessageBoxButton.OK,
                                        MessageBoxImage.Warning);
                        break;
                    case 1149: //SQL error
                        MessageBox.Show(
                                        owner,
                                        "不正なクエリが検出されました。開発元に連絡してください。\n\n" + ex.Message,
                                        "伝票登録",
                                        MessageBoxButton.OK,
                                        MessageBoxImage.Warning);
                        break;
                    case 1213: //Deadlock error
                        MessageBox.Show(
                                        owner,
                                        "サーバーでデッドロックが発生しました。\nしばらく時間を置いてから再度実行ください。",
                                        "伝票登録",
                                        MessageBoxButton.OK,
                                        MessageBoxImage.Warning);
                        break;
                    default:
                        MessageBox.Show(
                                        owner,
                                        string.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。\n\n{1}", ex.Number, ex.Message),
                                        "伝票登録",
                                        MessageBoxButton.OK,
                                        MessageBoxImage.Warning);
                        break;
                }
                // The owner window is closed once, after whichever message the switch showed.
                owner.Close();
            }
            catch (System.Net.WebException ex)
            {
                // A WebException without a response means the remote host was never reached, so no
                // status code is available.
                if (ex.Response == null)
                {
                    // Each branch creates and closes its own owner window, as the MySQL handler
                    // does.
                    var owner = new Window() { Topmost = true };
                    MessageBox.Show(
                                    owner,
                                    "リモートへの接続に失敗しました。\nネットワークの接続を確認してください。",
                                    "伝票登録",
                                    MessageBoxButton.OK,
                                    MessageBoxImage.Warning);
                    owner.Close();
                }
                else
                {
                    // The status code is read only when a response came back.
                    var res = ex.Response as System.Net.HttpWebResponse;
                    var owner = new Window() { Topmost = true };
                    MessageBox.Show(
                                    owner,
                                    string.Format("リモートへの接続に失敗しました。\nエラーコード : {0}\nネットワークに障害が発生しています。", res.StatusCode),
                                    "伝票登録",
                                    MessageBoxButton.OK,
                                        MessageBoxImage.Warning);
                    owner.Close();
                }
            }
            catch (Exception ex)
            {
                // Any other exception lands here with its message. An exception thrown after
                // RegisterSpot succeeded also ends here, with the order saved but the window not
                // switched to wait.
                var owner = new Window() { Topmost = true };
                MessageBox.Show(
                                owner,
                                string.Format("問題が発生しました。\n\n{0}\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。", ex.Message),
                                "伝票登録",
                                MessageBoxButton.OK,
                                MessageBoxImage.Warning);
                owner.Close();
            }
            finally
            {
                // Runs on every path, including the early returns before the cursor was set, so
                // the cursor is always reset.
                Mouse.OverrideCursor = null;
            }
        }

        #endregion

        #region RequestTransportCommand

        private ViewModelCommand _RequestTransportCommand;

        public ViewModelCommand RequestTransportCommand
        {
            get
            {
                if (_RequestTransportCommand == null)
                {
                    _RequestTransportCommand = new ViewModelCommand(this.RequestTransport, this.CanRequestTransport);
                }
                return _RequestTransportCommand;
            }
        }

        private bool CanRequestTransport()
        {
            return this.IsAccept;
        }

        private void RequestTransport()
        {
            // A new transport view model is built on every run, while the dispatch document placed
            // inside it is reused across runs.
            var viewmodel = new RequestTransportViewModel() { OperatorInfo = this.OperatorInfo };
            this.SetRequestTransport(viewmodel);
            // Livet's messenger sends the view model to the view under the key
            // RequestTransportCommand, and the view's transition action matching that key shows
            // it.
            Messenger.Raise(new TransitionMessage(viewmodel, "RequestTransportCommand"));
        }

        #endregion

        #region RouteCommand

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

        private bool CanRoute()
        {
            // The routing flag keeps a second route search from starting while one is running. The
            // finally block re-enables the command even if the search throws.
            return this.IsAccept && !_isRouting;
        }

        /// <summary>
        /// Set and cleared only by Route, on the UI thread.
        /// </summary>
        private bool _isRouting;

        private void Route()
        {
            if (_Window != null)
            {
                _isRouting = true;
                // The command is re-queried before and after the search so its enabled state
                // follows _isRouting.
                this.RouteCommand.RaiseCanExecuteChanged();
                try
                {
                    _Window.SearchRoute();
                }
                finally
                {
                    _isRouting = false;
                    this.RouteCommand.RaiseCanExecuteChanged();
                }
            }
        }

        #endregion
        #region SwapClientForReceiptCommand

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
            // Enabled when at least one side has a customer, because swapping an empty side with a
            // filled one still moves the customer across.
            return ClientViewModel.Customer.IsEmpty == false || ReceiptViewModel.Customer.IsEmpty == false;
        }

        private void SwapClientForReceipt()
        {
            // If both sides are empty there is nothing to swap. The same condition guards the
            // command's CanExecute.
            if (ClientViewModel.Customer.IsEmpty && ReceiptViewModel.Customer.IsEmpty) return;

            // Both customers are read before either is assigned, so the second assignment does not
            // receive a value already overwritten.
            var viewmodel = ReceiptViewModel;
            var viewmodel2 = ClientViewModel;
            var client = ClientViewModel.Customer;
            var receipt = ReceiptViewModel.Customer;
            // The second assignment changes the client and so runs UpdateClient through the client
            // listener. Any slot still in IsClient relay mode then receives a copy of the new
            // client.
            viewmodel.Customer = client;
            viewmodel2.Customer = receipt;
        }

        #endregion

        #region SwapDeliverForStopAtCommand

        /// <summary>
        /// The index is 1-based, matching the numbered swap commands, so stop-over 1 is row 0. An
        /// empty or missing table leaves both addresses unchanged.
        /// </summary>
        private void SwapDeliverForStopAt(int index)
        {
            // The delivery customer is captured first, because the next assignment overwrites it
            // before the row receives the old value.
            Customer deliver = DeliverViewModel.Customer;
            var viewmodel = this.StopAtPlainViewModel;
            var stopAtTabel = viewmodel.StopAtList.Table;
            if (stopAtTabel == null || stopAtTabel.Rows.Count == 0) return;
            // Example: index 3 reads row 2. CanExecute requires the stop-over count to be at least
            // the index.
            var stopAtRow = stopAtTabel.Rows[index - 1];
            // Rebuilding the customer from the row loses nothing the row holds, since
            // GetCustomerFromRow reads the same columns that SetRowFromCustomer writes.
            DeliverViewModel.Customer = this.GetCustomerFromRow(stopAtRow);
            // The old delivery customer goes back into the row through SetRowFromCustomer, which
            // also accepts the row's changes.
            this.SetRowFromCustomer(stopAtRow, deliver);
        }

        #region SwapDeliverForStopAt01Command

        private ViewModelCommand _SwapDeliverForStopAt01Command;

        public ViewModelCommand SwapDeliverForStopAt01Command
        {
            get
            {
                if (_SwapDeliverForStopAt01Command == null)
                {
                    _SwapDeliverForStopAt01Command = new ViewModelCommand(this.SwapDeliverForStopAt01, this.CanSwapDeliverForStopAt01Command);
                }
                return _SwapDeliverForStopAt01Command;
            }
        }

        public bool CanSwapDeliverForStopAt01Command()
        {
            // Each numbered swap is enabled only while that many stop-overs exist.
            return StopAtPlainViewModel.Count >= 1;
        }

        private void SwapDeliverForStopAt01()
        {
            this.SwapDeliverForStopAt(1);
        }

        #endregion
        #region SwapDeliverForStopAt02Command

        private ViewModelCommand _SwapDeliverForStopAt02Command;

        public ViewModelCommand SwapDeliverForStopAt02Command
        {
            get
            {
                if (_SwapDeliverForStopAt02Command == null)
                {
                    _SwapDeliverForStopAt02Command = new ViewModelCommand(this.SwapDeliverForStopAt02, this.CanSwapDeliverForStopAt02Command);
                }
                return _SwapDeliverForStopAt02Command;
            }
        }

        public bool CanSwapDeliverForStopAt02Command()
        {
            return StopAtPlainViewModel.Count >= 2;
        }

        private void SwapDeliverForStopAt02()
        {
            this.SwapDeliverForStopAt(2);
        }

        #endregion
        #region SwapDeliverForStopAt03Command

        private ViewModelCommand _SwapDeliverForStopAt03Command;

        public ViewModelCommand SwapDeliverForStopAt03Command
        {
            get
            {
                if (_SwapDeliverForStopAt03Command == null)
                {
                    _SwapDeliverForStopAt03Command = new ViewModelCommand(this.SwapDeliverForStopAt03, this.CanSwapDeliverForStopAt03Command);
                }
                return _SwapDeliverForStopAt03Command;
            }
        }

        public bool CanSwapDeliverForStopAt03Command()
        {
            return StopAtPlainViewModel.Count >= 3;
        }

        private void SwapDeliverForStopAt03()
        {
            this.SwapDeliverForStopAt(3);
        }

        #endregion
        #region SwapDeliverForStopAt04Command

        private ViewModelCommand _SwapDeliverForStopAt04Command;

        public ViewModelCommand SwapDeliverForStopAt04Command
        {
            get
            {
                if (_SwapDeliverForStopAt04Command == null)
                {
                    _SwapDeliverForStopAt04Command = new ViewModelCommand(this.SwapDeliverForStopAt04, this.CanSwapDeliverForStopAt04Command);
                }
                return _SwapDeliverForStopAt04Command;
            }
        }

        public bool CanSwapDeliverForStopAt04Command()
        {
            return StopAtPlainViewModel.Count >= 4;
        }

        private void SwapDeliverForStopAt04()
        {
            this.SwapDeliverForStopAt(4);
        }

        #endregion
        #region SwapDeliverForStopAt05Command

        private ViewModelCommand _SwapDeliverForStopAt05Command;

        public ViewModelCommand SwapDeliverForStopAt05Command
        {
            get
            {
                if (_SwapDeliverForStopAt05Command == null)
                {
                    _SwapDeliverForStopAt05Command = new ViewModelCommand(this.SwapDeliverForStopAt05, this.CanSwapDeliverForStopAt05Command);
                }
                return _SwapDeliverForStopAt05Command;
            }
        }

        public bool CanSwapDeliverForStopAt05Command()
        {
            return StopAtPlainViewModel.Count >= 5;
        }

        private void SwapDeliverForStopAt05()
        {
            this.SwapDeliverForStopAt(5);
        }

        #endregion
        #region SwapDeliverForStopAt06Command

        private ViewModelCommand _SwapDeliverForStopAt06Command;

        public ViewModelCommand SwapDeliverForStopAt06Command
        {
            get
            {
                if (_SwapDeliverForStopAt06Command == null)
                {
                    _SwapDeliverForStopAt06Command = new ViewModelCommand(this.SwapDeliverForStopAt06, this.CanSwapDeliverForStopAt06Command);
                }
                return _SwapDeliverForStopAt06Command;
            }
        }

        public bool CanSwapDeliverForStopAt06Command()
        {
            return StopAtPlainViewModel.Count >= 6;
        }

        private void SwapDeliverForStopAt06()
        {
            this.SwapDeliverForStopAt(6);
        }

        #endregion
        #region SwapDeliverForStopAt07Command

        private ViewModelCommand _SwapDeliverForStopAt07Command;

        public ViewModelCommand SwapDeliverForStopAt07Command
        {
            get
            {
                if (_SwapDeliverForStopAt07Command == null)
                {
                    _SwapDeliverForStopAt07Command = new ViewModelCommand(this.SwapDeliverForStopAt07, this.CanSwapDeliverForStopAt07Command);
                }
                return _SwapDeliverForStopAt07Command;
            }
        }

        public bool CanSwapDeliverForStopAt07Command()
        {
            return StopAtPlainViewModel.Count >= 7;
        }

        private void SwapDeliverForStopAt07()
        {
            this.SwapDeliverForStopAt(7);
        }

        #endregion
        #region SwapDeliverForStopAt08Command

        private ViewModelCommand _SwapDeliverForStopAt08Command;

        public ViewModelCommand SwapDeliverForStopAt08Command
        {
            get
            {
                if (_SwapDeliverForStopAt08Command == null)
                {
                    _SwapDeliverForStopAt08Command = new ViewModelCommand(this.SwapDeliverForStopAt08, this.CanSwapDeliverForStopAt08Command);
                }
                return _SwapDeliverForStopAt08Command;
            }
        }

        public bool CanSwapDeliverForStopAt08Command()
        {
            return StopAtPlainViewModel.Count >= 8;
        }

        private void SwapDeliverForStopAt08()
        {
            this.SwapDeliverForStopAt(8);
        }

        #endregion
        #region SwapDeliverForStopAt09Command

        private ViewModelCommand _SwapDeliverForStopAt09Command;

        public ViewModelCommand SwapDeliverForStopAt09Command
        {
            get
            {
                if (_SwapDeliverForStopAt09Command == null)
                {
                    _SwapDeliverForStopAt09Command = new ViewModelCommand(this.SwapDeliverForStopAt09, this.CanSwapDeliverForStopAt09Command);
                }
                return _SwapDeliverForStopAt09Command;
            }
        }

        public bool CanSwapDeliverForStopAt09Command()
        {
            return StopAtPlainViewModel.Count >= 9;
        }

        private void SwapDeliverForStopAt09()
        {
            this.SwapDeliverForStopAt(9);
        }

        #endregion
        #region SwapDeliverForStopAt10Command

        private ViewModelCommand _SwapDeliverForStopAt10Command;

        public ViewModelCommand SwapDeliverForStopAt10Command
        {
            get
            {
                if (_SwapDeliverForStopAt10Command == null)
                {
                    _SwapDeliverForStopAt10Command = new ViewModelCommand(this.SwapDeliverForStopAt10, this.CanSwapDeliverForStopAt10Command);
                }
                return _SwapDeliverForStopAt10Command;
            }
        }

        public bool CanSwapDeliverForStopAt10Command()
        {
            return StopAtPlainViewModel.Count >= 10;
        }

        private void SwapDeliverForStopAt10()
        {
            this.SwapDeliverForStopAt(10);
        }

        #endregion

        #endregion
        
        #region SwapReceiptForDeliverCommand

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
            return (ReceiptViewModel.Customer.IsEmpty == false || DeliverViewModel.Customer.IsEmpty == false);
        }

        private void SwapReceiptForDeliver()
        {
            if (ReceiptViewModel.Customer.IsEmpty && DeliverViewModel.Customer.IsEmpty) return;

            // Both customers are read before either is assigned, as in the client and receipt
            // swap.
            var viewmodel = DeliverViewModel;
            var viewmodel2 = ReceiptViewModel;
            var receipt = ReceiptViewModel.Customer;
            var deliver = DeliverViewModel.Customer;
            // Assigning the delivery customer fires the delivery listener, which recomputes the
            // copy and stop-over swap flags.
            viewmodel.Customer = receipt;
            viewmodel2.Customer = deliver;
        }

        #endregion

        #endregion

        /// <summary>
        /// The relay modes are reset after the customer panels are cleared, so a new order starts
        /// with the billing party following the client's account. The receipt follows the client
        /// unless the setting turns this off.
        /// </summary>
        public void Clear()
        {
            // The four customer panels are cleared through their own clear commands, so each runs
            // the same logic as its clear button.
            AccountViewModel.ClearCommand.Execute();
            this.ClientViewModel.ClearCommand.Execute();
            this.DeliverViewModel.ClearCommand.Execute();
            this.ReceiptViewModel.ClearCommand.Execute();
            this.ReceiptScheduleViewModel.Clear();
            this.DeliverScheduleViewModel.Clear();
            this.PaymentViewModel.Clear();
            this.ChargeViewModel.Clear();
            AccountViewModel.CustomerRelayMode = CustomerRelayMode.IsClientAccount;
            if (SystemInfo.DontCopyClientToRecipt)
            {
                ReceiptViewModel.CustomerRelayMode = CustomerRelayMode.None;
            }
            else {
                ReceiptViewModel.CustomerRelayMode = CustomerRelayMode.IsClient;
            }
            this.StopAtPlainViewModel.Clear();
            // If AccountDate is already null, nothing happens. Otherwise its setter resets the tax
            // rate to the one for the server's current date.
            this.AccountDate = null;
            this.CarNumber = "";
            this.AccountNote = "";
            // Clearing restores the configured default note rather than leaving the note empty.
            this.OrderNote = SystemInfo.DefaultOrderNote;
            // Driver notice defaults to on for each new order.
            this.IsDriverNotice = true;
            this.CustomOption.Clear();
        }

        /// <summary>
        /// The row's order_no must be boxed as DeliveryOrderNo for the direct cast to succeed.
        /// Every row read here is typed as a stop-over.
        /// </summary>
        private Customer GetCustomerFromRow(DataRow row)
        {
            // ToInt32 handles the integer columns. Text columns use ToString, and DBNull.ToString
            // returns an empty string, so a null text column becomes empty text.
            return new Customer {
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

        /// <summary>
        /// The client is changed in place when its account id is 0, so the bound client customer
        /// takes the billing party's id as a side effect of building the order.
        /// </summary>
        public SpotOrder GetSpotOrder()
        {
            var client = ClientViewModel.Customer;
            if (client.AccountId == 0)
            {
                // Example: a client with account 0 and a billing party with id 120 is saved with
                // account 120, and the bound client then shows 120 as well.
                client.AccountId = this.AccountViewModel.CustomerId;
            }
            // StopAtTable is null when there is no stop-over list, and AccountDate stays null when
            // no billing date was chosen.
            var ret = new SpotOrder()
            {
                Account = AccountViewModel.Customer,
                Client = client,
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
                AccountDate = AccountDate
            };
            // The route flags are sent only when a map is attached. Otherwise RouteConfig keeps
            // the SpotOrder default.
            if (MapViewModel != null)
            {
                ret.RouteConfig = MapViewModel.RouteConfig.ToBitFlag();
            }
            ret.IsDriverNotice = this.IsDriverNotice;
            ret.CustomOption = CustomOption;
            ret.Tag1 = Tag1;
            ret.CarNumber = CarNumber;
            ret.CarNumber2 = CarNumber2;
            ret.AccountNote = AccountNote;
            ret.OrderNote = OrderNote;
            // A reserve date is set only when the receipt falls on a day after today on the local
            // clock. A receipt later today or in the past leaves ReserveDate unset.
            if (ReceiptScheduleViewModel.Schedule.HasValue)
            {
                // Example: a receipt tomorrow at 09:00 sets ReserveDate, and one today at 23:00
                // does not.
                if (ReceiptScheduleViewModel.Schedule.Value.Date > DateTime.Today)
                {
                    ret.ReserveDate = ReceiptScheduleViewModel.Schedule;
                }
            }
            return ret;
        }

        private void Initialize()
        {
            // The tooltip is built once here from DefaultAccountDateType and is not rebuilt later.
            this.SetToolHintAccountDate();
            this.CurrentDateTime = ServerDate.Now();
            this.IsDorrivoTrans = SystemInfo.IsDorrivoTrans;
            this.IsUseAreaPrice = SystemInfo.IsUseAreaPrice;
            this.IsUseOrderTag1 = SystemInfo.IsUseOrderTag1;
            this.AccountNote = "";
            this.OrderNote = SystemInfo.DefaultOrderNote;
            this.OrderTag1Name = SystemInfo.OrderTag1Name;
            // The timer starts last. CurrentDateTime was set just above, and after that it is
            // refreshed on each tick.
            this.SetDispatcherTimer();
        }

        /// <summary>
        /// Every command's CanExecute is refreshed together, because most depend on IsAccept or
        /// IsAcceptButtonEnabled.
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();
            // ChangeControl and ChangeState stay null without a window, hence the null-conditional
            // calls. Each other getter builds its command on first access, so this call also
            // creates any command not yet built.
            this.ChangeControlCommand?.RaiseCanExecuteChanged();
            this.ChangeStateCommand?.RaiseCanExecuteChanged();
            this.ChargeCommand?.RaiseCanExecuteChanged();
            this.ClearCommand?.RaiseCanExecuteChanged();
            this.CopyCommand?.RaiseCanExecuteChanged();
            this.HistoryCommand?.RaiseCanExecuteChanged();
            this.PreviewCommand?.RaiseCanExecuteChanged();
            this.RegisterCommand?.RaiseCanExecuteChanged();
            this.RequestTransportCommand?.RaiseCanExecuteChanged();
            this.RouteCommand?.RaiseCanExecuteChanged();
            this.GoogleMapCommand?.RaiseCanExecuteChanged();
            this.CopyDeliverToAccountCommand?.RaiseCanExecuteChanged();
            this.CopyReceiptToAccountCommand?.RaiseCanExecuteChanged();
            this.SwapClientForReceiptCommand?.RaiseCanExecuteChanged();
            this.SwapReceiptForDeliverCommand?.RaiseCanExecuteChanged();
            this.SwapDeliverForStopAt01Command?.RaiseCanExecuteChanged();
            this.SwapDeliverForStopAt02Command?.RaiseCanExecuteChanged();
            this.SwapDeliverForStopAt03Command?.RaiseCanExecuteChanged();
            this.SwapDeliverForStopAt04Command?.RaiseCanExecuteChanged();
            this.SwapDeliverForStopAt05Command?.RaiseCanExecuteChanged();
            this.SwapDeliverForStopAt06Command?.RaiseCanExecuteChanged();
            this.SwapDeliverForStopAt07Command?.RaiseCanExecuteChanged();
            this.SwapDeliverForStopAt08Command?.RaiseCanExecuteChanged();
            this.SwapDeliverForStopAt09Command?.RaiseCanExecuteChanged();
            this.SwapDeliverForStopAt10Command?.RaiseCanExecuteChanged();
        }

        private void SetEventListener()
        {
            // Billing panel listener. Once the user edits the billing party, IsPropertyChanged
            // turns true and the relay mode is set to None, so UpdateClient stops overwriting it.
            PropertyChangedWeakEventListener listener = new PropertyChangedWeakEventListener(AccountViewModel, (sender, e) =>
            {
                CustomerViewModel vm = sender as CustomerViewModel;
                if (e.PropertyName == "IsPropertyChanged")
                {
                    if (vm.IsPropertyChanged)
                    {
                        vm.CustomerRelayMode = CustomerRelayMode.None;
                    }
                }
                if (e.PropertyName == "ToOrderNote")
                {
                    if (!string.IsNullOrEmpty(vm.ToOrderNote))
                    {
                        // Text a customer panel wants added to the order note is appended on a new
                        // line, then cleared so the same text is not appended twice. The three
                        // listeners that follow do the same.
                        this.OrderNote = this.OrderNote + "\n" + vm.ToOrderNote;
                        vm.ToOrderNote = null;
                    }
                }
                if (e.PropertyName == "AfterEdit")
                {
                    if (vm.IsAfterEdit)
                    {
                        // AfterEdit is a one-shot flag. It is reset after the refresh so the
                        // refresh runs once per edit.
                        this.UpdateCustomerAfterEdit(vm.CustomerId);
                        vm.IsAfterEdit = false;
                    }
                }
            });
            base.CompositeDisposable.Add(listener);

            // This is a second listener on the client panel. The one added in the ClientViewModel
            // setter handles the receipt panel's read-only state and opens the history.
            PropertyChangedWeakEventListener listener2 = new PropertyChangedWeakEventListener(ClientViewModel, (sender, e) =>
            {
                CustomerViewModel vm = sender as CustomerViewModel;
                if (e.PropertyName == "Customer")
                {
                    this.UpdateClient();
                    // HistoryCommand's CanExecute needs a client id, so it is re-queried after
                    // every client change.
                    HistoryCommand.RaiseCanExecuteChanged();
                }
                if (e.PropertyName == "ToOrderNote")
                {
                    if (!string.IsNullOrEmpty(vm.ToOrderNote))
                    {
                        this.OrderNote = this.OrderNote + "\n" + vm.ToOrderNote;
                        vm.ToOrderNote = null;
                    }
                }
                if (e.PropertyName == "AfterEdit")
                {
                    if (vm.IsAfterEdit)
                    {
                        this.UpdateCustomerAfterEdit(vm.CustomerId);
                        vm.IsAfterEdit = false;
                    }
                }
            });
            base.CompositeDisposable.Add(listener2);

            PropertyChangedWeakEventListener listener3 = new PropertyChangedWeakEventListener(DeliverViewModel, (sender, e) =>
            {
                CustomerViewModel vm = sender as CustomerViewModel;
                if (e.PropertyName == "Customer")
                {
                    // Receipt-to-delivery copying is enabled when either the client or the receipt
                    // is filled. Stop-over swapping needs a delivery customer and at least one
                    // stop-over.
                    this.IsReceiptToDeliverEnabled = (ClientViewModel.Customer.IsEmpty == false || ReceiptViewModel.Customer.IsEmpty == false);
                    this.IsDeliverToStopAtEnabled = (DeliverViewModel.Customer.IsEmpty == false && StopAtPlainViewModel.Count != 0);
                }
                if (e.PropertyName == "ToOrderNote")
                {
                    if (!string.IsNullOrEmpty(vm.ToOrderNote))
                    {
                        this.OrderNote = this.OrderNote + "\n" + vm.ToOrderNote;
                        vm.ToOrderNote = null;
                    }
                }
                if (e.PropertyName == "AfterEdit")
                {
                    if (vm.IsAfterEdit)
                    {
                        this.UpdateCustomerAfterEdit(vm.CustomerId);
                        vm.IsAfterEdit = false;
                    }
                }
            });
            base.CompositeDisposable.Add(listener3);

            PropertyChangedWeakEventListener listener4 = new PropertyChangedWeakEventListener(ReceiptViewModel, (sender, e) =>
            {
                CustomerViewModel vm = sender as CustomerViewModel;
                if (e.PropertyName == "Customer")
                {
                    // Only the copy flag is recomputed here. The stop-over swap flag depends on
                    // the delivery customer and is left to the delivery and count listeners.
                    this.IsReceiptToDeliverEnabled = (ClientViewModel.Customer.IsEmpty == false || ReceiptViewModel.Customer.IsEmpty == false);
                }
                if (e.PropertyName == "ToOrderNote")
                {
                    if (!string.IsNullOrEmpty(vm.ToOrderNote))
                    {
                        this.OrderNote = this.OrderNote + "\n" + vm.ToOrderNote;
                        vm.ToOrderNote = null;
                    }
                }
                if (e.PropertyName == "AfterEdit")
                {
                    if (vm.IsAfterEdit)
                    {
                        this.UpdateCustomerAfterEdit(vm.CustomerId);
                        vm.IsAfterEdit = false;
                    }
                }
            });
            base.CompositeDisposable.Add(listener4);

            // Listeners 5 and 6 subscribe to a single property name with Add, instead of filtering
            // on PropertyName inside one handler.
            PropertyChangedWeakEventListener listener5 = new PropertyChangedWeakEventListener(StopAtPlainViewModel);
            listener5.Add("Count", (sender, e) =>
            {
                var vm = sender as StopAtPlainControlViewModel;
                // The stop-over count drives the charge calculation and the availability of the
                // stop-over swap buttons.
                ChargeViewModel.StopAtCount = vm.Count;
                this.IsDeliverToStopAtEnabled = (DeliverViewModel.Customer.IsEmpty == false && StopAtPlainViewModel.Count != 0);
            });
            base.CompositeDisposable.Add(listener5);

            PropertyChangedWeakEventListener listener6 = new PropertyChangedWeakEventListener(ChargeViewModel);
            listener6.Add("PatternInfo", (sender, e) =>
            {
                // A new charge pattern refreshes the accounts and, for km pricing, the map's
                // pattern.
                this.SetPatternInfo();
            });
            base.CompositeDisposable.Add(listener6);
        }

        /// <summary>
        /// Any missing child view model skips the update. This can happen while SetViewModels is
        /// still assigning them and the Customer listener fires early.
        /// </summary>
        public void SetAccount()
        {
            if (AccountViewModel == null) return;
            if (PaymentViewModel == null) return;
            if (ChargeViewModel == null) return;

            // The billing customer id and the charge pattern id go to the payment panel. Its
            // resulting Account is then handed to the charge panel, so the two lines must stay in
            // this order.
            PaymentViewModel.SetAccont(AccountViewModel.CustomerId, ChargeViewModel.PatternInfo.Id);
            ChargeViewModel.Account = PaymentViewModel.Account;
        }

        /// <summary>
        /// The clock is refreshed once a minute from server time, not from the local clock.
        /// </summary>
        private void SetDispatcherTimer()
        {
            this._dispatcherTimer = new System.Windows.Threading.DispatcherTimer(System.Windows.Threading.DispatcherPriority.Normal);
            // TimeSpan(0, 1, 0) is zero hours, one minute and zero seconds.
            this._dispatcherTimer.Interval = new System.TimeSpan(0, 1, 0);
            // The tick handler is attached through a Livet weak listener kept in
            // CompositeDisposable, whose remove lambda detaches OnTimerTick when that listener is
            // disposed.
            this.CompositeDisposable.Add(
                new Livet.EventListeners.WeakEvents.LivetWeakEventListener<EventHandler, EventArgs>(
                h => new EventHandler(h.Invoke),
                h => this._dispatcherTimer.Tick += OnTimerTick,
                h => this._dispatcherTimer.Tick -= OnTimerTick,
                OnTimerTick));
            // The first tick comes one minute after Start. Initialize has already set the clock
            // once.
            this._dispatcherTimer.Start();
        }

        private void SetEventListenerMap()
        {
            PropertyChangedWeakEventListener listener = new PropertyChangedWeakEventListener(MapViewModel);
            // The map raises AddMinutes as a one-shot signal. Resetting it to false after the
            // schedule update lets the next raise fire again.
            listener.Add("AddMinutes", (sender, e) =>
            {
                MapWpfControlViewModel vm = sender as MapWpfControlViewModel;
                if (vm.AddMinutes)
                {
                    this.SetScheduleDeliverMinutes();
                    // Setting AddMinutes to false raises the property again, but this handler
                    // ignores that second event because the flag is now false.
                    vm.AddMinutes = false;
                }
            });
            base.CompositeDisposable.Add(listener);
        }

        private void SetEventListenerStopAt()
        {
            PropertyChangedWeakEventListener listener = new PropertyChangedWeakEventListener(StopAtViewModel);

            listener.Add("AfterEdit", (sender, e) =>
            {
                StopAtControlViewModel vm = sender as StopAtControlViewModel;
                if (vm.AfterEdit)
                {
                    // The stop-over editor supplies the edited customer through TemporaryCustomer.
                    // Its Id decides which slots are refreshed.
                    this.UpdateCustomerAfterEdit(vm.TemporaryCustomer.Id);
                    vm.AfterEdit = false;
                }
            });

            base.CompositeDisposable.Add(listener);
        }

        /// <summary>
        /// The account is always refreshed. The map pattern and calculation type are applied only
        /// for a "km" base unit, compared without regard to case, and only when a map is attached.
        /// </summary>
        public void SetPatternInfo()
        {
            this.SetAccount();
            // Passing true to string.Compare ignores case, so "KM" and "Km" also match. A null
            // BaseUnit compares as unequal and returns here.
            if (string.Compare(ChargeViewModel.BaseUnit, "km", true) != 0)
            {
                return;
            }
            if (MapViewModel == null) return;
            var info = ChargeViewModel.PatternInfo;
            MapViewModel.PatternId = info.Id;
            MapViewModel.SetCalculateType(info.CalculateType, info.Tallway);
        }

        /// <summary>
        /// One dispatch document is reused across repeated opens for the same order, with notes and
        /// driver refreshed each time. An unset schedule becomes DateTime.MinValue.
        /// </summary>
        private void SetRequestTransport(RequestTransportViewModel viewModel)
        {
            if (_RequestTranporter == null)
            {
                // Created once with today's local date as its issue date and the operator's
                // sender. Later calls keep these values and only refresh notes and driver.
                _RequestTranporter = new RequestTranporter() { IssueDate = System.DateTime.Today, ReportTitle = "配車指示書", Sender = this.OperatorInfo.Sender };
            }
            _RequestTranporter.DeliverNote = this.DeliverViewModel.Note;
            _RequestTranporter.ReceiptNote = this.ReceiptViewModel.Note;
            _RequestTranporter.OrderNote = this.OrderNote;
            if (this.DriverViewModel.Driver == null)
            {
                _RequestTranporter.DriverInfo = "";
            }
            else { 
                _RequestTranporter.SetDriverData(this.DriverViewModel.Driver.DriverId);
            }
            viewModel.RequestTranporter = _RequestTranporter;
            viewModel.DeliverDate = this.DeliverScheduleViewModel.Schedule.GetValueOrDefault();
            viewModel.ReceiptDate = this.ReceiptScheduleViewModel.Schedule.GetValueOrDefault();
            SetRequestTransportCustomers(viewModel);
        }

        /// <summary>
        /// Stops are listed in the order receipt, stop-overs, delivery. Receipts keep only the
        /// Receipt type, and everything else, including stop-overs, goes to Delivers. Empty receipt
        /// or delivery customers are left out.
        /// </summary>
        private void SetRequestTransportCustomers(RequestTransportViewModel viewModel)
        {
            // Declared as IEnumerable but built as a List, so each Add casts it back to List.
            IEnumerable<LightweightCustomer> lightweights = new List<LightweightCustomer>();
            
            var receipt = ReceiptViewModel.Customer;
            // Name and address parts are joined with a space and Trim drops it when a trailing
            // part is empty. OrderNo is the customer's DeliveryOrderNo cast to int.
            if (receipt != null && !receipt.IsEmpty)
            {
                (lightweights as List<LightweightCustomer>).Add(
                new LightweightCustomer()
                {
                    Address = (receipt.PrefectureName + receipt.Address + " " + receipt.SubAddress).Trim(),
                    Name = (receipt.Name + " " + receipt.Branch).Trim(),
                    Person = receipt.Person,
                    Telephone = receipt.Telephone,
                    OrderNo = (int)receipt.OrderNo,
                    StopAtType = StopAtType.Receipt
                }
                );
            }
            if (StopAtPlainViewModel.StopAtList != null)
            {
                // Stop-over rows take the prefecture text from juusho1, which SetRowFromCustomer
                // fills from PrefectureName. The stop type is read from tachiyori_kubun_id and
                // cast through byte to StopAtType.
                foreach (DataRow row in StopAtPlainViewModel.StopAtList.Table.AsEnumerable())
                {
                    (lightweights as List<LightweightCustomer>).Add(
                    new LightweightCustomer()
                    {
                        Address = string.Format("{0}{1} {2}", row["juusho1"], row["juusho2"], row["juusho3"]).Trim(),
                        Name = string.Format("{0} {1}", row["kokyaku_mei"], row["shiten_mei"]).Trim(),
                        Person = row["tantousha_mei"].ToString(),
                        Telephone = row["tel"].ToString(),
                        OrderNo = row.ToInt32("order_no"),
                        StopAtType = (StopAtType)(byte)row.ToInt32("tachiyori_kubun_id")
                    }
                    );
                }
            }
            var deliver = DeliverViewModel.Customer;
            if (deliver != null && !deliver.IsEmpty)
            {
                (lightweights as List<LightweightCustomer>).Add(
                new LightweightCustomer()
                {
                    Address = (deliver.PrefectureName + deliver.Address + " " + deliver.SubAddress).Trim(),
                    Name = (deliver.Name + " " + deliver.Branch).Trim(),
                    Person = deliver.Person,
                    Telephone = deliver.Telephone,
                    OrderNo = (int)deliver.OrderNo,
                    StopAtType = StopAtType.Deliver
                }
                );
            }
            // The Where results are deferred queries over the shared list, so they reflect the
            // list as it stands when enumerated.
            viewModel.Receipts = lightweights.Where(c => c.StopAtType == StopAtType.Receipt);
            viewModel.Delivers = lightweights.Where(c => c.StopAtType != StopAtType.Receipt);
        }

        private void SetRowFromCustomer(DataRow row, Customer customer)
        {
            // The row keeps its own kokyaku_code and order_no, since neither is written here, so
            // its place in the stop-over order does not change.
            row["id"] = customer.Id;
            row["account_id"] = customer.AccountId;
            row["kokyaku_mei"] = customer.Name;
            row["kokyaku_mei_kana"] = customer.Kana;
            row["yuubin_bangou"] = customer.Zipcode;
            // The combined address column is filled alongside the separate parts so the row's
            // display stays consistent. The prefecture is omitted as SystemInfo decides.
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
            // AcceptChanges marks the row unchanged, so a swap or refresh does not appear as a
            // user edit of the stop-over table.
            row.AcceptChanges();
        }

        /// <summary>
        /// If the receipt time is unset, it is first set to server time plus the configured default
        /// minutes. Delivery is then receipt plus the map's travel minutes. For example, a 10:00
        /// receipt with 45 travel minutes gives a 10:45 delivery.
        /// </summary>
        public void SetScheduleDeliverMinutes()
        {
            if (this.ReceiptScheduleViewModel.Schedule.HasValue == false)
            {
                // Example: a default of 30 minutes at server time 14:10 gives a 14:40 receipt.
                this.ReceiptScheduleViewModel.Schedule = ServerDate.Now().AddMinutes(SystemInfo.DefReceiptSchduleMinuits);
            }

            // MapViewModel must be set. This method is reached from the map's AddMinutes listener,
            // which exists only once a map is assigned.
            this.DeliverScheduleViewModel.Schedule = this.ReceiptScheduleViewModel.Schedule.GetValueOrDefault().AddMinutes(this.MapViewModel.Minutes);
        }

        protected override void SetTitle()
        {
            // Reads the base class's backing field. With no operator, the title is left as it was.
            // Example: division A and operator B give "伝票登録 - [A - B]".
            if (_OperatorInfo != null)
            {
                this.Title = "伝票登録 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }

        /// <summary>
        /// The tooltip names the configured default billing basis. An unlisted type leaves the
        /// "{0}" placeholder in the text.
        /// </summary>
        private void SetToolHintAccountDate()
        {
            string text = "請求基準日を設定します。\nシステムは通常 「{0}」を請求基準日に設定しますが、\n請求基準日を任意に設定した場合、ユーザー設定を優先します。";
            switch (SystemInfo.DefaultAccountDateType)
            {
                case DefaultAccountDateType.DeliverDate:
                    text = string.Format(text, "配車日");
                    break;
                case DefaultAccountDateType.FinishDate:
                    text = string.Format(text, "配送完了日");
                    break;
                case DefaultAccountDateType.ReceiptDate:
                    text = string.Format(text, "引取完了日");
                    break;
                case DefaultAccountDateType.RegistDate:
                    text = string.Format(text, "登録日");
                    break;
            }
            this.ToolHintAccountDate = text;
        }

        private void SetViewModels()
        {
            // The billing, delivery and receipt panels are given the client panel, which they
            // relay from, so the client must be created first.
            this.ClientViewModel = new CustomerViewModel(OperatorInfo) { CustomerType = CustomerType.Client, IsUseCopyToOrderNote = true };
            this.AccountViewModel = new CustomerViewModel(OperatorInfo) { ClientViewModel = ClientViewModel, CustomerType = CustomerType.Account, IsUseCopyToOrderNote = true };
            this.DeliverViewModel = new CustomerViewModel(OperatorInfo) { ClientViewModel = ClientViewModel, CustomerType = CustomerType.Deliver, IsUseCopyToOrderNote = true };
            this.ReceiptViewModel = new CustomerViewModel(OperatorInfo) { ClientViewModel = ClientViewModel, CustomerType = CustomerType.Receipt, IsUseCopyToOrderNote = true };
            // Each schedule panel is given the stop it belongs to through DeliveryOrderNo.
            this.ReceiptScheduleViewModel = new ScheduleViewModel() { DeliveryOrderNo = DeliveryOrderNo.Receipt };
            this.DeliverScheduleViewModel = new ScheduleViewModel() { DeliveryOrderNo = DeliveryOrderNo.Deliver };
            this.PaymentViewModel = new PaymentViewModel();
            this.ChargeViewModel = new ChargeViewModel(OperatorInfo);
            this.DriverViewModel = new DriverControlViewModel(OperatorInfo);
            this.StopAtPlainViewModel = new StopAtPlainControlViewModel();

            // Any change of billing customer refreshes the payment account and the charge account.
            PropertyChangedWeakEventListener listener = new PropertyChangedWeakEventListener(AccountViewModel);
            listener.Add("Customer", (sender, e) =>
            {
                this.SetAccount();
            });
            base.CompositeDisposable.Add(listener);
        }

        private void UpdateCustomerAfterEdit(int customerId)
        {
            // Customer.Create is called once for the edited id. Each matching panel gets its own
            // deep copy, while stop-over rows are written from this loaded instance.
            Customer customer = Customer.Create(customerId);
            // Example: if the client and the delivery both hold customer 57, both are replaced,
            // and a receipt with another id is left alone.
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
            // A customer edited from any slot is refreshed in every slot that holds the same id,
            // including stop-over rows and the billing party. Each view model receives its own
            // deep copy so later edits in one slot do not change another.
            if (StopAtPlainViewModel.StopAtList != null)
            {
                DataTable stopAtTable = StopAtPlainViewModel.StopAtList.Table;
                if (stopAtTable.Rows.Count > 0)
                {
                    // Rows are compared by the id column, read through GetCustomerFromRow.
                    foreach (DataRow row in stopAtTable.AsEnumerable())
                    {
                        if (GetCustomerFromRow(row).Id == customerId)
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

        /// <summary>
        /// Choosing a client pushes it into each slot whose relay mode is Client. In Account mode
        /// the billing party is instead loaded from the client's own account id. A slot the user
        /// has edited is in mode None and is left alone.
        /// </summary>
        private void UpdateClient()
        {
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                //  発・着の同期
                if (ReceiptViewModel.CustomerRelayMode == CustomerRelayMode.IsClient)
                {
                    // Each relay target gets a separate deep copy, so editing the receipt
                    // afterwards does not change the client.
                    ReceiptViewModel.Customer = CommonModule.DeepCopy(ClientViewModel.Customer);
                }
                //  配・着の同期
                if (DeliverViewModel.CustomerRelayMode == CustomerRelayMode.IsClient)
                {
                    DeliverViewModel.Customer = CommonModule.DeepCopy(ClientViewModel.Customer);
                }
                //  支払先の同期
                if (AccountViewModel.CustomerRelayMode == CustomerRelayMode.IsClient)
                {
                    AccountViewModel.Customer = CommonModule.DeepCopy(ClientViewModel.Customer);
                }
                else if (AccountViewModel.CustomerRelayMode == CustomerRelayMode.IsClientAccount)
                {
                    // An account id of 0 still goes through Customer.Create.
                    var account = Customer.Create(ClientViewModel.Customer.AccountId);
                    AccountViewModel.Customer = account;
                }
                //  パターンの同期

                var patternId = ClientViewModel.Customer.DefaultPatternId;
                if (patternId != 0)
                {
                    var patterns = from p in ChargeViewModel.Patterns
                                   where p.Id == patternId
                                   select p;
                    var found = patterns.FirstOrDefault();
                    if (found != null) ChargeViewModel.PatternInfo = found;
                }
            }
            finally
            {
                // The wait cursor is cleared even if loading the billing party or the pattern
                // throws.
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// The checks run in a fixed order and stop at the first failure, so the user sees at most
        /// one message per attempt.
        /// </summary>
        public bool Validate()
        {
            bool ret = false;
            if (ValidateAccountDate() == false) return ret;
            if (ValidateCustomerLocked() == false) return ret;
            if (ValidateCustomers() == false) return ret;
            if (ValidateAccount() == false) return ret;
            if (ValidateSchedule() == false) return ret;
            if (ValidateDriver() == false) return ret;
            // The out-of-hours check uses the receipt schedule and falls back to the server's
            // current time when none is set.
            if (ValidateOpenHours(ReceiptScheduleViewModel.Schedule, ChargeViewModel.Charge.PriceExtra) == false) return ret;
            ret = true;
            return ret;
        }

        /// <summary>
        /// An unsaved billing party, with id 0, is accepted as is. A saved one is compared with its
        /// stored record, and any business difference means it is saved as a new customer once the
        /// user agrees.
        /// </summary>
        public bool ValidateAccount()
        {
            //  Accountが登録されていなかったら処理を抜ける
            var account = AccountViewModel.Customer;
            // An id of 0 means a billing party not yet saved, so there is no stored record to
            // compare with.
            if (account.Id == 0) return true;
            //  Accountのバリデート
            //  Account情報に異動があるか調べる。
            if (Customer.Create(account.Id).BusinessEqual(account))
            {
                //  異動がなければ処理を抜ける
                return true;
            }

            //  Account情報に異動があれば、新規として登録をユーザーに選択してもらう
            var hwnd = new WindowInteropHelper(_Window);
            // SHMessageBoxCheck returns the button id: 6 for Yes, 7 for No, 2 for Cancel. Once the
            // user suppresses the box it returns the default passed in, here 0, which counts as
            // agreement.
            int ret = NativeMethods.SHMessageBoxCheck(hwnd.Handle,
                                    "請求先の顧客情報が変更されました。新しい顧客として登録します。\n新しい顧客で登録した場合、\n\n・支払方法 = 現金\n・顧客値引 = 0円\n\nに設定されます。\n「はい」なら新規で登録、「いいえ」なら登録を中断します。",
                                    "請求先の検証",
                                    MessageBoxYesNo,
                                    MessageBoxResultNone,
                                    "Belmeren.Mivetia.Order.OrderViewModel.ValidateAccount");
            if (ret == MessageBoxResultNo || ret == MessageBoxResultCancel) return false;
            // Clearing the id makes the edited billing party register as a new customer. The
            // payment way and the charge account are then reset to match the new customer.
            account.Id = 0;
            AccountViewModel.Customer = account;
            PaymentViewModel.PaymentWay = PaymentWay.Cash;

            // SetAccount recomputes the payment and charge accounts for the billing party now
            // marked as new.
            this.SetAccount();
            return true;
        }

        public bool ValidateAccountDate()
        {
            // The billing date is required only when SystemInfo turns this check on.
            if (SystemInfo.IsValidateAccountDate == false) return true;
            if (AccountDate.HasValue == false)
            {
                var win = new Window() { Topmost = true };
                MessageBox.Show(win, "請求基準日が設定されていません。確認してください。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                win.Close();
                return false;
            }
            return true;
        }

        public bool ValidateCustomerLocked()
        {
            if (SystemInfo.IsCustomerLocked == false) return true;
            // One owner window serves all the messages below and is closed on every return path.
            var win = new Window() { Topmost = true };
            // The null-conditional turns a null customer into null, and null compared with 0 is
            // false. A missing customer therefore passes this check, and only a customer with id 0
            // fails.
            if (ClientViewModel.Customer?.Id == 0)
            {
                MessageBox.Show(win, "依頼主が登録されてない顧客です。確認してください。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                win.Close();
                return false;
            }
            if (ReceiptViewModel.Customer?.Id == 0)
            {
                MessageBox.Show(win, "荷受先が登録されてない顧客です。確認してください。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                win.Close();
                return false;
            }
            if (DeliverViewModel.Customer?.Id == 0)
            {
                MessageBox.Show(win, "荷届先が登録されてない顧客です。確認してください。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                win.Close();
                return false;
            }
            if (AccountViewModel.Customer?.Id == 0)
            {
                MessageBox.Show(win, "請求先が登録されてない顧客です。確認してください。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                win.Close();
                return false;
            }
            if (StopAtPlainViewModel?.StopAtList != null)
            {
                // Each stop-over row's id is cast directly to int, so the column must hold
                // non-null int values.
                if (StopAtPlainViewModel.StopAtList.Cast<DataRowView>().Any(row => (int)row["id"] == 0))
                {
                    MessageBox.Show(win, "立寄先に登録されてない顧客が存在します。確認してください。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                    win.Close();
                    return false;
                }
            }
            win.Close();
            return true;
        }

        public bool ValidateCustomers()
        {
            // The panels are checked in the order client, receipt, delivery, billing, and each
            // failure shows that panel's own ErrorMessage.
            if (ClientViewModel.ValidateInput() == false)
            {
                var win = new Window() { Topmost = true };
                MessageBox.Show(win, this.ClientViewModel.ErrorMessage, "伝票登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                win.Close();
                return false;
            }
            if (ReceiptViewModel.ValidateInput() == false)
            {
                var win = new Window() { Topmost = true };
                MessageBox.Show(win, this.ReceiptViewModel.ErrorMessage, "伝票登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                win.Close();
                return false;
            }
            if (DeliverViewModel.ValidateInput() == false)
            {
                var win = new Window() { Topmost = true };
                MessageBox.Show(win, this.DeliverViewModel.ErrorMessage, "伝票登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                win.Close();
                return false;
            }
            if (AccountViewModel.ValidateInput() == false)
            {
                var win = new Window() { Topmost = true };
                MessageBox.Show(win, this.AccountViewModel.ErrorMessage, "伝票登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                win.Close();
                return false;
            }
            return true;
        }

        public bool ValidateDriver()
        {
            // With no driver chosen, the user must confirm. If the box has been suppressed, the
            // default of 0 lets registration continue.
            if (this.DriverViewModel.Driver != null) return true;

            // Same owner handle as in ValidateAccount, so _Window has to be set here as well.
            var hwnd = new WindowInteropHelper(_Window);
            int ret = NativeMethods.SHMessageBoxCheck(hwnd.Handle,
                                    "配送者が指定されていませんがよろしいですか?",
                                    "配送者の確認",
                                    MessageBoxYesNo,
                                    MessageBoxResultNone,
                                    "Belmeren.Mivetia.Order.OrderWindow.ValidateDriver");
            if (ret == MessageBoxResultNo || ret == MessageBoxResultCancel) return false;
            return true;
        }

        public bool ValidateOpenHours(DateTime? date, decimal? price)
        {
            bool ret = true;
            // The parameter is a local copy of the nullable value, so filling in the server time
            // does not change the caller's schedule.
            if (date.HasValue == false)
            {
                date = ServerDate.Now();
            }
            // A prompt appears only when the time is outside opening hours and no surcharge is
            // set. A null surcharge counts as zero. The default answer is No, so dismissing the
            // prompt stops registration.
            if (OpenHoursValidater.Validate(date) == false && price.GetValueOrDefault() == decimal.Zero)
            {
                // Example: out of hours with a surcharge of 500 passes with no prompt, and with a
                // null or zero surcharge the prompt appears.
                var owner = new Window() { Topmost = true };
                var answer = MessageBox.Show(owner,
                "営業時間外の配送ですが、割増料金が設定されていません。よろしいですか?",
                "登録確認",
                MessageBoxButton.YesNo,
                MessageBoxImage.None,
                MessageBoxResult.No);
                owner.Close();
                if (answer == MessageBoxResult.No)
                {
                    ret = false;
                }
            }
            return ret;
        }

        /// <summary>
        /// An unset schedule counts as the server's current time. For example, a receipt at 15:00
        /// with no delivery time entered fails after 15:00 server time.
        /// </summary>
        public bool ValidateSchedule()
        {
            // Server time is read once, so two unset schedules get the same instant and compare
            // equal, which passes.
            DateTime now = ServerDate.Now();
            var receiptSchedule = this.ReceiptScheduleViewModel.Schedule == null ? now : this.ReceiptScheduleViewModel.Schedule;
            var deliverSchedule = this.DeliverScheduleViewModel.Schedule == null ? now : this.DeliverScheduleViewModel.Schedule;

            // Equal times pass, and only a receipt strictly later than the delivery fails. Both
            // values are non-null here, so the lifted comparison always has two operands.
            if (receiptSchedule > deliverSchedule)
            {
                var win = new Window() { Topmost = true };
                MessageBox.Show(win, "荷受予定時刻が荷届予定時刻より後に指定されています。\n予定時刻を確認ください", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Warning);
                win.Close();
                return false;
            }
            return true;
        }
    }
}
