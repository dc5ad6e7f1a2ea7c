/*
 * Drives a single order-entry screen for spot delivery slips through four modes: wait, accept (new
 * entry), select (read-only view of a list entry) and modify. Each mode sets which controls are
 * editable and installs a function-key set through _mediator. The client, pickup and deliver
 * customer controls raise Changed and Fixed events. Their handlers unlock the next section, set
 * map points and start route searches, and OnMapEndSearch writes the route results into the charge
 * control. During bulk loads, the flags _isChangeToSelect, _isFixedMapSearch and _hitoryFixed,
 * together with charge.IsLockEvent, mute those handlers. A save copies the screen into _order with
 * SetOrder and builds an OrderRegister with CreateRegister. It then calls Order.RegistSpot for a
 * new slip, or UpdateCore inside one transaction for an existing slip, after a chain of Validate
 * methods that stops at the first refusal.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.dss.Map;
using Belmeren.Mivetia.Common;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;
using Message = Belmeren.Tools.Utilities.Message;

namespace Belmeren.Mivetia.Order2
{
    /// <summary>
    /// The constructor below calls InitializeComponent itself. The attribute only tags the class
    /// for designer tooling.
    /// </summary>
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class OrderForm : BaseOrderForm2
    {
        /// <summary>
        /// Win32 message box style and reply codes, used with SHMessageBoxCheck. MbOk shows one OK
        /// button and MbYesNo shows Yes and No.
        /// </summary>
        private const int MbOk = 0;
        private const int MbYesNo = 4;
        /// <summary>
        /// Replies that the checks below treat as a refusal. Any other reply, including Yes and the
        /// default that SHMessageBoxCheck returns when the box is suppressed, counts as agreement.
        /// </summary>
        private const int IdCancel = 2;
        private const int IdNo = 7;

        /// <summary>
        /// Add while waiting or accepting, Modify once a slip is loaded. It drives the title, the
        /// visibility of the update labels, the EditType each customer control gets, and the
        /// branches in SetOrder, OnReceiptFixed and ValidateBillWash.
        /// </summary>
        private EditType _editType;
        /// <summary>
        /// When true, Close asks before closing. ChangeToSelect clears it on a load failure, so its
        /// forced close runs without a prompt.
        /// </summary>
        private bool _isCloseMessage = true;
        /// <summary>
        /// Starts true, so the first ChangeToWait from OnLoad clears the form without asking.
        /// ChangeToWait sets it false at its end, and Regist sets it true again before its own
        /// reset.
        /// </summary>
        private bool _isInit = true;
        /// <summary>
        /// Set by both history copy methods and reset in OnHistoryFixed's finally block. While it
        /// is true, OnMapEndSearch takes prices from the history control and not from the route.
        /// </summary>
        private bool _hitoryFixed;
        /// <summary>
        /// True only while ChangeToSelect runs. The tax, sales, pattern and account handlers check
        /// it, so loading a stored slip does not recalculate values already saved.
        /// </summary>
        private bool _isChangeToSelect;
        /// <summary>
        /// Readonly and set only by the bool constructor. An interrupt form opens the registration
        /// date for editing, uses the driver panel and registers the slip as finished.
        /// </summary>
        private readonly bool _isInterrupt;
        /// <summary>
        /// Built lazily by SetRequestTransport for a slip that has no id yet, and kept so that
        /// repeated requests reuse it. Regist stamps it with the new order id. Select, wait and
        /// Clear drop it.
        /// </summary>
        private RequestTranporter _RequestTranporter;
        /// <summary>
        /// Replaced on every ValidateBillWash call that reaches the bill check.
        /// </summary>
        private BillWasher _washer;
        /// <summary>
        /// Created on demand by SetDriverControl. At most one of these two panels sits in tblRider
        /// at a time, and the other instance is kept for reuse.
        /// </summary>
        private AgreedControl _AgreedControl;
        /// <summary>
        /// Released explicitly in Dispose and in ChangeToWait, because SetDriverControl can take it
        /// out of the table, which leaves it without a parent to release it.
        /// </summary>
        private DriverControl _driverControl;
        /// <summary>
        /// Owns the components created with it in InitializeComponent, such as the timer and the Gc
        /// editors. It is released in Dispose.
        /// </summary>
        private global::System.ComponentModel.IContainer components;

        internal global::System.Windows.Forms.TableLayoutPanel tlpHeader;
        internal global::System.Windows.Forms.TableLayoutPanel tblBase;
        internal global::Belmeren.Tools.Controls2.ExGcDate dateRegist;
        internal global::System.Windows.Forms.TextBox txtOrderCode;
        internal global::System.Windows.Forms.TableLayoutPanel tlpCommands;
        /// <summary>
        /// btn01 to btn12 are given to _mediator in SetControls, and each mode's factory decides
        /// what they do. btn01 is also focused after ChangeToWait and disabled for deleted slips in
        /// SetPageInfo.
        /// </summary>
        internal FunctionButton btn01;
        internal FunctionButton btn04;
        internal FunctionButton btn03;
        internal FunctionButton btn02;
        internal FunctionButton btn09;
        internal FunctionButton btn08;
        internal FunctionButton btn07;
        internal FunctionButton btn06;
        internal FunctionButton btn05;
        internal FunctionButton btn12;
        internal FunctionButton btn11;
        internal FunctionButton btn10;
        internal global::System.Windows.Forms.TableLayoutPanel tlpBottom;
        internal global::System.Windows.Forms.TableLayoutPanel tblRider;
        internal global::System.Windows.Forms.TableLayoutPanel tblNote;
        internal global::System.Windows.Forms.CheckBox chkTuuchi;
        internal global::Belmeren.Tools.Controls2.ExGcTextBox txtNoteOrder;
        internal global::Belmeren.Tools.Controls2.ExGcTextBox txtNoteAccount;
        /// <summary>
        /// Ticks every 1000 ms. It runs only in accept mode on a normal form, where OnTimerTick
        /// keeps dateRegist at the current time.
        /// </summary>
        internal global::System.Windows.Forms.Timer tmrRegist;
        internal global::GrapeCity.Win.Editors.DropDownButton dwnRegDate;
        /// <summary>
        /// The four party controls. Client, pickup and deliver feed the route and the slip.
        /// cstAccount is the bill customer that the account buttons copy parties into.
        /// </summary>
        internal CustomerControl cstClient;
        internal CustomerControl cstReceipt;
        internal CustomerControl cstDeliver;
        internal CustomerControl cstAccount;
        internal AccountButtonsControl accountButtons;
        /// <summary>
        /// Pickup and deliver schedules. Their Scheduler objects go straight into the register, and
        /// the delivery time is derived from the pickup time in OnReceiptScheduleChanged and
        /// OnMapAddClick.
        /// </summary>
        internal ScheduleControl schReceipt;
        internal ScheduleControl schDeliver;
        /// <summary>
        /// Payment account for the bill customer. SetAccont reloads it whenever the bill customer
        /// or the price pattern changes, and charge.Account is then copied from it.
        /// </summary>
        internal PaymentControl Payment;
        internal global::System.Windows.Forms.Label lblStatusName;
        internal global::System.Windows.Forms.Label lblStatus;
        /// <summary>
        /// Price pattern, quantities and prices. Route results, history copies and the stop count
        /// flow into it, and its ChargeChanged event drives the driver panel's sales.
        /// </summary>
        internal ChargeControl charge;
        internal global::System.Windows.Forms.Label _lblAccountDate;
        /// <summary>
        /// The designer field behind the dateAccount property. Code elsewhere goes through the
        /// property, so the ValueChanged handler moves along with the control.
        /// </summary>
        internal global::Belmeren.Tools.Controls2.ExGcDate _dateAccount;
        internal global::GrapeCity.Win.Editors.GcIme GcIme1;
        internal global::GrapeCity.Win.Editors.DropDownButton DropDownButton1;
        internal global::System.Windows.Forms.CheckBox chkTag1;
        internal global::Belmeren.Tools.Controls2.ExGcTextBox txtCarNumber;
        internal global::System.Windows.Forms.Label lblCarNumber;
        internal global::System.Windows.Forms.Label lblDateUpdate;
        internal global::System.Windows.Forms.Label lblUpdateDate;
        internal global::System.Windows.Forms.Label lblUpdaterName;
        internal global::System.Windows.Forms.Label lblUpdater;
        internal global::Belmeren.Tools.Controls2.ExGcTextBox txtCarNumber2;
        internal global::System.Windows.Forms.Label lblCarNumber2;
        internal global::System.Windows.Forms.CheckBox chkHighwayNight;
        internal global::System.Windows.Forms.CheckBox chkHighwayClient;
        internal System.Windows.Forms.Label lblBranch;
        /// <summary>
        /// Branch selector whose first entry is a blank Branch added in OnLoad. ValueMember is Id,
        /// so SelectedValue carries the branch id into SetOrder.
        /// </summary>
        internal BizComboBox cboBranch;

        public OrderForm()
        {
            // Double buffering with user paint, with all painting done in WM_PAINT, so the nested
            // tables redraw without flicker during the many SuspendLayout and ResumeLayout passes.
            SetStyle(ControlStyles.DoubleBuffer, true);
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            // Builds every control and wires most event handlers. The two lines below depend on
            // the fields it creates.
            InitializeComponent();

            // Assigning through the setter removes the ValueChanged handler that
            // InitializeComponent added and then adds it again. The net result is one subscription
            // on the same control.
            this.dateAccount = this._dateAccount;
            this.lblAccountDate = this._lblAccountDate;
            // The Name is kept equal to the property name, so lookups by name match the property
            // and not the field.
            this._dateAccount.Name = nameof(this.dateAccount); // インスタンスのNameプロパティをプロパティ名と一致させておく
            this._lblAccountDate.Name = nameof(this.lblAccountDate);
        }

        public OrderForm(bool isInterrupt) : this()
        {
            // The only place _isInterrupt can be set, because the field is readonly.
            _isInterrupt = isInterrupt;
            // Sets the inherited customer search style to Master on interrupt forms. The
            // parameterless constructor leaves it as the base sets it.
            _searchStyle = CustomerSearchStyle.Master;
        }

        protected override void Dispose(bool disposing)
        {
            try
            {
                // Only managed disposal releases the driver panel and the designer container. The
                // driver panel is released here because it may no longer sit in any control tree.
                if (disposing)
                {
                    _driverControl?.Dispose();
                    components?.Dispose();
                }
            }
            finally
            {
                // In finally, so base cleanup still runs if a child's Dispose throws.
                base.Dispose(disposing);
            }
        }

        public global::System.Windows.Forms.Label lblAccountDate
        {
            // Synchronized makes each accessor lock on the form instance for the duration of the
            // call.
            [MethodImpl(MethodImplOptions.Synchronized)]
            get => _lblAccountDate;
            [MethodImpl(MethodImplOptions.Synchronized)]
            set => _lblAccountDate = value;
        }

        public global::Belmeren.Tools.Controls2.ExGcDate dateAccount
        {
            // Same locking as lblAccountDate. The getter returns the control as it is, without
            // copying it.
            [MethodImpl(MethodImplOptions.Synchronized)]
            get => _dateAccount;
            // The setter moves the ValueChanged handler to the new control, so the handler is
            // never attached twice or left on the old control.
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_dateAccount != null)
                {
                    _dateAccount.ValueChanged -= OnDateAccountChanged;
                }

                _dateAccount = value;
                if (_dateAccount != null)
                {
                    _dateAccount.ValueChanged += OnDateAccountChanged;
                }
            }
        }

        #region オーバーライド

        /// <summary>
        /// Replacing the history control moves the Closed and Fixed handlers. Assigning null
        /// unhooks them.
        /// </summary>
        protected HistoryControl _historyControl
        {
            // Reads the inherited dg field. The setter below keeps the Closed and Fixed handlers
            // on whatever instance is stored.
            [MethodImpl(MethodImplOptions.Synchronized)]
            get => dg;
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (dg != null)
                {
                    dg.Closed -= OnHistoryClosed;
                    dg.Fixed -= OnHistoryFixed;
                }

                dg = value;
                if (dg != null)
                {
                    dg.Closed += OnHistoryClosed;
                    dg.Fixed += OnHistoryFixed;
                }
            }
        }

        /// <summary>
        /// The same handler swap for the map. Setting null unhooks AddClick and EndSearch.
        /// </summary>
        protected override MapControl _mapControl
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get => base._mapControl;
            // Storage stays in the base property, so base code and this form see the same map
            // instance. Only the handler swap is added here.
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (base._mapControl != null)
                {
                    base._mapControl.AddClick -= OnMapAddClick;
                    base._mapControl.EndSearch -= OnMapEndSearch;
                }

                // The old instance is unhooked before the swap, so a disposed map cannot call
                // OnMapAddClick or OnMapEndSearch.
                base._mapControl = value;
                if (base._mapControl != null)
                {
                    base._mapControl.AddClick += OnMapAddClick;
                    base._mapControl.EndSearch += OnMapEndSearch;
                }
            }
        }

        protected override void EventFormKeyDown(object sender, KeyEventArgs e)
        {
            // Every key goes to the mediator, which maps it to the function button of the current
            // mode's factory. The base implementation is not called here.
            _mediator.ExecuteKeyDown(e.KeyCode);
        }

        /// <summary>
        /// SetControls must run after base.OnLoad, because the base sets up the charge control
        /// first.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            // デザインモード対応
            if (DesignerInfo.IsDesignMode()) { return; }

            // Runs after the design-mode check, so the designer never reaches the database-backed
            // setup below.
            base.OnLoad(e);

            // The caption of the second car number field comes from system settings, not from the
            // designer text.
            lblCarNumber2.Text = SystemInfo.CarNumber2Caption;

            // base.SetControls→ChargeControlの設定が先に行われる必要があります
            SetControls(cstAccount, cstClient, cstDeliver, Payment, cstReceipt);

            // An inherited flag set before the first mode change below.
            CloseCancel = false;

            //  請求基準日の入力フィールド設定
            dateAccount.Fields.Clear();
            // Replaces the edit fields with year, month and day separated by slashes. The weekday
            // shown in parentheses comes from the display fields set in InitializeComponent, so it
            // appears only while the field is not being edited.
            dateAccount.Fields.AddRange(
                new GrapeCity.Win.Editors.Fields.DateField[]{
                new GrapeCity.Win.Editors.Fields.DateYearField(),
                new GrapeCity.Win.Editors.Fields.DateLiteralField( "/" ),
                new GrapeCity.Win.Editors.Fields.DateMonthField(),
                new GrapeCity.Win.Editors.Fields.DateLiteralField( "/" ),
                new GrapeCity.Win.Editors.Fields.DateDayField()});

            // 営業所コンボボックス設定
            cboBranch.DisplayMember = "Name";
            // A blank first entry lets a slip have no branch. Index 0 is selected by default.
            var branches = Branches.Create();

            // 空行を追加
            branches.Insert(0, new Branch());

            // Binding the list with the blank entry at index 0 lets a slip be saved with no
            // branch. SetOrder then converts that entry's value.
            cboBranch.DataSource = branches;
            cboBranch.SelectedIndex = 0;
            // A hidden combo still takes part in SetOrder and ChangeToSelect, so the branch id is
            // stored and restored even when the setting hides it.
            cboBranch.Visible = SystemInfo.ShowBranchComboBox;
            lblBranch.Visible = SystemInfo.ShowBranchComboBox;

            // All four party controls get the operator before any mode change, because the mode
            // methods below may load customers.
            cstClient.OperatorInfo = OperatorInfo;
            cstReceipt.OperatorInfo = OperatorInfo;
            cstDeliver.OperatorInfo = OperatorInfo;
            cstAccount.OperatorInfo = OperatorInfo;
            // No party is active for the account buttons yet. OnClientFixed, OnReceiptFixed and
            // OnDeliverFixed raise the state step by step as the parties are fixed.
            accountButtons.SetActiveState(CustomerActiveStatus.None);

            // Kept off until ChangeToAccept starts it on a normal form.
            tmrRegist.Enabled = false;

            // The tag checkbox and the two highway checkboxes appear only when their system
            // settings are on, and the tag text also comes from settings.
            chkTag1.Visible = SystemInfo.IsUseOrderTag1;
            chkTag1.Text = SystemInfo.OrderTag1Name;

            chkHighwayClient.Visible = SystemInfo.IsHighwayClient;
            chkHighwayNight.Visible = SystemInfo.IsHighwayNight;

            // 表示状態開始
            if (Current == null)
            {
                // No list entry was handed in, so the form starts empty. _isInit is still true, so
                // ChangeToWait clears without a prompt.
                ChangeToWait();
            }
            else
            {
                // A list entry was handed in through Current, so it is shown read-only at once.
                ChangeToSelect();
            }

            // Focus goes to the base table rather than to an input, so no field starts in edit
            // with its IME state.
            tblBase.Focus();
        }

        /// <summary>
        /// The confirmation is skipped when Close() already asked, or when closing is forced.
        /// DialogResult None keeps a modal caller from treating the close as a result. The Shell
        /// box can be set not to ask again, under the given key.
        /// </summary>
        protected override void OnClosing(System.ComponentModel.CancelEventArgs e)
        {
            if (_closeFunction || !_isCloseMessage)
            { return; }

            DialogResult = DialogResult.None;

            // 4 is the Win32 Yes/No style. A reply of 7 (No) or 2 (Cancel) keeps the form open.
            var result = NativeMethods.SHMessageBoxCheck(Handle, "画面を閉じますが、よろしいですか?", "伝票", MbYesNo, 0, "Belmeren.dss.Business.OrderForm.OnClosing");
            if (result == IdNo || result == IdCancel)
            {
                // Cancelling here keeps the form open. base.OnClosing is not called on this path.
                e.Cancel = true;
            }
            else
            {
                base.OnClosing(e);
                Dispose(true);
            }
        }

        /// <summary>
        /// Unhooks every handler added in InitializeComponent and the property setters, so that
        /// child controls do not call back into a closed form.
        /// </summary>
        protected override void OnClosed(EventArgs e)
        {
            cstAccount.AfterEditor -= OnCustomerAferEditor;
            cstClient.AfterEditor -= OnCustomerAferEditor;
            cstDeliver.AfterEditor -= OnCustomerAferEditor;
            cstReceipt.AfterEditor -= OnCustomerAferEditor;
            accountButtons.AccountClick -= OnAccountChangeClick;
            charge.ChargeChanged -= OnChargeChanged;
            charge.SelectedChanged -= OnPatternSelectedChanged;
            cstAccount.Cleared -= OnAccountCleared;
            cstAccount.CustomerChanged -= OnAccountChanged;
            cstClient.CustomerChanged -= OnClientChanged;
            cstClient.Fixed -= OnClientFixed;
            cstDeliver.CustomerChanged -= OnDeliverChanged;
            cstDeliver.Fixed -= OnDeliverFixed;
            cstReceipt.CustomerChanged -= OnReceiptChanged;
            cstReceipt.Fixed -= OnReceiptFixed;
            schReceipt.ScheduleChanged -= OnReceiptScheduleChanged;
            stopInform.CountChanged -= OnStopAtCountChanged;
            tmrRegist.Tick -= OnTimerTick;
            // Select and wait modes dispose the history control and set it to null, so it may be
            // missing at close.
            if (_historyControl != null)
            {
                _historyControl.Closed -= OnHistoryClosed;
                _historyControl.Fixed -= OnHistoryFixed;
            }

            // ChangeToSelect disposes the map and sets it to null, so a form closed while showing
            // a slip has no map to unhook.
            if (_mapControl != null)
            {
                _mapControl.AddClick -= OnMapAddClick;
                _mapControl.EndSearch -= OnMapEndSearch;
            }

            // The base runs last, after every handler this form added has been removed.
            base.OnClosed(e);
        }

        /// <summary>
        /// The tax rate follows the bill base date, or the server's current date when it is empty.
        /// It is not recalculated while a slip is loading.
        /// </summary>
        private void OnDateAccountChanged(object sender, EventArgs e)
        {
            if (_isChangeToSelect)
            { return; }

            // An empty bill base date prices tax as of the server's current date. For example,
            // clearing the field reprices tax at today's rate.
            if (dateAccount.Value == null)
            {
                charge.TaxRate = Tax.Create(Tools.Utilities.ServerDate.Now()).Rate;
            }
            else
            {
                // GetValueOrDefault cannot fall back here, because the null case is handled above.
                charge.TaxRate = Tax.Create(dateAccount.Value.GetValueOrDefault()).Rate;
            }
        }

        /// <summary>
        /// Only an interrupt form copies the registration date, as a date, into the bill base date.
        /// </summary>
        private void OnDateRegistChanged(object sender, EventArgs e)
        {
            if (!_isInterrupt)
            { return; }

            // A cleared registration date leaves the bill base date as it was.
            if (dateRegist.Value != null)
            {
                dateAccount.Value = dateRegist.Value.Date();
            }
        }

        /// <summary>
        /// Refreshes the registration time every second while accepting. If the server time cannot
        /// be read, local time is used so the field is never stale.
        /// </summary>
        private void OnTimerTick(object sender, EventArgs e)
        {
            // The server time is preferred, so the registration stamp matches the database clock
            // and not the client PC.
            try
            {
                dateRegist.Value = Tools.Utilities.ServerDate.Now();
            }
            catch (Exception)
            {
                dateRegist.Value = DateTime.Now;
            }
        }

        /// <summary>
        /// Copies the note box's read-only state, color and text into the larger drop-down editor
        /// each time it opens. A read-only note therefore stays read-only in the editor, and the
        /// editor starts from the current text. Nothing is copied back here.
        /// </summary>
        private void txtNoteOrder_DropDownOpened(object sender, EventArgs e)
        {
            // The drop-down editor may not exist, so every copy is guarded.
            if (txtNoteOrder.DropDownEditor != null)
            {
                txtNoteOrder.DropDownEditor.ReadOnly = txtNoteOrder.ReadOnly;
                txtNoteOrder.DropDownEditor.BackColor = txtNoteOrder.BackColor;
                txtNoteOrder.DropDownEditor.Text = txtNoteOrder.Text;
            }
        }

        /// <summary>
        /// Runs while the client is being changed. The client reopens for input, and the pickup and
        /// deliver fields are locked as Fixed until the client is fixed again through
        /// OnClientFixed.
        /// </summary>
        private void OnClientChanged(object sender, CustomerEventArgs e)
        {
            // Layout is resumed in finally, so a failing SetEditState cannot leave the form with
            // layout suspended.
            SuspendLayout();

            try
            {
                cstClient.SetEditState(EditState.Edit);
                cstReceipt.SetEditState(EditState.Fixed);
                cstDeliver.SetEditState(EditState.Fixed);
            }
            finally
            {
                ResumeLayout();
            }
        }

        /// <summary>
        /// When the client is fixed on a new slip, the rest of the form unlocks and the history
        /// list opens. A pickup that is already fixed is kept as it is. For an existing slip only
        /// the client state changes.
        /// </summary>
        private void OnClientFixed(object sender, CustomerEventArgs e)
        {
            SuspendLayout();

            try
            {
                // The client is locked first. The branches below read cstClient.CustomerId and
                // cstClient.Customer, which are now final.
                cstClient.SetEditState(EditState.Fixed);

                // Only a new slip unlocks the rest. For a loaded slip, the other controls already
                // have their state from ChangeToModify.
                if (Current == null)
                {
                    //  荷受先が顧客確定されているなら初期化しない
                    if (cstReceipt.EditState == EditState.Fixed)
                    { return; }
                    // With no client id, nothing is copied to the pickup and no default price
                    // pattern is applied.
                    if (cstClient.CustomerId == 0)
                    {
                        cstReceipt.SetEditState(EditState.Edit);
                    }
                    else if (SystemInfo.DontCopyClientToRecipt)
                    {
                        // With this setting on, the pickup stays empty for manual input, and the
                        // client's default price pattern still applies.
                        cstReceipt.SetEditState(EditState.Edit);
                        charge.SetPattern(cstClient.Customer.DefaultPatternId);
                    }
                    else
                    {
                        // The client's id is nonzero and copying is allowed, so the pickup goes to
                        // Selected rather than Edit, and the same default pattern applies.
                        cstReceipt.SetEditState(EditState.Selected);
                        charge.SetPattern(cstClient.Customer.DefaultPatternId);
                    }

                    schReceipt.SetEditState(EditState.Edit);
                    cstDeliver.SetEditState(EditState.Edit);
                    schDeliver.SetEditState(EditState.Edit);
                    // From now on the account buttons can copy the client into the bill customer.
                    accountButtons.SetActiveState(CustomerActiveStatus.Client);
                    chkTuuchi.Enabled = true;
                    chkTag1.Enabled = true;
                    txtCarNumber.ReadOnly = false;
                    txtCarNumber2.ReadOnly = false;
                    txtNoteOrder.ReadOnly = false;
                    txtNoteAccount.ReadOnly = false;
                    chkHighwayClient.Enabled = true;
                    chkHighwayNight.Enabled = true;

                    // Opens the history list for the fixed client. SetHistoryControl returns at
                    // once if the client is empty.
                    SetHistoryControl();
                }
            }
            finally
            {
                ResumeLayout();
            }
        }

        /// <summary>
        /// Charge events are locked while the stop count is copied in, so that no recalculation
        /// runs. The finally block unlocks them.
        /// </summary>
        private void OnReceiptChanged(object sender, CustomerEventArgs e)
        {
            SuspendLayout();

            try
            {
                // The pickup reopens for input and the charge becomes editable, so prices can
                // follow the new pickup.
                cstReceipt.SetEditState(EditState.Edit);
                charge.SetEditState(EditState.Edit);
                charge.IsLockEvent = true;
                // The stop count is copied while charge events are locked. The charge then matches
                // the stops without raising ChargeChanged to the driver panel.
                charge.StopAtCount = stopInform.StopAtCount;
            }
            finally
            {
                charge.IsLockEvent = false;
                ResumeLayout();
            }
        }

        /// <summary>
        /// A fixed pickup sets the map start point. A route search runs only in select mode with
        /// the delivery already fixed. Stops are added before the goal, because the search uses the
        /// points set at that moment.
        /// </summary>
        [STAThread]
        private void OnReceiptFixed(object sender, CustomerEventArgs e)
        {
            SuspendLayout();

            try
            {
                // The pickup is locked before the map and bill checks below read its address and
                // customer.
                cstReceipt.SetEditState(EditState.Fixed);

                // Only a new slip unlocks the deliver side, the stops, the charge and the map. A
                // loaded slip keeps the states set by ChangeToModify.
                if (Current == null)
                {
                    cstDeliver.SetEditState(EditState.Edit);
                    schDeliver.SetEditState(EditState.Edit);
                    stopInform.SetEditState(EditState.Edit);
                    charge.SetEditState(EditState.Edit);
                    _mapControl.SetEditState(EditState.Edit);
                    accountButtons.SetActiveState(CustomerActiveStatus.Receipt);
                }

                // Runs before the map section, so the bill type is corrected even when no search
                // follows.
                CheckAccountType();

                // History copy turns this flag off while it fixes each party, so a half-loaded
                // route is never searched.
                if (!_isFixedMapSearch)
                { return; }

                // 地図検索
                _mapControl.SetStartPoint(cstReceipt.FullAddress);

                // _editType is Modify for every loaded slip, set in ChangeToSelect. On a new slip
                // the search waits for OnDeliverFixed, which sets the goal.
                if (_editType == EditType.Modify && cstDeliver.EditState == EditState.Fixed)
                {
                    // 立寄
                    if (stopInform.StopAtCount != 0)
                    {
                        _mapControl.SetStopAtPoint(stopInform.GetAddresses());
                        // The charge takes the same count that goes to the map, so stop pricing
                        // matches the route searched.
                        charge.StopAtCount = stopInform.StopAtCount;
                    }

                    // SetGoalPoint reports whether the goal address was accepted. The search runs
                    // only when it was.
                    if (_mapControl.SetGoalPoint(cstDeliver.FullAddress))
                    {
                        _mapControl.Search();
                    }
                }
            }
            finally
            {
                ResumeLayout();
            }
        }

        /// <summary>
        /// Moves the delivery time along with a pickup time that is still being entered, using the
        /// configured offset in minutes.
        /// </summary>
        private void OnReceiptScheduleChanged(object sender, EventArgs e)
        {
            // 荷届先の到着日時を補正
            if (!schReceipt.Schedule.HasValue) { return; }
            // Only a pickup time that is being edited moves the delivery time. Loaded schedules in
            // Started state keep their stored delivery time.
            if (schReceipt.EditState != EditState.Edit) { return; }

            // For example, a pickup at 10:00 with DefDeliverSchduleMinuits set to 90 gives a
            // delivery time of 11:30.
            schDeliver.Schedule = schReceipt.Schedule.GetValueOrDefault().AddMinutes(SystemInfo.DefDeliverSchduleMinuits);
        }

        private void OnDeliverChanged(object sender, CustomerEventArgs e)
        {
            SuspendLayout();

            try
            {
                // The deliver field reopens for input. Unlike OnReceiptChanged, the charge is left
                // as it is.
                cstDeliver.SetEditState(EditState.Edit);
            }
            finally
            {
                ResumeLayout();
            }
        }

        /// <summary>
        /// Sends the pattern and the calculation type to the map before the search, so the search
        /// prices with the current pattern. Stops are added only if the map has none yet.
        /// </summary>
        private void OnDeliverFixed(object sender, CustomerEventArgs e)
        {
            SuspendLayout();

            try
            {
                // The deliver field is locked before its address is used as the route goal below.
                cstDeliver.SetEditState(EditState.Fixed);

                // On a new slip the account buttons can now copy the deliver customer as well.
                if (Current == null)
                {
                    accountButtons.SetActiveState(CustomerActiveStatus.Deliver);
                }

                _mapControl.PatternId = charge.PatternId;
                _mapControl.SetCalculateType(charge.CalcType, PatternInfo.Create(charge.PatternId).Tallway);

                // Stops go to the map only if it holds none yet. Stops already placed, for example
                // by OnReceiptFixed on a loaded slip, are not added a second time.
                if (_isFixedMapSearch && stopInform.StopAtCount != 0 && _mapControl.StopAtCount == 0)
                {
                    _mapControl.SetStopAtPoint(stopInform.GetAddresses());
                }

                // Runs before the _isFixedMapSearch check, so the bill type is corrected even
                // during a history copy.
                CheckAccountType();

                if (!_isFixedMapSearch)
                { return; }

                // The goal is set even when a price is already entered. Only the search itself
                // waits for the overwrite question.
                if (_mapControl.SetGoalPoint(cstDeliver.FullAddress))
                {
                    // 料金が設定済みで上書きすると料金が消えてしまう為、料金が設定されている場合は警告。
                    if (charge.BaseCount != 0M)
                    {
                        // Answering No keeps the entered charge and skips the search. The finally
                        // block still resumes layout.
                        if (MessageBox.Show(this, "料金が設定済みですが、上書きしますか？", "料金設定", MessageBoxButtons.YesNo) == DialogResult.No)
                        { return; }
                    }

                    _mapControl.Search();
                }
            }
            finally
            {
                ResumeLayout();
            }
        }

        /// <summary>
        /// Copying a party into the bill customer marks it Copied. "Other" clears the bill customer
        /// and payment so they can be entered by hand. The chosen type is always written to the
        /// order.
        /// </summary>
        private void OnAccountChangeClick(object sender, AccountClickEventArgs e)
        {
            // Every copy case puts the bill customer into Selected state. Only Other puts it into
            // Edit and shows it for manual input.
            switch (e.AccountType)
            {
                case AccountStatus.Client:
                    cstClient.CopyToAccount();
                    cstAccount.SetEditState(EditState.Selected);
                    break;
                case AccountStatus.Receipt:
                    cstReceipt.CopyToAccount();
                    cstAccount.SetEditState(EditState.Selected);
                    break;
                case AccountStatus.Deliver:
                    cstDeliver.CopyToAccount();
                    cstAccount.SetEditState(EditState.Selected);
                    break;
                case AccountStatus.Account:
                    // The Account button goes through the client control's ClientToAccount, unlike
                    // the three party copies above.
                    cstClient.ClientToAccount();
                    cstAccount.SetEditState(EditState.Selected);
                    break;
                case AccountStatus.Other:
                    cstAccount.Clear();
                    Payment.Clear();
                    cstAccount.SetEditState(EditState.Edit);
                    cstAccount.IsVisible = true;
                    // The same call that ChangeToSelect and the interrupt wait path make with this
                    // caption.
                    SetAccountControl("地 図");
                    break;
            }
            // Read back from the buttons after the switch, so the order stores whatever type the
            // buttons hold after the click, including types with no case above.
            _order.AccountType = accountButtons.AccountType;
        }

        /// <summary>
        /// Raised by any party control after its customer editor closes. Every field that shows the
        /// edited customer's id is reloaded.
        /// </summary>
        private void OnCustomerAferEditor(object sender, CustomerEventArgs e)
        {
            UpdateCustomerAfterEdit(e.Id);
        }

        /// <summary>
        /// Once the bill customer is cleared, the bill type becomes Other. CheckAccountType and the
        /// swap methods then stop copying a party into it.
        /// </summary>
        private void OnAccountCleared(object sender, EventArgs e)
        {
            accountButtons.AccountType = AccountStatus.Other;
        }

        /// <summary>
        /// The payment account is reloaded even during loading. The driver sales sync is skipped
        /// for EditState.Started and while a slip is loading.
        /// </summary>
        private void OnAccountChanged(object sender, CustomerEventArgs e)
        {
            // The payment account is reloaded for the new bill customer under the current pattern.
            // The charge then prices with that account.
            Payment.SetAccont(e.Id, charge.PatternId);
            charge.Account = Payment.Account;

            if (e.EditState == EditState.Started)
            {
                return;
            }

            if (_isChangeToSelect)
            { return; }
            if (_driverControl != null)
            {
                // The sales value is written only when it differs from the panel's current value.
                if (charge.PriceSales != _driverControl.Sales)
                {
                    _driverControl.Sales = charge.PriceSales;
                }
            }
        }

        /// <summary>
        /// Changing the stop count updates the charge. The route is searched again only when all
        /// three parties are fixed and the stop editor is closed. Document-only slips are skipped.
        /// </summary>
        private void OnStopAtCountChanged(object sender, EventArgs e)
        {
            if (_order.SlipType == SlipTypes.Regular)
            { return; }

            // The charge takes the new count before the search checks, so prices follow even when
            // no search runs.
            charge.StopAtCount = stopInform.StopAtCount;

            if (!_isFixedMapSearch)
            { return; }
            if (_stopAtControl.Visible)
            { return; }

            // A search needs all three parties fixed. Otherwise the route is searched later, when
            // OnReceiptFixed or OnDeliverFixed fires.
            if (cstClient.EditState == EditState.Fixed && cstReceipt.EditState == EditState.Fixed && cstDeliver.EditState == EditState.Fixed)
            {
                if (_mapControl.SetGoalPoint(cstDeliver.FullAddress))
                {
                    _mapControl.Search();
                }
            }
        }

        /// <summary>
        /// The driver panel's sales follow the charge, except while a slip is loading.
        /// </summary>
        private void OnChargeChanged(object sender, ChargeEventArgs e)
        {
            if (_isChangeToSelect)
            { return; }

            // The driver panel exists only after SetDriverControl chose it. The agreed panel is
            // not updated here.
            if (_driverControl != null)
            {
                _driverControl.Sales = e.Sales;
            }
        }

        /// <summary>
        /// A new pattern reloads the payment account and, once pickup and delivery are fixed,
        /// prices the route again.
        /// </summary>
        private void OnPatternSelectedChanged(object sender, EventArgs e)
        {
            if (_isChangeToSelect)
            { return; }

            // Uses the bill customer's id with the new pattern, in the same way as
            // OnAccountChanged.
            Payment.SetAccont(cstAccount.CustomerId, charge.PatternId);
            charge.Account = Payment.Account;
            // Select mode has no map, so only the payment and charge account are updated there.
            if (_mapControl == null)
            { return; }

            if (cstReceipt.EditState == EditState.Fixed && cstDeliver.EditState == EditState.Fixed)
            {
                _mapControl.PatternId = charge.PatternId;
                _mapControl.SetCalculateType(charge.CalcType, PatternInfo.Create(charge.PatternId).Tallway);
                if (!_isFixedMapSearch)
                { return; }
                // Runs only with both ends fixed, and only when no history copy is in progress.
                SearchRoute();
            }
        }

        private void OnHistoryClosed(object sender, EventArgs e)
        {
            // ChangeToSelect, ChangeToWait and Clear dispose the history control and set it to
            // null, so a late Closed event may find nothing.
            if (_historyControl != null)
            {
                try
                {
                    SuspendLayout();

                    // Hidden, not disposed, so SetHistoryControl can show the same instance again
                    // with new data.
                    _historyControl.Hide();

                    // Brings back the stop, deliver, schedule and charge panels that the history
                    // grid covered.
                    SetControlsVisibled(true);
                }
                finally
                {
                    ResumeLayout();
                }
            }
        }

        /// <summary>
        /// Copies a past order into the form. _isFixedMapSearch is off while it runs, so fixing
        /// each party does not start a route search. The finally block unlocks charge events and
        /// restores the flags and the cursor even if loading fails.
        /// </summary>
        private void OnHistoryFixed(object sender, EventArgs e)
        {
            // The cursor is saved and restored in finally, so a failing copy cannot leave the wait
            // cursor on.
            var currentCursor = this.Cursor;
            this.Cursor = Cursors.WaitCursor;

            _isFixedMapSearch = false;

            try
            {
                SuspendLayout();

                // First() throws when the history id no longer exists. The catch shows that as a
                // message.
                var row = new OrderSearcher()
                {
                    OrderId = _historyControl.HistoryId
                }.
                GetCollection().
                First();

                // The history control decides whether only the deliver customer is copied or the
                // whole order.
                if (_historyControl.IsDeliverOnly)
                {
                    SetHistoryInfoOnlyDeliver(row);
                }
                else
                {
                    SetHistoryInfo(row, sender);
                }

                // The history view is closed only after a successful copy. On an exception it
                // stays open so the user can pick again.
                OnHistoryClosed(this, e);
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, "履歴確定");
            }
            finally
            {
                charge.IsLockEvent = false;

                ResumeLayout();

                // OnMapEndSearch reads _hitoryFixed to copy history prices. Here it is reset once
                // the copy is done.
                _hitoryFixed = false;
                _isFixedMapSearch = true;

                this.Cursor = currentCursor;
            }
        }

        /// <summary>
        /// Without a pickup time, it defaults to now plus the configured minutes. The delivery time
        /// is that plus the route's travel minutes.
        /// </summary>
        private void OnMapAddClick(object sender, EventArgs e)
        {
            // 荷受伝票の到着日時
            if (!schReceipt.Schedule.HasValue) { schReceipt.Schedule = Tools.Utilities.ServerDate.Now().AddMinutes(SystemInfo.DefReceiptSchduleMinuits); }

            // 荷届伝票の到着日時
            schDeliver.Schedule = schReceipt.Schedule.GetValueOrDefault().AddMinutes(_mapControl.Minutes);
        }

        /// <summary>
        /// Applies route results to the charge. After a history copy the history prices win.
        /// Otherwise cancel mode leaves the charge alone. The search lock is released in finally,
        /// so the map can search again.
        /// </summary>
        private void OnMapEndSearch(object sender, EventArgs e)
        {
            // 車番伝票の場合はルート検索時のフィールドセットを行わない
            if (_order.SlipType == SlipTypes.Regular)
            { return; }

            // Layout is suspended for the batch of charge updates and resumed in finally, together
            // with the search lock release.
            SuspendLayout();

            try
            {
                if (_hitoryFixed)
                {
                    // Each value comes from the history control, not from the route just searched.
                    // In this branch the route's distance and toll are ignored.
                    charge.SetPattern(_historyControl.PatternId);
                    charge.BaseCount = _historyControl.UnitSize;
                    charge.PriceBase = _historyControl.Price;
                    charge.PriceStopAt = _historyControl.StopAt;
                    charge.PriceTollway = _historyControl.Tollway;
                }
                else
                {
                    // 料金キャンセル時は変更を行わない
                    if (charge.IsCancelMode)
                    { return; }
                    // 高速代が実費請求（基本料金に含まない）ならば、税を加味して、税抜き金額を設定。
                    if (SystemInfo.IsSalesTollway)
                    {
                        // When tolls are billed as expenses, the toll is stored without tax, using
                        // the bill base date or else today. A toll of 0 resets the field, so an
                        // earlier value does not remain.
                        var charged = _mapControl.TollwayCharge;
                        // TollwayCharge of 0 means the toll could not be computed for this route.
                        if (charged == 0)
                        {
                            // 高速料金が計算できない場合、誤った値段が設定されているかもしれないので、0に明示的に設定し直したい。
                            charge.PriceSalesTollway = 0;
                        }
                        else
                        {
                            var tax = Tax.Create(((DateTime?)dateAccount.Value).GetValueOrDefault(DateTime.Now));
                            // Takes out the tax included in the amount. For example, if
                            // GetInclusive returns the tax inside a charged amount, 1100 at 10%
                            // leaves 1000.
                            charge.PriceSalesTollway = charged - Tax.GetInclusive(charged, tax.Rate);
                        }
                    }
                    else
                    {
                        // Without expense tolls, the whole route toll goes into the advanced toll
                        // field, and no tax is taken out.
                        charge.PriceTollway = _mapControl.TollwayCharge;
                    }
                    
                    // Only distance-based patterns take the route distance as the quantity. A
                    // positive area price replaces the base price.
                    if (charge.Unit == "km")
                    {
                        // The route distance becomes the quantity as a decimal. For example, 12.5
                        // km gives a base count of 12.5.
                        charge.BaseCount = (decimal)_mapControl.Distance;

                        if (_mapControl.AreaPrice > 0)
                        {
                            charge.PriceBase = _mapControl.AreaPrice;
                        }
                    }
                }
            }
            finally
            {
                ResumeLayout();
                _mapControl.LockSearchEvent = false;
            }
        }
        #endregion

        #region 公開メソッド
        /// <summary>
        /// Starts a new entry. An interrupt form opens the registration date for editing and shows
        /// the driver panel. A normal form lets the timer keep the registration time current. Only
        /// the client can be entered until it is fixed, and OnClientFixed unlocks the rest.
        /// </summary>
        public override void ChangeToAccept()
        {
            // Layout is resumed in finally, whichever step fails.
            try
            {
                SuspendLayout();

                // 登録日時
                dateRegist.Value = Tools.Utilities.ServerDate.Now();

                // The bill base date becomes editable with the normal window color. ChangeToWait
                // had shaded it and made it read-only.
                dateAccount.ReadOnly = false;
                dateAccount.BackColor = SystemColors.Window;

                cboBranch.ReadOnly = false;

                if (_isInterrupt)
                {
                    dateRegist.ReadOnly = false;
                    dateRegist.BackColor = SystemColors.Window;

                    // SetDriverControl always picks the driver panel here, because _isInterrupt
                    // forces that branch. The panel is then bound to the new order and its driver
                    // list is loaded.
                    SetDriverControl();
                    _driverControl.SetEditState(EditState.Edit);
                    _driverControl.Order = _order;
                    // OrderNo 1, the same value SetDriverControlToSelect uses.
                    _driverControl.OrderNo = 1;
                    _driverControl.SetDrivers();
                }
                else
                {
                    tmrRegist.Enabled = true;
                }

                // Only the client is open. The parties after it stay in their wait state until
                // OnClientFixed.
                cstClient.SetEditState(EditState.Edit);

                chkTuuchi.Enabled = false;
                chkTag1.Enabled = false;
                txtCarNumber.ReadOnly = true;
                txtCarNumber2.ReadOnly = true;
                txtNoteOrder.ReadOnly = true;
                txtNoteAccount.ReadOnly = true;
                chkHighwayClient.Enabled = false;
                chkHighwayNight.Enabled = false;

                // 受付状態でセット
                _editType = EditType.Add;
                // The header and note fields join the tab order. The map never does.
                SetTabStop(true);
                // With _editType set to Add just above, the title reads as registration and the
                // update labels are hidden.
                SetEditType();

                // The charge leaves its read-only selected mode.
                charge.IsSelected = false;

                // The function key set is swapped before the order's status and type are set. The
                // status and type decide the driver panel type in SetDriverControl.
                _mediator.SetEventerToFunctionButtons(new AcceptFactory(this));
                _order.Status = SlipStatus.Accepted;
                // SlipType Spot lets OnMapEndSearch and OnStopAtCountChanged act. Both return
                // early only for Regular slips.
                _order.SlipType = SlipTypes.Spot;
                _order.IsCanceled = false;
            }
            finally
            {
                ResumeLayout();
            }
        }

        /// <summary>
        /// Opens an existing slip for editing. Deleted slips are refused. The map route settings
        /// are reloaded from the stored order, so the map starts out matching what was saved.
        /// </summary>
        public override void ChangeToModify()
        {
            // 削除済の場合は、修正状態にしない
            if (_order.IsDeleted) { return; }

            // Layout is resumed in finally, whichever step fails.
            try
            {
                SuspendLayout();

                // Unlike select mode, modify mode lets the stored registration date be corrected.
                dateRegist.ReadOnly = false;
                dateRegist.BackColor = SystemColors.Window;

                dateAccount.ReadOnly = false;
                dateAccount.BackColor = SystemColors.Window;

                // The timer is stopped, so it cannot overwrite the stored registration date.
                tmrRegist.Enabled = false;

                cboBranch.ReadOnly = false;

                // 地図表示に初期化
                SetMapControl("請 求 先");

                // マップ検索設定上書き：修正初期状態でマップ側の検索設定を元に戻す
                _mapControl.RouteConfig = RouteConfigFactory.Create(_order.OrderId);

                // Customers are not reloaded from the order, because ChangeToSelect already loaded
                // them. Fix buttons are shown so parties can be fixed again.
                SetCustomerControls(EditState.Edit, false, true);

                // The bill customer is marked changed only when its current input is valid.
                if (cstAccount.ValidateInput())
                {
                    cstAccount.SetEditState(EditState.Selected);
                }

                schReceipt.SetEditState(EditState.Edit);
                schDeliver.SetEditState(EditState.Edit);

                // 立寄
                stopInform.EventLock = true;
                // The stop table is locked around the state switch, as in ChangeToSelect and
                // ChangeToWait.
                stopInform.SetEditState(EditState.Edit);
                stopInform.EventLock = false;

                // The same active state that OnDeliverFixed sets on a new slip, so an existing
                // slip starts as if all parties were fixed.
                accountButtons.SetActiveState(CustomerActiveStatus.Deliver);
                Payment.SetEditState(EditState.Edit);
                // The charge leaves select mode before it becomes editable.
                charge.IsSelected = false;
                charge.SetEditState(EditState.Edit);

                // Setting up the map for a slip with stops, a pattern and a calculation type, so
                // the first search matches the stored route settings.
                if (_mapControl != null)
                {
                    _mapControl.PatternId = charge.PatternId;
                    // 立寄
                    _mapControl.SetStopAtPoint(stopInform.GetAddresses());
                    _mapControl.SetEditState(EditState.Edit);
                    _mapControl.SetCalculateType(charge.CalcType, PatternInfo.Create(charge.PatternId).Tallway);
                }

                // The panel is picked again, because the slip status may call for the other panel.
                SetDriverControl();
                // The agreed panel exists only if SetDriverControl ever took that branch on this
                // form.
                _AgreedControl?.SetEditState(EditState.Edit);

                if (_driverControl != null)
                {
                    // The driver panel's edit button is shown only in modify mode. Select mode
                    // hides it.
                    _driverControl.VisibleEditButton = true;
                    _driverControl.SetEditState(EditState.Edit);
                }

                chkTuuchi.Enabled = true;
                chkTag1.Enabled = true;
                txtCarNumber.ReadOnly = false;
                txtCarNumber2.ReadOnly = false;
                txtNoteOrder.ReadOnly = false;
                txtNoteAccount.ReadOnly = false;
                chkHighwayClient.Enabled = true;
                chkHighwayNight.Enabled = true;

                // Installs the modify function key set last, after every control is in its edit
                // state.
                _mediator.SetEventerToFunctionButtons(new ModifyFactory(this));
            }
            finally
            {
                ResumeLayout();
            }
        }

        /// <summary>
        /// Shows the current list entry read-only. Change events are muted through
        /// _isChangeToSelect until the finally block, so that loading does not recalculate tax,
        /// sales or routes. The map control is disposed here and history, stop and driver panels
        /// are rebuilt. On any error the form warns, closes without the close prompt and rethrows.
        /// </summary>
        public override void ChangeToSelect()
        {
            try
            {
                // Layout is suspended first and resumed in finally, also when the load fails and
                // the form closes.
                SuspendLayout();

                // Header dates and the branch are read-only, and the timer stops, so nothing
                // overwrites the stored values while the slip is shown.
                dateRegist.ReadOnly = true;
                dateAccount.ReadOnly = true;

                tmrRegist.Enabled = false;

                cboBranch.ReadOnly = true;

                _isChangeToSelect = true;
                // A request prepared for an earlier unsaved slip is dropped. A loaded slip sends
                // its id from RequestTranport.
                _RequestTranporter = null;

                // Set before SetEditType, so the title and the update labels switch to modify
                // mode.
                _editType = EditType.Modify;
                SetEditType();

                // 伝票情報
                _order = Current.GetOrder();

                txtOrderCode.Text = _order.Code;
                // ValueMember is Id, so the stored branch id selects its entry.
                cboBranch.SelectedValue = _order.BranchId;

                // A deleted slip keeps only its deleted flag. Its fields are cleared, and the
                // registration date and updater show the current time and operator.
                if (_order.IsDeleted)
                {
                    _order.Clear();
                    _order.IsDeleted = true;
                    lblStatusName.Text = "削除済";
                    dateRegist.Value = Tools.Utilities.ServerDate.Now();
                    lblDateUpdate.Text = "";
                    lblUpdaterName.Text = OperatorInfo.OperatorName;
                }
                else
                {
                    lblStatusName.Text = _order.StatusName;
                    // The field can be passed by ref. The property below cannot.
                    SetDateFromData(_order.RegistDate, ref dateRegist);
                    // dateAccount is a property, so it cannot be passed by ref. A local copy is
                    // passed, then assigned back through the setter, which rebinds the change
                    // handler.
                    var accountDate = dateAccount;
                    SetDateFromData(_order.AccountDate, ref accountDate);
                    dateAccount = accountDate;
                    // Shows the update time as yyyy/MM/dd H:mm after one space, with the hour not
                    // zero-padded.
                    lblDateUpdate.Text = string.Format(" {0:yyyy/MM/dd H:mm}", _order.UpdateDate);
                    lblUpdaterName.Text = _order.UpdaterName;
                }

                txtCarNumber.Text = _order.CarNumber;
                txtCarNumber2.Text = _order.CarNumber2;
                txtNoteOrder.Text = _order.OrderNote;
                txtNoteAccount.Text = _order.AccountNote;
                chkTuuchi.Checked = _order.DriverNoticeFlag;
                chkTag1.Checked = _order.Tag1;
                chkHighwayClient.Checked = _order.CustomOption.IsHighwayClient;
                chkHighwayNight.Checked = _order.CustomOption.IsHighwayNight;

                // Panels left from the previous entry are released before the new slip is laid
                // out.
                if (_historyControl != null)
                {
                    _historyControl.Dispose();
                    _historyControl = null;
                }

                if (_stopAtControl != null)
                {
                    _stopAtControl.Dispose();
                    _stopAtControl = null;
                }

                // Brings back the panels that a history view may have hidden.
                SetControlsVisibled(true);

                SetAccountControl("地 図");
                accountButtons.SetActiveState(CustomerActiveStatus.None);

                // Loads all four parties from the order and locks them as Fixed, with the fix
                // buttons hidden, so the slip can only be viewed.
                SetCustomerControls(EditState.Fixed, true, false);

                schReceipt.SetEditState(EditState.Started);
                schReceipt.ReviseMode = true;
                // cstReceipt.CustomerId is read after SetCustomerControls loaded it, so the
                // schedule is fetched for the stored pickup.
                schReceipt.SetData(_order.OrderId, cstReceipt.CustomerId);

                schDeliver.SetEditState(EditState.Started);
                schDeliver.ReviseMode = true;
                schDeliver.SetData(_order.OrderId, cstDeliver.CustomerId);

                // 立寄
                stopInform.EventLock = true;
                stopInform.SetEditState(EditState.Started);
                // Stops are loaded from the database for this order. The charge's stop count below
                // depends on this table.
                stopInform.Table = DataTableFactory.CreateStopatList(_order.OrderId);
                stopInform.EventLock = false;

                Payment.SuspendLayout();
                // The stored account, pattern and payment way are restored before the charge reads
                // Payment.Account.
                Payment.SetAccont(_order.AccountId, _order.PatternId, _order.PaymentWay);
                Payment.SetEditState(EditState.Started);
                Payment.ResumeLayout();

                charge.IsSelected = true;
                charge.ReviseMode = true;
                charge.SetEditState(EditState.Started);
                // The pattern is set before the payment account is passed on, and the account
                // before the charge rows are loaded. So the charges are loaded against the final
                // pattern and account.
                charge.SetPattern(_order.PatternId);
                // 支払い情報設定を料金設定の少し前に
                charge.Account = Payment.Account;
                // Cancel mode comes from the stored order. In cancel mode OnMapEndSearch leaves
                // the charge alone later.
                charge.IsCancelMode = _order.IsCanceled;
                // A slip that carries only a document number uses the one-time regular charge
                // layout and has no stop count. All other slips use the base layout plus the stop
                // count.
                if (_order.SlipType == SlipTypes.Regular)
                {
                    charge.SetRegularOnce();
                }
                else
                {
                    charge.SetBase();
                    // Read after the stop table was loaded above, so the count matches the stored
                    // stops.
                    charge.StopAtCount = stopInform.StopAtCount;
                }
                // Charge rows load last, against the pattern, account and layout set above.
                charge.SetData(_order.OrderId);

                // In select mode there is no map. Methods that use _mapControl check for null.
                if (_mapControl != null)
                {
                    _mapControl.Clear();
                    _mapControl.Dispose();
                    _mapControl = null;
                }

                // Picks the panel by status and fills it from the order.
                SetDriverControlToSelect();

                chkTuuchi.Enabled = false;
                chkTag1.Enabled = false;
                txtCarNumber.ReadOnly = true;
                txtCarNumber2.ReadOnly = true;
                txtNoteOrder.ReadOnly = true;
                txtNoteAccount.ReadOnly = true;
                chkHighwayClient.Enabled = false;
                chkHighwayNight.Enabled = false;

                // The select function key set is installed only after the whole load succeeded.
                _mediator.SetEventerToFunctionButtons(new SelectFactory(this));
            }
            catch (Exception ex)
            {
                // The message adds the exception text to a fixed heading.
                MessageBox.Show(this, "伝票情報の表示に失敗しました。" + "\r\n\r\n" + ex.Message, "伝票修正/確定", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                _isCloseMessage = false;
                this.Close();
                // Rethrows after closing, so the caller sees that the form could not display the
                // slip.
                throw;
            }
            finally
            {
                // Cleared in finally, so the handlers become active again after a successful load
                // and also after a failed one.
                _isChangeToSelect = false;

                ResumeLayout();
            }
        }

        /// <summary>
        /// Resets the form to the wait state. _order is cleared only when the user agrees, so
        /// declining keeps the screen and the slip it shows. The prompt is skipped while _isInit is
        /// set, which happens on the first load and after a successful registration.
        /// </summary>
        public override void ChangeToWait()
        {
            try
            {
                // Layout is suspended around the whole reset and resumed in finally. The focus
                // change after it runs in both cases.
                SuspendLayout();

                if (_isInit || ChangeToWaitMessage())
                {
                    // SQL生成のため、処理の最初でオブジェクトNULLを回避するために作っている
                    _order.Clear();

                    //　編集状態をデフォルトに戻す
                    _editType = EditType.Add;

                    // On a normal form the timer restarts only in ChangeToAccept.
                    tmrRegist.Enabled = false;

                    // The bill base date is locked and shaded until accept mode opens it.
                    dateAccount.ReadOnly = true;
                    dateAccount.BackColor = Color.AliceBlue;

                    cboBranch.ReadOnly = true;
                
                    dateRegist.Value = null;
                    // Clearing the bill base date fires OnDateAccountChanged, which resets the tax
                    // rate to the server's current date.
                    dateAccount.Value = null;

                    // The history, stop and driver panels of the discarded entry are released. A
                    // new entry creates them again as needed.
                    if (_historyControl != null)
                    {
                        _historyControl.Dispose();
                        _historyControl = null;
                    }

                    if (_stopAtControl != null)
                    {
                        _stopAtControl.Dispose();
                        _stopAtControl = null;
                    }

                    if (_driverControl != null)
                    {
                        _driverControl.Dispose();
                        _driverControl = null;
                    }

                    SetControlsVisibled(true);

                    // The old route is cleared before SetMapControl sets up the map for the new
                    // entry.
                    _mapControl?.Clear();

                    SetMapControl("請 求 先");

                    // Parties start empty in Started state. The two-argument overload shows the
                    // fix buttons.
                    SetCustomerControls(EditState.Started, false);

                    schReceipt.Clear(); //アドレスレベルがセットされているので消す
                    schReceipt.SetEditState(EditState.Started);
                    schReceipt.ReviseMode = false;
                    // The pickup and deliver schedules take their default reserve values from
                    // system settings.
                    schReceipt.SetReserve(SystemInfo.DefaultReceiptReserve);

                    schDeliver.Clear();
                    schDeliver.SetEditState(EditState.Started);
                    schDeliver.ReviseMode = false;
                    schDeliver.SetReserve(SystemInfo.DefaultDeliverReserve);

                    if (_isInterrupt)
                    {
                        // Interrupt forms put both schedules into their interrupt form.
                        schReceipt.SetInterrupt();
                        schDeliver.SetInterrupt();
                    }

                    // 立寄
                    stopInform.EventLock = true;
                    stopInform.Clear();
                    stopInform.SetEditState(EditState.Started);
                    stopInform.EventLock = false;
                    charge.IsSelected = false;
                    charge.SetEditState(EditState.Started);
                    // The stop count goes back to 0 along with the cleared stop table.
                    charge.StopAtCount = 0;

                    // An interrupt form hides the map unless configured to show it. Otherwise the
                    // map that SetMapControl created is reset.
                    if (_isInterrupt && !SystemInfo.ShowMapControlOfInterrupt)
                    {
                        SetAccountControl("地 図");
                    }
                    else
                    {
                        // A normal form, or an interrupt form set to show the map, resets the map
                        // to its Started state.
                        _mapControl.SetEditState(EditState.Started);
                    }

                    accountButtons.SetActiveState(CustomerActiveStatus.None);

                    // Highway options are unchecked, and all note and option fields stay locked
                    // until OnClientFixed.
                    chkHighwayClient.Checked = false;
                    chkHighwayNight.Checked = false;
                    chkTuuchi.Enabled = false;
                    chkTag1.Enabled = false;
                    txtCarNumber.ReadOnly = true;
                    txtCarNumber2.ReadOnly = true;
                    txtNoteOrder.ReadOnly = true;
                    // The order note starts from the configured default text, while the bill note
                    // starts empty.
                    txtNoteOrder.Text = SystemInfo.DefaultOrderNote;
                    txtNoteAccount.ReadOnly = true;
                    chkHighwayClient.Enabled = false;
                    chkHighwayNight.Enabled = false;
                    txtNoteAccount.Text = "";

                    // Header and note fields leave the tab order while the form waits.
                    SetTabStop(false);
                    SetEditType();

                    // The wait function key set replaces whatever mode was active.
                    _mediator.SetEventerToFunctionButtons(new WaitFactory(this));

                    // Cleared after the first pass, so later resets ask before clearing input.
                    _isInit = false;
                    // A request prepared for the discarded entry is dropped.
                    _RequestTranporter = null;

                }
            }
            finally
            {
                ResumeLayout();

            }

            // Runs after finally, so focus moves to btn01 even when the user declined and nothing
            // was cleared.
            btn01.Focus();
        }

        /// <summary>
        /// Returns true unless the reply is No or Cancel.
        /// </summary>
        private bool ChangeToWaitMessage()
        {
            // The last argument is the key under which the user can suppress this box. When
            // suppressed, the box returns the given default of 0, which counts as agreement.
            var result = NativeMethods.SHMessageBoxCheck(Handle
                    , "入力内容をクリアして、待機状態となります。\r\nよろしいですか?"
                    , "伝票"
                    , MbYesNo
                    , 0
                    , "Belmeren.dss.Business.OrderForm.ChangeToWait");

            return result != IdNo && result != IdCancel;
        }

        /// <summary>
        /// If the pickup or delivery that was copied into the bill customer has since become a
        /// different business, the bill type switches to "Other".
        /// </summary>
        private void CheckAccountType()
        {
            // 荷受＝請求先か
            switch (accountButtons.AccountType)
            {
                // Only pickup and deliver copies are checked. A bill customer copied from the
                // client is not compared here.
                case AccountStatus.Receipt:
                    // The comparison is by business, not by reference, so a reloaded copy of the
                    // same business still matches.
                    if (!cstAccount.Customer.BusinessEqual(cstReceipt.Customer))
                    { accountButtons.SetAccountOther(); }
                    break;
                case AccountStatus.Deliver:
                    if (!cstAccount.Customer.BusinessEqual(cstDeliver.Customer))
                    { accountButtons.SetAccountOther(); }
                    break;
            }
        }

        /// <summary>
        /// Clears the entry but keeps the client. The old account id and date are reset, so no
        /// recalculation targets the earlier bill.
        /// </summary>
        public override void Clear()
        {
            // No is the default button, so Enter does not wipe the entry by accident.
            if (MessageBox.Show(this, "この内容をすべてクリアします。よろしいですか?", "クリア確認", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
            {
                // The history and stop panels are released. SetHistoryControl and the stop editor
                // create them again when needed.
                if (_historyControl != null)
                {
                    _historyControl.Dispose();
                    _historyControl = null;
                }

                if (_stopAtControl != null)
                {
                    _stopAtControl.Dispose();
                    _stopAtControl = null;
                }

                SetControlsVisibled(true);

                // The map is set up again before the parties are reset.
                SetMapControl("請 求 先");

                // Clearing the date fires OnDateAccountChanged, which resets the tax rate to
                // today's server date.
                dateAccount.Value = null;

                // All parties go back to Started. The next line reopens the client at once.
                SetCustomerControls(EditState.Started, false);

                // 依頼主は残るので可
                m_client.SetEditState(EditState.Edit);

                schReceipt.Clear();
                schReceipt.SetEditState(EditState.Started);

                schDeliver.Clear();
                schDeliver.SetEditState(EditState.Started);

                // Charge, stops, map, driver panel and both notes are cleared. The registration
                // date and the branch are kept.
                charge.Clear();

                stopInform.Clear();

                _mapControl?.Clear();
                _driverControl?.Clear();

                txtNoteAccount.Clear();
                txtNoteOrder.Clear();
                _oldAccountId = 0;
                _oldAccountDate = null;

                _RequestTranporter = null;

                // No party is active for the account buttons until the parties are fixed again.
                accountButtons.SetActiveState(CustomerActiveStatus.None);
            }
        }

        /// <summary>
        /// Asks before closing unless _isCloseMessage is off. _closeFunction makes OnClosing skip
        /// its second prompt.
        /// </summary>
        public void Close()
        {
            if (_isCloseMessage)
            {
                if (MessageBox.Show(this, Message.MessageText.IsSureClose, this.Text, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
                {
                    // Set before the close, so OnClosing sees it and skips its own question.
                    _closeFunction = true;
                    DialogResult = DialogResult.None;

                    ((Form)this).Close();
                    this.Dispose(true);
                }
            }
            else
            {
                // The cast calls Form.Close. This public Close hides the inherited one, so a plain
                // call would come back here.
                DialogResult = DialogResult.None;

                ((Form)this).Close();
                this.Dispose(true);
            }
        }

        /// <summary>
        /// Wraps _order and the parties' current Customer objects, together with both schedulers,
        /// for the save. SetOrder must run first, because the register takes _order as it is at
        /// that moment.
        /// </summary>
        protected override OrderRegister CreateRegister()
        {
            var register = new OrderRegister(_order);

            register.SetAccount(cstAccount.Customer);
            register.SetClient(cstClient.Customer);
            register.SetDeliver(cstDeliver.Customer);
            register.SetReceipt(cstReceipt.Customer);
            // UpdateData assigns the schedulers again after filling in missing finish dates.
            register.ReceiptScheduler = schReceipt.Scheduler;
            register.DeliverScheduler = schDeliver.Scheduler;

            return register;
        }

        /// <summary>
        /// 削除する。状態が削除可能な伝票であることを検証する。
        /// </summary>
        /// <remarks>
        /// 依頼主は常に必ず何かしらの値を持っている前提として判定を作成している。
        /// </remarks>
        public override void DeleteOrder()
        {
            // ステータスのチェック
            if (!ValidateOrderStatus()) { return; }

            // 削除済のチェック
            if (!ValidateDeleted()) { return; }

            // 洗い替え処理の確認
            if (!ValidateBillWash(true)) { return; }

            // 消去確認
            if (MessageBox.Show(this, BizMessageText.ConfirmDeleteOrder, "削除確認", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) == DialogResult.No)
            { return; }

            // 削除
            // 請求先に関しては洗い替え処理を実施している静的メソッドを使用する
            if (Belmeren.dss.Business.Order.DeleteSpot(_order, m_account.Customer, dateAccount.Value, _oldAccountDate, _oldAccountId, OperatorInfo.OperatorId) == 0)
            {
                // A result of 0 from DeleteSpot is shown as an update by another user, and the
                // screen is reloaded below.
                MessageBox.Show(this, Message.MessageText.ErrorUpdateOthers, "伝票削除", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            else
            {
                // The list entry is flagged as deleted before the reload, so that SetOrders can
                // show the slip as deleted if the search no longer returns it.
                Current.SetDeleteFlag();
                // Reloads the slip in select mode. The deleted flag set just above makes it show
                // as deleted.
                ChangeToSelect();
            }

            // Always reloads the current row, even after a failed delete, so the screen matches
            // the database again.
            SetOrders();
        }

        /// <summary>
        /// Maps a stop-table row to a Customer tagged StopAt. UpdateCustomerAfterEdit uses it only
        /// to read the row's customer id.
        /// </summary>
        private Customer GetCustomerFromRow(DataRow row)
        {
            // ロード用
            return new Customer()
            {
                Id = Conversions.ToInteger(row["id"]),
                AccountId = Conversions.ToInteger(row["account_id"]),
                Code = row["kokyaku_code"].ToString(),
                CustomerType = CustomerType.StopAt,
                OrderNo = (DeliveryOrderNo)Conversions.ToInteger(row["order_no"]),
                Name = row["kokyaku_mei"].ToString(),
                Kana = row["kokyaku_mei_kana"].ToString(),
                Zipcode = row["yuubin_bangou"].ToString(),
                PrefectureId = Conversions.ToInteger(row["juusho1_id"]),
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
        /// 請求書を印刷する
        /// </summary>
        public override void PrintBill()
        {
            // Printing needs the bill base date. The bill is only printed and is not recorded as
            // issued.
            if (_order.AccountDate == null)
            {
                NativeMethods.SHMessageBoxCheck(
                    Tools.Presentation.WindowHelper.GetCurrentWindowHandle()
                    , "請求基準日が設定されてないため印刷できません。"
                    , "請求書印刷"
                    , MbOk
                    , 0
                    , "Belmeren.dss.Business.OrderForm.PrintBill2");
                // No bill is built without the bill base date.
                return;
            }

            // Information only, with OK as the single reply, so the result is not checked.
            NativeMethods.SHMessageBoxCheck(
                Tools.Presentation.WindowHelper.GetCurrentWindowHandle()
                , "選択された伝票単体の請求書を印刷します。\r\n本機能は請求書印刷のみ行い発行登録はされません。"
                , "請求書印刷"
                , MbOk
                , 0
                , "Belmeren.dss.Business.OrderForm.PrintBill");

            // The bill is built from the charge rows on screen, so unsaved price edits are
            // printed.
            _order.ChargeTable = charge.ChargeTable;
            var bills = Bills.Create(_order);

            // The window shows the bills for this order and bill customer.
            var detailWindow = new BillDetailWindow()
            {
                OperatorInfo = OperatorInfo,
                Bills = bills,
                Order = _order,
                Account = cstAccount.Customer,
            };

            // Lets the WPF window get keyboard input when it is hosted from Windows Forms.
            System.Windows.Forms.Integration.ElementHost.EnableModelessKeyboardInterop(detailWindow);

            // Modal, so the slip cannot change while the bill is open.
            detailWindow.ShowDialog();
        }

        /// <summary>
        /// Registers a new slip or an interrupt slip. Validation stops at the first failure. The
        /// record is built only after the user confirms. After a successful save the form resets to
        /// the wait state, and _isInit is set first so that no clear prompt appears. Database, web
        /// and other errors are shown as messages and not rethrown, so the form stays open with its
        /// input kept.
        /// </summary>
        public override void Regist()
        {
            // Each check shows its own message and returns. Any exception in the whole chain falls
            // to the catches below.
            try
            {
                // フラグで制御
                if (!ValidateAccountDate()) { return; }

                // 請求基準日の日付チェック
                if (!ValidateControl()) { return; }

                // 顧客存在チェック
                if (!ValidateCustomerFixed()) { return; }

                // 請求相手の入力チェック
                if (!cstAccount.ValidateInput())
                {
                    // The bill customer control supplies the error text.
                    MessageBox.Show(this, cstAccount.ErrorMessage, "伝票登録", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                // 顧客存在チェック
                if (!ValidateCustomerLocked()) { return; }

                // 時刻整合チェック
                if (!ValidateDateTime()) { return; }

                // 営業時間外チェック
                if (!ValidateOpenHours(schReceipt.Schedule, charge.PriceExtra)) { return; }

                // 洗い替え処理警告
                if (!ValidateBillWash(false)) { return; }

                // 登録するけれど良いかチェック
                if (MessageBox.Show(this, "この内容で登録します。よろしいですか? ", "登録確認", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) == DialogResult.No)
                { return; }

                // Copies the screen into _order before the interrupt dates and CreateRegister read
                // it.
                SetOrder();

                // An interrupt slip is finished at registration. The deliver finish date and the
                // bill base date both take the registration date before the register is built, so
                // the register reads them.
                if (_isInterrupt)
                {
                    schDeliver.SetFinish(dateRegist.Value.Date());
                    dateAccount.Value = dateRegist.Value.Date();
                }

                // Built after the interrupt dates are set, so the register reads the final values.
                var register = CreateRegister();

                // For an interrupt slip, the register is told to use the same registration date
                // throughout.
                register.IsSetSameRegDate = _isInterrupt;
                // The register is told whether this is an interrupt slip.
                register.IsInterrupt = _isInterrupt;

                // RegistSpot gets the bill customer, the new and old bill base dates and the old
                // account id, so bills can be recalculated. A false result shows nothing here and
                // leaves the form as it was.
                if (Belmeren.dss.Business.Order.RegistSpot(_order
                        , register
                        , m_account.Customer
                        , dateAccount.Value
                        , _oldAccountDate
                        , _oldAccountId
                        , OperatorInfo.OperatorId
                ))
                {
                    // The message includes the new order code, which RegistSpot has filled into
                    // _order.
                    NativeMethods.SHMessageBoxCheck(Handle
                            , string.Format(BizMessageText.RegistedOrder, _order.Code)
                            , "伝票登録", MbOk, 0
                            , "Belmeren.dss.Business.OrderForm.Regist");
                    // A transport request prepared before the slip had an id gets the new order id
                    // only now. It is then dropped, so it is never sent twice.
                    if (_RequestTranporter != null)
                    {
                        _RequestTranporter.OrderId = _order.OrderId;
                        _RequestTranporter.Update();
                        _RequestTranporter = null;
                    }

                    _isInit = true;
                    ChangeToWait();
                }
            }
            catch (MySql.Data.MySqlClient.MySqlException myex)
            {
                // These are MySQL server error numbers. 1042 is a failed host connection, 1054 an
                // unknown column, 1064 and 1149 SQL syntax errors, and 1213 a deadlock. Any other
                // number falls to the generic message, which shows the number.
                switch (myex.Number)
                {
                    // 接続に失敗
                    case 1042:
                        MessageBox.Show(this, "データベースへの接続に失敗しました。サーバーに接続できません。\r\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", "伝票登録", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        break;
                    // フィールドが見つからない
                    case 1054:
                        MessageBox.Show(this, "存在しないフィールドを指定しました。開発元に連絡してください。" + "\r\n\r\n" + myex.Message, "ドライバー更新", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        break;
                    // SQLの構文が不正
                    case 1064:
                    case 1149:
                        MessageBox.Show(this, "不正なクエリが検出されました。開発元に連絡してください。" + "\r\n\r\n" + myex.Message, "ドライバー更新", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        break;
                    // デッドロックサーバー
                    case 1213:
                        MessageBox.Show(this, "サーバーでデッドロックが発生しました。\r\nしばらく時間を置いてから再度実行ください。", "伝票登録", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        break;
                    // その他のエラー
                    default:
                        MessageBox.Show(this, string.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}{1}ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。{2}{3}{4}", myex.Number, "\r\n", "\r\n", "\r\n", myex.Message), "伝票登録", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        break;
                }
            }
            catch (WebException webex)
            {
                // A WebException without a response means no server was reached. With a response,
                // its HTTP status code is shown.
                if (webex.Response == null)
                {
                    MessageBox.Show(this, "リモートへの接続に失敗しました。\r\nネットワークの接続を確認してください。", "伝票登録", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else
                {
                    // The response is cast to HttpWebResponse to read its status code.
                    var response = (HttpWebResponse)webex.Response;
                    MessageBox.Show(this, string.Format("リモートへの接続に失敗しました。{0}エラーコード : {1}{2}ネットワークに障害が発生しています。", "\r\n", response.StatusCode, "\r\n"), "伝票登録", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            catch (Exception e)
            {
                // The generic message adds the exception text to a fixed heading and tail.
                MessageBox.Show(this, "問題が発生しました。" + "\r\n\r\n" + e.Message + "\r\n\r\n" + "暫く時間を置いてから再度操作するか、管理者に確認ください。", "伝票登録", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        public override void RequestTranport()
        {
            // Base processing runs before the request window is built.
            base.RequestTranport();

            var frm = new RequestTransportWindow()
            {
                OperatorInfo = OperatorInfo,
            };

            // The window's DataContext is the view model the request is built into.
            var viewModel = (RequestTransportViewModel)frm.DataContext;

            // An unsaved slip builds the request from the screen. A saved slip is passed only its
            // id and driver.
            if (_order.OrderId == 0)
            {
                SetRequestTransport(viewModel);
            }
            else
            {
                viewModel.OrderId = _order.OrderId;
                viewModel.DriverId = _order.DriverId;
            }

            // Modal, so _RequestTranporter is not changed by this form while the window is open.
            frm.ShowDialog();
        }

        private void SetRequestTransport(RequestTransportViewModel viewModel)
        {
            // Reused across calls, so a request built before the slip has an id can be updated
            // after Regist.
            if (_RequestTranporter == null)
            {
                // A new request starts with today's date, a fixed report title and the operator as
                // sender.
                _RequestTranporter = new RequestTranporter
                {
                    IssueDate = DateTime.Today,
                    ReportTitle = "配車指示書",
                    Sender = OperatorInfo.Sender,
                };
            }

            // Driver id 0 means no driver, so the driver text is blank rather than looked up.
            if (_order.DriverId == 0)
            {
                _RequestTranporter.DriverInfo = "";
            }
            else
            {
                _RequestTranporter.SetDriverData(_order.DriverId);
            }

            // The sender and notes are set again on every call, so a reused request follows the
            // current operator and screen.
            _RequestTranporter.Sender = OperatorInfo.Sender;
            _RequestTranporter.DeliverNote = cstDeliver.Note;
            _RequestTranporter.ReceiptNote = cstReceipt.Note;
            _RequestTranporter.OrderNote = txtNoteOrder.Text;

            viewModel.RequestTranporter = _RequestTranporter;
            // An empty schedule gives DateTime.MinValue through GetValueOrDefault.
            viewModel.DeliverDate = schDeliver.Schedule.GetValueOrDefault();
            viewModel.ReceiptDate = schReceipt.Schedule.GetValueOrDefault();
            SetRequestTransportCustomers(viewModel);
        }

        /// <summary>
        /// The pickup comes first, then the stops, then the delivery. Receipts are the entries of
        /// pickup type, and all others are listed as deliveries.
        /// </summary>
        private void SetRequestTransportCustomers(RequestTransportViewModel viewModel)
        {
            // Entries are collected in route order before they are split into pickups and
            // deliveries.
            var tels = new ObservableCollection<LightweightCustomer>();
            Customer c;

            c = cstReceipt.Customer;
            // An empty or missing pickup is left out of the list.
            if (c != null && !c.IsEmpty)
            {
                tels.Add(new LightweightCustomer
                {
                    Address = Strings.Trim($"{c.PrefectureName}{c.Address} {c.SubAddress}"),
                    Name = Strings.Trim($"{c.Name} {c.Branch}"),
                    Person = c.Person,
                    Telephone = c.Telephone,
                    OrderNo = (int)c.OrderNo,
                    StopAtType = StopAtType.Receipt,
                });
            }
            // A form with no stop table adds no stops.
            if (stopInform.Table != null)
            {
                foreach (DataRow row in stopInform.Table.AsEnumerable().Cast<DataRow>())
                {
                    tels.Add(new LightweightCustomer
                    {
                        Address = Strings.Trim($"{row["juusho1"]}{row["juusho2"]} {row["juusho3"]}"),
                        Name = Strings.Trim($"{row["kokyaku_mei"]} {row["shiten_mei"]}"),
                        Person = row["tantousha_mei"].ToString(),
                        Telephone = row["tel"].ToString(),
                        OrderNo = row.ToInt32("order_no"),
                        StopAtType = (StopAtType)Conversions.ToByte(row["tachiyori_kubun_id"]),
                    });
                }
            }
            c = cstDeliver.Customer;
            if (c != null && !c.IsEmpty)
            {
                tels.Add(new LightweightCustomer
                {
                    Address = Strings.Trim($"{c.PrefectureName}{c.Address} {c.SubAddress}"),
                    Name = Strings.Trim($"{c.Name} {c.Branch}"),
                    Person = c.Person,
                    Telephone = c.Telephone,
                    OrderNo = (int)c.OrderNo,
                    StopAtType = StopAtType.Deliver,
                });
            }

            // Where is evaluated lazily over tels. The collection is not changed after this point.
            viewModel.Receipts = tels.Where(customer => customer.StopAtType == StopAtType.Receipt);
            viewModel.Delivers = tels.Where(customer => customer.StopAtType != StopAtType.Receipt);
        }
        #endregion

        #region 非公開メソッド
        protected void SetControls(CustomerControl account, CustomerControl client, CustomerControl deliver, PaymentControl payment, CustomerControl receipt)
        {
            // The base sets up its own controls, including the charge control, before the buttons
            // are registered.
            base.SetControls(account, client, deliver, payment, receipt);

            AddPageButtons(btn06, btn05, btn07);
            // All twelve buttons go to the mediator in order. Each mode's factory then assigns
            // their actions.
            _mediator.AddFunctionButtons(btn01, btn02, btn03, btn04, btn05, btn06, btn07, btn08, btn09, btn10, btn11, btn12);
            //　地図ボタン
            AddMapButton(btn03);
        }

        /// <summary>
        /// The four panels toggled here occupy the same tlpMain cells that SetHistoryControl spans
        /// with the history grid: column 1 rows 4 to 6, and column 3 from row 4.
        /// </summary>
        protected override void SetControlsVisibled(bool visible)
        {
            SuspendLayout();
            try
            {
                stopInform.Visible = visible;
                cstDeliver.Visible = visible;
                schDeliver.Visible = visible;
                charge.Visible = visible;
            }
            finally
            {
                ResumeLayout();
            }
        }

        /// <summary>
        /// Short forms: no data load, and fix buttons shown.
        /// </summary>
        private void SetCustomerControls(EditState state)
        {
            SetCustomerControls(state, false);
        }

        private void SetCustomerControls(EditState state, bool setData)
        {
            SetCustomerControls(state, setData, true);
        }

        /// <summary>
        /// Data is loaded from the order only when isSetData is true. The fix button is never set
        /// for the bill customer.
        /// </summary>
        private void SetCustomerControls(EditState state, bool isSetData, bool isFixButtonVisble)
        {
            // 依頼主
            cstClient.CustomerType = CustomerType.Client;
            // Only select mode passes true, so the other modes keep what the user typed.
            if (isSetData)
            {
                // The client is loaded for this order, and its contact person is then replaced by
                // the person stored on the order.
                cstClient.SetDataOfOrder(_order.ClientId, _order.OrderId);
                cstClient.Person = _order.ClientPerson;
            }
            cstClient.SetEditState(state);
            // Every party gets the form's current _editType, so ChangeToSelect must set it before
            // calling this.
            cstClient.EditType = _editType;
            cstClient.SetFixButtonVisible(isFixButtonVisble);

            // 荷受け先
            cstReceipt.CustomerType = CustomerType.Receipt;
            if (isSetData)
            {
                cstReceipt.SetDataOfOrder(_order.ReceiptId, _order.OrderId);
            }
            cstReceipt.SetEditState(state);
            cstReceipt.EditType = _editType;
            cstReceipt.SetFixButtonVisible(isFixButtonVisble);

            // 荷届先
            cstDeliver.CustomerType = CustomerType.Deliver;
            if (isSetData)
            {
                cstDeliver.SetDataOfOrder(_order.DeliverId, _order.OrderId);
            }
            cstDeliver.SetEditState(state);
            cstDeliver.EditType = _editType;
            cstDeliver.SetFixButtonVisible(isFixButtonVisble);

            // 請求先
            cstAccount.CustomerType = CustomerType.Account;
            if (isSetData)
            {
                cstAccount.SetDataOfOrder(_order.AccountId, _order.OrderId);
                cstAccount.Person = _order.AccountPerson;
            }
            // The bill customer gets the state and edit type but no fix button call.
            cstAccount.SetEditState(state);
            cstAccount.EditType = _editType;
        }

        /// <summary>
        /// A database null or an empty value clears the control. Anything else is converted to
        /// DateTime.
        /// </summary>
        private void SetDateFromData(object value, ref ExGcDate dateCtrl)
        {
            // IsNull is expected to cover a database null as well as a missing value.
            if (Tools.Utilities.CommonModule.IsNull(value))
            {
                dateCtrl.Value = null;
            }
            else
            {
                // Convert.ToDateTime throws for a value that is not a date. In ChangeToSelect the
                // catch then reports it.
                dateCtrl.Value = (DateTime?)Convert.ToDateTime(value);
            }
        }

        /// <summary>
        /// Chooses the lower driver panel. Normal slips that are unfixed, received or contracted
        /// out get the agreed panel. Interrupt slips and every later status get the driver panel.
        /// Only one of them sits in the table cell at a time, and both instances are kept for
        /// reuse.
        /// </summary>
        private void SetDriverControl()
        {
            // Layout is suspended while the panels are swapped in tblRider, and resumed in
            // finally.
            SuspendLayout();
            try
            {
                // 通常伝票
                if (!_isInterrupt && (
                    _order.Status == SlipStatus.NULL
                    || _order.Status == SlipStatus.Accepted
                    || _order.Status == SlipStatus.Rentaku
                    ))
                {
                    // The driver panel is only taken out of the table, not released, so its state
                    // survives a switch back.
                    if (_driverControl != null) tblRider.Controls.Remove(_driverControl);

                    if (_AgreedControl == null)
                    {
                        _AgreedControl = new AgreedControl()
                        {
                            OperatorInfo = OperatorInfo,
                            Margin = new Padding(0),
                            Dock = DockStyle.Fill
                        };
                    }

                    // The Contains check keeps the panel from being added to the same cell twice
                    // on repeated calls.
                    if (!tblRider.Controls.Contains(_AgreedControl))
                    {
                        // Row 2 is tblRider's stretching row. Spanning all three columns gives the
                        // panel the full width below the account buttons.
                        tblRider.Controls.Add(_AgreedControl, 0, 2);
                        tblRider.SetColumnSpan(_AgreedControl, 3);
                    }
                    _AgreedControl.Show();
                }
                // 割込伝票
                else
                {
                    // Interrupt slips and later statuses take the same cell with the driver panel.
                    if (_AgreedControl != null) tblRider.Controls.Remove(_AgreedControl);

                    if (_driverControl == null)
                    {
                        _driverControl = new DriverControl()
                        {
                            OperatorInfo = OperatorInfo,
                            Margin = new Padding(0),
                            Dock = DockStyle.Fill
                        };
                    }

                    if (!tblRider.Controls.Contains(_driverControl))
                    {
                        tblRider.Controls.Add(_driverControl, 0, 2);
                        tblRider.SetColumnSpan(_driverControl, 3);
                    }
                    _driverControl.Show();
                }
            }
            finally
            {
                ResumeLayout();
            }
        }

        /// <summary>
        /// The branch here relies on SlipStatus order. Statuses up to contracted out match the
        /// agreed panel that SetDriverControl chose for a normal slip. With no driver saved, the
        /// panel is seeded with the current sales amount.
        /// </summary>
        private void SetDriverControlToSelect()
        {
            // The right panel is placed in the table first. The branch below then fills it.
            SetDriverControl();
            // On an interrupt form this branch uses _AgreedControl, which SetDriverControl only
            // creates for normal forms.
            if (_order.Status <= SlipStatus.Rentaku)
            {
                // The agreed panel is cleared, set to Started and bound to the loaded order.
                _AgreedControl.Clear();
                _AgreedControl.SetEditState(EditState.Started);
                _AgreedControl.Order = _order;
            }
            else
            {
                // The driver panel is reset, shown without its edit button and bound to the order.
                // Its driver list is loaded for slot 1.
                _driverControl.Clear();
                _driverControl.SetEditState(EditState.Started);
                _driverControl.VisibleEditButton = false;
                _driverControl.Order = _order;
                _driverControl.OrderNo = 1;
                _driverControl.SetDrivers();
                // A saved driver is shown as stored. Without one, the panel shows the charge's
                // current sales.
                if (_order.Drivers != null && _order.Drivers.Count != 0)
                {
                    _driverControl.Driver = _order.Drivers.GetDriver(1);
                }
                else
                {
                    _driverControl.Sales = new decimal?(charge.PriceSales);
                }
            }
        }

        /// <summary>
        /// Layout is suspended while the title and labels change, and resumed in finally.
        /// </summary>
        private void SetEditType()
        {
            try
            {
                SuspendLayout();

                SetTitle();

                // Update date, status and updater labels are shown only for a loaded slip.
                lblUpdateDate.Visible = _editType == EditType.Modify;
                lblDateUpdate.Visible = _editType == EditType.Modify;
                lblStatus.Visible = _editType == EditType.Modify;
                lblStatusName.Visible = _editType == EditType.Modify;
                lblUpdater.Visible = _editType == EditType.Modify;
                lblUpdaterName.Visible = _editType == EditType.Modify;
            }
            finally
            {
                ResumeLayout();
            }
        }

        /// <summary>
        /// Does nothing while the client is empty. The history grid covers the stop, deliver,
        /// schedule and charge area. Errors are shown and rethrown.
        /// </summary>
        public override void SetHistoryControl()
        {
            // An empty client would return no useful history, so nothing is shown.
            if (cstClient.IsEmpty()) { return; }

            SuspendLayout();

            var currentCursor = this.Cursor;
            this.Cursor = Cursors.WaitCursor;

            try
            {
                // 表示されているコントロールを非表示
                SetControlsVisibled(false);
                // The stop editor is hidden too, because it would sit above the history grid.
                _stopAtControl?.Hide();

                if (_historyControl == null)
                {
                    // Created once per entry, for Spot slips only, starting from the client's
                    // history begin date, which is null when the client has no customer.
                    _historyControl = new HistoryControl(new[] { SlipTypes.Spot }
                        , cstClient.Customer?.HistorySearchBeginDate
                    );
                }

                _historyControl.Dock = DockStyle.Fill;
                // Placed at column 1 row 4 of tlpMain, spanning three columns and three rows, over
                // the panels hidden above.
                this.tlpMain.Controls.Add(_historyControl, 1, 4);
                this.tlpMain.SetColumnSpan(_historyControl, 3);
                this.tlpMain.SetRowSpan(_historyControl, 3);
                _historyControl.Show();

                // The history control's tab index is set to 3.
                _historyControl.TabIndex = 3;

                // Loads the grid with the client's past orders.
                _historyControl.SetGridData(cstClient.CustomerId, 1);

                _historyControl.Focus();
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, nameof(OrderForm) + "." + nameof(SetHistoryControl));
                // The error is shown with this method's name as title and then passed to the
                // caller.
                throw;
            }
            finally
            {
                this.Cursor = currentCursor;
                ResumeLayout();
            }
        }

        /// <summary>
        /// Loads the parties, stops and prices from a past order. A deleted pickup or deliver
        /// customer can cancel the copy before anything changes. The client is replaced only if it
        /// differs and the user does not answer no. Prices are set last, so the fixed-party
        /// handlers cannot overwrite them.
        /// </summary>
        private void SetHistoryInfo(OrderRow history, object sender)
        {
            // 荷受先客が削除済の場合
            Customer receipt = history.Receipt;
            // The pickup's person and telephone are taken from the history control, not from the
            // customer record.
            receipt.Person = _historyControl.ReceiptPerson;
            receipt.Telephone = _historyControl.ReceiptTelephone;
            if (receipt.Deleted && MessageBox.Show(this, "荷受先顧客のデータが削除された可能性があります。続行しますか？", "履歴選択", MessageBoxButtons.YesNo) == DialogResult.No)
            { return; }

            // 荷届先客が削除済の場合
            Customer deliver = history.Deliver;
            deliver.Person = _historyControl.DeliverPerson;
            deliver.Telephone = _historyControl.DeliverTelephone;
            if (deliver.Deleted && MessageBox.Show(this, "荷届先顧客のデータが削除された可能性があります。続行しますか？", "履歴選択", MessageBoxButtons.YesNo) == DialogResult.No)
            { return; }

            // Set here and reset in OnHistoryFixed's finally block. Any map search that ends in
            // between takes the history control's prices.
            _hitoryFixed = true;

            // マップは消す
            _mapControl?.Clear();

            // 立寄
            var stopat = DataTableFactory.CreateStopatList(_historyControl.HistoryId);
            // Copied stops are detached from the old order: no row id, no customer code and no
            // completion date.
            foreach (DataRow dr in stopat.Rows)
            {
                dr["id"] = 0;
                dr["kokyaku_code"] = "";
                dr["kanryou_date"] = DBNull.Value;
            }
            // The detached stops replace the current stop table.
            stopInform.Table = stopat;

            // Charge events stay locked from here until OnHistoryFixed's finally block.
            charge.IsLockEvent = true;
            // ここでセット
            charge.SetEditState(EditState.Edit);
            // The history pattern is set with ValidEvent.Invalid passed.
            charge.SetPattern(_historyControl.PatternId, ValidEvent.Invalid);

            // マップ検索設定上書き：履歴複写時にマップ側の検索設定を上書きする
            if (_mapControl != null)
            {
                // The map takes the route settings stored with the history order.
                _mapControl.RouteConfig = RouteConfigFactory.Create(_historyControl.HistoryId);
            }

            Customer client = history.Client;
            // A history order with no client id keeps the current client.
            if (client.Id != 0)
            {
                client.Person = _historyControl.ClientPerson;
                client.Telephone = _historyControl.ClientTelephone;
                var currentClient = cstClient.Customer;
                // Null and empty person or telephone count as equal, so a blank field does not
                // trigger the question.
                if (
                    currentClient.Id != client.Id
                    || ((currentClient.Person ?? "") != (client.Person ?? ""))
                    || ((currentClient.Telephone ?? "") != (client.Telephone ?? ""))
                )
                {
                    // Only No skips the replacement. Cancel, or a suppressed box returning 0,
                    // replaces the client.
                    if (
                        NativeMethods.SHMessageBoxCheck(Handle
                            , "依頼主を履歴の内容で置き換えます。\r\nよろしいですか?"
                            , "履歴情報"
                            , MbYesNo
                            , 0
                            , "Belmeren.Mivetia.Order.OrderWindow.SetHistoryData") != IdNo
                    )
                    {
                        cstClient.SetCustomerInfo(client);
                        // The handler is called directly with null event args. OnClientFixed does
                        // not read them.
                        OnClientFixed(sender, null);
                    }
                }
            }

            cstReceipt.SetCustomerInfo(receipt);
            // Each party is set and then fixed through its handler, so states, map points and bill
            // checks run as if the user had fixed it. With _isFixedMapSearch off, no search
            // starts.
            OnReceiptFixed(sender, null);

            // 荷届先
            cstDeliver.SetCustomerInfo(deliver);
            OnDeliverFixed(sender, null);

            // 請求先
            Customer account = history.Account;
            // A history order with no bill customer keeps the current one.
            if (account.Id != 0)
            {
                account.Person = _historyControl.AccountPerson;
                account.Telephone = _historyControl.AccountTelephone;
                cstAccount.SetCustomerInfo(account);
                // A synthetic event with state Fixed, so OnAccountChanged passes its Started check
                // and syncs the driver panel's sales.
                OnAccountChanged(cstAccount, new CustomerEventArgs(account.Id, EditState.Fixed));
            }

            // 数量は総距離を反映
            charge.BaseCount = (decimal)history.距離;
            charge.PriceBase = history.基本料金;

            // 立寄
            charge.PriceStopAt = history.立寄料金;
            charge.PriceTollway = history.高速料金_立替;

            // Notes are copied only when each system setting is on.
            if (Conversions.ToBoolean(SystemInfo.Value("IsCopyAccountNote"))) txtNoteAccount.Text = history.Origin請求備考;
            if (Conversions.ToBoolean(SystemInfo.Value("IsCopyOrderNote"))) txtNoteOrder.Text = history.Origin伝票備考;
        }

        /// <summary>
        /// Copies only the deliver customer. Prices and other parties stay as they are.
        /// </summary>
        private void SetHistoryInfoOnlyDeliver(OrderRow history)
        {
            // 荷届先客が削除済の場合
            Customer deliver = history.Deliver;
            // The deliver customer's person and telephone come from the history control.
            deliver.Person = _historyControl.DeliverPerson;
            deliver.Telephone = _historyControl.DeliverTelephone;
            if (deliver.Deleted && MessageBox.Show(this, "荷届先顧客のデータが削除された可能性があります。続行しますか？", "履歴選択", MessageBoxButtons.YesNo, MessageBoxIcon.Information) == DialogResult.No)
            { return; }

            // Set even though no prices are copied here, so a search that ends before the reset
            // still takes the history control's prices.
            _hitoryFixed = true;

            // マップは消す
            _mapControl?.Clear();

            // 荷届先
            cstDeliver.SetCustomerInfo(deliver);
        }

        /// <summary>
        /// Copies the screen into _order before the register is built. For a new slip the status is
        /// forced to received, and the bill base date follows the configured default: the
        /// registration date, or the pickup schedule when one exists. An interrupt slip then
        /// overrides both with its own values.
        /// </summary>
        protected override void SetOrder()
        {
            // The blank first branch entry added in OnLoad has no id. It is converted here with VB
            // rules.
            _order.BranchId = Conversions.ToInteger(cboBranch.SelectedValue);

            // The order code comes back from the screen. A new slip's code field is not editable.
            _order.Code = txtOrderCode.Text;
            _order.ClientId = cstClient.CustomerId;
            _order.ClientPerson = cstClient.Person;
            // The bill customer's id and person are stored alongside the type chosen on the
            // account buttons.
            _order.AccountId = cstAccount.CustomerId;
            _order.AccountPerson = cstAccount.Person;
            _order.AccountType = accountButtons.AccountType;
            _order.PatternId = charge.PatternId;
            // 支払方法の情報を追加
            _order.PaymentWay = Payment.PaymentWay;

            _order.IsDeleted = false;
            _order.CarNumber = txtCarNumber.Text;
            _order.CarNumber2 = txtCarNumber2.Text;
            _order.OrderNote = txtNoteOrder.Text;
            _order.AccountNote = txtNoteAccount.Text;
            _order.DriverNoticeFlag = chkTuuchi.Checked;
            _order.Tag1 = chkTag1.Checked;
            // Charge rows, the stop table and price options go to the order as the screen holds
            // them.
            _order.ChargeTable = charge.ChargeTable;
            _order.StopAtTable = stopInform.Table; // 立寄
            _order.PriceOptions = charge.PriceOptions;

            // If the registration date is empty, the server time at save is used.
            _order.RegistDate = dateRegist.Value.GetValueOrDefault(Tools.Utilities.ServerDate.Now());
            // The bill base date as entered. The Add branch below may replace it.
            _order.AccountDate = dateAccount.Value;

            _order.CustomOption.IsHighwayClient = chkHighwayClient.Checked;
            _order.CustomOption.IsHighwayNight = chkHighwayNight.Checked;

            // The route search settings are stored as bit flags, but only while a map control
            // exists.
            if (_mapControl != null) { _order.RouteConfig = _mapControl.RouteConfig.ToBitFlag(); }

            // 予約日時をセット
            // 到着予定日が翌日以降の場合予約伝票としてセット
            if (schReceipt.Schedule.HasValue)
            {
                // Only the date is compared with today. For example, a pickup at 00:30 tomorrow
                // makes a reserved slip, and one at 23:59 today does not.
                if (schReceipt.Schedule.Value.Date > DateTime.Today)
                {
                    _order.ReserveDate = schReceipt.Schedule;
                }
            }

            // The agreed value is read only from received slips, while the agreed panel is the one
            // in use.
            if (_order.Status == SlipStatus.Accepted && _AgreedControl != null)
            { _order.AgreedValue = _AgreedControl.GetAgreed(); }

            // 伝票状態をSetする
            if (_editType == EditType.Add)
            {
                // A new slip is always saved as received, whatever status it had.
                _order.Status = SlipStatus.Accepted;
                // The two settings are checked separately. For ReceiptDate with no pickup
                // schedule, the bill base date stays as entered.
                if (SystemInfo.DefaultAccountDateType == DefaultAccountDateType.RegistDate)
                {
                    _order.AccountDate = _order.RegistDate;
                }
                if (SystemInfo.DefaultAccountDateType == DefaultAccountDateType.ReceiptDate)
                {
                    if (schReceipt.Schedule.HasValue)
                    {
                        _order.AccountDate = schReceipt.Schedule;
                    }
                }
                // Runs last, so an interrupt slip's date and status override the values set just
                // above.
                SetOrderOnInterrupt();
            }
            else
            {
                if (dateAccount.Value == null) { _order.AccountDate = dateAccount.Value; }

                // For an existing slip, the driver panel commits its edits into the order before
                // saving.
                _driverControl?.Accept();
            }
        }

        /// <summary>
        /// An interrupt slip is saved as complete. Its bill base date falls back to the
        /// registration date, and _driverControl must exist. ChangeToAccept creates it for
        /// interrupt forms.
        /// </summary>
        private void SetOrderOnInterrupt()
        {
            // Normal slips return at once.
            if (!_isInterrupt)
            { return; }

            // The registration date keeps its time of day here.
            _order.RegistDate = dateRegist.Value;
            if (dateAccount.Value == null) { _order.AccountDate = _order.RegistDate; } else { _order.AccountDate = dateAccount.Value; }
            // The slip is saved as Fixed at registration, and the driver panel commits its edits
            // into the order.
            _order.Status = SlipStatus.Fixed;
            _driverControl.Accept();
        }

        /// <summary>
        /// Reloads the current order from the database and puts it back at the same position in
        /// both the full list and the filtered list. If the order no longer comes back and was
        /// flagged deleted, it stays in the list marked as deleted. Both indexes are read before
        /// Current is replaced, because IndexOf relies on the old instance.
        /// </summary>
        private void SetOrders()
        {
            // Both indexes are taken while Current is still the old instance.
            var originalIndex = OriginOrders.IndexOf(Current);
            var filteredIndex = FilteredInOrders.IndexOf(Current);

            // The list entry is reloaded by its order id.
            var orders = new OrderSearcher()
            {
                OrderId = Current.伝票ID,
            }.
            GetCollection();

            if (orders.Any())
            {
                // The fresh row replaces the old entry.
                Current = orders.First();
            }
            else
            {
                // 削除済の場合は、配送状態を「削除済」にする
                if (Current.削除フラグ)
                {
                    // A deleted slip that the search no longer returns stays in the list with its
                    // delivery status set to deleted.
                    Current.配送状態 = "削除済";
                }
            }

            // The same object goes into both lists, so the two views stay consistent.
            OriginOrders[originalIndex] = Current;
            FilteredInOrders[filteredIndex] = Current;

            // The reloaded entry is shown in select mode.
            ChangeToSelect();
        }

        /// <summary>
        /// The map never takes tab focus, whatever isTabStop is.
        /// </summary>
        private void SetTabStop(bool isTabStop)
        {
            // The map may be missing in select mode.
            if (_mapControl != null)
            {
                _mapControl.TabStop = false;
            }
            // Only header and note fields follow the flag. Party controls keep their own tab
            // order.
            dateRegist.TabStop = isTabStop;
            dateAccount.TabStop = isTabStop;
            txtOrderCode.TabStop = isTabStop;
            txtNoteOrder.TabStop = isTabStop;
            txtNoteAccount.TabStop = isTabStop;
        }

        /// <summary>
        /// The interrupt title replaces the mode title. The operator is always appended.
        /// </summary>
        private void SetTitle()
        {
            // Modify covers both select and modify modes.
            if (_editType == EditType.Modify)
            {
                this.Text = "伝票修正/確定";
            }
            else
            {
                this.Text = "伝票登録";
            }

            if (_isInterrupt)
            {
                // Interrupt forms always use their own title.
                this.Text = "割込確定登録";
            }

            // The result has the form "title- [division - operator]".
            this.Text += "- [" + OperatorInfo.DivisionName + " - " + OperatorInfo.OperatorName + "]";
        }

        /// <summary>
        /// Registration is disabled for a deleted slip.
        /// </summary>
        protected override void SetPageInfo()
        {
            // The base refreshes the page state first, then registration is blocked for a deleted
            // list entry.
            base.SetPageInfo();
            btn01.Enabled = !Current.削除フラグ;
        }

        /// <summary>
        /// After the base swap, a bill customer that follows a swapped party is copied again.
        /// </summary>
        public override void SwapClientRecipt()
        {
            // After the base swap, each bill type is checked on its own. A bill customer that
            // follows a swapped party is copied from the party now in that field.
            base.SwapClientRecipt();

            if (accountButtons.AccountType == AccountStatus.Client)
            {
                cstClient.CopyToAccount();
            }

            if (accountButtons.AccountType == AccountStatus.Receipt)
            {
                cstReceipt.CopyToAccount();
            }
        }

        public override void SwapReciptDeliver()
        {
            // The same follow-up as SwapClientRecipt, for the pickup and deliver pair.
            base.SwapReciptDeliver();

            if (accountButtons.AccountType == AccountStatus.Receipt)
            {
                cstReceipt.CopyToAccount();
            }

            if (accountButtons.AccountType == AccountStatus.Deliver)
            {
                cstDeliver.CopyToAccount();
            }
        }

        /// <summary>
        /// Saves the order inside one RepeatableRead transaction. It runs the register update, then
        /// the fix steps, then the bill recalculation, then the same-day bill check, and commits
        /// only if all of them succeed. Any exception rolls back the whole transaction and is
        /// logged, and the method then returns false. So a partial write never reaches the
        /// database. The success message and the list refresh come after the using block, so they
        /// run only once the connection is closed.
        /// </summary>
        private bool UpdateCore(OrderRegister register, bool isFix = true)
        {
            var result = false;

            // The connection is released at the end of the using block, whether the save
            // committed, rolled back or returned false.
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                try
                {
                    // RepeatableRead keeps the rows read by the register update and the bill
                    // recalculation consistent until Commit. Lowering the level would let another
                    // user's change slip in between them.
                    db.BeginTransaction(IsolationLevel.RepeatableRead);

                    // A false result skips the steps below and leaves the transaction uncommitted.
                    // UpdateData then checks IsUpdatedOther to offer a retry.
                    result = register.Update(db, OperatorInfo.OperatorId, isFix);

                    if (result)
                    {
                        // The fix steps run only on a confirm, not on a plain update. A plain
                        // update still recalculates bills below.
                        if (isFix)
                        {
                            // This reads the status as the register left it. Only an unbilled slip
                            // has its list entry moved to the fixed state.
                            if (_order.Status == SlipStatus.Finished)
                            {
                                // 未請求から完了ならば、未請求から完了への変更
                                Current.SetFixedStatus();
                            }

                            // The bill base date is written inside the transaction, before
                            // WashSpot. WashSpot compares the old account id and date with the
                            // current ones, so the date must already be stored when it runs.
                            _order.SetAccountDate(db);
                        }

                        // Recalculation runs on every successful save, not only on a confirm. A
                        // change of bill customer or bill base date is re-billed from
                        // _oldAccountId and _oldAccountDate, which ValidateAccountChange and
                        // ValidateAccountOrder filled in earlier.
                        Belmeren.dss.Business.Order.WashSpot(db, _order.Status, m_account.Customer, _oldAccountDate, dateAccount.Value, _oldAccountId, OperatorInfo.OperatorId);

                        // 既存の請求書が存在する時にwarn
                        if (_order.Status == SlipStatus.Fixed)
                        { ValidateExistsTodayBill(db); }

                        // Commit runs only after the register update, the fix steps, the
                        // recalculation and the same-day bill check have all returned.
                        db.Commit();
                    }
                }
                catch (Exception ex)
                {
                    db.Rollback();
                    result = false;
                    LogMessage.Show(Message.MessageText.ErrorDatabaseUpdate, Tools.Utilities.CommonModule.GetCurrentMethodName(MethodBase.GetCurrentMethod()), ex, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
                }
            }

            // Runs only after a successful commit. On failure the caller decides whether to retry.
            if (result)
            {
                // A completed slip gets the finished message. Every other status gets the update
                // message. Both include the order code.
                var message = _order.Status == SlipStatus.Fixed
                    ? string.Format(BizMessageText.UpdateFinished, _order.Code)
                    : string.Format(BizMessageText.UpdateOrder, _order.Code);

                MessageBox.Show(this, message, "伝票更新", MessageBoxButtons.OK);

                // SetOrders reloads the entry from the database and shows it in select mode again.
                SetOrders();
            }

            return result;
        }

        /// <summary>
        /// 伝票情報を更新する
        /// </summary>
        /// <param name="isFix">確定するならば真</param>
        public override void UpdateData(bool isFix = true)
        {
            try
            {
                // note　顧客バリデーション
                if (!ValidadeAllCustomer()) { return; }

                // 顧客存在チェック
                if (!ValidateCustomerLocked()) { return; }

                // 完了日時チェック
                if (!ValidateFinishDate()) { return; }

                // ドライバーチェック
                if (!ValidateDriver()) { return; }

                // 請求先が変更されていないことのチェック。変更されていたら、変更してはならない
                if (!ValidateAccountChange()) { return; }

                // 配送中以降の場合、請求先の変更は行わない
                if (!ValidateAccountOrder()) { return; }

                // 洗い替え処理を行う警告
                if (!ValidateBillWash(false)) { return; }
                
                // 固定化するか
                string con = "この内容で更新します。よろしいですか?";
                // The wording changes between a plain update and a confirm, and the same title is
                // reused for the overwrite question.
                string title = "更新";
                if (isFix)
                {
                    con = "この内容で確定します。よろしいですか?";
                    title = "確定";
                }

                // 確認
                if (MessageBox.Show(this, con, title, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
                {
                    // Screen values go into _order before the register wraps it.
                    SetOrder();

                    // CreateRegister assigns the schedulers, and the lines below assign them again
                    // after filling in missing finish dates.
                    var register = CreateRegister();

                    // A scheduler with no finish date takes the order's update date before the
                    // register is built. So a confirm never stores a null finish time.
                    if (!schReceipt.Scheduler.FinishDate.HasValue) { schReceipt.Scheduler.FinishDate = _order.UpdateDate; }
                    register.ReceiptScheduler = schReceipt.Scheduler;

                    if (!schDeliver.Scheduler.FinishDate.HasValue) { schDeliver.Scheduler.FinishDate = _order.UpdateDate; }
                    register.DeliverScheduler = schDeliver.Scheduler;

                    // Payment details go to the register separately from the customers.
                    // CreateRegister does not copy them.
                    register.AccountInfo = m_payment.Account;

                    // 1回目の更新時はUPDATE_DATEで判定を行う;
                    register.IsUpdateFirstTry = true;

                    // This is an optimistic concurrency check. The first try compares the stored
                    // update date. If another user saved in between, the register reports
                    // IsUpdatedOther. After the user agrees to overwrite, a second try runs
                    // without that comparison. Answering no leaves the database untouched.
                    if (!UpdateCore(register, isFix))
                    {
                        if (register.IsUpdatedOther)
                        {
                            if (MessageBox.Show(this, "この伝票は他のユーザーにより更新されています。\r\n上書きしますか?", title, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
                            {
                                // The second try skips the update date comparison and overwrites.
                                register.IsUpdateFirstTry = false;
                                UpdateCore(register, isFix);
                            }
                        }
                    }
                }
            }
            catch (MySql.Data.MySqlClient.MySqlException myex)
            {
                switch (myex.Number)
                {
                    // 接続に失敗
                    case 1042:
                        MessageBox.Show(this, "データベースへの接続に失敗しました。サーバーに接続できません。\r\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", "伝票更新", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        break;
                    // フィールドが見つからない
                    case 1054:
                        MessageBox.Show(this, "存在しないフィールドを指定しました。開発元に連絡してください。" + "\r\n\r\n" + myex.Message, "伝票更新", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        break;
                    // SQLの構文が不正
                    case 1064:
                    case 1149:
                        MessageBox.Show(this, "不正なクエリが検出されました。開発元に連絡してください。" + "\r\n\r\n" + myex.Message, "伝票更新", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        break;
                    // デッドロックサーバー
                    case 1213:
                        MessageBox.Show(this, "サーバーでデッドロックが発生しました。\r\nしばらく時間を置いてから再度実行ください。", "伝票更新", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        break;
                    // その他のエラー
                    default:
                        MessageBox.Show(this, string.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}{1}ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。{2}{3}{4}", myex.Number, "\r\n", "\r\n", "\r\n", myex.Message), "伝票更新", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        break;
                }
            }
            catch (WebException webex)
            {
                if (webex.Response == null)
                {
                    MessageBox.Show(this, "リモートへの接続に失敗しました。\r\nネットワークの接続を確認してください。", "伝票更新", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else
                {
                    var response = (HttpWebResponse)webex.Response;
                    MessageBox.Show(this, string.Format("リモートへの接続に失敗しました。{0}エラーコード : {1}{2}ネットワークに障害が発生しています。", "\r\n", response.StatusCode, "\r\n"), "伝票更新", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            catch (Exception e)
            {
                MessageBox.Show(this, "問題が発生しました。" + "\r\n\r\n" + e.Message + "\r\n\r\n" + "暫く時間を置いてから再度操作するか、管理者に確認ください。", "伝票更新", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// Reloads every field that shows the edited customer, keeping each one's role and order
        /// number. Stop rows are rewritten, then accepted.
        /// </summary>
        private void UpdateCustomerAfterEdit(int customerId)
        {
            // 依頼主
            if (cstClient.Customer.Id == customerId)
            {
                // The customer is loaded fresh, and the field's role and order number are carried
                // over, because a fresh load does not know them.
                var c = Customer.Create(customerId);
                c.CustomerType = cstClient.CustomerType;
                c.OrderNo = cstClient.Customer.OrderNo;
                cstClient.SetCustomerInfo(c);
            }

            // 荷受先
            if (cstReceipt.Customer.Id == customerId)
            {
                var c = Customer.Create(customerId);
                c.CustomerType = cstReceipt.CustomerType;
                c.OrderNo = cstReceipt.Customer.OrderNo;
                cstReceipt.SetCustomerInfo(c);
            }

            // 荷届先
            if (cstDeliver.Customer.Id == customerId)
            {
                var c = Customer.Create(customerId);
                c.CustomerType = cstDeliver.CustomerType;
                c.OrderNo = cstDeliver.Customer.OrderNo;
                cstDeliver.SetCustomerInfo(c);
            }

            // 立寄先
            if (stopInform.StopAtCount != 0)
            {
                // Each stop row whose customer id matches is rewritten with fresh data.
                var stopInfoTable = stopInform.Table;
                if (stopInfoTable.Rows.Count > 0)
                {
                    foreach (DataRow dtRow in stopInfoTable.Rows)
                    {
                        if (GetCustomerFromRow(dtRow).Id == customerId)
                        {
                            var c = Customer.Create(customerId);
                            SetRowFromCustomer(dtRow, c);
                        }
                    }
                }
            }

            // 請求先
            if (cstAccount.Customer.Id == customerId)
            {
                var c = Customer.Create(customerId);
                c.CustomerType = cstAccount.CustomerType;
                c.OrderNo = cstAccount.Customer.OrderNo;
                cstAccount.SetCustomerInfo(c);
            }
        }

        /// <summary>
        /// AcceptChanges marks the refreshed row as unchanged.
        /// </summary>
        private void SetRowFromCustomer(DataRow row, Customer customer)
        {
            row["id"] = customer.Id;
            row["account_id"] = customer.AccountId;
            row["kokyaku_mei"] = customer.Name;
            row["kokyaku_mei_kana"] = customer.Kana;
            row["yuubin_bangou"] = customer.Zipcode;
            // The combined address is stored with the prefecture left out according to the system
            // setting.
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
            row.AcceptChanges();
        }

        /// <summary>
        /// Applies to completed slips only. It reads the bill customer stored in the database into
        /// _oldAccountId. A changed bill customer needs the user's consent, because issued bills
        /// for the old customer are recalculated.
        /// </summary>
        private bool ValidateAccountChange()
        {
            // 完了でない場合はValidateしない。
            if (_order.Status != SlipStatus.Fixed)
            { return true; }

            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                // The bill customer id currently stored for this order, read over its own
                // short-lived connection.
                _oldAccountId = Convert.ToInt32(db.ExecuteScalar(OrderSelector.GetOldAccountId(_order.OrderId)));
            }

            // Compared with the bill customer now on screen.
            if (_oldAccountId == m_account.CustomerId)
            {
                return true;
            }
            else
            {
                return (MessageBox.Show(this, "請求先が変更されております。\r\n以前の請求先で請求書が発行されていたら洗い替え処理を行いますが、よろしいですか", "登録確認", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) == DialogResult.Yes);
            }
        }

        public bool ValidateAccountDate()
        {
            // With the setting off, a missing bill base date is allowed.
            if (!SystemInfo.IsValidateAccountDate)
            { return true; }

            if (!dateAccount.Value.HasValue)
            {
                MessageBox.Show("請求基準日が設定されていません。確認してください。", "伝票登録", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Looks up an issued, undeleted bill that contains this slip. It records that bill's base
        /// date in _oldAccountDate for the recalculation. If the deliver finish date now falls
        /// after the bill's end date, the user must agree before the issued bill changes. Example:
        /// bill end date 3/31, finish date 4/2. The slip leaves that bill period and the prompt
        /// appears. With no matching bill, or no finish date, the result is true.
        /// </summary>
        private bool ValidateAccountOrder()
        {
            var result = true;
            var method = new System.Text.StringBuilder();
            // The method and database name are added to the query text before the query itself.
            DbModule.SetMethodAndDatabaseName(method, MethodBase.GetCurrentMethod());

            // Finds issued, undeleted bills that include this order, with each bill's end date and
            // the order's bill base date.
            method.AppendLine("select ");
            method.AppendLine("	DS.id, DS.end_date, dd.account_date ");
            method.AppendLine("from ");
            method.AppendLine("	d_seikyuu_to_denpyou DS2D ");
            method.AppendLine("	inner join d_seikyuu DS ");
            method.AppendLine("		on  DS2D.denpyou_id = @denpyou_id ");
            method.AppendLine("		and DS2D.seikyuu_id = DS.id ");
            method.AppendLine("		and DS.sakujo_flg = 0 ");
            method.AppendLine("	inner join d_denpyou dd ");
            method.AppendLine("		on dd.id = DS2D.denpyou_id; ");

            DataTable dt = null;
            using (var command = new MySql.Data.MySqlClient.MySqlCommand(method.ToString()))
            {
                // The order id is passed as a parameter, not put into the SQL text.
                command.Parameters.AddWithValue("@denpyou_id", _order.OrderId);

                using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    dt = db.GetDataTable(command);
                }
            }

            // Only the first matching bill is read.
            if (dt.Rows.Count > 0)
            {
                var row = dt.Rows[0];
                // Only dates are compared, so a finish on the end date at any time of day still
                // counts as inside the bill period.
                var endDate = row.ToDateTime("end_date").Date;
                // Kept with its time, for UpdateCore's recalculation.
                _oldAccountDate = row.ToDateTime("account_date");
                if (schDeliver.Scheduler.FinishDate.HasValue)
                {
                    var finishDate = schDeliver.Scheduler.FinishDate.GetValueOrDefault().Date;

                    if (endDate < finishDate)
                    {
                        result = MessageBox.Show("配送完了日が請求期日から外れたため、洗い替え処理を実行しますが、以前に発行された請求書は内容が変更されます。\r\nよろしいですか。", "登録確認", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) == DialogResult.Yes;
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// The checks run in order: client, pickup, deliver, bill customer, then stops. The first
        /// failure shows its message and stops the save.
        /// </summary>
        private bool ValidadeAllCustomer()
        {
            if (!cstClient.ValidateInput())
            {
                MessageBox.Show(this, cstClient.ErrorMessage, "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            if (!cstReceipt.ValidateInput())
            {
                MessageBox.Show(this, cstReceipt.ErrorMessage, "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            if (!cstDeliver.ValidateInput())
            {
                MessageBox.Show(this, cstDeliver.ErrorMessage, "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            if (!cstAccount.ValidateInput())
            {
                MessageBox.Show(this, cstAccount.ErrorMessage, "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            string message = "";
            // Stops are validated with the form's current edit type, and focus moves to the stop
            // editor when one fails.
            if (!ValidateStopat(_editType, ref message))
            {
                MessageBox.Show(this, Message.MessageText.WarnInputNotData + "\r\n" + message, "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                stopInform.Focus();
                return false;
            }

            return true;
        }

        /// <summary>
        /// Returns true when saving may go ahead without recalculating issued bills, or when the
        /// user accepts recalculation. A new normal slip never needs it. Slips found by search need
        /// it only when unbilled or complete. With no finish date, only an interrupt slip uses its
        /// registration date as the cutoff; any other slip skips the check. Database or IO errors
        /// show a message and return false, which blocks the save.
        /// </summary>
        private bool ValidateBillWash(bool isDelete)
        {
            // 新規登録時は洗い替え不要
            if (_editType == EditType.Add && !_isInterrupt)
            { return true; }

            // 無変更新規登録なら戻す
            if (_editType == EditType.Modify
                && _order.Status != SlipStatus.Finished
                && _order.Status != SlipStatus.Fixed)
            { return true; }

            // 判定用
            var check = false;
            // The try covers the cutoff date and the bill lookups, so a database or IO error
            // blocks the save through the catches.
            try
            {
                DateTime target;
                if (!schDeliver.Scheduler.FinishDate.HasValue)
                {
                    if (_isInterrupt)
                    { target = dateRegist.Value.Date(); }
                    else
                    { return true; }
                }
                else
                {
                    // A set finish date is the cutoff, with its time of day kept.
                    target = schDeliver.Scheduler.FinishDate.GetValueOrDefault();
                }

                // The recalculation helper is kept in a field, but only the checks below use it
                // here.
                _washer = new BillWasher(m_account.Customer, OperatorInfo.OperatorId);

                // AfterExists reports whether a bill for this customer exists from the cutoff date
                // on. Only then does a recalculation change an issued bill.
                check = _washer.AfterExists(target);
                if (check)
                {
                    // In delete mode, a bill made up of this slip alone blocks deletion outright
                    // instead of offering recalculation.
                    if (_washer.BilingInOnlyOrder(_order.OrderId) && isDelete)
                    {
                        MessageBox.Show(this, "本伝票のみで請求書が発行済みのため、伝票を削除することはできません。\r\n発行済の請求履歴を削除後に伝票の変更・削除してください。", "発行済み請求書の確認", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        check = false;
                    }
                    else
                    {
                        check = MessageBox.Show(this, string.Format(BizMessageText.ConfirmBillWasher, "洗い替え処理の確認"), "登録確認", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) == DialogResult.Yes;
                    }
                }
                else
                {
                    // No bill from the cutoff on, so saving does not change any issued bill.
                    check = true;
                }
            }
            catch (MySql.Data.MySqlClient.MySqlException myex)
            {
                switch (myex.Number)
                {
                    // 接続に失敗
                    case 1042:
                        MessageBox.Show(this, "データベースへの接続に失敗しました。サーバーに接続できません。\r\nしばらく時間を置いてから再度実行ください。", "伝票登録", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        break;
                    // フィールドが見つからない
                    case 1054:
                        MessageBox.Show(this, "存在しないフィールドを指定しました。開発元に連絡してください。" + "\r\n\r\n" + myex.Message, "ドライバー更新", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        break;
                    // SQLの構文が不正
                    case 1064:
                    case 1149:
                        MessageBox.Show(this, "不正なクエリが検出されました。開発元に連絡してください。" + "\r\n\r\n" + myex.Message, "ドライバー更新", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        break;
                    // その他のエラー
                    default:
                        MessageBox.Show(this, string.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}{1}しばらく時間を置いてから再度実行ください。{2}{3}{4}", myex.Number, "\r\n", "\r\n", "\r\n", myex.Message), "伝票登録", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        break;
                }
                check = false;
            }
            catch (System.IO.IOException)
            {
                MessageBox.Show(this, "ネットワークに問題が発生しました。\r\nネットワークの接続状態を確認ください。", "伝票登録", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                check = false;
            }
            return check;
        }

        /// <summary>
        /// When customer locking is on, every party and every stop must be a registered customer,
        /// meaning its id is not 0. A null customer makes the comparison false, so it passes this
        /// check.
        /// </summary>
        public bool ValidateCustomerLocked()
        {
            if (!SystemInfo.IsCustomerLocked)
            { return true; }
            if (cstClient.Customer?.Id == 0)
            {
                MessageBox.Show(this, "依頼主が登録されてない顧客です。確認してください。", "伝票登録");
                return false;
            }
            if (cstReceipt.Customer?.Id == 0)
            {
                MessageBox.Show(this, "荷受先が登録されてない顧客です。確認してください。", "伝票登録");
                return false;
            }
            if (cstDeliver.Customer?.Id == 0)
            {
                MessageBox.Show(this, "荷届先が登録されてない顧客です。確認してください。", "伝票登録");
                return false;
            }
            if (cstAccount.Customer?.Id == 0)
            {
                MessageBox.Show(this, "請求先が登録されてない顧客です。確認してください。", "伝票登録");
                return false;
            }
            if (stopInform.Table != null)
            {
                // Stop rows with id 0 are customers that were typed in and not picked from the
                // register.
                if (stopInform.Table.AsEnumerable().Cast<DataRow>().Where(row => Conversions.ToInteger(row["id"]) == 0).Any())
                {
                    MessageBox.Show(this, "立寄先に登録されてない顧客が存在します。確認してください。", "伝票登録");
                    return false;
                }
            }
            return true;

        }

        /// <summary>
        /// A missing schedule is treated as the server's current time. A pickup later than the
        /// delivery is rejected. Example: pickup 15:00 with no delivery time at 14:00 now fails.
        /// </summary>
        protected override bool ValidateDateTime()
        {
            // Read once, so both empty schedules default to the same instant. With neither time
            // set, the check passes.
            var now = Tools.Utilities.ServerDate.Now();

            // 受付日時と集荷日時のチェック
            var receiptDate = schReceipt.Schedule.HasValue
                ? schReceipt.Schedule
                : (DateTime?)now;

            var deliverDate = schDeliver.Schedule.HasValue
                ? schDeliver.Schedule
                : (DateTime?)now;

            if (receiptDate.HasValue && deliverDate.HasValue && receiptDate > deliverDate)
            {
                MessageBox.Show(this, BizMessageText.WarnInvalidSchedule, "伝票登録", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            return true;
        }

        private bool ValidateDeleted()
        {
            // A slip already deleted cannot be deleted again.
            if (_order.IsDeleted)
            {
                MessageBox.Show(this, BizMessageText.WarnDeleteFixed, "削除エラー", MessageBoxButtons.OK);
                return false;
            }

            return true;
        }

        /// <summary>
        /// A driver is required only from the assigned status up to, but not including, unbilled.
        /// Earlier states may have none, and unbilled or complete slips are not checked. This
        /// depends on the SlipStatus values being ordered.
        /// </summary>
        private bool ValidateDriver()
        {
            // 未完了状態以降の伝票はドライバー未設定はエラー
            if (_order.Status < SlipStatus.Arranged) { return true; }

            // 完了状態からは許可する
            if (_order.Status >= SlipStatus.Finished) { return true; }

            if (_driverControl.Driver == null || _driverControl.Driver.DriverId == 0)
            {
                MessageBox.Show(this, "伝票の配送状況が[手配]～[配送]中の場合、ドライバーを空にすることはできません。\r\nドライバーの設定を確認してください。", "伝票更新");
                _driverControl.SetFocusDrivers();
                return false;
            }

            return true;
        }

        /// <summary>
        /// Unbilled and complete slips must have a deliver finish date before they are saved. The
        /// bill recalculation cutoff is taken from that date.
        /// </summary>
        private bool ValidateFinishDate()
        {
            // 完了状態または確定状態
            if (_order.Status != SlipStatus.Finished && _order.Status != SlipStatus.Fixed)
            { return true; }
            // 完了日が未設定なら確認
            if (schDeliver.Scheduler != null)
            {
                // A missing Scheduler object skips the check and lets the save go ahead.
                if (!schDeliver.Scheduler.FinishDate.HasValue)
                {
                    MessageBox.Show(this, "完了日時が設定されていません。\r\n確定処理を行う前に、荷届先の完了日時を設定してください。", "完了日時の検証", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// A nonzero count means a bill for this customer and bill base date was issued today. The
        /// user is warned, and the save goes ahead.
        /// </summary>
        private void ValidateExistsTodayBill(MySqlFacade db)
        {
            // Runs inside UpdateCore's transaction with the same connection. An empty bill base
            // date is passed as DateTime's default value.
            if (Conversions.ToInteger(db.ExecuteScalar(BillSelector.GetFinishedTodayBill(m_account.CustomerCode, _order.AccountDate.GetValueOrDefault()))) != 0)
            {
                MessageBox.Show(this, "本日すでに発行された請求書が存在します。\r\n本伝票の内容が発行済み請求書に反映されますので、確認してください。", "当日発行の請求書");
            }
        }

        /// <summary>
        /// Outside opening hours with no surcharge, the user must confirm. A null date is checked
        /// as the server's current time, and a null surcharge counts as 0.
        /// </summary>
        protected bool ValidateOpenHours(DateTime? date, decimal? price)
        {
            var result = true;

            // A missing schedule is checked as the current server time.
            if (date == null) { date = Tools.Utilities.ServerDate.Now(); }

            if (!OpenHoursValidater.Validate(date))
            {
                // 割増がない場合は警告
                if (price.GetValueOrDefault() == 0)
                {
                    // No is the default, so Enter keeps the user from saving a night delivery with
                    // no surcharge.
                    if (MessageBox.Show(this, "営業時間外の配送ですが、割増料金が設定されていません。よろしいですか?", "伝票登録", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) == DialogResult.No)
                    { result = false; }
                }
            }

            return result;
        }

        /// <summary>
        /// Slips that are assigned, being picked up or being delivered cannot be deleted. Every
        /// other status may go on to the next checks.
        /// </summary>
        private bool ValidateOrderStatus()
        {
            if (_order.Status == SlipStatus.Arranged
                || _order.Status == SlipStatus.InLoad
                || _order.Status == SlipStatus.Deliver
                )
            {
                MessageBox.Show(this, BizMessageText.WarnUnableDeleteOrder, "削除エラー", MessageBoxButtons.OK);

                return false;
            }

            return true;
        }

        /// <summary>
        /// Validates each stop row as a stop customer and stops at the first invalid one. message
        /// holds the error of the last row checked. This is empty when all rows pass, if the
        /// validator clears it. The table must not be null.
        /// </summary>
        private bool ValidateStopat(EditType editType, ref string message)
        {
            var result = true;

            foreach (DataRow row in stopInform.Table.AsEnumerable())
            {
                var customer = new CustomerValidator<Control>(new Customer()
                {
                    Address = row["juusho2"].ToString(),
                    Kana = row["kokyaku_mei_kana"].ToString(),
                    Name = row["kokyaku_mei"].ToString(),
                    Telephone = row["tel"].ToString(),
                    CustomerType = CustomerType.StopAt,
                    // 伝票登録時の立寄順には値が入るが、一括取得データ用には設定されていない？のでこれを入れないことには問題が出る。
                    OrderNo = (DeliveryOrderNo)Conversions.ToInteger(row["order_no"])
                });

                customer.EditType = editType;

                // The last row checked decides the result. A failure ends the loop, so later rows
                // are not checked.
                result = customer.Validate();

                message = customer.ErrorMessage;

                if (!result) { break; }
            }

            return result;
        }
        #endregion

        /// <summary>
        /// Builds the layout. tblBase stacks the header (row 1), the main grid (row 3), the bottom
        /// panel (row 5) and the command bar (row 7) between fixed spacer rows. It also wires the
        /// child control events that drive the handlers above. The registration field shows date,
        /// weekday and time. The bill base date field shows the date and weekday. The designer
        /// values of both dates are replaced on load by ChangeToWait or ChangeToSelect.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new global::System.ComponentModel.Container();
            global::System.Windows.Forms.Label lblRegistDate;
            global::System.Windows.Forms.Label lblOrderNo;
            global::System.Windows.Forms.Label lblNoteDenpyo;
            global::System.Windows.Forms.Label lblNoteSeikyu;
            var deliverScheduler = new global::Belmeren.dss.Business.Scheduler();
            var receiptScheduler = new global::Belmeren.dss.Business.Scheduler();
            var resources = new global::System.ComponentModel.ComponentResourceManager(typeof(OrderForm));
            var accountYearField = new global::GrapeCity.Win.Editors.Fields.DateYearDisplayField();
            var accountSlashField1 = new global::GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            var accountMonthField = new global::GrapeCity.Win.Editors.Fields.DateMonthDisplayField();
            var accountSlashField2 = new global::GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            var accountDayField = new global::GrapeCity.Win.Editors.Fields.DateDayDisplayField();
            var accountOpenField = new global::GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            var accountWeekdayField = new global::GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField();
            var accountCloseField = new global::GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            var registYearField = new global::GrapeCity.Win.Editors.Fields.DateYearDisplayField();
            var registSlashField1 = new global::GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            var registMonthField = new global::GrapeCity.Win.Editors.Fields.DateMonthDisplayField();
            var registSlashField2 = new global::GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            var registDayField = new global::GrapeCity.Win.Editors.Fields.DateDayDisplayField();
            var registOpenField = new global::GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            var registWeekdayField = new global::GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField();
            var registCloseField = new global::GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            var registHourField = new global::GrapeCity.Win.Editors.Fields.DateHourDisplayField();
            var registColonField = new global::GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            var registMinuteField = new global::GrapeCity.Win.Editors.Fields.DateMinuteDisplayField();
            this.tblBase = new global::System.Windows.Forms.TableLayoutPanel();
            this.tlpCommands = new global::System.Windows.Forms.TableLayoutPanel();
            this.btn12 = new FunctionButton();
            this.btn11 = new FunctionButton();
            this.btn10 = new FunctionButton();
            this.btn09 = new FunctionButton();
            this.btn08 = new FunctionButton();
            this.btn07 = new FunctionButton();
            this.btn06 = new FunctionButton();
            this.btn05 = new FunctionButton();
            this.btn04 = new FunctionButton();
            this.btn03 = new FunctionButton();
            this.btn02 = new FunctionButton();
            this.btn01 = new FunctionButton();
            this.tlpBottom = new global::System.Windows.Forms.TableLayoutPanel();
            this.tblRider = new global::System.Windows.Forms.TableLayoutPanel();
            this.chkHighwayNight = new global::System.Windows.Forms.CheckBox();
            this.accountButtons = new global::Belmeren.dss.Business.AccountButtonsControl();
            this.accountButtons.AccountClick += OnAccountChangeClick;
            this.chkHighwayClient = new global::System.Windows.Forms.CheckBox();
            this.tblNote = new global::System.Windows.Forms.TableLayoutPanel();
            this.txtCarNumber2 = new global::Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.lblCarNumber2 = new global::System.Windows.Forms.Label();
            this.chkTuuchi = new global::System.Windows.Forms.CheckBox();
            this.txtNoteOrder = new global::Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.txtNoteOrder.DropDownOpened += txtNoteOrder_DropDownOpened;
            this.DropDownButton1 = new global::GrapeCity.Win.Editors.DropDownButton();
            this.txtNoteAccount = new global::Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.chkTag1 = new global::System.Windows.Forms.CheckBox();
            this.txtCarNumber = new global::Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.lblCarNumber = new global::System.Windows.Forms.Label();
            this.tlpMain = new global::System.Windows.Forms.TableLayoutPanel();
            this.cstClient = new CustomerControl();
            this.cstClient.Changed += OnClientChanged;
            this.cstClient.Fixed += OnClientFixed;
            this.cstClient.AfterEditor += OnCustomerAferEditor;
            this.cstAccount = new CustomerControl();
            this.cstAccount.AfterEditor += OnCustomerAferEditor;
            this.cstAccount.Cleared += OnAccountCleared;
            this.cstAccount.CustomerChanged += OnAccountChanged;
            this.cstReceipt = new CustomerControl();
            this.cstReceipt.Changed += OnReceiptChanged;
            this.cstReceipt.Fixed += OnReceiptFixed;
            this.cstReceipt.AfterEditor += OnCustomerAferEditor;
            this.cstDeliver = new CustomerControl();
            this.cstDeliver.Changed += OnDeliverChanged;
            this.cstDeliver.Fixed += OnDeliverFixed;
            this.cstDeliver.AfterEditor += OnCustomerAferEditor;
            this.schDeliver = new global::Belmeren.dss.Business.ScheduleControl();
            this.schReceipt = new global::Belmeren.dss.Business.ScheduleControl();
            this.schReceipt.ScheduleChanged += OnReceiptScheduleChanged;
            this.stopInform = new global::Belmeren.dss.Business.StopAtInformControl();
            this.stopInform.CountChanged += OnStopAtCountChanged;
            this.Payment = new global::Belmeren.dss.Business.PaymentControl();
            this.charge = new global::Belmeren.dss.Business.ChargeControl();
            this.charge.ChargeChanged += OnChargeChanged;
            this.charge.SelectedChanged += OnPatternSelectedChanged;
            this.tlpHeader = new global::System.Windows.Forms.TableLayoutPanel();
            this.lblUpdaterName = new global::System.Windows.Forms.Label();
            this.lblUpdater = new global::System.Windows.Forms.Label();
            this.lblDateUpdate = new global::System.Windows.Forms.Label();
            this.lblUpdateDate = new global::System.Windows.Forms.Label();
            this._dateAccount = new global::Belmeren.Tools.Controls2.ExGcDate(this.components);
            this._dateAccount.ValueChanged += OnDateAccountChanged;
            this.dateRegist = new global::Belmeren.Tools.Controls2.ExGcDate(this.components);
            this.dateRegist.ValueChanged += OnDateRegistChanged;
            this.txtOrderCode = new global::System.Windows.Forms.TextBox();
            this.lblStatus = new global::System.Windows.Forms.Label();
            this.lblStatusName = new global::System.Windows.Forms.Label();
            this._lblAccountDate = new global::System.Windows.Forms.Label();
            this.lblBranch = new global::System.Windows.Forms.Label();
            this.cboBranch = new global::Belmeren.dss.Business.BizComboBox(this.components);
            this.dwnRegDate = new global::GrapeCity.Win.Editors.DropDownButton();
            this.tmrRegist = new global::System.Windows.Forms.Timer(this.components);
            this.tmrRegist.Tick += OnTimerTick;
            this.GcIme1 = new global::GrapeCity.Win.Editors.GcIme();
            lblRegistDate = new global::System.Windows.Forms.Label();
            lblOrderNo = new global::System.Windows.Forms.Label();
            lblNoteDenpyo = new global::System.Windows.Forms.Label();
            lblNoteSeikyu = new global::System.Windows.Forms.Label();
            this.tblBase.SuspendLayout();
            this.tlpCommands.SuspendLayout();
            this.tlpBottom.SuspendLayout();
            this.tblRider.SuspendLayout();
            this.tblNote.SuspendLayout();
            ((global::System.ComponentModel.ISupportInitialize)(this.txtCarNumber2)).BeginInit();
            ((global::System.ComponentModel.ISupportInitialize)(this.txtNoteOrder)).BeginInit();
            ((global::System.ComponentModel.ISupportInitialize)(this.txtNoteAccount)).BeginInit();
            ((global::System.ComponentModel.ISupportInitialize)(this.txtCarNumber)).BeginInit();
            this.tlpMain.SuspendLayout();
            this.tlpHeader.SuspendLayout();
            ((global::System.ComponentModel.ISupportInitialize)(this._dateAccount)).BeginInit();
            ((global::System.ComponentModel.ISupportInitialize)(this.dateRegist)).BeginInit();
            this.SuspendLayout();
            // 
            // lblRegistDate
            // 
            lblRegistDate.AutoSize = true;
            lblRegistDate.CausesValidation = false;
            lblRegistDate.Dock = global::System.Windows.Forms.DockStyle.Fill;
            lblRegistDate.Location = new global::System.Drawing.Point(11, 0);
            lblRegistDate.Name = "lblRegistDate";
            lblRegistDate.Size = new global::System.Drawing.Size(59, 22);
            lblRegistDate.TabIndex = 0;
            lblRegistDate.Text = "登録日時";
            lblRegistDate.TextAlign = global::System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblOrderNo
            // 
            lblOrderNo.AutoSize = true;
            lblOrderNo.Dock = global::System.Windows.Forms.DockStyle.Fill;
            lblOrderNo.Location = new global::System.Drawing.Point(216, 0);
            lblOrderNo.Name = "lblOrderNo";
            lblOrderNo.Size = new global::System.Drawing.Size(59, 22);
            lblOrderNo.TabIndex = 2;
            lblOrderNo.Text = "伝票番号";
            lblOrderNo.TextAlign = global::System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblNoteDenpyo
            // 
            lblNoteDenpyo.AutoSize = true;
            lblNoteDenpyo.Dock = global::System.Windows.Forms.DockStyle.Fill;
            lblNoteDenpyo.Location = new global::System.Drawing.Point(8, 0);
            lblNoteDenpyo.Margin = new global::System.Windows.Forms.Padding(0);
            lblNoteDenpyo.Name = "lblNoteDenpyo";
            lblNoteDenpyo.Size = new global::System.Drawing.Size(60, 28);
            lblNoteDenpyo.TabIndex = 0;
            lblNoteDenpyo.Text = "伝票備考";
            lblNoteDenpyo.TextAlign = global::System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblNoteSeikyu
            // 
            lblNoteSeikyu.AutoSize = true;
            this.tblNote.SetColumnSpan(lblNoteSeikyu, 2);
            lblNoteSeikyu.Dock = global::System.Windows.Forms.DockStyle.Fill;
            lblNoteSeikyu.Location = new global::System.Drawing.Point(401, 28);
            lblNoteSeikyu.Margin = new global::System.Windows.Forms.Padding(0);
            lblNoteSeikyu.Name = "lblNoteSeikyu";
            lblNoteSeikyu.Size = new global::System.Drawing.Size(228, 20);
            lblNoteSeikyu.TabIndex = 8;
            lblNoteSeikyu.Text = "請求備考（全角38文字まで）";
            lblNoteSeikyu.TextAlign = global::System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // tblBase
            // 
            this.tblBase.ColumnCount = 1;
            this.tblBase.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Percent, 100F));
            this.tblBase.Controls.Add(this.tlpCommands, 0, 7);
            this.tblBase.Controls.Add(this.tlpBottom, 0, 5);
            this.tblBase.Controls.Add(this.tlpMain, 0, 3);
            this.tblBase.Controls.Add(this.tlpHeader, 0, 1);
            this.tblBase.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.tblBase.Location = new global::System.Drawing.Point(0, 0);
            this.tblBase.Margin = new global::System.Windows.Forms.Padding(0);
            this.tblBase.Name = "tblBase";
            this.tblBase.RowCount = 9;
            this.tblBase.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 6F));
            this.tblBase.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 22F));
            this.tblBase.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 6F));
            this.tblBase.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Percent, 100F));
            this.tblBase.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 6F));
            this.tblBase.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 90F));
            this.tblBase.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 6F));
            this.tblBase.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 30F));
            this.tblBase.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 8F));
            this.tblBase.Size = new global::System.Drawing.Size(1274, 904);
            this.tblBase.TabIndex = 0;
            // 
            // tlpCommands
            // 
            this.tlpCommands.BackColor = global::System.Drawing.Color.Transparent;
            this.tlpCommands.ColumnCount = 17;
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 95F));
            this.tlpCommands.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpCommands.Controls.Add(this.btn12, 15, 0);
            this.tlpCommands.Controls.Add(this.btn11, 13, 0);
            this.tlpCommands.Controls.Add(this.btn10, 12, 0);
            this.tlpCommands.Controls.Add(this.btn09, 11, 0);
            this.tlpCommands.Controls.Add(this.btn08, 9, 0);
            this.tlpCommands.Controls.Add(this.btn07, 8, 0);
            this.tlpCommands.Controls.Add(this.btn06, 7, 0);
            this.tlpCommands.Controls.Add(this.btn05, 6, 0);
            this.tlpCommands.Controls.Add(this.btn04, 4, 0);
            this.tlpCommands.Controls.Add(this.btn03, 3, 0);
            this.tlpCommands.Controls.Add(this.btn02, 2, 0);
            this.tlpCommands.Controls.Add(this.btn01, 1, 0);
            this.tlpCommands.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.tlpCommands.Location = new global::System.Drawing.Point(0, 866);
            this.tlpCommands.Margin = new global::System.Windows.Forms.Padding(0);
            this.tlpCommands.Name = "tlpCommands";
            this.tlpCommands.RowCount = 1;
            this.tlpCommands.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpCommands.Size = new global::System.Drawing.Size(1274, 30);
            this.tlpCommands.TabIndex = 20;
            // 
            // btn12
            // 
            this.btn12.BackColor = global::System.Drawing.Color.WhiteSmoke;
            this.btn12.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.btn12.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btn12.Location = new global::System.Drawing.Point(1171, 0);
            this.btn12.Margin = new global::System.Windows.Forms.Padding(0);
            this.btn12.Name = "btn12";
            this.btn12.Size = new global::System.Drawing.Size(95, 30);
            this.btn12.TabIndex = 111;
            this.btn12.UseVisualStyleBackColor = false;
            // 
            // btn11
            // 
            this.btn11.BackColor = global::System.Drawing.Color.WhiteSmoke;
            this.btn11.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.btn11.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btn11.Location = new global::System.Drawing.Point(1068, 0);
            this.btn11.Margin = new global::System.Windows.Forms.Padding(0);
            this.btn11.Name = "btn11";
            this.btn11.Size = new global::System.Drawing.Size(95, 30);
            this.btn11.TabIndex = 110;
            this.btn11.UseVisualStyleBackColor = false;
            // 
            // btn10
            // 
            this.btn10.BackColor = global::System.Drawing.Color.WhiteSmoke;
            this.btn10.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.btn10.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btn10.Location = new global::System.Drawing.Point(973, 0);
            this.btn10.Margin = new global::System.Windows.Forms.Padding(0);
            this.btn10.Name = "btn10";
            this.btn10.Size = new global::System.Drawing.Size(95, 30);
            this.btn10.TabIndex = 109;
            this.btn10.UseVisualStyleBackColor = false;
            // 
            // btn09
            // 
            this.btn09.BackColor = global::System.Drawing.Color.WhiteSmoke;
            this.btn09.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.btn09.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btn09.Location = new global::System.Drawing.Point(878, 0);
            this.btn09.Margin = new global::System.Windows.Forms.Padding(0);
            this.btn09.Name = "btn09";
            this.btn09.Size = new global::System.Drawing.Size(95, 30);
            this.btn09.TabIndex = 108;
            this.btn09.UseVisualStyleBackColor = false;
            // 
            // btn08
            // 
            this.btn08.BackColor = global::System.Drawing.Color.WhiteSmoke;
            this.btn08.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.btn08.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btn08.Location = new global::System.Drawing.Point(728, 0);
            this.btn08.Margin = new global::System.Windows.Forms.Padding(0);
            this.btn08.Name = "btn08";
            this.btn08.Size = new global::System.Drawing.Size(95, 30);
            this.btn08.TabIndex = 107;
            this.btn08.UseVisualStyleBackColor = false;
            // 
            // btn07
            // 
            this.btn07.BackColor = global::System.Drawing.Color.WhiteSmoke;
            this.btn07.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.btn07.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btn07.Location = new global::System.Drawing.Point(633, 0);
            this.btn07.Margin = new global::System.Windows.Forms.Padding(0);
            this.btn07.Name = "btn07";
            this.btn07.Size = new global::System.Drawing.Size(95, 30);
            this.btn07.TabIndex = 106;
            this.btn07.UseVisualStyleBackColor = false;
            // 
            // btn06
            // 
            this.btn06.BackColor = global::System.Drawing.Color.WhiteSmoke;
            this.btn06.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.btn06.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btn06.Location = new global::System.Drawing.Point(538, 0);
            this.btn06.Margin = new global::System.Windows.Forms.Padding(0);
            this.btn06.Name = "btn06";
            this.btn06.Size = new global::System.Drawing.Size(95, 30);
            this.btn06.TabIndex = 105;
            this.btn06.UseVisualStyleBackColor = false;
            // 
            // btn05
            // 
            this.btn05.BackColor = global::System.Drawing.Color.WhiteSmoke;
            this.btn05.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.btn05.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btn05.Location = new global::System.Drawing.Point(443, 0);
            this.btn05.Margin = new global::System.Windows.Forms.Padding(0);
            this.btn05.Name = "btn05";
            this.btn05.Size = new global::System.Drawing.Size(95, 30);
            this.btn05.TabIndex = 104;
            this.btn05.UseVisualStyleBackColor = false;
            // 
            // btn04
            // 
            this.btn04.BackColor = global::System.Drawing.Color.WhiteSmoke;
            this.btn04.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.btn04.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btn04.Location = new global::System.Drawing.Point(293, 0);
            this.btn04.Margin = new global::System.Windows.Forms.Padding(0);
            this.btn04.Name = "btn04";
            this.btn04.Size = new global::System.Drawing.Size(95, 30);
            this.btn04.TabIndex = 103;
            this.btn04.UseVisualStyleBackColor = false;
            // 
            // btn03
            // 
            this.btn03.BackColor = global::System.Drawing.Color.WhiteSmoke;
            this.btn03.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.btn03.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btn03.Location = new global::System.Drawing.Point(198, 0);
            this.btn03.Margin = new global::System.Windows.Forms.Padding(0);
            this.btn03.Name = "btn03";
            this.btn03.Size = new global::System.Drawing.Size(95, 30);
            this.btn03.TabIndex = 102;
            this.btn03.UseVisualStyleBackColor = false;
            // 
            // btn02
            // 
            this.btn02.BackColor = global::System.Drawing.Color.WhiteSmoke;
            this.btn02.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.btn02.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btn02.Location = new global::System.Drawing.Point(103, 0);
            this.btn02.Margin = new global::System.Windows.Forms.Padding(0);
            this.btn02.Name = "btn02";
            this.btn02.Size = new global::System.Drawing.Size(95, 30);
            this.btn02.TabIndex = 101;
            this.btn02.UseVisualStyleBackColor = false;
            // 
            // btn01
            // 
            this.btn01.BackColor = global::System.Drawing.Color.WhiteSmoke;
            this.btn01.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.btn01.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btn01.Location = new global::System.Drawing.Point(8, 0);
            this.btn01.Margin = new global::System.Windows.Forms.Padding(0);
            this.btn01.Name = "btn01";
            this.btn01.Size = new global::System.Drawing.Size(95, 30);
            this.btn01.TabIndex = 100;
            this.btn01.UseVisualStyleBackColor = false;
            // 
            // tlpBottom
            // 
            this.tlpBottom.ColumnCount = 2;
            this.tlpBottom.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpBottom.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpBottom.Controls.Add(this.tblRider, 0, 0);
            this.tlpBottom.Controls.Add(this.tblNote, 1, 0);
            this.tlpBottom.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.tlpBottom.Location = new global::System.Drawing.Point(0, 770);
            this.tlpBottom.Margin = new global::System.Windows.Forms.Padding(0);
            this.tlpBottom.Name = "tlpBottom";
            this.tlpBottom.RowCount = 1;
            this.tlpBottom.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpBottom.Size = new global::System.Drawing.Size(1274, 90);
            this.tlpBottom.TabIndex = 2;
            // 
            // tblRider
            // 
            this.tblRider.ColumnCount = 3;
            this.tblRider.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Percent, 100F));
            this.tblRider.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 90F));
            this.tblRider.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 90F));
            this.tblRider.Controls.Add(this.chkHighwayNight, 2, 0);
            this.tblRider.Controls.Add(this.accountButtons, 0, 0);
            this.tblRider.Controls.Add(this.chkHighwayClient, 1, 0);
            this.tblRider.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.tblRider.Location = new global::System.Drawing.Point(0, 0);
            this.tblRider.Margin = new global::System.Windows.Forms.Padding(0);
            this.tblRider.Name = "tblRider";
            this.tblRider.RowCount = 3;
            this.tblRider.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 30F));
            this.tblRider.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 4F));
            this.tblRider.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Percent, 100F));
            this.tblRider.Size = new global::System.Drawing.Size(637, 90);
            this.tblRider.TabIndex = 11;
            // 
            // chkHighwayNight
            // 
            this.chkHighwayNight.AutoSize = true;
            this.chkHighwayNight.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.chkHighwayNight.Location = new global::System.Drawing.Point(550, 3);
            this.chkHighwayNight.Name = "chkHighwayNight";
            this.chkHighwayNight.Size = new global::System.Drawing.Size(84, 24);
            this.chkHighwayNight.TabIndex = 2;
            this.chkHighwayNight.Text = "深夜高速";
            this.chkHighwayNight.UseVisualStyleBackColor = true;
            // 
            // accountButtons
            // 
            this.accountButtons.BackColor = global::System.Drawing.Color.Transparent;
            this.accountButtons.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.accountButtons.Location = new global::System.Drawing.Point(2, 0);
            this.accountButtons.Margin = new global::System.Windows.Forms.Padding(2, 0, 0, 0);
            this.accountButtons.Name = "accountButtons";
            this.accountButtons.Size = new global::System.Drawing.Size(455, 30);
            this.accountButtons.TabIndex = 0;
            // 
            // chkHighwayClient
            // 
            this.chkHighwayClient.AutoSize = true;
            this.chkHighwayClient.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.chkHighwayClient.Location = new global::System.Drawing.Point(460, 3);
            this.chkHighwayClient.Name = "chkHighwayClient";
            this.chkHighwayClient.Size = new global::System.Drawing.Size(84, 24);
            this.chkHighwayClient.TabIndex = 1;
            this.chkHighwayClient.Text = "荷主高速";
            this.chkHighwayClient.UseVisualStyleBackColor = true;
            // 
            // tblNote
            // 
            this.tblNote.ColumnCount = 10;
            this.tblNote.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 8F));
            this.tblNote.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 60F));
            this.tblNote.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 50F));
            this.tblNote.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 78F));
            this.tblNote.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Percent, 100F));
            this.tblNote.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 130F));
            this.tblNote.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 4F));
            this.tblNote.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 68F));
            this.tblNote.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 160F));
            this.tblNote.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 8F));
            this.tblNote.Controls.Add(this.txtCarNumber2, 8, 0);
            this.tblNote.Controls.Add(this.lblCarNumber2, 7, 0);
            this.tblNote.Controls.Add(lblNoteDenpyo, 1, 0);
            this.tblNote.Controls.Add(this.chkTuuchi, 2, 0);
            this.tblNote.Controls.Add(this.txtNoteOrder, 1, 1);
            this.tblNote.Controls.Add(this.txtNoteAccount, 7, 2);
            this.tblNote.Controls.Add(lblNoteSeikyu, 7, 1);
            this.tblNote.Controls.Add(this.chkTag1, 3, 0);
            this.tblNote.Controls.Add(this.txtCarNumber, 5, 0);
            this.tblNote.Controls.Add(this.lblCarNumber, 4, 0);
            this.tblNote.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.tblNote.Location = new global::System.Drawing.Point(637, 0);
            this.tblNote.Margin = new global::System.Windows.Forms.Padding(0);
            this.tblNote.Name = "tblNote";
            this.tblNote.RowCount = 4;
            this.tblNote.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 28F));
            this.tblNote.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 20F));
            this.tblNote.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Percent, 100F));
            this.tblNote.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 4F));
            this.tblNote.Size = new global::System.Drawing.Size(637, 90);
            this.tblNote.TabIndex = 12;
            // 
            // txtCarNumber2
            // 
            this.txtCarNumber2.ContentAlignment = global::System.Drawing.ContentAlignment.MiddleLeft;
            this.txtCarNumber2.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.txtCarNumber2.Ellipsis = global::GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtCarNumber2.EllipsisString = "...";
            this.txtCarNumber2.FieldName = null;
            this.txtCarNumber2.FieldType = global::Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtCarNumber2.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtCarNumber2.HighlightText = true;
            this.txtCarNumber2.ImeMode = global::System.Windows.Forms.ImeMode.Off;
            this.txtCarNumber2.Location = new global::System.Drawing.Point(472, 3);
            this.txtCarNumber2.MaxLength = 40;
            this.txtCarNumber2.Name = "txtCarNumber2";
            this.txtCarNumber2.Padding = new global::System.Windows.Forms.Padding(2, 1, 2, 1);
            this.txtCarNumber2.Size = new global::System.Drawing.Size(154, 22);
            this.txtCarNumber2.TabIndex = 6;
            // 
            // lblCarNumber2
            // 
            this.lblCarNumber2.AutoSize = true;
            this.lblCarNumber2.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.lblCarNumber2.Location = new global::System.Drawing.Point(404, 0);
            this.lblCarNumber2.Name = "lblCarNumber2";
            this.lblCarNumber2.Padding = new global::System.Windows.Forms.Padding(0, 0, 2, 0);
            this.lblCarNumber2.Size = new global::System.Drawing.Size(62, 28);
            this.lblCarNumber2.TabIndex = 5;
            this.lblCarNumber2.Text = "荷台番号";
            this.lblCarNumber2.TextAlign = global::System.Drawing.ContentAlignment.MiddleRight;
            // 
            // chkTuuchi
            // 
            this.chkTuuchi.AutoSize = true;
            this.chkTuuchi.Checked = true;
            this.chkTuuchi.CheckState = global::System.Windows.Forms.CheckState.Checked;
            this.chkTuuchi.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.chkTuuchi.Location = new global::System.Drawing.Point(68, 0);
            this.chkTuuchi.Margin = new global::System.Windows.Forms.Padding(0);
            this.chkTuuchi.Name = "chkTuuchi";
            this.chkTuuchi.Size = new global::System.Drawing.Size(50, 28);
            this.chkTuuchi.TabIndex = 1;
            this.chkTuuchi.Text = "通知";
            this.chkTuuchi.UseVisualStyleBackColor = true;
            // 
            // txtNoteOrder
            // 
            this.tblNote.SetColumnSpan(this.txtNoteOrder, 5);
            this.txtNoteOrder.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.txtNoteOrder.DropDown.AllowResize = true;
            this.txtNoteOrder.DropDown.AutoDropDown = true;
            this.txtNoteOrder.Ellipsis = global::GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtNoteOrder.EllipsisString = "...";
            this.txtNoteOrder.FieldName = null;
            this.txtNoteOrder.FieldType = global::Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtNoteOrder.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtNoteOrder.HighlightText = true;
            this.txtNoteOrder.ImeMode = global::System.Windows.Forms.ImeMode.Hiragana;
            this.GcIme1.SetInputScope(this.txtNoteOrder, global::GrapeCity.Win.Editors.InputScopeNameValue.Hiragana);
            this.GcIme1.SetKanaMode(this.txtNoteOrder, global::GrapeCity.Win.Editors.KanaMode.KanaToHiragana);
            this.txtNoteOrder.Location = new global::System.Drawing.Point(8, 28);
            this.txtNoteOrder.Margin = new global::System.Windows.Forms.Padding(0);
            this.txtNoteOrder.MaxLengthUnit = global::GrapeCity.Win.Editors.LengthUnit.TextElement;
            this.txtNoteOrder.Multiline = true;
            this.txtNoteOrder.Name = "txtNoteOrder";
            this.tblNote.SetRowSpan(this.txtNoteOrder, 2);
            this.txtNoteOrder.ScrollBarMode = global::GrapeCity.Win.Editors.ScrollBarMode.Fixed;
            this.txtNoteOrder.ScrollBars = global::System.Windows.Forms.ScrollBars.Vertical;
            this.txtNoteOrder.SideButtons.AddRange(new global::GrapeCity.Win.Editors.SideButtonBase[] { this.DropDownButton1 });
            this.txtNoteOrder.Size = new global::System.Drawing.Size(389, 58);
            this.txtNoteOrder.TabIndex = 7;
            this.txtNoteOrder.WrapMode = global::GrapeCity.Win.Editors.WrapMode.NoWrap;
            // 
            // DropDownButton1
            // 
            this.DropDownButton1.Name = "DropDownButton1";
            // 
            // txtNoteAccount
            // 
            this.tblNote.SetColumnSpan(this.txtNoteAccount, 2);
            this.txtNoteAccount.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.txtNoteAccount.DropDown.AllowDrop = false;
            this.txtNoteAccount.Ellipsis = global::GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtNoteAccount.EllipsisString = "...";
            this.txtNoteAccount.FieldName = null;
            this.txtNoteAccount.FieldType = global::Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtNoteAccount.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtNoteAccount.HighlightText = true;
            this.txtNoteAccount.ImeMode = global::System.Windows.Forms.ImeMode.Hiragana;
            this.GcIme1.SetInputScope(this.txtNoteAccount, global::GrapeCity.Win.Editors.InputScopeNameValue.Hiragana);
            this.GcIme1.SetKanaMode(this.txtNoteAccount, global::GrapeCity.Win.Editors.KanaMode.KanaToHiragana);
            this.txtNoteAccount.Location = new global::System.Drawing.Point(401, 48);
            this.txtNoteAccount.Margin = new global::System.Windows.Forms.Padding(0);
            this.txtNoteAccount.MaxLength = 38;
            this.txtNoteAccount.MaxLengthUnit = global::GrapeCity.Win.Editors.LengthUnit.TextElement;
            this.txtNoteAccount.Multiline = true;
            this.txtNoteAccount.Name = "txtNoteAccount";
            this.txtNoteAccount.ScrollBarMode = global::GrapeCity.Win.Editors.ScrollBarMode.Fixed;
            this.txtNoteAccount.ScrollBars = global::System.Windows.Forms.ScrollBars.Vertical;
            this.txtNoteAccount.Size = new global::System.Drawing.Size(228, 38);
            this.txtNoteAccount.TabIndex = 9;
            // 
            // chkTag1
            // 
            this.chkTag1.AutoSize = true;
            this.chkTag1.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.chkTag1.Location = new global::System.Drawing.Point(118, 0);
            this.chkTag1.Margin = new global::System.Windows.Forms.Padding(0);
            this.chkTag1.Name = "chkTag1";
            this.chkTag1.Size = new global::System.Drawing.Size(78, 28);
            this.chkTag1.TabIndex = 2;
            this.chkTag1.Text = "納品伝票";
            this.chkTag1.UseVisualStyleBackColor = true;
            // 
            // txtCarNumber
            // 
            this.txtCarNumber.ContentAlignment = global::System.Drawing.ContentAlignment.MiddleLeft;
            this.txtCarNumber.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.txtCarNumber.Ellipsis = global::GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtCarNumber.EllipsisString = "...";
            this.txtCarNumber.FieldName = null;
            this.txtCarNumber.FieldType = global::Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtCarNumber.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtCarNumber.HighlightText = true;
            this.txtCarNumber.ImeMode = global::System.Windows.Forms.ImeMode.Off;
            this.txtCarNumber.Location = new global::System.Drawing.Point(270, 3);
            this.txtCarNumber.MaxLength = 40;
            this.txtCarNumber.Name = "txtCarNumber";
            this.txtCarNumber.Padding = new global::System.Windows.Forms.Padding(2, 1, 2, 1);
            this.txtCarNumber.Size = new global::System.Drawing.Size(124, 22);
            this.txtCarNumber.TabIndex = 4;
            // 
            // lblCarNumber
            // 
            this.lblCarNumber.AutoSize = true;
            this.lblCarNumber.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.lblCarNumber.Location = new global::System.Drawing.Point(199, 0);
            this.lblCarNumber.Name = "lblCarNumber";
            this.lblCarNumber.Padding = new global::System.Windows.Forms.Padding(0, 0, 2, 0);
            this.lblCarNumber.Size = new global::System.Drawing.Size(65, 28);
            this.lblCarNumber.TabIndex = 3;
            this.lblCarNumber.Text = "車両番号";
            this.lblCarNumber.TextAlign = global::System.Drawing.ContentAlignment.MiddleRight;
            // 
            // tlpMain
            // 
            this.tlpMain.ColumnCount = 5;
            this.tlpMain.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 4F));
            this.tlpMain.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpMain.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpMain.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpMain.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 6F));
            this.tlpMain.Controls.Add(this.cstClient, 1, 0);
            this.tlpMain.Controls.Add(this.cstReceipt, 1, 2);
            this.tlpMain.Controls.Add(this.cstDeliver, 1, 5);
            this.tlpMain.Controls.Add(this.cstAccount, 3, 0);
            this.tlpMain.Controls.Add(this.schDeliver, 1, 6);
            this.tlpMain.Controls.Add(this.schReceipt, 1, 3);
            this.tlpMain.Controls.Add(this.stopInform, 1, 4);
            this.tlpMain.Controls.Add(this.Payment, 3, 1);
            this.tlpMain.Controls.Add(this.charge, 3, 4);
            this.tlpMain.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.tlpMain.Location = new global::System.Drawing.Point(0, 34);
            this.tlpMain.Margin = new global::System.Windows.Forms.Padding(0);
            this.tlpMain.Name = "tlpMain";
            this.tlpMain.RowCount = 7;
            this.tlpMain.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 148F));
            this.tlpMain.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 20F));
            this.tlpMain.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 148F));
            this.tlpMain.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpMain.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 150F));
            this.tlpMain.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 148F));
            this.tlpMain.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 58F));
            this.tlpMain.Size = new global::System.Drawing.Size(1274, 730);
            this.tlpMain.TabIndex = 1;
            // 
            // cstClient
            // 
            this.cstClient.AccountControl = this.cstAccount;
            this.cstClient.BackColor = global::System.Drawing.Color.Transparent;
            this.cstClient.CustomerSearchStyle = global::Belmeren.dss.Business.CustomerSearchStyle.Master;
            this.cstClient.CustomerType = global::Belmeren.dss.Business.CustomerType.None;
            this.cstClient.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.cstClient.FixButtonCaption = null;
            this.cstClient.IsButtonAddressEnabled = false;
            this.cstClient.IsEditable = false;
            this.cstClient.IsOperation = false;
            this.cstClient.IsReadOnly = false;
            this.cstClient.IsRegular = false;
            this.cstClient.IsSelected = false;
            this.cstClient.IsVisible = false;
            this.cstClient.Location = new global::System.Drawing.Point(4, 0);
            this.cstClient.Margin = new global::System.Windows.Forms.Padding(0);
            this.cstClient.Name = "cstClient";
            this.cstClient.NextControl = this.cstReceipt;
            this.cstClient.Size = new global::System.Drawing.Size(628, 148);
            this.cstClient.TabIndex = 0;
            // 
            // cstAccount
            // 
            this.cstAccount.BackColor = global::System.Drawing.Color.Transparent;
            this.cstAccount.CustomerSearchStyle = global::Belmeren.dss.Business.CustomerSearchStyle.Master;
            this.cstAccount.CustomerType = global::Belmeren.dss.Business.CustomerType.Account;
            this.cstAccount.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.cstAccount.FixButtonCaption = null;
            this.cstAccount.IsButtonAddressEnabled = false;
            this.cstAccount.IsEditable = false;
            this.cstAccount.IsOperation = false;
            this.cstAccount.IsReadOnly = false;
            this.cstAccount.IsRegular = false;
            this.cstAccount.IsSelected = false;
            this.cstAccount.IsVisible = false;
            this.cstAccount.Location = new global::System.Drawing.Point(640, 0);
            this.cstAccount.Margin = new global::System.Windows.Forms.Padding(0);
            this.cstAccount.Name = "cstAccount";
            this.cstAccount.Size = new global::System.Drawing.Size(628, 148);
            this.cstAccount.TabIndex = 6;
            // 
            // cstReceipt
            // 
            this.cstReceipt.AccountControl = this.cstAccount;
            this.cstReceipt.BackColor = global::System.Drawing.Color.Transparent;
            this.cstReceipt.ClientControl = this.cstClient;
            this.cstReceipt.CustomerSearchStyle = global::Belmeren.dss.Business.CustomerSearchStyle.Master;
            this.cstReceipt.CustomerType = global::Belmeren.dss.Business.CustomerType.Receipt;
            this.cstReceipt.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.cstReceipt.FixButtonCaption = null;
            this.cstReceipt.IsButtonAddressEnabled = false;
            this.cstReceipt.IsEditable = false;
            this.cstReceipt.IsOperation = false;
            this.cstReceipt.IsReadOnly = false;
            this.cstReceipt.IsRegular = false;
            this.cstReceipt.IsSelected = false;
            this.cstReceipt.IsVisible = false;
            this.cstReceipt.Location = new global::System.Drawing.Point(4, 168);
            this.cstReceipt.Margin = new global::System.Windows.Forms.Padding(0);
            this.cstReceipt.Name = "cstReceipt";
            this.cstReceipt.Size = new global::System.Drawing.Size(628, 148);
            this.cstReceipt.TabIndex = 1;
            // 
            // cstDeliver
            // 
            this.cstDeliver.AccountControl = this.cstAccount;
            this.cstDeliver.BackColor = global::System.Drawing.Color.Transparent;
            this.cstDeliver.ClientControl = this.cstClient;
            this.cstDeliver.CustomerSearchStyle = global::Belmeren.dss.Business.CustomerSearchStyle.Master;
            this.cstDeliver.CustomerType = global::Belmeren.dss.Business.CustomerType.Deliver;
            this.cstDeliver.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.cstDeliver.FixButtonCaption = null;
            this.cstDeliver.IsButtonAddressEnabled = false;
            this.cstDeliver.IsEditable = false;
            this.cstDeliver.IsOperation = false;
            this.cstDeliver.IsReadOnly = false;
            this.cstDeliver.IsRegular = false;
            this.cstDeliver.IsSelected = false;
            this.cstDeliver.IsVisible = false;
            this.cstDeliver.Location = new global::System.Drawing.Point(4, 524);
            this.cstDeliver.Margin = new global::System.Windows.Forms.Padding(0);
            this.cstDeliver.Name = "cstDeliver";
            this.cstDeliver.Size = new global::System.Drawing.Size(628, 148);
            this.cstDeliver.TabIndex = 4;
            // 
            // schDeliver
            // 
            this.schDeliver.BackColor = global::System.Drawing.Color.Transparent;
            this.schDeliver.DeliveryOrderNo = global::Belmeren.dss.Business.DeliveryOrderNo.Deliver;
            this.schDeliver.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.schDeliver.Location = new global::System.Drawing.Point(4, 672);
            this.schDeliver.Margin = new global::System.Windows.Forms.Padding(0);
            this.schDeliver.Name = "schDeliver";
            this.schDeliver.ReviseMode = true;
            deliverScheduler.ArrivalDate = null;
            deliverScheduler.FinishDate = null;
            deliverScheduler.Receiver = "";
            deliverScheduler.Reserve = 0;
            deliverScheduler.ScheduledDate = null;
            deliverScheduler.Sex = global::Belmeren.dss.Business.ItemDef.Sex.None;
            deliverScheduler.Sign = global::Belmeren.dss.Business.ItemDef.SignTypes.None;
            this.schDeliver.Scheduler = deliverScheduler;
            this.schDeliver.Size = new global::System.Drawing.Size(628, 58);
            this.schDeliver.TabIndex = 5;
            // 
            // schReceipt
            // 
            this.schReceipt.BackColor = global::System.Drawing.Color.Transparent;
            this.schReceipt.DeliveryOrderNo = global::Belmeren.dss.Business.DeliveryOrderNo.Receipt;
            this.schReceipt.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.schReceipt.Location = new global::System.Drawing.Point(4, 316);
            this.schReceipt.Margin = new global::System.Windows.Forms.Padding(0);
            this.schReceipt.Name = "schReceipt";
            this.schReceipt.ReviseMode = true;
            receiptScheduler.ArrivalDate = null;
            receiptScheduler.FinishDate = null;
            receiptScheduler.Receiver = "";
            receiptScheduler.Reserve = 0;
            receiptScheduler.ScheduledDate = null;
            receiptScheduler.Sex = global::Belmeren.dss.Business.ItemDef.Sex.None;
            receiptScheduler.Sign = global::Belmeren.dss.Business.ItemDef.SignTypes.None;
            this.schReceipt.Scheduler = receiptScheduler;
            this.schReceipt.Size = new global::System.Drawing.Size(628, 58);
            this.schReceipt.TabIndex = 2;
            // 
            // stopInform
            // 
            this.stopInform.BackColor = global::System.Drawing.Color.Transparent;
            this.stopInform.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.stopInform.Location = new global::System.Drawing.Point(4, 374);
            this.stopInform.Margin = new global::System.Windows.Forms.Padding(0, 0, 0, 8);
            this.stopInform.Name = "stopInform";
            this.stopInform.Size = new global::System.Drawing.Size(628, 142);
            this.stopInform.TabIndex = 3;
            // 
            // Payment
            // 
            this.Payment.BackColor = global::System.Drawing.Color.Transparent;
            this.Payment.BackgroundImage = ((global::System.Drawing.Image)(resources.GetObject("Payment.BackgroundImage")));
            this.Payment.BackgroundImageLayout = global::System.Windows.Forms.ImageLayout.Stretch;
            this.Payment.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.Payment.Location = new global::System.Drawing.Point(640, 148);
            this.Payment.Margin = new global::System.Windows.Forms.Padding(0);
            this.Payment.Name = "Payment";
            this.tlpMain.SetRowSpan(this.Payment, 2);
            this.Payment.Size = new global::System.Drawing.Size(628, 168);
            this.Payment.TabIndex = 7;
            // 
            // charge
            // 
            this.charge.BackColor = global::System.Drawing.Color.WhiteSmoke;
            this.charge.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.charge.IsReadOnly = false;
            this.charge.IsSalesReadOnly = false;
            this.charge.IsSelected = false;
            this.charge.Location = new global::System.Drawing.Point(643, 377);
            this.charge.Name = "charge";
            this.charge.OperatorInfo = null;
            this.tlpMain.SetRowSpan(this.charge, 3);
            this.charge.Size = new global::System.Drawing.Size(622, 350);
            this.charge.TabIndex = 8;
            this.charge.UseHomeDelivery = false;
            // 
            // tlpHeader
            // 
            this.tlpHeader.ColumnCount = 16;
            this.tlpHeader.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpHeader.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 65F));
            this.tlpHeader.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 140F));
            this.tlpHeader.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 65F));
            this.tlpHeader.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 90F));
            this.tlpHeader.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 65F));
            this.tlpHeader.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 70F));
            this.tlpHeader.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 75F));
            this.tlpHeader.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 115F));
            this.tlpHeader.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 60F));
            this.tlpHeader.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpHeader.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 80F));
            this.tlpHeader.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 115F));
            this.tlpHeader.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 60F));
            this.tlpHeader.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 75F));
            this.tlpHeader.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpHeader.Controls.Add(this.lblUpdaterName, 14, 0);
            this.tlpHeader.Controls.Add(this.lblUpdater, 13, 0);
            this.tlpHeader.Controls.Add(this.lblDateUpdate, 12, 0);
            this.tlpHeader.Controls.Add(this.lblUpdateDate, 11, 0);
            this.tlpHeader.Controls.Add(this._dateAccount, 8, 0);
            this.tlpHeader.Controls.Add(lblRegistDate, 1, 0);
            this.tlpHeader.Controls.Add(this.dateRegist, 2, 0);
            this.tlpHeader.Controls.Add(lblOrderNo, 3, 0);
            this.tlpHeader.Controls.Add(this.txtOrderCode, 4, 0);
            this.tlpHeader.Controls.Add(this.lblStatus, 5, 0);
            this.tlpHeader.Controls.Add(this.lblStatusName, 6, 0);
            this.tlpHeader.Controls.Add(this._lblAccountDate, 7, 0);
            this.tlpHeader.Controls.Add(this.lblBranch, 9, 0);
            this.tlpHeader.Controls.Add(this.cboBranch, 10, 0);
            this.tlpHeader.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.tlpHeader.Location = new global::System.Drawing.Point(0, 6);
            this.tlpHeader.Margin = new global::System.Windows.Forms.Padding(0);
            this.tlpHeader.Name = "tlpHeader";
            this.tlpHeader.RowCount = 1;
            this.tlpHeader.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpHeader.Size = new global::System.Drawing.Size(1274, 22);
            this.tlpHeader.TabIndex = 0;
            // 
            // lblUpdaterName
            // 
            this.lblUpdaterName.BackColor = global::System.Drawing.Color.AliceBlue;
            this.lblUpdaterName.BorderStyle = global::System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblUpdaterName.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.lblUpdaterName.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblUpdaterName.Location = new global::System.Drawing.Point(1191, 0);
            this.lblUpdaterName.Margin = new global::System.Windows.Forms.Padding(0);
            this.lblUpdaterName.Name = "lblUpdaterName";
            this.lblUpdaterName.Size = new global::System.Drawing.Size(75, 22);
            this.lblUpdaterName.TabIndex = 11;
            this.lblUpdaterName.TextAlign = global::System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblUpdater
            // 
            this.lblUpdater.AutoSize = true;
            this.lblUpdater.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.lblUpdater.Location = new global::System.Drawing.Point(1131, 0);
            this.lblUpdater.Margin = new global::System.Windows.Forms.Padding(0, 0, 6, 0);
            this.lblUpdater.Name = "lblUpdater";
            this.lblUpdater.Size = new global::System.Drawing.Size(54, 22);
            this.lblUpdater.TabIndex = 10;
            this.lblUpdater.Text = "更新者";
            this.lblUpdater.TextAlign = global::System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblDateUpdate
            // 
            this.lblDateUpdate.BackColor = global::System.Drawing.Color.AliceBlue;
            this.lblDateUpdate.BorderStyle = global::System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblDateUpdate.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.lblDateUpdate.Location = new global::System.Drawing.Point(1016, 0);
            this.lblDateUpdate.Margin = new global::System.Windows.Forms.Padding(0);
            this.lblDateUpdate.Name = "lblDateUpdate";
            this.lblDateUpdate.Size = new global::System.Drawing.Size(115, 22);
            this.lblDateUpdate.TabIndex = 9;
            this.lblDateUpdate.Text = "2024/12/31 12:00";
            this.lblDateUpdate.TextAlign = global::System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblUpdateDate
            // 
            this.lblUpdateDate.AutoSize = true;
            this.lblUpdateDate.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.lblUpdateDate.Location = new global::System.Drawing.Point(936, 0);
            this.lblUpdateDate.Margin = new global::System.Windows.Forms.Padding(0, 0, 6, 0);
            this.lblUpdateDate.Name = "lblUpdateDate";
            this.lblUpdateDate.Size = new global::System.Drawing.Size(74, 22);
            this.lblUpdateDate.TabIndex = 8;
            this.lblUpdateDate.Text = "更新日時";
            this.lblUpdateDate.TextAlign = global::System.Drawing.ContentAlignment.MiddleRight;
            // 
            // _dateAccount
            // 
            this._dateAccount.AlternateText.DisplayNull.Text = " ";
            this._dateAccount.AlternateText.Null.Text = " ";
            this._dateAccount.BackColor = global::System.Drawing.Color.AliceBlue;
            this._dateAccount.ContentAlignment = global::System.Drawing.ContentAlignment.MiddleLeft;
            accountSlashField1.Text = "/";
            accountSlashField2.Text = "/";
            accountOpenField.Text = " (";
            accountWeekdayField.Pattern = global::GrapeCity.Win.Editors.WeekdayPattern.Short;
            accountCloseField.Text = ")";
            this._dateAccount.DisplayFields.AddRange(new global::GrapeCity.Win.Editors.Fields.DateDisplayField[] {
            accountYearField,
            accountSlashField1,
            accountMonthField,
            accountSlashField2,
            accountDayField,
            accountOpenField,
            accountWeekdayField,
            accountCloseField});
            this._dateAccount.DisplayFormat = "";
            this._dateAccount.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this._dateAccount.FieldName = null;
            this._dateAccount.FieldType = global::Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this._dateAccount.FocusBackColor = global::System.Drawing.Color.Empty;
            this._dateAccount.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this._dateAccount.HighlightText = global::GrapeCity.Win.Editors.HighlightText.All;
            this._dateAccount.ImeMode = global::System.Windows.Forms.ImeMode.Disable;
            this._dateAccount.Location = new global::System.Drawing.Point(579, 1);
            this._dateAccount.Margin = new global::System.Windows.Forms.Padding(1);
            this._dateAccount.Name = "_dateAccount";
            this._dateAccount.Padding = new global::System.Windows.Forms.Padding(4, 1, 1, 1);
            this._dateAccount.ReadOnly = true;
            this._dateAccount.Size = new global::System.Drawing.Size(113, 20);
            this._dateAccount.TabIndex = 7;
            this._dateAccount.TabStop = false;
            this._dateAccount.Value = new global::System.DateTime(2009, 1, 2, 0, 0, 0, 0);
            // 
            // dateRegist
            // 
            this.dateRegist.AlternateText.DisplayNull.Text = " ";
            this.dateRegist.AlternateText.Null.Text = " ";
            this.dateRegist.BackColor = global::System.Drawing.Color.AliceBlue;
            this.dateRegist.ContentAlignment = global::System.Drawing.ContentAlignment.MiddleLeft;
            registYearField.ShowLeadingZero = true;
            registSlashField1.Text = "/";
            registMonthField.ShowLeadingZero = true;
            registSlashField2.Text = "/";
            registDayField.ShowLeadingZero = true;
            registOpenField.Text = " (";
            registWeekdayField.Pattern = global::GrapeCity.Win.Editors.WeekdayPattern.Short;
            registCloseField.Text = ") ";
            registColonField.Text = ":";
            registMinuteField.ShowLeadingZero = true;
            this.dateRegist.DisplayFields.AddRange(new global::GrapeCity.Win.Editors.Fields.DateDisplayField[] {
            registYearField,
            registSlashField1,
            registMonthField,
            registSlashField2,
            registDayField,
            registOpenField,
            registWeekdayField,
            registCloseField,
            registHourField,
            registColonField,
            registMinuteField});
            this.dateRegist.DisplayFormat = "";
            this.dateRegist.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.dateRegist.FieldName = null;
            this.dateRegist.FieldType = global::Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.dateRegist.FocusBackColor = global::System.Drawing.Color.Empty;
            this.dateRegist.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.dateRegist.HighlightText = global::GrapeCity.Win.Editors.HighlightText.All;
            this.dateRegist.ImeMode = global::System.Windows.Forms.ImeMode.Disable;
            this.dateRegist.Location = new global::System.Drawing.Point(74, 1);
            this.dateRegist.Margin = new global::System.Windows.Forms.Padding(1);
            this.dateRegist.Name = "dateRegist";
            this.dateRegist.Padding = new global::System.Windows.Forms.Padding(4, 1, 1, 1);
            this.dateRegist.ReadOnly = true;
            this.dateRegist.Size = new global::System.Drawing.Size(138, 20);
            this.dateRegist.TabIndex = 1;
            this.dateRegist.TabStop = false;
            this.dateRegist.Value = new global::System.DateTime(2009, 1, 2, 0, 0, 0, 0);
            // 
            // txtOrderCode
            // 
            this.txtOrderCode.BackColor = global::System.Drawing.Color.AliceBlue;
            this.txtOrderCode.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.txtOrderCode.Font = new global::System.Drawing.Font("ＭＳ Ｐゴシック", 9F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtOrderCode.ImeMode = global::System.Windows.Forms.ImeMode.Disable;
            this.txtOrderCode.Location = new global::System.Drawing.Point(279, 1);
            this.txtOrderCode.Margin = new global::System.Windows.Forms.Padding(1);
            this.txtOrderCode.Name = "txtOrderCode";
            this.txtOrderCode.ReadOnly = true;
            this.txtOrderCode.Size = new global::System.Drawing.Size(88, 19);
            this.txtOrderCode.TabIndex = 3;
            this.txtOrderCode.TabStop = false;
            // 
            // lblStatus
            // 
            this.lblStatus.AutoSize = true;
            this.lblStatus.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.lblStatus.Location = new global::System.Drawing.Point(371, 0);
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new global::System.Drawing.Size(59, 22);
            this.lblStatus.TabIndex = 4;
            this.lblStatus.Text = "伝票状態";
            this.lblStatus.TextAlign = global::System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblStatusName
            // 
            this.lblStatusName.AutoSize = true;
            this.lblStatusName.BackColor = global::System.Drawing.Color.AliceBlue;
            this.lblStatusName.BorderStyle = global::System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblStatusName.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.lblStatusName.Location = new global::System.Drawing.Point(433, 0);
            this.lblStatusName.Margin = new global::System.Windows.Forms.Padding(0);
            this.lblStatusName.Name = "lblStatusName";
            this.lblStatusName.Size = new global::System.Drawing.Size(70, 22);
            this.lblStatusName.TabIndex = 5;
            this.lblStatusName.TextAlign = global::System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // _lblAccountDate
            // 
            this._lblAccountDate.AutoSize = true;
            this._lblAccountDate.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this._lblAccountDate.Location = new global::System.Drawing.Point(506, 0);
            this._lblAccountDate.Name = "_lblAccountDate";
            this._lblAccountDate.Size = new global::System.Drawing.Size(69, 22);
            this._lblAccountDate.TabIndex = 6;
            this._lblAccountDate.Text = "請求基準日";
            this._lblAccountDate.TextAlign = global::System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblBranch
            // 
            this.lblBranch.AutoSize = true;
            this.lblBranch.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.lblBranch.Location = new global::System.Drawing.Point(696, 0);
            this.lblBranch.Name = "lblBranch";
            this.lblBranch.Size = new global::System.Drawing.Size(54, 22);
            this.lblBranch.TabIndex = 12;
            this.lblBranch.Text = "営業所";
            this.lblBranch.TextAlign = global::System.Drawing.ContentAlignment.MiddleRight;
            // 
            // cboBranch
            // 
            this.cboBranch.DisplayMember = "Name";
            this.cboBranch.ValueMember = "Id";
            this.cboBranch.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.cboBranch.DropDownHeight = 600;
            this.cboBranch.DropDownStyle = global::System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboBranch.FieldName = null;
            this.cboBranch.FieldType = global::Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.cboBranch.FormattingEnabled = true;
            this.cboBranch.IntegralHeight = false;
            this.cboBranch.ItemID = null;
            this.cboBranch.Location = new global::System.Drawing.Point(753, 0);
            this.cboBranch.Margin = new global::System.Windows.Forms.Padding(0);
            this.cboBranch.Name = "cboBranch";
            this.cboBranch.Size = new global::System.Drawing.Size(183, 20);
            this.cboBranch.TabIndex = 13;
            // 
            // dwnRegDate
            // 
            this.dwnRegDate.Name = "dwnRegDate";
            // 
            // tmrRegist
            // 
            this.tmrRegist.Interval = 1000;
            // 
            // OrderForm
            // 
            this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Inherit;
            this.BackColor = global::System.Drawing.Color.WhiteSmoke;
            this.ClientSize = new global::System.Drawing.Size(1274, 904);
            this.Controls.Add(this.tblBase);
            this.MaximizeBox = true;
            this.MinimizeBox = true;
            this.Name = "OrderForm";
            this.Text = "伝票登録";
            this.tblBase.ResumeLayout(false);
            this.tlpCommands.ResumeLayout(false);
            this.tlpBottom.ResumeLayout(false);
            this.tblRider.ResumeLayout(false);
            this.tblRider.PerformLayout();
            this.tblNote.ResumeLayout(false);
            this.tblNote.PerformLayout();
            ((global::System.ComponentModel.ISupportInitialize)(this.txtCarNumber2)).EndInit();
            ((global::System.ComponentModel.ISupportInitialize)(this.txtNoteOrder)).EndInit();
            ((global::System.ComponentModel.ISupportInitialize)(this.txtNoteAccount)).EndInit();
            ((global::System.ComponentModel.ISupportInitialize)(this.txtCarNumber)).EndInit();
            this.tlpMain.ResumeLayout(false);
            this.tlpHeader.ResumeLayout(false);
            this.tlpHeader.PerformLayout();
            ((global::System.ComponentModel.ISupportInitialize)(this._dateAccount)).EndInit();
            ((global::System.ComponentModel.ISupportInitialize)(this.dateRegist)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
