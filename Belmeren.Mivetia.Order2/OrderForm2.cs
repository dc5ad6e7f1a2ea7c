/*
 * Runs the order-slip screen, where an operator builds a slip from a client, pickup, destination,
 * stop-offs, billing customer, charges and a driver or agreed-value panel, and then registers,
 * updates, fixes or deletes it. ChangeToWait, ChangeToAccept, ChangeToSelect and ChangeToModify
 * switch the controls between modes, and each one gives _mediator a different factory for the
 * function buttons. The Fixed events of the party controls then open the next sections one after
 * another. All of them share _order: ChangeToSelect loads it from Current, SetOrder copies the
 * screen into it, and CreateRegister builds the register that Regist or UpdateCore saves. While a
 * slip loads, _isChangeToSelect keeps the tax, sales and pattern handlers from rewriting the
 * stored values.
 */
using GrapeCity.Win.Editors;
using GrapeCity.Win.Editors.Fields;
using Microsoft.VisualBasic;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Text;
using System.Windows;
using System.Windows.Forms;
using System.Windows.Forms.Integration;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Map2;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Order2
{
[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
public class OrderForm2 : BaseOrderForm2
{
	/// <summary>
	/// When false, Close and OnClosing close without asking. ChangeToSelect clears it before
	/// closing the form after a failed load, so the operator is not asked to confirm a close the
	/// code started itself.
	/// </summary>
	private bool _isCloseMessage = true;

	/// <summary>
	/// Add or Modify. ChangeToAccept and ChangeToWait set Add, and ChangeToSelect sets Modify.
	/// SetEditType, SetCustomerControls, SetOrder, ValidateBillWash and ValidateStopat all read it,
	/// so it must be set before those calls.
	/// </summary>
	private EditType _editType;

	/// <summary>
	/// True only inside ChangeToSelect's try block. OnDateAccountChanged, OnAccountChanged,
	/// OnChargeChanged and OnPatternSelectedChanged check it, so values loaded from the database
	/// are not overwritten by the events that loading raises.
	/// </summary>
	private bool _isChangeToSelect;

	/// <summary>
	/// Starts true, so the first ChangeToWait from OnLoad clears the screen without asking.
	/// ChangeToWait sets it to false once it has cleared. Regist sets it to true again just before
	/// its own ChangeToWait.
	/// </summary>
	private bool _isInit = true;

	/// <summary>
	/// Set only by the bool constructor and never changed afterwards. It selects interrupt
	/// behaviour in the date handlers, ChangeToAccept, ChangeToWait, SetDriverControl,
	/// SetOrderOnInterrupt, ValidateBillWash, Regist and SetTitle.
	/// </summary>
	private readonly bool _isInterrupt;

	/// <summary>
	/// A transport request built for a slip that has no ID yet. SetRequestTransport creates it.
	/// Regist writes it with the new order ID. ChangeToSelect, ChangeToWait and Clear drop it.
	/// </summary>
	private RequestTranporter _RequestTranporter;

	/// <summary>
	/// Replaced by a new BillWasher for the current billing customer on each ValidateBillWash call
	/// that reaches the bill lookup.
	/// </summary>
	private BillWasher _washer;

	/// <summary>
	/// Created on first use by SetDriverControl and then reused. It shares row 2 of tblRider with
	/// _driverControl.
	/// </summary>
	private AgreedControl _AgreedControl;

	/// <summary>
	/// Created on first use by SetDriverControl. ChangeToWait disposes it and sets it to null, so
	/// several handlers test for null before using it.
	/// </summary>
	private DriverControl _driverControl;

	/// <summary>
	/// Backing field of the _historyControl property. Code that goes through the property keeps the
	/// Closed and Fixed handlers attached to whichever control is current.
	/// </summary>
	private Belmeren.dss.Business.HistoryControl _historyControlValue;

	/// <summary>
	/// Holds the designer components, such as tmrRegist, the text and date boxes and GcIme1.
	/// Dispose releases them when disposing is true.
	/// </summary>
	private System.ComponentModel.IContainer components;

	private TableLayoutPanel tlpHeader;

	private TableLayoutPanel tblBase;

	/// <summary>
	/// Registration date and time. In normal accept mode OnTimerTick overwrites it every second.
	/// Its ValueChanged event goes to OnDateRegistChanged, which acts only in interrupt mode.
	/// </summary>
	private ExGcDate dateRegist;

	private TextBox txtOrderCode;

	private TableLayoutPanel tlpCommands;

	private FunctionButton btn01;

	private FunctionButton btn04;

	private FunctionButton btn03;

	private FunctionButton btn02;

	private FunctionButton btn09;

	private FunctionButton btn08;

	private FunctionButton btn07;

	private FunctionButton btn06;

	private FunctionButton btn05;

	private FunctionButton btn12;

	private FunctionButton btn11;

	private FunctionButton btn10;

	private TableLayoutPanel tlpBottom;

	private TableLayoutPanel tblRider;

	private TableLayoutPanel tblNote;

	private CheckBox chkTuuchi;

	private ExGcTextBox txtNoteOrder;

	private ExGcTextBox txtNoteAccount;

	/// <summary>
	/// Ticks every 1000 ms. Only ChangeToAccept turns it on, and only for a slip that is not an
	/// interrupt. Every other mode method turns it off, so the registration time freezes once the
	/// form leaves accept mode.
	/// </summary>
	private System.Windows.Forms.Timer tmrRegist;

	private DropDownButton dwnRegDate;

	/// <summary>
	/// Destination party. It is opened by OnClientFixed or OnReceiptFixed, and its Fixed event runs
	/// OnDeliverFixed.
	/// </summary>
	private CustomerControl cstDeliver;

	/// <summary>
	/// Client party, and the first section opened on a new slip. Its Fixed event runs the
	/// OnClientFixed cascade.
	/// </summary>
	private CustomerControl cstClient;

	/// <summary>
	/// Billing party. Its CustomerChanged event reloads Payment through OnAccountChanged, and its
	/// Cleared event resets the billing buttons to Other.
	/// </summary>
	private CustomerControl cstAccount;

	/// <summary>
	/// Billing source buttons. AccountType is read back after every click and compared again by
	/// CheckAccountType whenever pickup or destination is fixed.
	/// </summary>
	private AccountButtonsControl accountButtons;

	private ScheduleControl schReceipt;

	private ScheduleControl schDeliver;

	/// <summary>
	/// SetAccont loads the payment account for a billing customer and charge pattern. The charge
	/// control always takes its Account from here, straight after that call.
	/// </summary>
	private PaymentControl Payment;

	private CustomerControl cstReceipt;

	private Label lblStatusName;

	private Label lblStatus;

	/// <summary>
	/// Holds the pattern, prices and charge table. Its ChargeChanged event pushes sales to the
	/// driver panel, and its SelectedChanged event reloads the payment account.
	/// </summary>
	private ChargeControl charge;

	private Label _lblAccountDate;

	/// <summary>
	/// Backing field of dateAccount. The designer names it "_dateAccount", and the constructor
	/// renames it.
	/// </summary>
	private ExGcDate _dateAccount;

	internal GcIme GcIme1;

	internal DropDownButton DropDownButton1;

	internal CheckBox chkTag1;

	internal ExGcTextBox txtCarNumber;

	internal Label lblCarNumber;

	private Label lblDateUpdate;

	private Label lblUpdateDate;

	private Label lblUpdaterName;

	private Label lblUpdater;

	internal ExGcTextBox txtCarNumber2;

	internal Label lblCarNumber2;

	internal System.Windows.Forms.CheckBox chkHighwayNight;

	internal System.Windows.Forms.CheckBox chkHighwayClient;

	internal System.Windows.Forms.Label lblBranch;

	/// <summary>
	/// A drop-down list bound to Branch items, with "Id" as the value and "Name" as the text.
	/// OnLoad puts an empty Branch first, and SetOrder converts SelectedValue into BranchId.
	/// </summary>
	internal BizComboBox cboBranch;

	/// <summary>
	/// Assigning a new history control moves the Closed and Fixed handlers to it, so ChangeToSelect
	/// and ChangeToWait only need to set the field to null.
	/// </summary>
	protected Belmeren.dss.Business.HistoryControl _historyControl
	{
		// MethodImplOptions.Synchronized locks the form instance for each get and set, so the
		// detach and re-attach of handlers in the setter does not interleave with another
		// synchronized call on this form.
		[MethodImpl(MethodImplOptions.Synchronized)]
		get
		{
			return this._historyControlValue;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			// The handlers are detached from the outgoing control first, so a disposed or replaced
			// history control can no longer raise OnHistoryClosed or OnHistoryFixed on this form.
			if (this._historyControlValue != null)
			{
				this._historyControlValue.Closed -= new Belmeren.dss.Business.HistoryControl.ClosedEventHandler(this.OnHistoryClosed);
				this._historyControlValue.Fixed -= new Belmeren.dss.Business.HistoryControl.FixedEventHandler(this.OnHistoryFixed);
			}
			this._historyControlValue = value;
			if (this._historyControlValue != null)
			{
				this._historyControlValue.Closed += new Belmeren.dss.Business.HistoryControl.ClosedEventHandler(this.OnHistoryClosed);
				this._historyControlValue.Fixed += new Belmeren.dss.Business.HistoryControl.FixedEventHandler(this.OnHistoryFixed);
			}
		}
	}

	/// <summary>
	/// A plain synchronized wrapper around _lblAccountDate, with no event wiring.
	/// </summary>
	public Label lblAccountDate
	{
		[MethodImpl(MethodImplOptions.Synchronized)]
		get
		{
			return this._lblAccountDate;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			this._lblAccountDate = value;
		}
	}

	/// <summary>
	/// Works like _historyControl: each assignment moves the ValueChanged handler to the new
	/// control.
	/// </summary>
	public ExGcDate dateAccount
	{
		[MethodImpl(MethodImplOptions.Synchronized)]
		get
		{
			return this._dateAccount;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			// Assigning the same control removes its handler and then adds it again, so the
			// control ends up with exactly one subscription however many times it is assigned.
			if (this._dateAccount != null)
			{
				((GcDateTime)this._dateAccount).ValueChanged -= new global::System.EventHandler(this.OnDateAccountChanged);
			}
			this._dateAccount = value;
			if (this._dateAccount != null)
			{
				((GcDateTime)this._dateAccount).ValueChanged += new global::System.EventHandler(this.OnDateAccountChanged);
			}
		}
	}

	/// <summary>
	/// The property setters are run again on the designer fields so that the ValueChanged handler
	/// goes through the property. The controls are renamed to the property names.
	/// </summary>
	public OrderForm2()
	{
		// Double buffering with all painting done in WM_PAINT draws the form off-screen first.
		// This reduces flicker while many panels are shown, hidden and swapped.
		this.SetStyle(ControlStyles.DoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint, true);
		this.InitializeComponent();
		// InitializeComponent already attached OnDateAccountChanged directly. Because the setter
		// removes before it adds, going through the property here leaves one handler, not two.
		this.dateAccount = this._dateAccount;
		this.lblAccountDate = this._lblAccountDate;
		((Control)this._dateAccount).Name = "dateAccount";
		this._lblAccountDate.Name = "lblAccountDate";
	}

	/// <summary>
	/// Chains to the default constructor, so InitializeComponent and the dateAccount wiring run
	/// before the interrupt flag is stored.
	/// </summary>
	public OrderForm2(bool isInterrupt)
		: this()
	{
		this._isInterrupt = isInterrupt;
		// Interrupt mode searches all customers.
		this._searchStyle = CustomerSearchStyle.Master;
	}

	/// <summary>
	/// _driverControl is created in code and may be detached from tblRider, so it is disposed
	/// explicitly instead of relying on the control tree. The base Dispose runs in finally even if
	/// one of these calls throws.
	/// </summary>
	protected override void Dispose(bool disposing)
	{
		try
		{
			if (disposing)
			{
				this._driverControl?.Dispose();
				global::System.ComponentModel.IContainer container = this.components;
				container?.Dispose();
			}
		}
		finally
		{
			base.Dispose(disposing);
		}
	}

	/// <summary>
	/// Only the key code is passed on to _mediator. What a key does depends on the factory that the
	/// current mode method last gave to _mediator.
	/// </summary>
	protected override void EventFormKeyDown(object sender, global::System.Windows.Forms.KeyEventArgs e)
	{
		this._mediator.ExecuteKeyDown(e.KeyCode);
	}

	/// <summary>
	/// An empty branch entry is inserted at index 0, so a slip can be saved with no branch chosen.
	/// </summary>
	protected override void OnLoad(global::System.EventArgs e)
	{
		// Returning before base.OnLoad means the Load event is never raised in the designer, so no
		// database or system-setting calls run there.
		if (DesignerInfo.IsDesignMode())
		{
			return;
		}
		base.OnLoad(e);
		this.lblCarNumber2.Text = SystemInfo.CarNumber2Caption;
		// Registers the four party controls and Payment with the base class and wires the function
		// buttons, before any mode method uses them.
		this.SetControls(this.cstAccount, this.cstClient, this.cstDeliver, this.Payment, this.cstReceipt);
		base.CloseCancel = false;
		((GcDateTime)this.dateAccount).Fields.Clear();
		((GcDateTime)this.dateAccount).Fields.AddRange(new DateField[5]
		{
			new DateYearField(),
			new DateLiteralField("/"),
			new DateMonthField(),
			new DateLiteralField("/"),
			new DateDayField()
		});
		// With the empty Branch at index 0 selected, SelectedValue is that item's Id. SetOrder
		// saves it as the slip's BranchId when the operator picks no branch.
		this.cboBranch.DisplayMember = "Name";
		Belmeren.Mivetia.Common.Branch item = new Belmeren.Mivetia.Common.Branch();
		ObservableCollection<Belmeren.Mivetia.Common.Branch> observableCollection = Belmeren.Mivetia.Common.Branches.Create();
		observableCollection.Insert(0, item);
		this.cboBranch.DataSource = observableCollection;
		this.cboBranch.SelectedIndex = 0;
		// The combo can be hidden by the system setting. SetOrder still reads it, so a hidden
		// combo saves the empty first entry unless a loaded slip selected another branch.
		this.cboBranch.Visible = SystemInfo.ShowBranchComboBox;
		this.lblBranch.Visible = SystemInfo.ShowBranchComboBox;
		// Each party control receives the operator here, before ChangeToWait or ChangeToSelect
		// asks it to search or load customers.
		this.cstClient.OperatorInfo = this.OperatorInfo;
		this.cstReceipt.OperatorInfo = this.OperatorInfo;
		this.cstDeliver.OperatorInfo = this.OperatorInfo;
		this.cstAccount.OperatorInfo = this.OperatorInfo;
		// The form starts in select mode when a current slip exists, and in wait mode otherwise.
		this.accountButtons.SetActiveState(CustomerActiveStatus.None);
		// Off until ChangeToAccept. The registration time must not tick while a loaded slip or the
		// empty wait screen is shown.
		this.tmrRegist.Enabled = false;
		this.chkTag1.Visible = SystemInfo.IsUseOrderTag1;
		this.chkTag1.Text = SystemInfo.OrderTag1Name;
		this.chkHighwayClient.Visible = SystemInfo.IsHighwayClient;
		this.chkHighwayNight.Visible = SystemInfo.IsHighwayNight;
		// Current is the row selected in the base class's list. It is null when the form opens for
		// a new slip.
		if (this.Current == null)
		{
			this.ChangeToWait();
		}
		else
		{
			this.ChangeToSelect();
		}
		this.tblBase.Focus();
	}

	/// <summary>
	/// Closing from the window frame asks for confirmation unless Close() already asked or closing
	/// was set to silent. SHMessageBoxCheck returns 7 (No) or 2 (Cancel) when the close is
	/// declined.
	/// </summary>
	protected override void OnClosing(global::System.ComponentModel.CancelEventArgs e)
	{
		// _closeFunction is set by Close after its own Yes/No box. _isCloseMessage is cleared when
		// the form closes itself after an error. Either way no second prompt appears.
		if (this._closeFunction || !this._isCloseMessage)
		{
			return;
		}
		base.DialogResult = global::System.Windows.Forms.DialogResult.None;
		// Type 4 gives Yes and No buttons. When the operator has earlier ticked the option to stop
		// showing this box, the call returns the default 0, which is neither 7 nor 2, so the close
		// goes ahead.
		int num = NativeMethods.SHMessageBoxCheck(base.Handle, "画面を閉じますが、よろしいですか?", "伝票", 4, 0, "Belmeren.dss.Business.OrderForm.OnClosing");
		if (num == 7 || num == 2)
		{
			e.Cancel = true;
		}
		else
		{
			base.OnClosing(e);
			// Once the close is accepted, the driver panel and designer components are released
			// here, inside the closing sequence.
			this.Dispose(disposing: true);
		}
	}

	/// <summary>
	/// Detaches the handlers from the child controls so they no longer call this form after it
	/// closes.
	/// </summary>
	protected override void OnClosed(global::System.EventArgs e)
	{
		// The handler list mirrors the events wired in InitializeComponent and those of the
		// history control.
		this.cstAccount.AfterEditor -= new CustomerControl.AfterEditorEventHandler(OnCustomerAferEditor);
		this.cstClient.AfterEditor -= new CustomerControl.AfterEditorEventHandler(OnCustomerAferEditor);
		this.cstDeliver.AfterEditor -= new CustomerControl.AfterEditorEventHandler(OnCustomerAferEditor);
		this.cstReceipt.AfterEditor -= new CustomerControl.AfterEditorEventHandler(OnCustomerAferEditor);
		this.accountButtons.AccountClick -= new Belmeren.dss.Business.AccountButtonsControl.AccountClickEventHandler(OnAccountChangeClick);
		this.charge.ChargeChanged -= new ChargeControl.ChargeChangedEventHandler(OnChargeChanged);
		this.charge.SelectedChanged -= new ChargeControl.SelectedChangedEventHandler(OnPatternSelectedChanged);
		this.cstAccount.Cleared -= new CustomerControl.ClearedEventHandler(OnAccountCleared);
		this.cstAccount.CustomerChanged -= new CustomerControl.CustomerChangedEventHandler(OnAccountChanged);
		this.cstClient.CustomerChanged -= new CustomerControl.CustomerChangedEventHandler(OnClientChanged);
		this.cstClient.Fixed -= new CustomerControl.FixedEventHandler(OnClientFixed);
		this.cstDeliver.CustomerChanged -= new CustomerControl.CustomerChangedEventHandler(OnDeliverChanged);
		this.cstDeliver.Fixed -= new CustomerControl.FixedEventHandler(OnDeliverFixed);
		this.cstReceipt.CustomerChanged -= new CustomerControl.CustomerChangedEventHandler(OnReceiptChanged);
		this.cstReceipt.Fixed -= new CustomerControl.FixedEventHandler(OnReceiptFixed);
		this.schReceipt.ScheduleChanged -= new ScheduleControl.ScheduleChangedEventHandler(OnReceiptScheduleChanged);
		this.stopInform.CountChanged -= new Belmeren.dss.Business.StopAtInformControl.CountChangedEventHandler(OnStopAtCountChanged);
		this.tmrRegist.Tick -= new global::System.EventHandler(OnTimerTick);
		if (this._historyControl != null)
		{
			this._historyControl.Closed -= new Belmeren.dss.Business.HistoryControl.ClosedEventHandler(OnHistoryClosed);
			this._historyControl.Fixed -= new Belmeren.dss.Business.HistoryControl.FixedEventHandler(OnHistoryFixed);
		}
		base.OnClosed(e);
	}

	/// <summary>
	/// The tax rate follows the billing date. With no date, the server's current date is used. This
	/// is skipped while a slip is loading, so the stored charges keep their rate.
	/// </summary>
	private void OnDateAccountChanged(object sender, global::System.EventArgs e)
	{
		// The check sits before both branches, so neither the empty-date fallback nor the
		// date-based rate replaces the stored rate during a load.
		if (!this._isChangeToSelect)
		{
			if (!((GcDateTime)this.dateAccount).Value.HasValue)
			{
				this.charge.TaxRate = new decimal?(Tax.Create(ServerDate.Now()).Rate);
				return;
			}
			// Value was checked just above, so GetValueOrDefault returns the chosen date here and
			// never the default.
			DateTime value = ((GcDateTime)this.dateAccount).Value.GetValueOrDefault();
			this.charge.TaxRate = new decimal?(Tax.Create(value).Rate);
		}
	}

	/// <summary>
	/// In interrupt mode the billing date follows the registration date, with the time part
	/// removed.
	/// </summary>
	private void OnDateRegistChanged(object sender, global::System.EventArgs e)
	{
		if (!this._isInterrupt)
		{
			return;
		}
		// An empty registration date leaves the billing date unchanged. Setting the billing date
		// raises OnDateAccountChanged, so in interrupt mode the tax rate also follows the
		// registration day.
		if (((GcDateTime)this.dateRegist).Value.HasValue)
		{
			((GcDateTime)this.dateAccount).Value = ((GcDateTime)this.dateRegist).Value.Date();
		}
	}

	/// <summary>
	/// The registration time follows the server clock. When the server cannot be reached, the local
	/// clock is used.
	/// </summary>
	private void OnTimerTick(object sender, global::System.EventArgs e)
	{
		// The timer runs only in normal accept mode. The ValueChanged this raises reaches
		// OnDateRegistChanged, which returns at once when not in interrupt mode. Any error from
		// the server call, not only a network error, falls back to the local clock.
		try
		{
			((GcDateTime)this.dateRegist).Value = ServerDate.Now();
		}
		catch (Exception)
		{
			((GcDateTime)this.dateRegist).Value = DateTime.Now;
		}
	}

	/// <summary>
	/// Each time the larger note editor opens, it takes the note box's current read-only state,
	/// colour and text. A locked note therefore also looks and behaves locked in the drop-down.
	/// </summary>
	private void txtNoteOrder_DropDownOpened(object sender, global::System.EventArgs e)
	{
		if (((GcTextBox)this.txtNoteOrder).DropDownEditor != null)
		{
			((GcTextBox)this.txtNoteOrder).DropDownEditor.ReadOnly = this.txtNoteOrder.ReadOnly;
			((GcTextBox)this.txtNoteOrder).DropDownEditor.BackColor = ((Control)this.txtNoteOrder).BackColor;
			((GcTextBox)this.txtNoteOrder).DropDownEditor.Text = ((Control)this.txtNoteOrder).Text;
		}
	}

	/// <summary>
	/// Wired to the client's Changed event. Editing the client locks pickup and destination as
	/// Fixed until the client is fixed again through OnClientFixed.
	/// </summary>
	private void OnClientChanged(object sender, CustomerEventArgs e)
	{
		this.SuspendLayout();
		try
		{
			this.cstClient.SetEditState(EditState.Edit);
			this.cstReceipt.SetEditState(EditState.Fixed);
			this.cstDeliver.SetEditState(EditState.Fixed);
		}
		finally
		{
			this.ResumeLayout();
		}
	}

	/// <summary>
	/// After the client is fixed on a new slip, the other sections are opened in order. A pickup
	/// left unselectable by an earlier step stops the cascade. Without a customer ID the pickup
	/// must be typed in. Otherwise it becomes Selected, or editable when the system setting says
	/// not to copy the client, and the client's default pricing pattern is applied.
	/// </summary>
	private void OnClientFixed(object sender, CustomerEventArgs e)
	{
		this.SuspendLayout();
		try
		{
			this.cstClient.SetEditState(EditState.Fixed);
			// On an existing slip only the client's own state changes. The cascade below is for a
			// new slip.
			if (this.Current == null)
			{
				if (this.cstReceipt.EditState == EditState.Fixed)
				{
					return;
				}
				if (this.cstClient.CustomerId == 0)
				{
					this.cstReceipt.SetEditState(EditState.Edit);
				}
				else if (SystemInfo.DontCopyClientToRecipt)
				{
					this.cstReceipt.SetEditState(EditState.Edit);
					// This and the Selected branch apply the client's default pattern. A client
					// without a customer ID has no stored default, so the first branch leaves the
					// pattern alone.
					this.charge.SetPattern(this.cstClient.Customer.DefaultPatternId);
				}
				else
				{
					this.cstReceipt.SetEditState(EditState.Selected);
					this.charge.SetPattern(this.cstClient.Customer.DefaultPatternId);
				}
				this.schReceipt.SetEditState(EditState.Edit);
				this.cstDeliver.SetEditState(EditState.Edit);
				this.schDeliver.SetEditState(EditState.Edit);
				this.accountButtons.SetActiveState(CustomerActiveStatus.Client);
				// These are the same fields that ChangeToAccept disabled. They stay locked until a
				// client is fixed.
				this.chkTuuchi.Enabled = true;
				this.chkTag1.Enabled = true;
				this.txtCarNumber.ReadOnly = false;
				this.txtCarNumber2.ReadOnly = false;
				this.txtNoteOrder.ReadOnly = false;
				this.txtNoteAccount.ReadOnly = false;
				this.chkHighwayClient.Enabled = true;
				this.chkHighwayNight.Enabled = true;
				// The order history appears as soon as the client is fixed.
				this.SetHistoryControl();
			}
		}
		finally
		{
			this.ResumeLayout();
		}
	}

	private void OnReceiptChanged(object sender, CustomerEventArgs e)
	{
		this.SuspendLayout();
		try
		{
			// Changing the pickup reopens it and the charges for editing, and copies the current
			// stop-off count into the charge.
			this.cstReceipt.SetEditState(EditState.Edit);
			this.charge.SetEditState(EditState.Edit);
			// IsLockEvent wraps only the StopAtCount copy. The finally block clears it on every
			// path, including when SetEditState throws before the lock is set.
			this.charge.IsLockEvent = true;
			this.charge.StopAtCount = this.stopInform.StopAtCount;
		}
		finally
		{
			this.charge.IsLockEvent = false;
			this.ResumeLayout();
		}
	}

	/// <summary>
	/// Fixing the pickup opens the destination, stop-offs and charges on a new slip. The billing
	/// type is checked again in every mode.
	/// </summary>
	[STAThread]
	private void OnReceiptFixed(object sender, CustomerEventArgs e)
	{
		this.SuspendLayout();
		try
		{
			this.cstReceipt.SetEditState(EditState.Fixed);
			// On an existing slip the other sections keep their states. Only the pickup is fixed
			// again and the billing type is checked.
			if (this.Current == null)
			{
				this.cstDeliver.SetEditState(EditState.Edit);
				this.schDeliver.SetEditState(EditState.Edit);
				this.stopInform.SetEditState(EditState.Edit);
				this.charge.SetEditState(EditState.Edit);
				this.accountButtons.SetActiveState(CustomerActiveStatus.Receipt);
			}
			CheckAccountType();
		}
		finally
		{
			this.ResumeLayout();
		}
	}

	/// <summary>
	/// The delivery time follows the pickup time by the configured number of minutes, but only
	/// while the pickup schedule is being edited. Loading a slip does not move the delivery time.
	/// </summary>
	private void OnReceiptScheduleChanged(object sender, global::System.EventArgs e)
	{
		// A pickup schedule that is cleared leaves the delivery time as it is.
		if (!this.schReceipt.Schedule.HasValue)
		{
			return;
		}
		// ChangeToSelect and ChangeToWait put the schedule in Started before loading or clearing
		// it. Any ScheduleChanged raised then returns here and does not move the delivery time.
		if (this.schReceipt.EditState != EditState.Edit)
		{
			return;
		}
		DateTime valueOrDefault = this.schReceipt.Schedule.GetValueOrDefault();
		// Example: with a pickup at 10:00 and a setting of 90 minutes, delivery becomes 11:30. The
		// delivery value is overwritten even if the operator had typed one.
		this.schDeliver.Schedule = valueOrDefault.AddMinutes(SystemInfo.DefDeliverSchduleMinuits);
	}

	private void OnDeliverChanged(object sender, CustomerEventArgs e)
	{
		this.SuspendLayout();
		try
		{
			// Editing the destination reopens only the destination. The other sections keep their
			// states.
			this.cstDeliver.SetEditState(EditState.Edit);
		}
		finally
		{
			this.ResumeLayout();
		}
	}

	private void OnDeliverFixed(object sender, CustomerEventArgs e)
	{
		this.SuspendLayout();
		try
		{
			this.cstDeliver.SetEditState(EditState.Fixed);
			// On a new slip, fixing the destination activates the billing button for it. An
			// existing slip keeps its buttons as they are.
			if (this.Current == null)
			{
				this.accountButtons.SetActiveState(CustomerActiveStatus.Deliver);
			}
			CheckAccountType();
		}
		finally
		{
			this.ResumeLayout();
		}
	}

	/// <summary>
	/// Copies the chosen party into the billing customer, or clears billing for Other. The order's
	/// billing type is then read back from the buttons, not from e.AccountType.
	/// </summary>
	private void OnAccountChangeClick(object sender, global::Belmeren.dss.Business.AccountClickEventArgs e)
	{
		switch (e.AccountType)
		{
		// Client, Receipt and Deliver copy that party into billing with CopyToAccount. Account
		// uses ClientToAccount instead. Each of them shows billing as Selected.
		case AccountStatus.Client:
			this.cstClient.CopyToAccount();
			this.cstAccount.SetEditState(EditState.Selected);
			break;
		case AccountStatus.Receipt:
			this.cstReceipt.CopyToAccount();
			this.cstAccount.SetEditState(EditState.Selected);
			break;
		case AccountStatus.Deliver:
			this.cstDeliver.CopyToAccount();
			this.cstAccount.SetEditState(EditState.Selected);
			break;
		case AccountStatus.Account:
			this.cstClient.ClientToAccount();
			this.cstAccount.SetEditState(EditState.Selected);
			break;
		case AccountStatus.Other:
			// Other empties billing and payment and makes billing editable, so the operator can
			// enter a customer who is none of the parties.
			this.cstAccount.Clear();
			this.Payment.Clear();
			this.cstAccount.SetEditState(EditState.Edit);
			this.cstAccount.IsVisible = true;
			this.SetAccountControl("地 図");
			break;
		}
		// The buttons' own AccountType may differ from the clicked one, for example after
		// OnAccountCleared or CheckAccountType, so the saved value is read from them.
		this._order.AccountType = this.accountButtons.AccountType;
	}

	private void OnCustomerAferEditor(object sender, CustomerEventArgs e)
	{
		// A customer edited in any party control's editor is reloaded everywhere that customer ID
		// appears.
		this.UpdateCustomerAfterEdit(e.Id);
	}

	private void OnAccountCleared(object sender, global::System.EventArgs e)
	{
		// Clearing billing breaks its link to any party, so the buttons show Other and
		// CheckAccountType's cases no longer match.
		this.accountButtons.AccountType = AccountStatus.Other;
	}

	/// <summary>
	/// The payment account is reloaded for the new billing customer and current pattern. Driver
	/// sales are synced only outside a load and only when the driver panel exists. They are written
	/// only when the value differs or is missing.
	/// </summary>
	private void OnAccountChanged(object sender, CustomerEventArgs e)
	{
		// The payment account is reloaded before the guard below, so it follows the billing
		// customer even while a slip is loading.
		this.Payment.SetAccont(e.Id, this.charge.PatternId);
		this.charge.Account = this.Payment.Account;
		// Started marks a customer set during load or reset, not one the operator chose. In that
		// case, or during ChangeToSelect, or with no driver panel, driver sales are left alone.
		if (e.EditState == EditState.Started || this._isChangeToSelect || this._driverControl == null)
		{
			return;
		}
		decimal priceSales = this.charge.PriceSales;
		decimal? sales = this._driverControl.Sales;
		// Example: PriceSales 5000 with driver Sales null writes 5000. With driver Sales already
		// 5000, nothing is written. With 4800, it is overwritten to 5000.
		if (!(priceSales == sales.GetValueOrDefault() && sales.HasValue))
		{
			this._driverControl.Sales = this.charge.PriceSales;
		}
	}

	/// <summary>
	/// Regular slips ignore stop-off count changes. Their charge uses the once-only layout set in
	/// ChangeToSelect.
	/// </summary>
	private void OnStopAtCountChanged(object sender, global::System.EventArgs e)
	{
		// For any slip type other than Regular, the charge follows each stop-off count change,
		// which may change its stop-off price.
		if (this._order.SlipType != global::Belmeren.dss.Business.SlipTypes.Regular)
		{
			this.charge.StopAtCount = this.stopInform.StopAtCount;
		}
	}

	private void OnChargeChanged(object sender, ChargeEventArgs e)
	{
		// The new sales figure is pushed to the driver panel with no comparison, unlike
		// OnAccountChanged. During a load the stored driver sales are kept.
		if (!this._isChangeToSelect && this._driverControl != null)
		{
			this._driverControl.Sales = e.Sales;
		}
	}

	private void OnPatternSelectedChanged(object sender, global::System.EventArgs e)
	{
		// A new pattern may give a different payment account for the same billing customer, so it
		// is reloaded with the pattern ID. During ChangeToSelect the stored payment way is kept.
		if (!this._isChangeToSelect)
		{
			this.Payment.SetAccont(this.cstAccount.CustomerId, this.charge.PatternId);
			this.charge.Account = this.Payment.Account;
		}
	}

	private void OnHistoryClosed(object sender, global::System.EventArgs e)
	{
		// It runs both from the history control's Closed event and at the end of a successful
		// OnHistoryFixed. It brings back the four panels that SetHistoryControl hid.
		if (this._historyControl != null)
		{
			try
			{
				this.SuspendLayout();
				((Control)this._historyControl).Hide();
				this.SetControlsVisibled(visible: true);
			}
			finally
			{
				this.ResumeLayout();
			}
		}
	}

	/// <summary>
	/// Applies the selected history slip. Map search is turned off and charge events are unlocked
	/// again in finally, whatever the outcome. An error is shown and the form stays open.
	/// </summary>
	private void OnHistoryFixed(object sender, global::System.EventArgs e)
	{
		// The previous cursor is saved so the finally block restores it whether the history
		// applies, fails or is stopped by the operator.
		System.Windows.Forms.Cursor cursor = base.Cursor;
		base.Cursor = System.Windows.Forms.Cursors.WaitCursor;
		// Map search is off while history values are copied into the controls, and finally turns
		// it on again on every path.
		this._isFixedMapSearch = false;
		try
		{
			this.SuspendLayout();
			OrderSearcher orderSearcher = new OrderSearcher();
			orderSearcher.OrderId = this._historyControl.HistoryId;
			// First() throws when the history ID no longer matches a slip. That error is caught
			// below and shown to the operator.
			OrderRow historyOrder = orderSearcher.GetCollection().First();
			if (this._historyControl.IsDeliverOnly)
			{
				this.SetHistoryInfoOnlyDeliver(historyOrder);
			}
			else
			{
				this.SetHistoryInfo(historyOrder, sender);
			}
			// The history panel closes only on success. After an error or a declined
			// deleted-customer prompt from SetHistoryInfo, which returns normally, it still
			// closes. After an exception it stays open so the operator can choose again.
			this.OnHistoryClosed(this, e);
		}
		catch (Exception ex)
		{
			Exception ex2 = ex;
			global::System.Windows.Forms.MessageBox.Show(this, ex2.Message, "履歴確定");
		}
		finally
		{
			this.charge.IsLockEvent = false;
			this.ResumeLayout();
			this._isFixedMapSearch = true;
			base.Cursor = cursor;
		}
	}

	/// <summary>
	/// Starts a new slip. A normal new slip gets a registration time from the timer that refreshes
	/// every second. An interrupt slip lets the operator type the date and shows the driver panel
	/// at once.
	/// </summary>
	public override void ChangeToAccept()
	{
		try
		{
			this.SuspendLayout();
			((GcDateTime)this.dateRegist).Value = ServerDate.Now();
			this.dateAccount.ReadOnly = false;
			((Control)this.dateAccount).BackColor = System.Drawing.SystemColors.Window;
			this.cboBranch.ReadOnly = false;
			// An interrupt slip has a typed registration date and needs its driver at once,
			// because SetOrderOnInterrupt saves it straight as SlipStatus.Fixed and calls
			// _driverControl.Accept.
			if (this._isInterrupt)
			{
				this.dateRegist.ReadOnly = false;
				((Control)this.dateRegist).BackColor = System.Drawing.SystemColors.Window;
				// Because _isInterrupt is true here, SetDriverControl chooses the driver panel
				// whatever _order.Status holds. That makes _driverControl non-null for the calls
				// below.
				this.SetDriverControl();
				this._driverControl.SetEditState(EditState.Edit);
				this._driverControl.Order = this._order;
				this._driverControl.OrderNo = 1;
				this._driverControl.SetDrivers();
			}
			else
			{
				this.tmrRegist.Enabled = true;
			}
			// Only the client is editable at first. Pickup, destination, charges and the note
			// fields open through OnClientFixed once a client is fixed.
			this.cstClient.SetEditState(EditState.Edit);
			this.chkTuuchi.Enabled = false;
			this.chkTag1.Enabled = false;
			this.txtCarNumber.ReadOnly = true;
			this.txtCarNumber2.ReadOnly = true;
			this.txtNoteOrder.ReadOnly = true;
			this.txtNoteAccount.ReadOnly = true;
			this.chkHighwayClient.Enabled = false;
			this.chkHighwayNight.Enabled = false;
			// _editType must be set before SetEditType, which reads it for the title and the
			// visibility of the update labels.
			this._editType = EditType.Add;
			this.SetTabStop(isTabStop: true);
			this.SetEditType();
			this.charge.IsSelected = false;
			// From here the function buttons and keys run the accept-mode commands.
			this._mediator.SetEventerToFunctionButtons(new AcceptFactory2(this));
			// The status is set to Fixed before SetOrder runs. In SetDriverControl this status
			// shows the agreed-value panel, and SetOrder reads that panel's value for Fixed slips.
			this._order.Status = SlipStatus.Accepted;
			// Spot is not Regular, so OnStopAtCountChanged keeps passing stop-off count changes to
			// the charge on a new slip.
			this._order.SlipType = global::Belmeren.dss.Business.SlipTypes.Spot;
			this._order.IsCanceled = false;
		}
		finally
		{
			this.ResumeLayout();
		}
	}

	/// <summary>
	/// Has no effect on a deleted slip. Otherwise it unlocks every section for editing. The billing
	/// customer shows as Selected when its input is already valid.
	/// </summary>
	public override void ChangeToModify()
	{
		if (this._order.IsDeleted)
		{
			// A deleted slip stays read-only, and the function buttons keep their select-mode
			// factory.
			return;
		}
		try
		{
			this.SuspendLayout();
			this.dateRegist.ReadOnly = false;
			((Control)this.dateRegist).BackColor = System.Drawing.SystemColors.Window;
			this.dateAccount.ReadOnly = false;
			((Control)this.dateAccount).BackColor = System.Drawing.SystemColors.Window;
			this.tmrRegist.Enabled = false;
			this.cboBranch.ReadOnly = false;
			// isSetData false keeps the customers that ChangeToSelect loaded and only unlocks
			// them.
			this.SetCustomerControls(EditState.Edit, isSetData: false, isFixButtonVisble: true);
			// A billing customer that already passes validation shows as Selected rather than as
			// an open editor.
			if (this.cstAccount.ValidateInput())
			{
				this.cstAccount.SetEditState(EditState.Selected);
			}
			this.schReceipt.SetEditState(EditState.Edit);
			this.schDeliver.SetEditState(EditState.Edit);
			// EventLock stops CountChanged firing while the edit state changes.
			this.stopInform.EventLock = true;
			this.stopInform.SetEditState(EditState.Edit);
			this.stopInform.EventLock = false;
			// All billing choices are offered, as after a destination is fixed on a new slip.
			this.accountButtons.SetActiveState(CustomerActiveStatus.Deliver);
			this.Payment.SetEditState(EditState.Edit);
			this.charge.IsSelected = false;
			this.charge.SetEditState(EditState.Edit);
			// The panel is chosen again from the current status. The null-conditional call and the
			// null check then cover whichever panels exist.
			this.SetDriverControl();
			this._AgreedControl?.SetEditState(EditState.Edit);
			if (this._driverControl != null)
			{
				// Select mode hides the driver edit button in SetDriverControlToSelect. Modify
				// mode shows it again.
				this._driverControl.VisibleEditButton = true;
				this._driverControl.SetEditState(EditState.Edit);
			}
			this.chkTuuchi.Enabled = true;
			this.chkTag1.Enabled = true;
			this.txtCarNumber.ReadOnly = false;
			this.txtCarNumber2.ReadOnly = false;
			this.txtNoteOrder.ReadOnly = false;
			this.txtNoteAccount.ReadOnly = false;
			this.chkHighwayClient.Enabled = true;
			this.chkHighwayNight.Enabled = true;
			// From here the function buttons run the modify-mode commands, such as UpdateData.
			this._mediator.SetEventerToFunctionButtons(new ModifyFactory2(this));
		}
		finally
		{
			this.ResumeLayout();
		}
	}

	/// <summary>
	/// Loads the selected slip into the screen as read-only. _isChangeToSelect is true during the
	/// whole load, which suppresses the tax, sales and pattern handlers while controls are being
	/// filled. It is reset in finally even on failure.
	/// </summary>
	public override void ChangeToSelect()
	{
		try
		{
			this.SuspendLayout();
			// The header dates and branch are locked before anything is loaded, and ChangeToModify
			// unlocks them again.
			this.dateRegist.ReadOnly = true;
			this.dateAccount.ReadOnly = true;
			this.tmrRegist.Enabled = false;
			this.cboBranch.ReadOnly = true;
			// Set inside try, so the finally block always clears it, even when loading fails or
			// the exception is rethrown.
			this._isChangeToSelect = true;
			// A request prepared for an unsaved slip must not be saved with the slip now being
			// shown.
			this._RequestTranporter = null;
			// Modify is set before SetEditType, so the title and the status, updater and
			// update-date labels are shown for the loaded slip.
			this._editType = EditType.Modify;
			this.SetEditType();
			// _order is replaced here, so every step below reads the newly selected slip.
			this._order = this.Current.GetOrder();
			this.txtOrderCode.Text = this._order.Code;
			// The branch combo is selected by value, so the item whose Id matches the stored
			// BranchId is shown.
			this.cboBranch.SelectedValue = this._order.BranchId;
			// A deleted slip is cleared except for its deleted flag. The screen then shows the
			// server time, an empty update date and the current operator instead of the stored
			// values.
			if (this._order.IsDeleted)
			{
				this._order.Clear();
				// Clear is followed by setting the flag again, so ChangeToModify and
				// ValidateDeleted still treat the slip as deleted.
				this._order.IsDeleted = true;
				this.lblStatusName.Text = "削除済";
				((GcDateTime)this.dateRegist).Value = ServerDate.Now();
				this.lblDateUpdate.Text = "";
				this.lblUpdaterName.Text = this.OperatorInfo.OperatorName;
			}
			else
			{
				this.lblStatusName.Text = this._order.StatusName;
				// dateRegist and dateAccount are passed by ref through locals and then set back.
				// Setting dateAccount through its property re-attaches the ValueChanged handler.
				ExGcDate dateCtrl = this.dateRegist;
				this.SetDateFromData(this._order.RegistDate, ref dateCtrl);
				this.dateRegist = dateCtrl;
				ExGcDate dateCtrl2 = this.dateAccount;
				this.SetDateFromData(this._order.AccountDate, ref dateCtrl2);
				this.dateAccount = dateCtrl2;
				// The format gives a leading space, a year, month and day with slashes, and a
				// 24-hour hour without a leading zero.
				this.lblDateUpdate.Text = $" {this._order.UpdateDate:yyyy/MM/dd H:mm}";
				this.lblUpdaterName.Text = this._order.UpdaterName;
			}
			this.txtCarNumber.Text = this._order.CarNumber;
			this.txtCarNumber2.Text = this._order.CarNumber2;
			this.txtNoteOrder.Text = this._order.OrderNote;
			this.txtNoteAccount.Text = this._order.AccountNote;
			this.chkTuuchi.Checked = this._order.DriverNoticeFlag;
			this.chkTag1.Checked = this._order.Tag1;
			this.chkHighwayClient.Checked = this._order.CustomOption.IsHighwayClient;
			this.chkHighwayNight.Checked = this._order.CustomOption.IsHighwayNight;
			// History and stop-off panels from an earlier edit are disposed. Setting
			// _historyControl to null also detaches its handlers through the property.
			if (this._historyControl != null)
			{
				this._historyControl.Dispose();
				this._historyControl = null;
			}
			if (this._stopAtControl != null)
			{
				this._stopAtControl.Dispose();
				this._stopAtControl = null;
			}
			// Brings back the four panels that SetHistoryControl may have hidden.
			this.SetControlsVisibled(visible: true);
			this.SetAccountControl("地 図");
			this.accountButtons.SetActiveState(CustomerActiveStatus.None);
			// isSetData true loads each party from the stored IDs. Fixed with no fix buttons makes
			// the loaded parties read-only.
			this.SetCustomerControls(EditState.Fixed, isSetData: true, isFixButtonVisble: false);
			// Started with ReviseMode set before SetData, so OnReceiptScheduleChanged does not
			// move the stored delivery time while the pickup loads.
			this.schReceipt.SetEditState(EditState.Started);
			this.schReceipt.ReviseMode = true;
			// Schedules are loaded after the customer controls, because they read the receipt and
			// deliver customer IDs that SetCustomerControls just loaded.
			this.schReceipt.SetData(this._order.OrderId, this.cstReceipt.CustomerId);
			this.schDeliver.SetEditState(EditState.Started);
			this.schDeliver.ReviseMode = true;
			this.schDeliver.SetData(this._order.OrderId, this.cstDeliver.CustomerId);
			// EventLock stops the stop-off control from raising CountChanged while its table is
			// replaced.
			this.stopInform.EventLock = true;
			this.stopInform.SetEditState(EditState.Started);
			this.stopInform.Table = DataTableFactory.CreateStopatList(this._order.OrderId);
			this.stopInform.EventLock = false;
			((Control)this.Payment).SuspendLayout();
			// This overload also restores the stored payment way, which the two-argument call in
			// the handlers does not pass.
			this.Payment.SetAccont(this._order.AccountId, this._order.PatternId, this._order.PaymentWay);
			this.Payment.SetEditState(EditState.Started);
			((Control)this.Payment).ResumeLayout();
			// The charge is configured and its pattern set before SetData loads the stored charge
			// rows for this order.
			this.charge.IsSelected = true;
			this.charge.ReviseMode = true;
			this.charge.SetEditState(EditState.Started);
			this.charge.SetPattern(this._order.PatternId);
			this.charge.Account = this.Payment.Account;
			// A cancelled slip is shown in the charge control's cancel mode.
			this.charge.IsCancelMode = this._order.IsCanceled;
			// A Regular slip uses the once-only charge layout. Other slips use the base layout
			// with the stop-off count, and that count must be read after stopInform.Table is
			// loaded above.
			if (this._order.SlipType == global::Belmeren.dss.Business.SlipTypes.Regular)
			{
				this.charge.SetRegularOnce();
			}
			else
			{
				this.charge.SetBase();
				this.charge.StopAtCount = this.stopInform.StopAtCount;
			}
			// The stored charges are loaded only after the layout above is chosen, so they fill
			// the right layout.
			this.charge.SetData(this._order.OrderId);
			// This comes after charge.SetData because a slip without drivers shows
			// charge.PriceSales in the driver panel.
			this.SetDriverControlToSelect();
			this.chkTuuchi.Enabled = false;
			this.chkTag1.Enabled = false;
			this.txtCarNumber.ReadOnly = true;
			this.txtCarNumber2.ReadOnly = true;
			this.txtNoteOrder.ReadOnly = true;
			this.txtNoteAccount.ReadOnly = true;
			this.chkHighwayClient.Enabled = false;
			this.chkHighwayNight.Enabled = false;
			// From here the function buttons run the select-mode commands.
			this._mediator.SetEventerToFunctionButtons(new SelectFactory2(this));
		}
		catch (Exception ex)
		{
			Exception ex2 = ex;
			// The error is shown, the close prompt is turned off, and the form closes before the
			// exception goes back to the caller. The finally block still clears the load flag.
			global::System.Windows.Forms.MessageBox.Show(this, "伝票情報の表示に失敗しました。\n\n" + ex2.Message, "伝票修正/確定", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
			this._isCloseMessage = false;
			this.Close();
			throw;
		}
		finally
		{
			this._isChangeToSelect = false;
			this.ResumeLayout();
		}
	}

	/// <summary>
	/// Returns the screen to its empty waiting state. The slip data is cleared only once the prompt
	/// is answered Yes, so choosing No keeps _order with the values the controls still show. The
	/// prompt is skipped on first load and after a successful registration.
	/// </summary>
	public override void ChangeToWait()
	{
		try
		{
			this.SuspendLayout();
			// The || stops at _isInit, so the first load and the reset after a successful Regist
			// clear without asking.
			if (this._isInit || this.ChangeToWaitMessage())
			{
				// _order is emptied before the controls, so any handler raised by the resets below
				// sees an empty slip.
				this._order.Clear();
				this._editType = EditType.Add;
				this.tmrRegist.Enabled = false;
				this.dateAccount.ReadOnly = true;
				((Control)this.dateAccount).BackColor = System.Drawing.Color.AliceBlue;
				this.cboBranch.ReadOnly = true;
				((GcDateTime)this.dateRegist).Value = null;
				((GcDateTime)this.dateAccount).Value = null;
				if (this._historyControl != null)
				{
					this._historyControl.Dispose();
					this._historyControl = null;
				}
				if (this._stopAtControl != null)
				{
					this._stopAtControl.Dispose();
					this._stopAtControl = null;
				}
				// The driver panel is disposed and rebuilt on the next SetDriverControl. The
				// agreed panel is kept for reuse.
				if (this._driverControl != null)
				{
					this._driverControl.Dispose();
					this._driverControl = null;
				}
				this.SetControlsVisibled(visible: true);
				// Every party control becomes Started and empty. ChangeToAccept later opens the
				// client.
				this.SetCustomerControls(EditState.Started, isSetData: false);
				this.schReceipt.Clear();
				this.schReceipt.SetEditState(EditState.Started);
				this.schReceipt.ReviseMode = false;
				// Each schedule gets its reserve default from the system settings after it is
				// cleared, so a reset slip starts with these defaults.
				this.schReceipt.SetReserve(SystemInfo.DefaultReceiptReserve);
				this.schDeliver.Clear();
				this.schDeliver.SetEditState(EditState.Started);
				this.schDeliver.ReviseMode = false;
				this.schDeliver.SetReserve(SystemInfo.DefaultDeliverReserve);
				// Interrupt mode reconfigures both schedules after the defaults above are applied.
				if (this._isInterrupt)
				{
					this.schReceipt.SetInterrupt();
					this.schDeliver.SetInterrupt();
				}
				// EventLock keeps the stop-off control from raising CountChanged while it is
				// cleared, so OnStopAtCountChanged does not run against the emptied _order.
				this.stopInform.EventLock = true;
				this.stopInform.Clear();
				this.stopInform.SetEditState(EditState.Started);
				this.stopInform.EventLock = false;
				this.charge.IsSelected = false;
				this.charge.SetEditState(EditState.Started);
				// The charge's stop-off count is reset to match the cleared stop-off list.
				this.charge.StopAtCount = global::System.Decimal.Zero;
				this.accountButtons.SetActiveState(CustomerActiveStatus.None);
				this.chkHighwayClient.Checked = false;
				this.chkHighwayNight.Checked = false;
				this.chkTuuchi.Enabled = false;
				this.chkTag1.Enabled = false;
				this.txtCarNumber.ReadOnly = true;
				this.txtCarNumber2.ReadOnly = true;
				this.txtNoteOrder.ReadOnly = true;
				((Control)this.txtNoteOrder).Text = SystemInfo.DefaultOrderNote;
				this.txtNoteAccount.ReadOnly = true;
				this.chkHighwayClient.Enabled = false;
				this.chkHighwayNight.Enabled = false;
				((Control)this.txtNoteAccount).Text = "";
				// Header fields are left out of the tab order while waiting. ChangeToAccept puts
				// them back.
				this.SetTabStop(isTabStop: false);
				this.SetEditType();
				this._mediator.SetEventerToFunctionButtons(new WaitFactory2(this));
				// Once the first wait state is shown, later calls ask the operator before
				// clearing.
				this._isInit = false;
				this._RequestTranporter = null;
			}
		}
		finally
		{
			this.ResumeLayout();
		}
		// The focus moves to the first function button even when the operator declined the clear.
		this.btn01.Focus();
	}

	/// <summary>
	/// True unless the operator chose No or Cancel. Because of the message box check, a "don't show
	/// again" choice can return without showing the box.
	/// </summary>
	private bool ChangeToWaitMessage()
	{
		// The registry value name differs from the one in OnClosing, so ticking the option to stop
		// showing one box does not suppress the other.
		int num = NativeMethods.SHMessageBoxCheck(base.Handle, "入力内容をクリアして、待機状態となります。\nよろしいですか?", "伝票", 4, 0, "Belmeren.dss.Business.OrderForm.ChangeToWait");
		return num != 7 && num != 2;
	}

	/// <summary>
	/// A billing customer copied from the pickup or destination is treated as Other once that
	/// source customer no longer matches it in its business fields.
	/// </summary>
	private void CheckAccountType()
	{
		// Only billing copied from the pickup or destination is checked. Client, Account and Other
		// pass unchanged.
		switch (this.accountButtons.AccountType)
		{
		case AccountStatus.Receipt:
			if (!this.cstAccount.Customer.BusinessEqual(this.cstReceipt.Customer))
			{
				this.accountButtons.SetAccountOther();
			}
			break;
		case AccountStatus.Deliver:
			if (!this.cstAccount.Customer.BusinessEqual(this.cstDeliver.Customer))
			{
				this.accountButtons.SetAccountOther();
			}
			break;
		}
	}

	public override void Clear()
	{
		// Button2 makes No the default, so pressing Enter does not clear the screen.
		if (global::System.Windows.Forms.MessageBox.Show(this, "この内容をすべてクリアします。よろしいですか?", "クリア確認", global::System.Windows.Forms.MessageBoxButtons.YesNo, global::System.Windows.Forms.MessageBoxIcon.None, global::System.Windows.Forms.MessageBoxDefaultButton.Button2) == global::System.Windows.Forms.DialogResult.Yes)
		{
			if (this._historyControl != null)
			{
				this._historyControl.Dispose();
				this._historyControl = null;
			}
			if (this._stopAtControl != null)
			{
				this._stopAtControl.Dispose();
				this._stopAtControl = null;
			}
			this.SetControlsVisibled(visible: true);
			// The billing panel is shown again with the billing caption, in place of any map view.
			this.SetMapControl("請 求 先");
			((GcDateTime)this.dateAccount).Value = null;
			this.SetCustomerControls(EditState.Started, isSetData: false);
			// After every party control is set to Started, m_client is switched to Edit so entry
			// can start again.
			this.m_client.SetEditState(EditState.Edit);
			this.schReceipt.Clear();
			this.schReceipt.SetEditState(EditState.Started);
			this.schDeliver.Clear();
			this.schDeliver.SetEditState(EditState.Started);
			this.charge.Clear();
			this.stopInform.Clear();
			this._driverControl?.Clear();
			((EditBase)this.txtNoteAccount).Clear();
			((EditBase)this.txtNoteOrder).Clear();
			// The old billing customer and date are forgotten, so a later re-wash does not compare
			// against values from the cleared input.
			this._oldAccountId = 0;
			this._oldAccountDate = null;
			this._RequestTranporter = null;
			this.accountButtons.SetActiveState(CustomerActiveStatus.None);
		}
	}

	/// <summary>
	/// Hides Form.Close. It asks with a Yes/No box unless _isCloseMessage is false. _closeFunction
	/// stops OnClosing from asking a second time.
	/// </summary>
	public void Close()
	{
		if (this._isCloseMessage)
		{
			if (global::System.Windows.Forms.MessageBox.Show(this, Belmeren.Tools.Utilities.Message.MessageText.IsSureClose, this.Text, global::System.Windows.Forms.MessageBoxButtons.YesNo, global::System.Windows.Forms.MessageBoxIcon.None, global::System.Windows.Forms.MessageBoxDefaultButton.Button2) == global::System.Windows.Forms.DialogResult.Yes)
			{
				// Set before the base Close, so OnClosing returns at once instead of asking again.
				this._closeFunction = true;
				base.DialogResult = global::System.Windows.Forms.DialogResult.None;
				((Form)this).Close();
				this.Dispose(disposing: true);
			}
		}
		else
		{
			// This path closes without asking and is used after a failed load.
			base.DialogResult = global::System.Windows.Forms.DialogResult.None;
			((Form)this).Close();
			this.Dispose(disposing: true);
		}
	}

	protected override OrderRegister CreateRegister()
	{
		// The register reads _order, so SetOrder must already have copied the screen into it.
		OrderRegister orderRegister = new OrderRegister(this._order);
		orderRegister.SetAccount(this.cstAccount.Customer);
		orderRegister.SetClient(this.cstClient.Customer);
		orderRegister.SetDeliver(this.cstDeliver.Customer);
		orderRegister.SetReceipt(this.cstReceipt.Customer);
		// UpdateData replaces these two schedulers after filling any empty finish times.
		orderRegister.ReceiptScheduler = this.schReceipt.Scheduler;
		orderRegister.DeliverScheduler = this.schDeliver.Scheduler;
		return orderRegister;
	}

	public override void DeleteOrder()
	{
		// The checks run in order: status, deleted flag, then the bill re-wash with isDelete true,
		// which blocks deleting the only slip on an issued bill.
		if (!this.ValidateOrderStatus())
		{
			return;
		}
		if (!this.ValidateDeleted())
		{
			return;
		}
		if (!this.ValidateBillWash(isDelete: true))
		{
			return;
		}
		// Only an explicit No stops the delete. Button2 makes No the default.
		if (global::System.Windows.Forms.MessageBox.Show(this, BizMessageText.ConfirmDeleteOrder, "削除確認", global::System.Windows.Forms.MessageBoxButtons.YesNo, global::System.Windows.Forms.MessageBoxIcon.None, global::System.Windows.Forms.MessageBoxDefaultButton.Button2) == global::System.Windows.Forms.DialogResult.No)
		{
			return;
		}
		// DeleteSpot returns 0 when nothing was deleted. That case is reported as a change made by
		// another user.
		Belmeren.dss.Business.Order @this = this._order;
		Belmeren.dss.Business.Customer customer = this.m_account.Customer;
		global::System.DateTime? value = ((GcDateTime)this.dateAccount).Value;
		global::System.DateTime? oldAccountDate = this._oldAccountDate;
		int oldAccountId = this._oldAccountId;
		int operatorId = this.OperatorInfo.OperatorId;
		if (Belmeren.dss.Business.Order.DeleteSpot(@this, customer, value, oldAccountDate, oldAccountId, operatorId) == 0)
		{
			global::System.Windows.Forms.MessageBox.Show(this, Belmeren.Tools.Utilities.Message.MessageText.ErrorUpdateOthers, "伝票削除", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Hand);
		}
		else
		{
			// On success the list row is flagged deleted and the slip is shown again. SetOrders
			// below then reloads it and calls ChangeToSelect once more.
			this.Current.SetDeleteFlag();
			this.ChangeToSelect();
		}
		// The row is reloaded even when the delete failed, so the screen shows the current
		// database state.
		this.SetOrders();
	}

	private Belmeren.dss.Business.Customer GetCustomerFromRow(System.Data.DataRow row)
	{
		// The stop-off row is mapped into a Customer of type StopAt. In this form only its Id is
		// read, by UpdateCustomerAfterEdit.
		return new Belmeren.dss.Business.Customer
		{
			Id = Belmeren.Database.DataRowExtension.ToInt32(row, "id"),
			AccountId = Belmeren.Database.DataRowExtension.ToInt32(row, "account_id"),
			Code = row["kokyaku_code"].ToString(),
			CustomerType = Belmeren.dss.Business.CustomerType.StopAt,
			OrderNo = (Belmeren.dss.Business.DeliveryOrderNo)Belmeren.Database.DataRowExtension.ToInt32(row, "order_no"),
			Name = row["kokyaku_mei"].ToString(),
			Kana = row["kokyaku_mei_kana"].ToString(),
			Zipcode = row["yuubin_bangou"].ToString(),
			PrefectureId = Belmeren.Database.DataRowExtension.ToInt32(row, "juusho1_id"),
			Address = row["juusho2"].ToString(),
			SubAddress = row["juusho3"].ToString(),
			Branch = row["shiten_mei"].ToString(),
			Post = row["busho_mei"].ToString(),
			Person = row["tantousha_mei"].ToString(),
			Note = row["bikou"].ToString(),
			Telephone = row["tel"].ToString()
		};
	}

	/// <summary>
	/// Printing needs a billing date. The bill is built from the charge table shown on screen and
	/// is printed only; it is not recorded as issued.
	/// </summary>
	public override void PrintBill()
	{
		// The check reads _order.AccountDate, the value loaded or last saved, and not the date box
		// on screen.
		if (!this._order.AccountDate.HasValue)
		{
			Belmeren.Tools.Win32.NativeMethods.SHMessageBoxCheck(Belmeren.Tools.Presentation.WindowHelper.GetCurrentWindowHandle(), "請求基準日が設定されてないため印刷できません。", "請求書印刷", 0, 0, "Belmeren.dss.Business.OrderForm.PrintBill2");
			return;
		}
		// Type 0 shows an OK-only box. It only informs the operator and does not ask for
		// confirmation.
		Belmeren.Tools.Win32.NativeMethods.SHMessageBoxCheck(Belmeren.Tools.Presentation.WindowHelper.GetCurrentWindowHandle(), "選択された伝票単体の請求書を印刷します。\n本機能は請求書印刷のみ行い発行登録はされません。", "請求書印刷", 0, 0, "Belmeren.dss.Business.OrderForm.PrintBill");
		// The bill is built from the charges on screen, which may not be saved yet.
		this._order.ChargeTable = this.charge.ChargeTable;
		ObservableCollection<Belmeren.dss.Business.Bill> bills = Belmeren.dss.Business.Bills.Create(this._order);
		BillDetailWindow billDetailWindow = new BillDetailWindow();
		billDetailWindow.OperatorInfo = this.OperatorInfo;
		billDetailWindow.Bills = bills;
		billDetailWindow.Order = this._order;
		billDetailWindow.Account = this.cstAccount.Customer;
		BillDetailWindow w = billDetailWindow;
		// Lets the WPF window receive keyboard input while it is hosted by this WinForms
		// application.
		ElementHost.EnableModelessKeyboardInterop(w);
		w.ShowDialog();
	}

	/// <summary>
	/// The checks run in this order and each one shows its own message. The first failure stops the
	/// save. The re-wash check comes last, because it may ask the operator to confirm a change to
	/// issued bills.
	/// </summary>
	public override void Regist()
	{
		try
		{
			// The checks stop at the first failure, and each one shows its own message before
			// returning.
			if (!this.ValidateAccountDate())
			{
				return;
			}
			if (!this.ValidateControl())
			{
				return;
			}
			if (!this.ValidateCustomerFixed())
			{
				return;
			}
			// Billing is checked on its own here. The other parties were checked by
			// ValidateCustomerFixed.
			if (!this.cstAccount.ValidateInput())
			{
				global::System.Windows.Forms.MessageBox.Show(this, this.cstAccount.ErrorMessage, "伝票登録", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				return;
			}
			if (!this.ValidateCustomerLocked())
			{
				return;
			}
			if (!this.ValidateDateTime())
			{
				return;
			}
			// The pickup schedule and the extra charge decide the after-hours prompt. A missing
			// pickup schedule is taken as now.
			if (!this.ValidateOpenHours(this.schReceipt.Schedule, this.charge.PriceExtra))
			{
				return;
			}
			if (!this.ValidateBillWash(isDelete: false))
			{
				return;
			}
			// Only an explicit No cancels. Button2 makes No the default.
			if (global::System.Windows.Forms.MessageBox.Show(this, "この内容で登録します。よろしいですか? ", "登録確認", global::System.Windows.Forms.MessageBoxButtons.YesNo, global::System.Windows.Forms.MessageBoxIcon.None, global::System.Windows.Forms.MessageBoxDefaultButton.Button2) == global::System.Windows.Forms.DialogResult.No)
			{
				return;
			}
			// SetOrder must come before the interrupt date changes and CreateRegister, because the
			// register is built from _order.
			this.SetOrder();
			if (this._isInterrupt)
			{
				// In interrupt mode the delivery finish time and the billing date are both forced
				// to the registration date.
				this.schDeliver.SetFinish(((GcDateTime)this.dateRegist).Value.Date());
				((GcDateTime)this.dateAccount).Value = ((GcDateTime)this.dateRegist).Value.Date();
			}
			global::Belmeren.dss.Business.OrderRegister orderRegister = this.CreateRegister();
			// Interrupt registrations keep the registration date exactly as typed.
			orderRegister.IsSetSameRegDate = this._isInterrupt;
			orderRegister.IsInterrupt = this._isInterrupt;
			// When RegistSpot returns false, nothing further happens: no message is shown and the
			// form keeps its input.
			if (Belmeren.dss.Business.Order.RegistSpot(this._order, orderRegister, this.m_account.Customer, ((GcDateTime)this.dateAccount).Value, this._oldAccountDate, this._oldAccountId, this.OperatorInfo.OperatorId))
			{
				// The success box shows the slip code that registration gave _order.
				Belmeren.Tools.Win32.NativeMethods.SHMessageBoxCheck(base.Handle, string.Format(BizMessageText.RegistedOrder, this._order.Code), "伝票登録", 0, 0, "Belmeren.dss.Business.OrderForm.Regist");
				// A transport request prepared before the slip had an ID is saved now that the new
				// ID exists. It is then dropped so it is not used for the next slip.
				if (this._RequestTranporter != null)
				{
					this._RequestTranporter.OrderId = this._order.OrderId;
					this._RequestTranporter.Update();
					this._RequestTranporter = null;
				}
				// Setting _isInit skips the "clear the input?" prompt when ChangeToWait runs.
				this._isInit = true;
				this.ChangeToWait();
			}
		}
		catch (global::MySql.Data.MySqlClient.MySqlException ex)
		{
			// Each MySQL error number gets its own message. 1064 and 1149 share one, and any other
			// number shows the code and the server message.
			switch (ex.Number)
			{
			case 1042:
				global::System.Windows.Forms.MessageBox.Show(this, "データベースへの接続に失敗しました。サーバーに接続できません。\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", "伝票登録", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				break;
			case 1054:
				global::System.Windows.Forms.MessageBox.Show(this, "存在しないフィールドを指定しました。開発元に連絡してください。\n\n" + ex.Message, "ドライバー更新", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				break;
			case 1064:
			case 1149:
				global::System.Windows.Forms.MessageBox.Show(this, "不正なクエリが検出されました。開発元に連絡してください。\n\n" + ex.Message, "ドライバー更新", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				break;
			case 1213:
				global::System.Windows.Forms.MessageBox.Show(this, "サーバーでデッドロックが発生しました。\nしばらく時間を置いてから再度実行ください。", "伝票登録", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				break;
			default:
				global::System.Windows.Forms.MessageBox.Show(this, string.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}{1}ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。{2}{3}", ex.Number, "\n", "\n\n", ex.Message), "伝票登録", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				break;
			}
		}
		catch (WebException ex2)
		{
			// A WebException without a response means no HTTP reply arrived, so only a connection
			// message is shown.
			if (ex2.Response == null)
			{
				global::System.Windows.Forms.MessageBox.Show(this, "リモートへの接続に失敗しました。\nネットワークの接続を確認してください。", "伝票登録", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				return;
			}
			// With a response, its HTTP status code is added to the message.
			HttpWebResponse httpWebResponse = (HttpWebResponse)ex2.Response;
			global::System.Windows.Forms.MessageBox.Show(this, string.Format("リモートへの接続に失敗しました。{0}エラーコード : {1}{2}ネットワークに障害が発生しています。", "\n", httpWebResponse.StatusCode, "\n"), "伝票登録", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
		}
		catch (Exception ex3)
		{
			global::System.Windows.Forms.MessageBox.Show(this, "問題が発生しました。\n\n" + ex3.Message + "\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。", "伝票登録", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
		}
	}

	/// <summary>
	/// For a slip not yet saved, the request is built from the screen. Its record is saved later in
	/// Regist, once the slip has an ID. For a saved slip, the window is given only the order and
	/// driver IDs.
	/// </summary>
	public override void RequestTranport()
	{
		base.RequestTranport();
		RequestTransportWindow requestTransportWindow = new RequestTransportWindow();
		requestTransportWindow.OperatorInfo = this.OperatorInfo;
		// The window's DataContext is its view model, so the request is filled through it before
		// the window is shown.
		RequestTransportViewModel requestTransportViewModel = (RequestTransportViewModel)((FrameworkElement)requestTransportWindow).DataContext;
		// OrderId 0 marks a slip not yet saved. Its request is built from what is on screen and
		// kept in _RequestTranporter until Regist.
		if (this._order.OrderId == 0)
		{
			this.SetRequestTransport(requestTransportViewModel);
		}
		else
		{
			requestTransportViewModel.OrderId = this._order.OrderId;
			requestTransportViewModel.DriverId = this._order.DriverId;
		}
		requestTransportWindow.ShowDialog();
	}

	private void SetRequestTransport(RequestTransportViewModel viewModel)
	{
		// The request is created once and reused, so opening the window again for the same unsaved
		// slip keeps earlier edits made through the view model.
		if (this._RequestTranporter == null)
		{
			this._RequestTranporter = new RequestTranporter
			{
				IssueDate = global::System.DateTime.Today,
				ReportTitle = "配車指示書",
				Sender = this.OperatorInfo.Sender
			};
		}
		// A DriverId of 0 means no driver has been chosen, so the driver text is emptied instead
		// of loaded.
		if (this._order.DriverId == 0)
		{
			this._RequestTranporter.DriverInfo = "";
		}
		else
		{
			this._RequestTranporter.SetDriverData(this._order.DriverId);
		}
		// The sender and notes are refreshed on every call, because the operator may have changed
		// them since the request was created.
		this._RequestTranporter.Sender = this.OperatorInfo.Sender;
		this._RequestTranporter.DeliverNote = this.cstDeliver.Note;
		this._RequestTranporter.ReceiptNote = this.cstReceipt.Note;
		this._RequestTranporter.OrderNote = this.txtNoteOrder.Text;
		viewModel.RequestTranporter = this._RequestTranporter;
		// GetValueOrDefault turns a missing schedule into the default DateTime, so both dates are
		// never null here even when no schedule was entered.
		viewModel.DeliverDate = new DateTime?(this.schDeliver.Schedule.GetValueOrDefault());
		viewModel.ReceiptDate = new DateTime?(this.schReceipt.Schedule.GetValueOrDefault());
		this.SetRequestTransportCustomers(viewModel);
	}

	/// <summary>
	/// Rows are added in route order: pickup, then stop-offs, then destination. Empty pickup or
	/// destination customers are skipped. Anything not of type Receipt is listed as a delivery.
	/// </summary>
	private void SetRequestTransportCustomers(RequestTransportViewModel viewModel)
	{
		ObservableCollection<LightweightCustomer> observableCollection = new ObservableCollection<LightweightCustomer>();
		Belmeren.dss.Business.Customer customer = this.cstReceipt.Customer;
		if (customer != null && !customer.IsEmpty)
		{
			LightweightCustomer lightweightCustomer = new LightweightCustomer();
			// Each part is joined and the whole is trimmed. With no sub-address, the trailing
			// space from the join is removed.
			lightweightCustomer.Address = (customer.PrefectureName + customer.Address + " " + customer.SubAddress).Trim();
			lightweightCustomer.Name = (customer.Name + " " + customer.Branch).Trim();
			lightweightCustomer.Person = customer.Person;
			lightweightCustomer.Telephone = customer.Telephone;
			lightweightCustomer.OrderNo = (int)customer.OrderNo;
			lightweightCustomer.StopAtType = StopAtType.Receipt;
			observableCollection.Add(lightweightCustomer);
		}
		// Stop-off rows keep table order and read their kind from the row, so one may be listed
		// among the pickups.
		if (this.stopInform.Table != null)
		{
			foreach (DataRow item in this.stopInform.Table.AsEnumerable())
			{
				LightweightCustomer lightweightCustomer2 = new LightweightCustomer();
				lightweightCustomer2.Address = string.Format("{0}{1} {2}", item["juusho1"], item["juusho2"], item["juusho3"]).Trim();
				lightweightCustomer2.Name = string.Format("{0} {1}", item["kokyaku_mei"], item["shiten_mei"]).Trim();
				lightweightCustomer2.Person = item["tantousha_mei"].ToString();
				lightweightCustomer2.Telephone = item["tel"].ToString();
				lightweightCustomer2.OrderNo = DataRowExtension.ToInt32(item, "order_no");
				// The stop-off kind is narrowed to a byte before the cast. Values above 255 wrap
				// around.
				lightweightCustomer2.StopAtType = (Belmeren.dss.Business.StopAtType)(int)(byte)DataRowExtension.ToInt32(item, "tachiyori_kubun_id");
				observableCollection.Add(lightweightCustomer2);
			}
		}
		Belmeren.dss.Business.Customer customer2 = this.cstDeliver.Customer;
		if (customer2 != null && !customer2.IsEmpty)
		{
			LightweightCustomer lightweightCustomer3 = new LightweightCustomer();
			lightweightCustomer3.Address = (customer2.PrefectureName + customer2.Address + " " + customer2.SubAddress).Trim();
			lightweightCustomer3.Name = (customer2.Name + " " + customer2.Branch).Trim();
			lightweightCustomer3.Person = customer2.Person;
			lightweightCustomer3.Telephone = customer2.Telephone;
			lightweightCustomer3.OrderNo = (int)customer2.OrderNo;
			lightweightCustomer3.StopAtType = Belmeren.dss.Business.StopAtType.Deliver;
			observableCollection.Add(lightweightCustomer3);
		}
		// Where is deferred, so both lists are filtered from this collection each time the view
		// model enumerates them.
		viewModel.Receipts = observableCollection.Where((LightweightCustomer c) => c.StopAtType == Belmeren.dss.Business.StopAtType.Receipt);
		viewModel.Delivers = observableCollection.Where((LightweightCustomer c) => c.StopAtType != Belmeren.dss.Business.StopAtType.Receipt);
	}

	/// <summary>
	/// Opens the route map from pickup through the stop-offs to the destination. For a distance
	/// pattern the distance is written to the charge's base count. A non-zero area price replaces
	/// the base price. A pattern with no toll setting sets the toll field to zero.
	/// </summary>
	public override void SearchRoute()
	{
		global::System.Windows.Forms.Cursor cursor = this.Cursor;
		this.Cursor = System.Windows.Forms.Cursors.WaitCursor;
		try
		{
			// The pattern tells the map how to calculate and whether tolls apply, and whether the
			// distance feeds the base count afterwards.
			PatternInfo patternInfo = PatternInfo.Create(this.charge.PatternId);
			using (MapSeissWindow mapSeissWindow = new MapSeissWindow
			{
				OperatorInfo = this.OperatorInfo,
				PatternId = patternInfo.Id
			})
			{
				mapSeissWindow.SetCalculateType(patternInfo.CalculateType, patternInfo.Tallway);
				// The route runs from the pickup address through every stop-off address to the
				// destination address.
				mapSeissWindow.SetStartPoint(this.m_receipt.FullAddress);
				mapSeissWindow.SetStopAtPoint(this.stopInform.GetAddresses());
				mapSeissWindow.SetGoalPoint(this.m_deliver.FullAddress);
				// The results below are read after the dialog closes, whatever button closed it.
				mapSeissWindow.ShowDialog();
				if (patternInfo.HasDistance)
				{
					// The distance is converted to decimal and written as the base count, only for
					// patterns that price by distance.
					this.charge.BaseCount = (decimal)mapSeissWindow.Distance;
				}
				// An area price of 0 means none was found, so the current base price is kept.
				if (mapSeissWindow.AreaPrice != 0m)
				{
					this.charge.PriceBase = mapSeissWindow.AreaPrice;
				}
				if (SystemInfo.IsSalesTollway)
				{
					if (patternInfo.Tallway == 0)
					{
						this.charge.PriceSalesTollway = 0m;
						// Returning inside the using and try blocks still disposes the map window
						// and restores the cursor.
						return;
					}
					// With tollway sales enabled, only the tax-exclusive part of the toll is
					// stored. The tax rate comes from the billing date, or from today when that is
					// missing. Example at a 10% rate: a toll of 1100 includes 100 of tax, so 1000
					// is stored.
					decimal tollwayCharge = mapSeissWindow.TollwayCharge;
					Tax tax = Tax.Create(this.Order.AccountDate.GetValueOrDefault(global::System.DateTime.Now));
					this.charge.PriceSalesTollway = tollwayCharge - Tax.GetInclusive(tollwayCharge, tax.Rate);
				}
				else
				{
					if (patternInfo.Tallway == 0)
					{
						this.charge.PriceTollway = 0m;
						return;
					}
					// Without tollway sales, the toll is stored in full as the toll price.
					this.charge.PriceTollway = mapSeissWindow.TollwayCharge;
				}
			}
		}
		finally
		{
			this.Cursor = cursor;
		}
	}

	protected override void SetControls(CustomerControl account, CustomerControl client, CustomerControl deliver, PaymentControl payment, CustomerControl receipt)
	{
		base.SetControls(account, client, deliver, payment, receipt);
		// btn06, btn05 and btn07 page through the list, and btn03 is the map button. All twelve
		// buttons are handed to _mediator.
		this.AddPageButtons(this.btn06, this.btn05, this.btn07);
		this._mediator.AddFunctionButtons(this.btn01, this.btn02, this.btn03, this.btn04, this.btn05, this.btn06, this.btn07, this.btn08, this.btn09, this.btn10, this.btn11, this.btn12);
		this.AddMapButton(this.btn03);
	}

	protected override void SetControlsVisibled(bool visible)
	{
		this.SuspendLayout();
		try
		{
			// Only stop-offs, destination, destination schedule and charges change visibility.
			// SetHistoryControl docks its grid over exactly these cells.
			this.stopInform.Visible = visible;
			this.cstDeliver.Visible = visible;
			this.schDeliver.Visible = visible;
			this.charge.Visible = visible;
		}
		finally
		{
			this.ResumeLayout();
		}
	}

	private void SetCustomerControls(EditState state)
	{
		// Loads no data and shows the fix buttons.
		this.SetCustomerControls(state, isSetData: false);
	}

	private void SetCustomerControls(EditState state, bool isSetData)
	{
		this.SetCustomerControls(state, isSetData, isFixButtonVisble: true);
	}

	/// <summary>
	/// Each party control gets its type before data is loaded, and its edit state after. The
	/// billing control has no fix button.
	/// </summary>
	private void SetCustomerControls(EditState state, bool isSetData, bool isFixButtonVisble)
	{
		this.cstClient.CustomerType = CustomerType.Client;
		if (isSetData)
		{
			this.cstClient.SetDataOfOrder(this._order.ClientId, this._order.OrderId);
            // The contact name is set after SetDataOfOrder, so the person stored on the slip is
            // what this control shows.
            this.cstClient.Person = this._order.ClientPerson;
		}
		// The edit state is applied after the data, so a control set to Fixed or Started shows the
		// loaded customer in that state.
		this.cstClient.SetEditState(state);
		this.cstClient.EditType = this._editType;
		this.cstClient.SetFixButtonVisible(isFixButtonVisble);
		this.cstReceipt.CustomerType = CustomerType.Receipt;
		if (isSetData)
		{
			this.cstReceipt.SetDataOfOrder(this._order.ReceiptId, this._order.OrderId);
		}
		this.cstReceipt.SetEditState(state);
		this.cstReceipt.EditType = this._editType;
		this.cstReceipt.SetFixButtonVisible(isFixButtonVisble);
		this.cstDeliver.CustomerType = CustomerType.Deliver;
		if (isSetData)
		{
			this.cstDeliver.SetDataOfOrder(this._order.DeliverId, this._order.OrderId);
		}
		this.cstDeliver.SetEditState(state);
		this.cstDeliver.EditType = this._editType;
		this.cstDeliver.SetFixButtonVisible(isFixButtonVisble);
		// Billing gets its type, data, state and edit type like the others, and its stored contact
		// name is applied after loading.
		this.cstAccount.CustomerType = CustomerType.Account;
		if (isSetData)
		{
			this.cstAccount.SetDataOfOrder(this._order.AccountId, this._order.OrderId);
            this.cstAccount.Person = this._order.AccountPerson;
		}
		this.cstAccount.SetEditState(state);
		this.cstAccount.EditType = this._editType;
	}

	/// <summary>
	/// Both null and DB null clear the date box.
	/// </summary>
	private void SetDateFromData(object value, ref ExGcDate dateCtrl)
	{
		// Anything that is not null is converted with Convert.ToDateTime. A value that cannot be
		// converted throws to the caller.
		if (CommonModule.IsNull(value))
		{
			((GcDateTime)dateCtrl).Value = null;
		}
		else
		{
			((GcDateTime)dateCtrl).Value = Convert.ToDateTime(value);
		}
	}

	/// <summary>
	/// The agreed-value panel and the driver panel share row 2 of tblRider. Only one of them is in
	/// the row at a time. A normal slip that is ToLocation, Fixed or Agreed gets the agreed panel.
	/// An interrupt slip, or any other status, gets the driver panel. A panel that is removed is
	/// kept for reuse and is not disposed.
	/// </summary>
	private void SetDriverControl()
	{
		this.SuspendLayout();
		try
		{
			// The agreed panel is used for a normal slip whose status is NULL, Accepted or
			// Rentaku. Any other status, or interrupt mode, uses the driver panel.
			if (!this._isInterrupt && (this._order.Status == SlipStatus.NULL || this._order.Status == SlipStatus.Accepted || this._order.Status == SlipStatus.Rentaku))
			{
				if (this._driverControl != null)
				{
					// The other panel leaves the row first, so the two never sit in the same cell.
					this.tblRider.Controls.Remove(this._driverControl);
				}
				if (this._AgreedControl == null)
				{
					this._AgreedControl = new AgreedControl
					{
						OperatorInfo = this.OperatorInfo,
						Margin = new Padding(0),
						Dock = DockStyle.Fill
					};
				}
				// The panel is added only when missing, so calling this again does not add it
				// twice.
				if (!this.tblRider.Controls.Contains(this._AgreedControl))
				{
					// Column 0 of row 2, spanning all three columns, below the billing buttons and
					// highway boxes.
					this.tblRider.Controls.Add(this._AgreedControl, 0, 2);
					this.tblRider.SetColumnSpan(this._AgreedControl, 3);
				}
				this._AgreedControl.Show();
			}
			else
			{
				if (this._AgreedControl != null)
				{
					this.tblRider.Controls.Remove(this._AgreedControl);
				}
				if (this._driverControl == null)
				{
					this._driverControl = new DriverControl
					{
						OperatorInfo = this.OperatorInfo,
						Margin = new Padding(0),
						Dock = DockStyle.Fill
					};
				}
				if (!this.tblRider.Controls.Contains(this._driverControl))
				{
					this.tblRider.Controls.Add(this._driverControl, 0, 2);
					this.tblRider.SetColumnSpan(this._driverControl, 3);
				}
				this._driverControl.Show();
			}
		}
		finally
		{
			this.ResumeLayout();
		}
	}

	/// <summary>
	/// The status check here (status up to Agreed) selects a panel in a different way from
	/// SetDriverControl. The panel used below must be the one SetDriverControl created, or the
	/// field is null.
	/// </summary>
	private void SetDriverControlToSelect()
	{
		this.SetDriverControl();
		// For a status up to Rentaku the agreed panel gets the loaded order. Otherwise the driver
		// panel is cleared and filled from the order.
		if (this._order.Status <= SlipStatus.Rentaku)
		{
			this._AgreedControl.Clear();
			this._AgreedControl.SetEditState(EditState.Started);
			this._AgreedControl.Order = this._order;
			return;
		}
		this._driverControl.Clear();
		this._driverControl.SetEditState(EditState.Started);
		// In select mode the driver cannot be edited. ChangeToModify shows the edit button again.
		this._driverControl.VisibleEditButton = false;
		this._driverControl.Order = this._order;
		this._driverControl.OrderNo = 1;
		this._driverControl.SetDrivers();
		// When no drivers are assigned yet, the driver panel shows the sales amount from the
		// charge control.
		if (this._order.Drivers != null && this._order.Drivers.Count != 0)
		{
			// The first driver matches OrderNo 1 set above.
			this._driverControl.Driver = this._order.Drivers.GetDriver(1);
		}
		else
		{
			this._driverControl.Sales = this.charge.PriceSales;
		}
	}

	private void SetEditType()
	{
		try
		{
			this.SuspendLayout();
			// The title is set first, and then the update labels show only in Modify mode.
			this.SetTitle();
			this.lblUpdateDate.Visible = this._editType == EditType.Modify;
			this.lblDateUpdate.Visible = this._editType == EditType.Modify;
			this.lblStatus.Visible = this._editType == EditType.Modify;
			this.lblStatusName.Visible = this._editType == EditType.Modify;
			this.lblUpdater.Visible = this._editType == EditType.Modify;
			this.lblUpdaterName.Visible = this._editType == EditType.Modify;
		}
		finally
		{
			this.ResumeLayout();
		}
	}

	/// <summary>
	/// Swaps the middle panels for the client's order history. The history control is created once
	/// per client selection and docked over rows 4 to 6. Without a client it does nothing.
	/// </summary>
	public override void SetHistoryControl()
	{
		// A client must be chosen, because the history lists that client's earlier slips.
		if (this.cstClient.IsEmpty())
		{
			return;
		}
		this.SuspendLayout();
		System.Windows.Forms.Cursor cursor = base.Cursor;
		base.Cursor = System.Windows.Forms.Cursors.WaitCursor;
		try
		{
			// The grid takes the place of the stop-off, destination, schedule and charge panels.
			// Any stop-off panel from the base class is hidden as well.
			this.SetControlsVisibled(visible: false);
			this._stopAtControl?.Hide();
			// Reused while it exists. ChangeToSelect, ChangeToWait and Clear dispose it, and
			// assigning it through the property wires Closed and Fixed.
			if (this._historyControl == null)
			{
				// The history start date comes from the client and may be null.
				this._historyControl = new Belmeren.dss.Business.HistoryControl(new Belmeren.dss.Business.SlipTypes[1] { Belmeren.dss.Business.SlipTypes.Spot }, this.cstClient.Customer?.HistorySearchBeginDate);
			}
			((Control)this._historyControl).Dock = System.Windows.Forms.DockStyle.Fill;
			// Cell (1, 4) spanning 3 columns and 3 rows covers stopInform at row 4, cstDeliver at
			// row 5, schDeliver at row 6, and the charge in column 3.
			this.tlpMain.Controls.Add(this._historyControl, 1, 4);
			this.tlpMain.SetColumnSpan(this._historyControl, 3);
			this.tlpMain.SetRowSpan(this._historyControl, 3);
			((Control)this._historyControl).Show();
			((Control)this._historyControl).TabIndex = 3;
			// The grid is filled for the current client each time the panel is shown.
			this._historyControl.SetGridData(this.cstClient.CustomerId, 1);
			((Control)this._historyControl).Focus();
		}
		catch (Exception ex)
		{
			Exception ex2 = ex;
			global::System.Windows.Forms.MessageBox.Show(this, ex2.Message, "OrderForm.SetHistoryControl");
			// After the message the exception is rethrown, and finally still restores the cursor
			// and layout.
			throw;
		}
		finally
		{
			base.Cursor = cursor;
			this.ResumeLayout();
		}
	}

	/// <summary>
	/// Copies a past slip into the current input. The operator can stop this for a deleted pickup
	/// or destination customer. Stop-offs are copied as new rows: id 0, no code and no completion
	/// date, so they are saved again rather than linked to the old ones.
	/// </summary>
	private void SetHistoryInfo(OrderRow history, object sender)
	{
		Belmeren.dss.Business.Customer receipt = history.Receipt;
		// Contact person and telephone come from the history grid rather than from the history
		// row.
		receipt.Person = this._historyControl.ReceiptPerson;
		receipt.Telephone = this._historyControl.ReceiptTelephone;
		// Both deleted-customer checks come before anything is changed, so answering No leaves the
		// screen exactly as it was.
		if (receipt.Deleted && global::System.Windows.Forms.MessageBox.Show(this, "荷受先顧客のデータが削除された可能性があります。続行しますか？", "履歴選択", global::System.Windows.Forms.MessageBoxButtons.YesNo) == global::System.Windows.Forms.DialogResult.No)
		{
			return;
		}
		Belmeren.dss.Business.Customer deliver = history.Deliver;
		deliver.Person = this._historyControl.DeliverPerson;
		deliver.Telephone = this._historyControl.DeliverTelephone;
		if (deliver.Deleted && global::System.Windows.Forms.MessageBox.Show(this, "荷届先顧客のデータが削除された可能性があります。続行しますか？", "履歴選択", global::System.Windows.Forms.MessageBoxButtons.YesNo) == global::System.Windows.Forms.DialogResult.No)
		{
			return;
		}
		DataTable table = DataTableFactory.CreateStopatList(this._historyControl.HistoryId);
		foreach (DataRow row in table.Rows)
		{
			// The old row IDs, codes and completion dates are cleared so the copied rows do not
			// point at the old slip's stop-offs.
			row["id"] = 0;
			row["kokyaku_code"] = "";
			row["kanryou_date"] = DBNull.Value;
		}
		this.stopInform.Table = table;
		// Charge events stay locked from here until OnHistoryFixed's finally block, so setting the
		// pattern and prices does not raise a recalculation in between.
		this.charge.IsLockEvent = true;
		this.charge.SetEditState(EditState.Edit);
		// ValidEvent.Invalid is passed, and the pattern is set while charge events are locked.
		this.charge.SetPattern(this._historyControl.PatternId, ValidEvent.Invalid);
		Belmeren.dss.Business.Customer client = history.Client;
		// A history slip without a client customer ID leaves the current client as it is.
		if (client.Id != 0)
		{
			client.Person = this._historyControl.ClientPerson;
			client.Telephone = this._historyControl.ClientTelephone;
			Belmeren.dss.Business.Customer customer = this.cstClient.Customer;
			// The client is replaced only when the customer, contact person or telephone differs,
			// and only after the operator agrees. Null and empty text count as the same.
			if (customer.Id != client.Id || ((customer.Person ?? "") != (client.Person ?? "") || (customer.Telephone ?? "") != (client.Telephone ?? "")))
			{
				int num = NativeMethods.SHMessageBoxCheck(base.Handle, "依頼主を履歴の内容で置き換えます。\nよろしいですか?", "履歴情報", 4, 0, "Belmeren.Mivetia.Order.OrderWindow.SetHistoryData");
				// Any answer other than No accepts the change.
				if (num != 7)
				{
					this.cstClient.SetCustomerInfo(client);
					// OnClientFixed, OnReceiptFixed and OnDeliverFixed do not read their event
					// arguments, so null is passed. On a new slip this runs the same cascade as
					// fixing by hand.
					this.OnClientFixed(sender, null);
				}
			}
		}
		// Pickup and destination are replaced without a prompt and then fixed through their
		// handlers, which also checks the billing type again.
		this.cstReceipt.SetCustomerInfo(receipt);
		this.OnReceiptFixed(sender, null);
		this.cstDeliver.SetCustomerInfo(deliver);
		this.OnDeliverFixed(sender, null);
		Belmeren.dss.Business.Customer account = history.Account;
		if (account.Id != 0)
		{
			account.Person = this._historyControl.AccountPerson;
			account.Telephone = this._historyControl.AccountTelephone;
			this.cstAccount.SetCustomerInfo(account);
			// The billing customer is set directly, and OnAccountChanged is called so the payment
			// account and driver sales are updated as if the operator had picked it.
			this.OnAccountChanged(this.cstAccount, new CustomerEventArgs(account.Id, EditState.Fixed));
		}
		// The base, stop-off and toll prices are copied after the customers are set, so that
		// customer events do not overwrite these values.
		this.charge.BaseCount = (decimal)history.距離;
		this.charge.PriceBase = history.基本料金;
		this.charge.PriceStopAt = history.立寄料金;
		this.charge.PriceTollway = history.高速料金_立替;
		// Copying the notes is switched on separately for each note by a system setting.
		if (global::System.Convert.ToBoolean(SystemInfo.Value("IsCopyAccountNote")))
		{
			((Control)this.txtNoteAccount).Text = history.Origin請求備考;
		}
		if (global::System.Convert.ToBoolean(SystemInfo.Value("IsCopyOrderNote")))
		{
			((Control)this.txtNoteOrder).Text = history.Origin伝票備考;
		}
	}

	private void SetHistoryInfoOnlyDeliver(OrderRow history)
	{
		// Only the destination is replaced. No Fixed handler runs, so the billing type is not
		// checked again.
		Belmeren.dss.Business.Customer deliver = history.Deliver;
		deliver.Person = this._historyControl.DeliverPerson;
		deliver.Telephone = this._historyControl.DeliverTelephone;
		if (deliver.Deleted && global::System.Windows.Forms.MessageBox.Show(this, "荷届先顧客のデータが削除された可能性があります。続行しますか？", "履歴選択", global::System.Windows.Forms.MessageBoxButtons.YesNo, global::System.Windows.Forms.MessageBoxIcon.Asterisk) == global::System.Windows.Forms.DialogResult.No)
		{
			return;
		}
		// The destination control's state is left as it was.
		this.cstDeliver.SetCustomerInfo(deliver);
	}

	/// <summary>
	/// Copies every screen field into _order before a register is built. Both Regist and UpdateData
	/// call this after all checks pass and before CreateRegister.
	/// </summary>
	protected override void SetOrder()
	{
		// With the empty first branch selected, BranchId receives that item's Id.
		this._order.BranchId = global::Belmeren.Tools.Utilities.ConverterModule.ToInt32(this.cboBranch.SelectedValue);
		this._order.Code = this.txtOrderCode.Text;
		this._order.ClientId = this.cstClient.CustomerId;
		this._order.ClientPerson = this.cstClient.Person;
		this._order.AccountId = this.cstAccount.CustomerId;
		this._order.AccountPerson = this.cstAccount.Person;
		this._order.AccountType = this.accountButtons.AccountType;
		this._order.PatternId = this.charge.PatternId;
		this._order.PaymentWay = this.Payment.PaymentWay;
		// Every save marks the slip as not deleted. A deleted slip cannot reach here, because
		// ChangeToModify and SetPageInfo block it.
		this._order.IsDeleted = false;
		this._order.CarNumber = this.txtCarNumber.Text;
		this._order.CarNumber2 = this.txtCarNumber2.Text;
		this._order.OrderNote = this.txtNoteOrder.Text;
		this._order.AccountNote = this.txtNoteAccount.Text;
		this._order.DriverNoticeFlag = this.chkTuuchi.Checked;
		this._order.Tag1 = this.chkTag1.Checked;
		// The charge and stop-off tables are stored as the controls hold them, including rows the
		// operator has changed.
		this._order.ChargeTable = this.charge.ChargeTable;
		this._order.StopAtTable = this.stopInform.Table;
		this._order.PriceOptions = this.charge.PriceOptions;
		// When the registration date box is empty, the server time is used.
		this._order.RegistDate = ((GcDateTime)this.dateRegist).Value.GetValueOrDefault(ServerDate.Now());
		this._order.AccountDate = ((GcDateTime)this.dateAccount).Value;
		this._order.CustomOption.IsHighwayClient = this.chkHighwayClient.Checked;
		this._order.CustomOption.IsHighwayNight = this.chkHighwayNight.Checked;
		// A reserve date is set only when pickup is scheduled for a later day than today. It is
		// never cleared here, so a value loaded earlier remains.
		if (this.schReceipt.Schedule.HasValue && this.schReceipt.Schedule.Value.Date > global::System.DateTime.Today)
		{
			this._order.ReserveDate = this.schReceipt.Schedule;
		}
		// The agreed value is read only for an Accepted slip while an agreed panel exists.
		if (this._order.Status == SlipStatus.Accepted && this._AgreedControl != null)
		{
			this._order.AgreedValue = this._AgreedControl.GetAgreed();
		}
		// A new slip is always saved as Fixed. Its billing date may then be replaced by the
		// registration date or the pickup schedule date, depending on the system setting. That
		// replaces the value typed into the billing date box.
		if (this._editType == EditType.Add)
		{
			this._order.Status = SlipStatus.Accepted;
			// Only one of the two settings can match. With ReceiptDate chosen but no pickup
			// schedule, the billing date stays as typed.
			if (SystemInfo.DefaultAccountDateType == DefaultAccountDateType.RegistDate)
			{
				this._order.AccountDate = this._order.RegistDate;
			}
			if (SystemInfo.DefaultAccountDateType == DefaultAccountDateType.ReceiptDate && this.schReceipt.Schedule.HasValue)
			{
				this._order.AccountDate = this.schReceipt.Schedule;
			}
			// The interrupt settings run last, so they override the Fixed status and billing date
			// set above.
			this.SetOrderOnInterrupt();
			return;
		}
		// This branch only runs when the billing date box is empty, so it assigns null again.
		if (!((GcDateTime)this.dateAccount).Value.HasValue)
		{
			this._order.AccountDate = ((GcDateTime)this.dateAccount).Value;
		}
		// A modified slip also saves the driver panel's values. This step is skipped when no
		// driver panel exists.
		this._driverControl?.Accept();
	}

	/// <summary>
	/// An interrupt registration is saved straight to Tally. The billing date is the typed date, or
	/// the registration date when none was typed. This needs _driverControl, which ChangeToAccept
	/// creates for interrupt mode.
	/// </summary>
	private void SetOrderOnInterrupt()
	{
		if (this._isInterrupt)
		{
			// The raw box value replaces the server-time fallback set earlier in SetOrder, so an
			// empty box gives a null registration date here.
			this._order.RegistDate = ((GcDateTime)this.dateRegist).Value;
			// Example: with no billing date typed, the billing date becomes the registration date.
			// A typed billing date is kept.
			if (!((GcDateTime)this.dateAccount).Value.HasValue)
			{
				this._order.AccountDate = this._order.RegistDate;
			}
			else
			{
				this._order.AccountDate = ((GcDateTime)this.dateAccount).Value;
			}
			// This overrides the Accepted status that SetOrder just set, and SetDriverControl
			// reads the status later.
			this._order.Status = SlipStatus.Fixed;
			this._driverControl.Accept();
		}
	}

	/// <summary>
	/// Reloads the current slip from the database and puts the new row at the same index in both
	/// OriginOrders and FilteredInOrders. The two indexes are read before Current is replaced,
	/// because IndexOf looks up the old row object.
	/// </summary>
	private void SetOrders()
	{
		// An index of -1 here would make the writes below fail, so Current must be in both lists.
		int index = this.OriginOrders.IndexOf(this.Current);
		int index2 = this.FilteredInOrders.IndexOf(this.Current);
		ObservableCollection<OrderRow> collection = new OrderSearcher
		{
			OrderId = this.Current.伝票ID
		}.GetCollection();
		// When the search finds the slip again, the fresh row replaces Current. Otherwise a row
		// flagged deleted is marked with the deleted status text.
		if (collection.Any<OrderRow>())
		{
			this.Current = collection.First();
		}
		else if (this.Current.削除フラグ)
		{
			this.Current.配送状態 = "削除済";
		}
		this.OriginOrders[index] = this.Current;
		this.FilteredInOrders[index2] = this.Current;
		// The refreshed row is shown through the normal load path.
		this.ChangeToSelect();
	}

	/// <summary>
	/// Registration is disabled when the current slip is deleted.
	/// </summary>
	protected override void SetPageInfo()
	{
		base.SetPageInfo();
		// btn01 is disabled on a deleted row, and enabled again on any other.
		this.btn01.Enabled = !this.Current.削除フラグ;
	}

	private void SetTabStop(bool isTabStop)
	{
		// Only the header dates, order code and the two note boxes change tab order. Wait mode
		// leaves them out, and accept mode puts them back.
		this.dateRegist.TabStop = isTabStop;
		this.dateAccount.TabStop = isTabStop;
		this.txtOrderCode.TabStop = isTabStop;
		this.txtNoteOrder.TabStop = isTabStop;
		this.txtNoteAccount.TabStop = isTabStop;
	}

	private void SetTitle()
	{
		// The interrupt title replaces either edit title. The suffix is added afterwards, giving
		// the title, "- [", the division, " - ", the operator and "]".
		if (this._editType == EditType.Modify)
		{
			this.Text = "伝票修正/確定";
		}
		else
		{
			this.Text = "伝票登録";
		}
		if (this._isInterrupt)
		{
			this.Text = "割込確定登録";
		}
		this.Text = this.Text + "- [" + this.OperatorInfo.DivisionName + " - " + this.OperatorInfo.OperatorName + "]";
	}

	/// <summary>
	/// After a swap, a billing customer copied from a swapped party is copied again, so billing
	/// keeps following the same role.
	/// </summary>
	public override void SwapClientRecipt()
	{
		// Example: if billing followed the client, after a client and pickup swap the new client
		// is copied into billing. A pickup-based billing copies the new pickup instead.
		base.SwapClientRecipt();
		if (this.accountButtons.AccountType == AccountStatus.Client)
		{
			this.cstClient.CopyToAccount();
		}
		if (this.accountButtons.AccountType == AccountStatus.Receipt)
		{
			this.cstReceipt.CopyToAccount();
		}
	}

	public override void SwapReciptDeliver()
	{
		base.SwapReciptDeliver();
		if (this.accountButtons.AccountType == AccountStatus.Receipt)
		{
			this.cstReceipt.CopyToAccount();
		}
		if (this.accountButtons.AccountType == AccountStatus.Deliver)
		{
			this.cstDeliver.CopyToAccount();
		}
	}

	/// <summary>
	/// Runs the update, the fix step, the bill re-wash and the same-day bill check in one
	/// RepeatableRead transaction, so a failure in any step rolls back all of them. On an exception
	/// the error is logged and shown, and the method returns false; it does not rethrow. The
	/// success message and the list refresh come only after the connection is disposed.
	/// </summary>
	private bool UpdateCore(global::Belmeren.dss.Business.OrderRegister register, bool isFix = true)
	{
		bool result = false;
		using (MySqlFacade mySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
		{
			try
			{
				// RepeatableRead keeps rows read in this transaction stable until Commit or
				// Rollback.
				mySqlFacade.BeginTransaction(System.Data.IsolationLevel.RepeatableRead);
				result = register.Update(mySqlFacade, this.OperatorInfo.OperatorId, isFix);
				// When Update returns false, Commit is never called and result stays false, so no
				// success message is shown. UpdateData then checks IsUpdatedOther.
				if (result)
				{
					if (isFix)
					{
						// A Finished slip being fixed also changes its list row's status.
						if (this._order.Status == SlipStatus.Finished)
						{
							this.Current.SetFixedStatus();
						}
						// The billing date is written through the open transaction, so it commits
						// or rolls back with the update.
						this._order.SetAccountDate(mySqlFacade);
					}
					// The re-wash runs for every successful update, not only a fix. It compares
					// the old billing customer and date with the current ones, so
					// ValidateAccountChange and ValidateAccountOrder must have filled
					// _oldAccountId and _oldAccountDate before this point.
					global::Belmeren.dss.Business.Order.WashSpot(mySqlFacade, this._order.Status, this.m_account.Customer, this._oldAccountDate, ((GcDateTime)this.dateAccount).Value, this._oldAccountId, this.OperatorInfo.OperatorId);
					// The same-day bill check only shows a message and never blocks the commit. It
					// reads through the open transaction, so it sees the changes made above.
					if (this._order.Status == SlipStatus.Fixed)
					{
						this.ValidateExistsTodayBill(mySqlFacade);
					}
					// Commit happens only after the update, the billing date, the re-wash and the
					// same-day check have all succeeded.
					mySqlFacade.Commit();
				}
			}
			catch (global::System.Exception ex)
			{
				// Any exception rolls back everything done in this transaction and is logged and
				// shown. The method then returns false without rethrowing.
				mySqlFacade.Rollback();
				result = false;
				LogMessage.Show(global::Belmeren.Tools.Utilities.Message.MessageText.ErrorDatabaseUpdate, CommonModule.GetCurrentMethodName(System.Reflection.MethodBase.GetCurrentMethod()), ex, global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Hand, global::System.Windows.Forms.MessageBoxDefaultButton.Button1);
			}
		}
		if (result)
		{
			// A SlipStatus.Fixed slip gets the finished message. Any other status gets the plain
			// update message.
			string text = ((this._order.Status != SlipStatus.Fixed) ? string.Format(BizMessageText.UpdateOrder, this._order.Code) : string.Format(BizMessageText.UpdateFinished, this._order.Code));
			global::System.Windows.Forms.MessageBox.Show(this, text, "伝票更新");
			// The list row and the screen are reloaded from the database after the commit.
			this.SetOrders();
		}
		return result;
	}

	/// <summary>
	/// isFix selects between fix and plain update. It changes the confirmation text, whether
	/// UpdateCore sets the fix status and billing date, and the success message.
	/// </summary>
	public override void UpdateData(bool isFix = true)
	{
		try
		{
			// The checks stop at the first failure. ValidateAccountChange and ValidateAccountOrder
			// also fill the old billing values that UpdateCore's re-wash needs.
			if (!this.ValidadeAllCustomer())
			{
				return;
			}
			if (!this.ValidateCustomerLocked())
			{
				return;
			}
			if (!this.ValidateFinishDate())
			{
				return;
			}
			if (!this.ValidateDriver())
			{
				return;
			}
			if (!this.ValidateAccountChange())
			{
				return;
			}
			if (!this.ValidateAccountOrder())
			{
				return;
			}
			if (!this.ValidateBillWash(isDelete: false))
			{
				return;
			}
			string text = "この内容で更新します。よろしいですか?";
			string text2 = "更新";
			if (isFix)
			{
				text = "この内容で確定します。よろしいですか?";
				text2 = "確定";
			}
			// Only Yes saves. Button2 makes No the default.
			if (global::System.Windows.Forms.MessageBox.Show(this, text, text2, global::System.Windows.Forms.MessageBoxButtons.YesNo, global::System.Windows.Forms.MessageBoxIcon.None, global::System.Windows.Forms.MessageBoxDefaultButton.Button2) == global::System.Windows.Forms.DialogResult.Yes)
			{
				this.SetOrder();
				global::Belmeren.dss.Business.OrderRegister orderRegister = this.CreateRegister();
				// An empty finish time on a schedule is filled with the slip's last update time
				// before saving. The date checks in ValidateBillWash and ValidateAccountOrder have
				// already run at this point, so they used the empty value.
				if (!this.schReceipt.Scheduler.FinishDate.HasValue)
				{
					this.schReceipt.Scheduler.FinishDate = this._order.UpdateDate;
				}
				orderRegister.ReceiptScheduler = this.schReceipt.Scheduler;
				if (!this.schDeliver.Scheduler.FinishDate.HasValue)
				{
					this.schDeliver.Scheduler.FinishDate = this._order.UpdateDate;
				}
				orderRegister.DeliverScheduler = this.schDeliver.Scheduler;
				// The register takes the payment account from m_payment.
				orderRegister.AccountInfo = this.m_payment.Account;
				orderRegister.IsUpdateFirstTry = true;
				// The first try runs with IsUpdateFirstTry set. The overwrite prompt appears only
				// when that try failed and the register reports a change by another user. Any
				// other failure ends the method with no retry.
				if (!this.UpdateCore(orderRegister, isFix) && orderRegister.IsUpdatedOther && global::System.Windows.Forms.MessageBox.Show(this, "この伝票は他のユーザーにより更新されています。\n上書きしますか?", text2, global::System.Windows.Forms.MessageBoxButtons.YesNo, global::System.Windows.Forms.MessageBoxIcon.Exclamation, global::System.Windows.Forms.MessageBoxDefaultButton.Button2) == global::System.Windows.Forms.DialogResult.Yes)
				{
					// On the second try the register is told this is not the first attempt. The
					// existing transaction logic then overwrites the other user's change.
					orderRegister.IsUpdateFirstTry = false;
					// Whether the second try succeeds or fails, UpdateCore shows its own message,
					// so the result is not checked.
					this.UpdateCore(orderRegister, isFix);
				}
			}
		}
		catch (global::MySql.Data.MySqlClient.MySqlException ex)
		{
			// The same error mapping as in Regist, with the update caption.
			switch (ex.Number)
			{
			case 1042:
				global::System.Windows.Forms.MessageBox.Show(this, "データベースへの接続に失敗しました。サーバーに接続できません。\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", "伝票更新", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				break;
			case 1054:
				global::System.Windows.Forms.MessageBox.Show(this, "存在しないフィールドを指定しました。開発元に連絡してください。\n\n" + ex.Message, "伝票更新", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				break;
			case 1064:
			case 1149:
				global::System.Windows.Forms.MessageBox.Show(this, "不正なクエリが検出されました。開発元に連絡してください。\n\n" + ex.Message, "伝票更新", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				break;
			case 1213:
				global::System.Windows.Forms.MessageBox.Show(this, "サーバーでデッドロックが発生しました。\nしばらく時間を置いてから再度実行ください。", "伝票更新", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				break;
			default:
				global::System.Windows.Forms.MessageBox.Show(this, string.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}{1}ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。{2}{3}", ex.Number, "\n", "\n\n", ex.Message), "伝票更新", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				break;
			}
		}
		catch (WebException ex2)
		{
			if (ex2.Response == null)
			{
				global::System.Windows.Forms.MessageBox.Show(this, "リモートへの接続に失敗しました。\nネットワークの接続を確認してください。", "伝票更新", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				return;
			}
			HttpWebResponse httpWebResponse = (HttpWebResponse)ex2.Response;
			global::System.Windows.Forms.MessageBox.Show(this, string.Format("リモートへの接続に失敗しました。{0}エラーコード : {1}{2}ネットワークに障害が発生しています。", "\n", httpWebResponse.StatusCode, "\n"), "伝票更新", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
		}
		catch (global::System.Exception ex3)
		{
			global::System.Windows.Forms.MessageBox.Show(this, "問題が発生しました。\n\n" + ex3.Message + "\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。", "伝票更新", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
		}
	}

	/// <summary>
	/// After a customer record is edited, it is reloaded into every party and stop-off row that
	/// uses that ID. The party type and delivery order of each slot are kept.
	/// </summary>
	private void UpdateCustomerAfterEdit(int customerId)
	{
		// Each slot is checked separately, so a customer used in several roles is reloaded in
		// every one of them.
		if (this.cstClient.Customer.Id == customerId)
		{
			// A fresh record is loaded, and the slot's party type and delivery order are copied
			// onto it.
			Belmeren.dss.Business.Customer customer = Belmeren.dss.Business.Customer.Create(customerId);
			customer.CustomerType = this.cstClient.CustomerType;
			customer.OrderNo = this.cstClient.Customer.OrderNo;
			this.cstClient.SetCustomerInfo(customer);
		}
		if (this.cstReceipt.Customer.Id == customerId)
		{
			Belmeren.dss.Business.Customer customer2 = Belmeren.dss.Business.Customer.Create(customerId);
			customer2.CustomerType = this.cstReceipt.CustomerType;
			customer2.OrderNo = this.cstReceipt.Customer.OrderNo;
			this.cstReceipt.SetCustomerInfo(customer2);
		}
		if (this.cstDeliver.Customer.Id == customerId)
		{
			Belmeren.dss.Business.Customer customer3 = Belmeren.dss.Business.Customer.Create(customerId);
			customer3.CustomerType = this.cstDeliver.CustomerType;
			customer3.OrderNo = this.cstDeliver.Customer.OrderNo;
			this.cstDeliver.SetCustomerInfo(customer3);
		}
		// The table is read only when the stop-off count is non-zero.
		if (this.stopInform.StopAtCount != 0)
		{
			DataTable table = this.stopInform.Table;
			if (table.Rows.Count > 0)
			{
				// Only field values change inside the loop, and no rows are added or removed, so
				// enumerating Rows stays valid.
				foreach (DataRow row in table.Rows)
				{
					if (this.GetCustomerFromRow(row).Id == customerId)
					{
						Belmeren.dss.Business.Customer customer4 = Belmeren.dss.Business.Customer.Create(customerId);
						this.SetRowFromCustomer(row, customer4);
					}
				}
			}
		}
		if (this.cstAccount.Customer.Id == customerId)
		{
			Belmeren.dss.Business.Customer customer5 = Belmeren.dss.Business.Customer.Create(customerId);
			customer5.CustomerType = this.cstAccount.CustomerType;
			customer5.OrderNo = this.cstAccount.Customer.OrderNo;
			this.cstAccount.SetCustomerInfo(customer5);
		}
	}

	/// <summary>
	/// AcceptChanges marks the refreshed row as unchanged, so the reload does not count as a user
	/// edit of the stop-off table.
	/// </summary>
	private void SetRowFromCustomer(global::System.Data.DataRow row, Belmeren.dss.Business.Customer customer)
	{
		row["id"] = customer.Id;
		row["account_id"] = customer.AccountId;
		row["kokyaku_mei"] = customer.Name;
		row["kokyaku_mei_kana"] = customer.Kana;
		row["yuubin_bangou"] = customer.Zipcode;
		// The combined address column is rebuilt from the fresh full address, with the prefecture
		// name left out or kept according to the system setting.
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
	/// Only a Tally slip reads its stored billing customer from the database into _oldAccountId.
	/// This is done before comparing, so the re-wash in UpdateCore knows which customer's bill to
	/// redo.
	/// </summary>
	private bool ValidateAccountChange()
	{
		// For other statuses, _oldAccountId keeps whatever value it had before this call.
		if (this._order.Status == SlipStatus.Fixed)
		{
			using (MySqlFacade mySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				// A new connection is opened for this one read, outside UpdateCore's transaction.
				this._oldAccountId = Convert.ToInt32(mySqlFacade.ExecuteScalar(OrderSelector.GetOldAccountId(this._order.OrderId)));
			}
			// An unchanged billing customer passes without a prompt.
			if (this._oldAccountId == this.m_account.CustomerId)
			{
				return true;
			}
			if (global::System.Windows.Forms.MessageBox.Show(this, "請求先が変更されております。\n以前の請求先で請求書が発行されていたら洗い替え処理を行いますが、よろしいですか", "登録確認", global::System.Windows.Forms.MessageBoxButtons.YesNo, global::System.Windows.Forms.MessageBoxIcon.None, global::System.Windows.Forms.MessageBoxDefaultButton.Button2) != global::System.Windows.Forms.DialogResult.Yes)
			{
				return false;
			}
		}
		return true;
	}

	public bool ValidateAccountDate()
	{
		// When the system setting turns this check off, a slip may be saved without a billing
		// date.
		if (!SystemInfo.IsValidateAccountDate)
		{
			return true;
		}
		if (!((GcDateTime)this.dateAccount).Value.HasValue)
		{
			// This box has no owner window, unlike most messages on this form.
			global::System.Windows.Forms.MessageBox.Show("請求基準日が設定されていません。確認してください。", "伝票登録", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
			return false;
		}
		return true;
	}

	/// <summary>
	/// Looks up the live bill this slip is linked to. When the delivery finish date falls after
	/// that bill's end date, the operator must accept a re-wash that changes the issued bill. The
	/// slip's current billing date is stored in _oldAccountDate for the later WashSpot call.
	/// </summary>
	private bool ValidateAccountOrder()
	{
		bool result = true;
		StringBuilder stringBuilder = new StringBuilder();
		// The method name and database name are written into the command text before the query.
		DbModule.SetMethodAndDatabaseName(stringBuilder, System.Reflection.MethodBase.GetCurrentMethod());
		stringBuilder.AppendLine("select ");
		stringBuilder.AppendLine("\tDS.id, DS.end_date, dd.account_date ");
		stringBuilder.AppendLine("from ");
		stringBuilder.AppendLine("\td_seikyuu_to_denpyou DS2D ");
		stringBuilder.AppendLine("\tinner join d_seikyuu DS ");
		// Only links to bills that are not deleted match, and the slip's own stored billing date
		// comes from d_denpyou.
		stringBuilder.AppendLine("\t\ton  DS2D.denpyou_id = @denpyou_id ");
		stringBuilder.AppendLine("\t\tand DS2D.seikyuu_id = DS.id ");
		stringBuilder.AppendLine("\t\tand DS.sakujo_flg = 0 ");
		stringBuilder.AppendLine("\tinner join d_denpyou dd ");
		stringBuilder.AppendLine("\t\ton dd.id = DS2D.denpyou_id; ");
		DataTable dataTable = null;
		using (global::MySql.Data.MySqlClient.MySqlCommand mySqlCommand = new global::MySql.Data.MySqlClient.MySqlCommand(stringBuilder.ToString()))
		{
			// The order ID is passed as a parameter, not joined into the SQL text.
			mySqlCommand.Parameters.AddWithValue("@denpyou_id", this._order.OrderId);
			using (MySqlFacade mySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				dataTable = mySqlFacade.GetDataTable(mySqlCommand);
			}
		}
		// A slip with no link to a bill that is not deleted passes. _oldAccountDate then keeps
		// whatever value it had before.
		if (dataTable.Rows.Count <= 0)
		{
			return result;
		}
		// Only the first linked bill is checked, even when the query returns several rows.
		global::System.Data.DataRow dataRow = dataTable.Rows[0];
		// The time part is dropped from the bill's end date, so the comparison below is by day
		// only.
		global::System.DateTime date = Belmeren.Database.DataRowExtension.ToDateTime(dataRow, "end_date").Date;
		this._oldAccountDate = Belmeren.Database.DataRowExtension.ToDateTime(dataRow, "account_date");
		global::System.DateTime? deliverDate = this.schDeliver.Scheduler.FinishDate;
		// A destination with no finish date passes without a prompt.
		if (deliverDate.HasValue)
		{
			global::System.DateTime valueOrDefault = deliverDate.GetValueOrDefault().Date;
			// Example: a bill ending on the 20th with a finish on the 21st asks the operator. A
			// finish at any time on the 20th passes, because both sides are compared as dates.
			if (date < valueOrDefault)
			{
				result = global::System.Windows.Forms.MessageBox.Show("配送完了日が請求期日から外れたため、洗い替え処理を実行しますが、以前に発行された請求書は内容が変更されます。\nよろしいですか。", "登録確認", global::System.Windows.Forms.MessageBoxButtons.YesNo, global::System.Windows.Forms.MessageBoxIcon.None, global::System.Windows.Forms.MessageBoxDefaultButton.Button2) == global::System.Windows.Forms.DialogResult.Yes;
			}
		}
		return result;
	}

	private bool ValidadeAllCustomer()
	{
		// Checked in order client, pickup, destination, billing, then stop-offs. The first failure
		// shows that control's message.
		if (!this.cstClient.ValidateInput())
		{
			global::System.Windows.Forms.MessageBox.Show(this, this.cstClient.ErrorMessage, "入力エラー", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
			return false;
		}
		if (!this.cstReceipt.ValidateInput())
		{
			global::System.Windows.Forms.MessageBox.Show(this, this.cstReceipt.ErrorMessage, "入力エラー", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
			return false;
		}
		if (!this.cstDeliver.ValidateInput())
		{
			global::System.Windows.Forms.MessageBox.Show(this, this.cstDeliver.ErrorMessage, "入力エラー", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
			return false;
		}
		if (!this.cstAccount.ValidateInput())
		{
			global::System.Windows.Forms.MessageBox.Show(this, this.cstAccount.ErrorMessage, "入力エラー", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
			return false;
		}
		string message = "";
		// The stop-off message is added after a general missing-data message, and focus moves to
		// the stop-off list.
		if (!this.ValidateStopat(this._editType, ref message))
		{
			global::System.Windows.Forms.MessageBox.Show(this, Belmeren.Tools.Utilities.Message.MessageText.WarnInputNotData + "\n" + message, "入力エラー", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
			this.stopInform.Focus();
			return false;
		}
		return true;
	}

	/// <summary>
	/// Returns true when saving may go ahead. The re-wash check is skipped for a normal new slip,
	/// and for a modified slip unless its status is Finished or Tally. An interrupt registration is
	/// always checked because it is saved straight to Tally.
	/// </summary>
	private bool ValidateBillWash(bool isDelete)
	{
		if (this._editType == EditType.Add && !this._isInterrupt)
		{
			return true;
		}
		if (this._editType == EditType.Modify && this._order.Status != SlipStatus.Finished && this._order.Status != SlipStatus.Fixed)
		{
			return true;
		}
		bool flag = false;
		try
		{
			// The default value is never used for the lookup, because a normal slip without a
			// finish date returns first.
			global::System.DateTime date = default(global::System.DateTime);
			// The reference date is the delivery finish date. When there is none, an interrupt
			// slip uses the registration date instead. A normal slip with no finish date passes
			// without checking for bills.
			if (!this.schDeliver.Scheduler.FinishDate.HasValue)
			{
				if (this._isInterrupt)
				{
					// Interrupt mode falls back to the registration day, which is also the billing
					// date it saves.
					date = ((GcDateTime)this.dateRegist).Value.Date();
				}
				else
				{
					flag = true;
				}
			}
			else
			{
				// A normal slip compares against the full finish date and time.
				date = this.schDeliver.Scheduler.FinishDate.GetValueOrDefault();
			}
			if (flag)
			{
				return flag;
			}
			this._washer = new BillWasher(this.m_account.Customer, this.OperatorInfo.OperatorId);
			// AfterExists reports whether a bill was already issued for this billing customer on
			// or after the date. Only then does the operator need to confirm the re-wash.
			flag = this._washer.AfterExists(date);
			if (flag)
			{
				// A slip that is the only slip on an issued bill can be changed after confirmation
				// but cannot be deleted. The issued bill history must be removed first.
				if (this._washer.BilingInOnlyOrder(this._order.OrderId) && isDelete)
				{
					global::System.Windows.Forms.MessageBox.Show(this, "本伝票のみで請求書が発行済みのため、伝票を削除することはできません。\n発行済の請求履歴を削除後に伝票の変更・削除してください。", "発行済み請求書の確認", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
					flag = false;
				}
				else
				{
					// Only Yes allows the save or delete. Button2 makes No the default.
					flag = global::System.Windows.Forms.MessageBox.Show(this, string.Format(BizMessageText.ConfirmBillWasher, "洗い替え処理の確認"), "登録確認", global::System.Windows.Forms.MessageBoxButtons.YesNo, global::System.Windows.Forms.MessageBoxIcon.None, global::System.Windows.Forms.MessageBoxDefaultButton.Button2) == global::System.Windows.Forms.DialogResult.Yes;
				}
			}
			else
			{
				// No issued bill on or after the date, so saving goes ahead without a prompt.
				flag = true;
			}
		}
		catch (global::MySql.Data.MySqlClient.MySqlException ex)
		{
			switch (ex.Number)
			{
			case 1042:
				global::System.Windows.Forms.MessageBox.Show(this, "データベースへの接続に失敗しました。サーバーに接続できません。\nしばらく時間を置いてから再度実行ください。", "伝票登録", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				break;
			case 1054:
				global::System.Windows.Forms.MessageBox.Show(this, "存在しないフィールドを指定しました。開発元に連絡してください。\n\n" + ex.Message, "ドライバー更新", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				break;
			case 1064:
			case 1149:
				global::System.Windows.Forms.MessageBox.Show(this, "不正なクエリが検出されました。開発元に連絡してください。\n\n" + ex.Message, "ドライバー更新", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				break;
			default:
				global::System.Windows.Forms.MessageBox.Show(this, string.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}{1}しばらく時間を置いてから再度実行ください。{2}{3}", ex.Number, "\n", "\n\n", ex.Message), "伝票登録", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
				break;
			}
			// Any database or network error here counts as a refusal, so Regist, UpdateData and
			// DeleteOrder stop without saving.
			flag = false;
		}
		catch (global::System.IO.IOException)
		{
			// An IO error is treated as a network problem, and the save is refused.
			global::System.Windows.Forms.MessageBox.Show(this, "ネットワークに問題が発生しました。\nネットワークの接続状態を確認ください。", "伝票登録", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
			flag = false;
		}
		return flag;
	}

	/// <summary>
	/// Only applies when the customer lock setting is on. Every party and stop-off must then be a
	/// saved customer, meaning its ID is not 0.
	/// </summary>
	public bool ValidateCustomerLocked()
	{
		if (!SystemInfo.IsCustomerLocked)
		{
			return true;
		}
		// A party control with no customer at all passes. Only a customer whose Id is 0 fails.
		if (this.cstClient.Customer != null && this.cstClient.Customer.Id == 0)
		{
			global::System.Windows.Forms.MessageBox.Show(this, "依頼主が登録されてない顧客です。確認してください。", "伝票登録");
			return false;
		}
		if (this.cstReceipt.Customer != null && this.cstReceipt.Customer.Id == 0)
		{
			global::System.Windows.Forms.MessageBox.Show(this, "荷受先が登録されてない顧客です。確認してください。", "伝票登録");
			return false;
		}
		if (this.cstDeliver.Customer != null && this.cstDeliver.Customer.Id == 0)
		{
			global::System.Windows.Forms.MessageBox.Show(this, "荷届先が登録されてない顧客です。確認してください。", "伝票登録");
			return false;
		}
		if (this.cstAccount.Customer != null && this.cstAccount.Customer.Id == 0)
		{
			global::System.Windows.Forms.MessageBox.Show(this, "請求先が登録されてない顧客です。確認してください。", "伝票登録");
			return false;
		}
		// Any stop-off row whose id is 0 fails, including rows copied from history, which
		// SetHistoryInfo resets to 0.
		if (this.stopInform.Table != null && this.stopInform.Table.AsEnumerable().Where((global::System.Data.DataRow row) => DataRowExtension.ToInt32(row, "id") == 0).Any())
		{
			global::System.Windows.Forms.MessageBox.Show(this, "立寄先に登録されてない顧客が存在します。確認してください。", "伝票登録");
			return false;
		}
		return true;
	}

	/// <summary>
	/// A missing schedule counts as the server's current time. Pickup must not be later than
	/// delivery.
	/// </summary>
	protected override bool ValidateDateTime()
	{
		// The server time is read once, so both missing schedules get the same value.
		global::System.DateTime now = ServerDate.Now();
		global::System.DateTime? schedule = ((!this.schReceipt.Schedule.HasValue) ? new global::System.DateTime?(now) : this.schReceipt.Schedule);
		global::System.DateTime? schedule2 = ((!this.schDeliver.Schedule.HasValue) ? new global::System.DateTime?(now) : this.schDeliver.Schedule);
		// Example: with no pickup schedule and a delivery earlier than now, pickup counts as now
		// and is later, so the save is refused. With both missing, the two are equal and it
		// passes.
		if (schedule.HasValue && schedule2.HasValue && schedule.Value > schedule2.Value)
		{
			global::System.Windows.Forms.MessageBox.Show(this, BizMessageText.WarnInvalidSchedule, "伝票登録", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
			return false;
		}
		return true;
	}

	private bool ValidateDeleted()
	{
		// A deleted slip cannot be deleted again.
		if (this._order.IsDeleted)
		{
			global::System.Windows.Forms.MessageBox.Show(this, BizMessageText.WarnDeleteFixed, "削除エラー", global::System.Windows.Forms.MessageBoxButtons.OK);
			return false;
		}
		return true;
	}

	/// <summary>
	/// Only checked for statuses from Assigned up to, but not including, Finished. A slip in those
	/// states must keep a driver.
	/// </summary>
	private bool ValidateDriver()
	{
		// The range depends on the declared order of SlipStatus. Below Arranged or from Finished
		// on, no driver is required.
		if (this._order.Status < SlipStatus.Arranged || this._order.Status >= SlipStatus.Finished)
		{
			return true;
		}
		// This relies on _driverControl existing. SetDriverControl gives the driver panel to every
		// status except NULL, Accepted and Rentaku.
		if (this._driverControl.Driver == null || this._driverControl.Driver.DriverId == 0)
		{
			global::System.Windows.Forms.MessageBox.Show(this, "伝票の配送状況が[手配]～[配送]中の場合、ドライバーを空にすることはできません。\nドライバーの設定を確認してください。", "伝票更新");
			// Focus moves to the driver field so the operator can fill it in.
			this._driverControl.SetFocusDrivers();
			return false;
		}
		return true;
	}

	private bool ValidateFinishDate()
	{
		// Only Finished and Fixed slips need a finish time. A missing scheduler object passes.
		if (this._order.Status != SlipStatus.Finished && this._order.Status != SlipStatus.Fixed)
		{
			return true;
		}
		if (this.schDeliver.Scheduler != null && !this.schDeliver.Scheduler.FinishDate.HasValue)
		{
			global::System.Windows.Forms.MessageBox.Show(this, "完了日時が設定されていません。\n確定処理を行う前に、荷届先の完了日時を設定してください。", "完了日時の検証", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Exclamation);
			return false;
		}
		return true;
	}

	private void ValidateExistsTodayBill(MySqlFacade db)
	{
		// A null billing date is sent as the default DateTime. The result only decides whether the
		// warning is shown.
		if (global::Belmeren.Tools.Utilities.ConverterModule.ToInt32(db.ExecuteScalar(Belmeren.dss.Business.BillSelector.GetFinishedTodayBill(this.m_account.CustomerCode, this._order.AccountDate.GetValueOrDefault()))) != 0)
		{
			global::System.Windows.Forms.MessageBox.Show(this, "本日すでに発行された請求書が存在します。\n本伝票の内容が発行済み請求書に反映されますので、確認してください。", "当日発行の請求書");
		}
	}

	/// <summary>
	/// Outside business hours the operator must confirm when no extra charge is set. A null price
	/// counts as 0, and a missing date means now.
	/// </summary>
	protected bool ValidateOpenHours(global::System.Nullable<System.DateTime> date, global::System.Nullable<decimal> price)
	{
		// A missing pickup date is taken as the server's current time.
		bool result = true;
		if (!date.HasValue)
		{
			date = ServerDate.Now();
		}
		// Example: an after-hours pickup with a null or zero extra charge asks the operator, and
		// No refuses the save. An extra charge of 500 passes without a prompt.
		if (!Belmeren.dss.Business.OpenHoursValidater.Validate(date) && price.GetValueOrDefault() == 0m && global::System.Windows.Forms.MessageBox.Show(this, "営業時間外の配送ですが、割増料金が設定されていません。よろしいですか?", "伝票登録", global::System.Windows.Forms.MessageBoxButtons.YesNo, global::System.Windows.Forms.MessageBoxIcon.Asterisk, global::System.Windows.Forms.MessageBoxDefaultButton.Button2) == global::System.Windows.Forms.DialogResult.No)
		{
			result = false;
		}
		return result;
	}

	private bool ValidateOrderStatus()
	{
		// A slip that is Arranged, InLoad or Deliver cannot be deleted.
		if (this._order.Status == SlipStatus.Arranged || this._order.Status == SlipStatus.InLoad || this._order.Status == SlipStatus.Deliver)
		{
			global::System.Windows.Forms.MessageBox.Show(this, BizMessageText.WarnUnableDeleteOrder, "削除エラー", global::System.Windows.Forms.MessageBoxButtons.OK);
			return false;
		}
		return true;
	}

	/// <summary>
	/// Checks stop-off rows in table order and stops at the first invalid one. message holds that
	/// row's error, or the last row's text when all pass.
	/// </summary>
	private bool ValidateStopat(EditType editType, ref string message)
	{
		bool result = true;
		// An empty table returns true and leaves message unchanged.
		foreach (DataRow row in this.stopInform.Table.AsEnumerable())
		{
			// Only the address, name, kana, telephone and delivery order are validated. Each row
			// is checked as a StopAt customer, using the form's edit type.
			CustomerValidator<Control> validator = new CustomerValidator<Control>(new Belmeren.dss.Business.Customer
			{
				Address = row["juusho2"].ToString(),
				Kana = row["kokyaku_mei_kana"].ToString(),
				Name = row["kokyaku_mei"].ToString(),
				Telephone = row["tel"].ToString(),
				CustomerType = Belmeren.dss.Business.CustomerType.StopAt,
				OrderNo = (Belmeren.dss.Business.DeliveryOrderNo)DataRowExtension.ToInt32(row, "order_no")
			});
			validator.EditType = editType;
			result = validator.Validate();
			message = validator.ErrorMessage;
			if (!result)
			{
				break;
			}
		}
		return result;
	}

	/// <summary>
	/// Builds the designer layout. tblBase stacks the header in row 1, tlpMain in row 3, the bottom
	/// panels in row 5 and the function buttons in row 7. Row 2 of tblRider is left empty for
	/// SetDriverControl to fill. The party, charge, schedule, stop-off, timer, note and date
	/// handlers are attached here, and OnClosed detaches most of them. The design-time date values
	/// are replaced at runtime by ChangeToWait, ChangeToAccept and ChangeToSelect.
	/// </summary>
	private void InitializeComponent()
	{
		this.components = new System.ComponentModel.Container();
		System.Windows.Forms.Label lblRegistDate = new System.Windows.Forms.Label();
		System.Windows.Forms.Label lblOrderNo = new System.Windows.Forms.Label();
		System.Windows.Forms.Label lblNoteDenpyo = new System.Windows.Forms.Label();
		System.Windows.Forms.Label lblNoteSeikyu = new System.Windows.Forms.Label();
		Scheduler item = new Scheduler();
		Scheduler scheduler = new Scheduler();
		ComponentResourceManager resources = new global::System.ComponentModel.ComponentResourceManager(typeof(OrderForm));
		DateYearDisplayField dateYearDisplayField = new DateYearDisplayField();
		DateLiteralDisplayField dateLiteralDisplayField = new DateLiteralDisplayField();
		DateMonthDisplayField dateMonthDisplayField = new DateMonthDisplayField();
		DateLiteralDisplayField dateLiteralDisplayField2 = new DateLiteralDisplayField();
		DateDayDisplayField dateDayDisplayField = new DateDayDisplayField();
		DateLiteralDisplayField dateLiteralDisplayField3 = new DateLiteralDisplayField();
		DateWeekdayDisplayField dateWeekdayDisplayField = new DateWeekdayDisplayField();
		DateLiteralDisplayField dateLiteralDisplayField4 = new DateLiteralDisplayField();
		DateYearDisplayField dateYearDisplayField2 = new DateYearDisplayField();
		DateLiteralDisplayField dateLiteralDisplayField5 = new DateLiteralDisplayField();
		DateMonthDisplayField dateMonthDisplayField2 = new DateMonthDisplayField();
		DateLiteralDisplayField dateLiteralDisplayField6 = new DateLiteralDisplayField();
		DateDayDisplayField dateDayDisplayField2 = new DateDayDisplayField();
		DateLiteralDisplayField dateLiteralDisplayField7 = new DateLiteralDisplayField();
		DateWeekdayDisplayField dateWeekdayDisplayField2 = new DateWeekdayDisplayField();
		DateLiteralDisplayField dateLiteralDisplayField8 = new DateLiteralDisplayField();
		DateHourDisplayField dateHourDisplayField = new DateHourDisplayField();
		DateLiteralDisplayField dateLiteralDisplayField9 = new DateLiteralDisplayField();
		DateMinuteDisplayField dateMinuteDisplayField = new DateMinuteDisplayField();
		this.tblBase = new System.Windows.Forms.TableLayoutPanel();
		this.tlpCommands = new System.Windows.Forms.TableLayoutPanel();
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
		this.tlpBottom = new System.Windows.Forms.TableLayoutPanel();
		this.tblRider = new System.Windows.Forms.TableLayoutPanel();
		this.chkHighwayNight = new System.Windows.Forms.CheckBox();
		this.accountButtons = new Belmeren.dss.Business.AccountButtonsControl();
		this.chkHighwayClient = new System.Windows.Forms.CheckBox();
		this.tblNote = new System.Windows.Forms.TableLayoutPanel();
		this.txtCarNumber2 = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
		this.lblCarNumber2 = new System.Windows.Forms.Label();
		this.chkTuuchi = new System.Windows.Forms.CheckBox();
		this.txtNoteOrder = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
		this.DropDownButton1 = new GrapeCity.Win.Editors.DropDownButton();
		this.txtNoteAccount = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
		this.chkTag1 = new System.Windows.Forms.CheckBox();
		this.txtCarNumber = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
		this.lblCarNumber = new System.Windows.Forms.Label();
		this.tlpMain = new System.Windows.Forms.TableLayoutPanel();
		this.cstClient = new CustomerControl();
		this.cstAccount = new CustomerControl();
		this.cstReceipt = new CustomerControl();
		this.cstDeliver = new CustomerControl();
		this.schDeliver = new Belmeren.dss.Business.ScheduleControl();
		this.schReceipt = new Belmeren.dss.Business.ScheduleControl();
		this.stopInform = new Belmeren.dss.Business.StopAtInformControl();
		this.Payment = new Belmeren.dss.Business.PaymentControl();
		this.charge = new Belmeren.dss.Business.ChargeControl();
		this.tlpHeader = new System.Windows.Forms.TableLayoutPanel();
		this.lblUpdaterName = new System.Windows.Forms.Label();
		this.lblUpdater = new System.Windows.Forms.Label();
		this.lblDateUpdate = new System.Windows.Forms.Label();
		this.lblUpdateDate = new System.Windows.Forms.Label();
		this._dateAccount = new Belmeren.Tools.Controls2.ExGcDate(this.components);
		this.dateRegist = new Belmeren.Tools.Controls2.ExGcDate(this.components);
		this.txtOrderCode = new System.Windows.Forms.TextBox();
		this.lblStatus = new System.Windows.Forms.Label();
		this.lblStatusName = new System.Windows.Forms.Label();
		this._lblAccountDate = new System.Windows.Forms.Label();
		this.lblBranch = new System.Windows.Forms.Label();
		this.cboBranch = new Belmeren.dss.Business.BizComboBox(this.components);
		this.dwnRegDate = new GrapeCity.Win.Editors.DropDownButton();
		this.tmrRegist = new System.Windows.Forms.Timer(this.components);
		this.GcIme1 = new GrapeCity.Win.Editors.GcIme();
		((global::System.ComponentModel.ISupportInitialize)this.txtCarNumber2).BeginInit();
		((global::System.ComponentModel.ISupportInitialize)this.txtNoteOrder).BeginInit();
		((global::System.ComponentModel.ISupportInitialize)this.txtNoteAccount).BeginInit();
		((global::System.ComponentModel.ISupportInitialize)this.txtCarNumber).BeginInit();
		((global::System.ComponentModel.ISupportInitialize)this._dateAccount).BeginInit();
		((global::System.ComponentModel.ISupportInitialize)this.dateRegist).BeginInit();
		this.tblBase.SuspendLayout();
		this.tlpCommands.SuspendLayout();
		this.tlpBottom.SuspendLayout();
		this.tblRider.SuspendLayout();
		this.tblNote.SuspendLayout();
		this.tlpMain.SuspendLayout();
		this.tlpHeader.SuspendLayout();
		this.SuspendLayout();
		lblRegistDate.AutoSize = true;
		lblRegistDate.CausesValidation = false;
		lblRegistDate.Dock = System.Windows.Forms.DockStyle.Fill;
		lblRegistDate.Location = new System.Drawing.Point(11, 0);
		lblRegistDate.Name = "lblRegistDate";
		lblRegistDate.Size = new System.Drawing.Size(59, 22);
		lblRegistDate.TabIndex = 0;
		lblRegistDate.Text = "登録日時";
		lblRegistDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
		lblOrderNo.AutoSize = true;
		lblOrderNo.Dock = System.Windows.Forms.DockStyle.Fill;
		lblOrderNo.Location = new System.Drawing.Point(216, 0);
		lblOrderNo.Name = "lblOrderNo";
		lblOrderNo.Size = new System.Drawing.Size(59, 22);
		lblOrderNo.TabIndex = 2;
		lblOrderNo.Text = "伝票番号";
		lblOrderNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
		lblNoteDenpyo.AutoSize = true;
		lblNoteDenpyo.Dock = System.Windows.Forms.DockStyle.Fill;
		lblNoteDenpyo.Location = new System.Drawing.Point(8, 0);
		lblNoteDenpyo.Margin = new System.Windows.Forms.Padding(0);
		lblNoteDenpyo.Name = "lblNoteDenpyo";
		lblNoteDenpyo.Size = new System.Drawing.Size(60, 28);
		lblNoteDenpyo.TabIndex = 0;
		lblNoteDenpyo.Text = "伝票備考";
		lblNoteDenpyo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		lblNoteSeikyu.AutoSize = true;
		this.tblNote.SetColumnSpan(lblNoteSeikyu, 2);
		lblNoteSeikyu.Dock = System.Windows.Forms.DockStyle.Fill;
		lblNoteSeikyu.Location = new System.Drawing.Point(401, 28);
		lblNoteSeikyu.Margin = new System.Windows.Forms.Padding(0);
		lblNoteSeikyu.Name = "lblNoteSeikyu";
		lblNoteSeikyu.Size = new System.Drawing.Size(228, 20);
		lblNoteSeikyu.TabIndex = 8;
		lblNoteSeikyu.Text = "請求備考（全角38文字まで）";
		lblNoteSeikyu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		this.tblBase.ColumnCount = 1;
		this.tblBase.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100f));
		this.tblBase.Controls.Add(this.tlpCommands, 0, 7);
		this.tblBase.Controls.Add(this.tlpBottom, 0, 5);
		this.tblBase.Controls.Add(this.tlpMain, 0, 3);
		this.tblBase.Controls.Add(this.tlpHeader, 0, 1);
		this.tblBase.Dock = System.Windows.Forms.DockStyle.Fill;
		this.tblBase.Location = new System.Drawing.Point(0, 0);
		this.tblBase.Margin = new System.Windows.Forms.Padding(0);
		this.tblBase.Name = "tblBase";
		this.tblBase.RowCount = 9;
		this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6f));
		this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22f));
		this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6f));
		this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100f));
		this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6f));
		this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 90f));
		this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6f));
		this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30f));
		this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8f));
		this.tblBase.Size = new System.Drawing.Size(1274, 904);
		this.tblBase.TabIndex = 0;
		this.tlpCommands.BackColor = System.Drawing.Color.Transparent;
		this.tlpCommands.ColumnCount = 17;
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8f));
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95f));
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95f));
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95f));
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95f));
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50f));
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95f));
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95f));
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95f));
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95f));
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50f));
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95f));
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95f));
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95f));
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8f));
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95f));
		this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8f));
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
		this.tlpCommands.Dock = System.Windows.Forms.DockStyle.Fill;
		this.tlpCommands.Location = new System.Drawing.Point(0, 866);
		this.tlpCommands.Margin = new System.Windows.Forms.Padding(0);
		this.tlpCommands.Name = "tlpCommands";
		this.tlpCommands.RowCount = 1;
		this.tlpCommands.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100f));
		this.tlpCommands.Size = new System.Drawing.Size(1274, 30);
		this.tlpCommands.TabIndex = 20;
		this.btn12.BackColor = System.Drawing.Color.WhiteSmoke;
		this.btn12.Dock = System.Windows.Forms.DockStyle.Fill;
		this.btn12.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.btn12.Location = new System.Drawing.Point(1171, 0);
		this.btn12.Margin = new System.Windows.Forms.Padding(0);
		this.btn12.Name = "btn12";
		this.btn12.Size = new System.Drawing.Size(95, 30);
		this.btn12.TabIndex = 111;
		this.btn12.UseVisualStyleBackColor = false;
		this.btn11.BackColor = System.Drawing.Color.WhiteSmoke;
		this.btn11.Dock = System.Windows.Forms.DockStyle.Fill;
		this.btn11.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.btn11.Location = new System.Drawing.Point(1068, 0);
		this.btn11.Margin = new System.Windows.Forms.Padding(0);
		this.btn11.Name = "btn11";
		this.btn11.Size = new System.Drawing.Size(95, 30);
		this.btn11.TabIndex = 110;
		this.btn11.UseVisualStyleBackColor = false;
		this.btn10.BackColor = System.Drawing.Color.WhiteSmoke;
		this.btn10.Dock = System.Windows.Forms.DockStyle.Fill;
		this.btn10.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.btn10.Location = new System.Drawing.Point(973, 0);
		this.btn10.Margin = new System.Windows.Forms.Padding(0);
		this.btn10.Name = "btn10";
		this.btn10.Size = new System.Drawing.Size(95, 30);
		this.btn10.TabIndex = 109;
		this.btn10.UseVisualStyleBackColor = false;
		this.btn09.BackColor = System.Drawing.Color.WhiteSmoke;
		this.btn09.Dock = System.Windows.Forms.DockStyle.Fill;
		this.btn09.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.btn09.Location = new System.Drawing.Point(878, 0);
		this.btn09.Margin = new System.Windows.Forms.Padding(0);
		this.btn09.Name = "btn09";
		this.btn09.Size = new System.Drawing.Size(95, 30);
		this.btn09.TabIndex = 108;
		this.btn09.UseVisualStyleBackColor = false;
		this.btn08.BackColor = System.Drawing.Color.WhiteSmoke;
		this.btn08.Dock = System.Windows.Forms.DockStyle.Fill;
		this.btn08.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.btn08.Location = new System.Drawing.Point(728, 0);
		this.btn08.Margin = new System.Windows.Forms.Padding(0);
		this.btn08.Name = "btn08";
		this.btn08.Size = new System.Drawing.Size(95, 30);
		this.btn08.TabIndex = 107;
		this.btn08.UseVisualStyleBackColor = false;
		this.btn07.BackColor = System.Drawing.Color.WhiteSmoke;
		this.btn07.Dock = System.Windows.Forms.DockStyle.Fill;
		this.btn07.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.btn07.Location = new System.Drawing.Point(633, 0);
		this.btn07.Margin = new System.Windows.Forms.Padding(0);
		this.btn07.Name = "btn07";
		this.btn07.Size = new System.Drawing.Size(95, 30);
		this.btn07.TabIndex = 106;
		this.btn07.UseVisualStyleBackColor = false;
		this.btn06.BackColor = System.Drawing.Color.WhiteSmoke;
		this.btn06.Dock = System.Windows.Forms.DockStyle.Fill;
		this.btn06.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.btn06.Location = new System.Drawing.Point(538, 0);
		this.btn06.Margin = new System.Windows.Forms.Padding(0);
		this.btn06.Name = "btn06";
		this.btn06.Size = new System.Drawing.Size(95, 30);
		this.btn06.TabIndex = 105;
		this.btn06.UseVisualStyleBackColor = false;
		this.btn05.BackColor = System.Drawing.Color.WhiteSmoke;
		this.btn05.Dock = System.Windows.Forms.DockStyle.Fill;
		this.btn05.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.btn05.Location = new System.Drawing.Point(443, 0);
		this.btn05.Margin = new System.Windows.Forms.Padding(0);
		this.btn05.Name = "btn05";
		this.btn05.Size = new System.Drawing.Size(95, 30);
		this.btn05.TabIndex = 104;
		this.btn05.UseVisualStyleBackColor = false;
		this.btn04.BackColor = System.Drawing.Color.WhiteSmoke;
		this.btn04.Dock = System.Windows.Forms.DockStyle.Fill;
		this.btn04.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.btn04.Location = new System.Drawing.Point(293, 0);
		this.btn04.Margin = new System.Windows.Forms.Padding(0);
		this.btn04.Name = "btn04";
		this.btn04.Size = new System.Drawing.Size(95, 30);
		this.btn04.TabIndex = 103;
		this.btn04.UseVisualStyleBackColor = false;
		this.btn03.BackColor = System.Drawing.Color.WhiteSmoke;
		this.btn03.Dock = System.Windows.Forms.DockStyle.Fill;
		this.btn03.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.btn03.Location = new System.Drawing.Point(198, 0);
		this.btn03.Margin = new System.Windows.Forms.Padding(0);
		this.btn03.Name = "btn03";
		this.btn03.Size = new System.Drawing.Size(95, 30);
		this.btn03.TabIndex = 102;
		this.btn03.UseVisualStyleBackColor = false;
		this.btn02.BackColor = System.Drawing.Color.WhiteSmoke;
		this.btn02.Dock = System.Windows.Forms.DockStyle.Fill;
		this.btn02.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.btn02.Location = new System.Drawing.Point(103, 0);
		this.btn02.Margin = new System.Windows.Forms.Padding(0);
		this.btn02.Name = "btn02";
		this.btn02.Size = new System.Drawing.Size(95, 30);
		this.btn02.TabIndex = 101;
		this.btn02.UseVisualStyleBackColor = false;
		this.btn01.BackColor = System.Drawing.Color.WhiteSmoke;
		this.btn01.Dock = System.Windows.Forms.DockStyle.Fill;
		this.btn01.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.btn01.Location = new System.Drawing.Point(8, 0);
		this.btn01.Margin = new System.Windows.Forms.Padding(0);
		this.btn01.Name = "btn01";
		this.btn01.Size = new System.Drawing.Size(95, 30);
		this.btn01.TabIndex = 100;
		this.btn01.UseVisualStyleBackColor = false;
		this.tlpBottom.ColumnCount = 2;
		this.tlpBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50f));
		this.tlpBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50f));
		this.tlpBottom.Controls.Add(this.tblRider, 0, 0);
		this.tlpBottom.Controls.Add(this.tblNote, 1, 0);
		this.tlpBottom.Dock = System.Windows.Forms.DockStyle.Fill;
		this.tlpBottom.Location = new System.Drawing.Point(0, 770);
		this.tlpBottom.Margin = new System.Windows.Forms.Padding(0);
		this.tlpBottom.Name = "tlpBottom";
		this.tlpBottom.RowCount = 1;
		this.tlpBottom.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100f));
		this.tlpBottom.Size = new System.Drawing.Size(1274, 90);
		this.tlpBottom.TabIndex = 2;
		this.tblRider.ColumnCount = 3;
		this.tblRider.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100f));
		this.tblRider.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90f));
		this.tblRider.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90f));
		this.tblRider.Controls.Add(this.chkHighwayNight, 2, 0);
		this.tblRider.Controls.Add(this.accountButtons, 0, 0);
		this.tblRider.Controls.Add(this.chkHighwayClient, 1, 0);
		this.tblRider.Dock = System.Windows.Forms.DockStyle.Fill;
		this.tblRider.Location = new System.Drawing.Point(0, 0);
		this.tblRider.Margin = new System.Windows.Forms.Padding(0);
		this.tblRider.Name = "tblRider";
		this.tblRider.RowCount = 3;
		this.tblRider.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30f));
		this.tblRider.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4f));
		this.tblRider.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100f));
		this.tblRider.Size = new System.Drawing.Size(637, 90);
		this.tblRider.TabIndex = 11;
		this.chkHighwayNight.AutoSize = true;
		this.chkHighwayNight.Dock = System.Windows.Forms.DockStyle.Fill;
		this.chkHighwayNight.Location = new System.Drawing.Point(550, 3);
		this.chkHighwayNight.Name = "chkHighwayNight";
		this.chkHighwayNight.Size = new System.Drawing.Size(84, 24);
		this.chkHighwayNight.TabIndex = 2;
		this.chkHighwayNight.Text = "深夜高速";
		this.chkHighwayNight.UseVisualStyleBackColor = true;
		this.accountButtons.BackColor = System.Drawing.Color.Transparent;
		this.accountButtons.Dock = System.Windows.Forms.DockStyle.Fill;
		this.accountButtons.Location = new System.Drawing.Point(2, 0);
		this.accountButtons.Margin = new System.Windows.Forms.Padding(2, 0, 0, 0);
		this.accountButtons.Name = "accountButtons";
		this.accountButtons.Size = new System.Drawing.Size(455, 30);
		this.accountButtons.TabIndex = 0;
		this.accountButtons.AccountClick += new Belmeren.dss.Business.AccountButtonsControl.AccountClickEventHandler(this.OnAccountChangeClick);
		this.chkHighwayClient.AutoSize = true;
		this.chkHighwayClient.Dock = System.Windows.Forms.DockStyle.Fill;
		this.chkHighwayClient.Location = new System.Drawing.Point(460, 3);
		this.chkHighwayClient.Name = "chkHighwayClient";
		this.chkHighwayClient.Size = new System.Drawing.Size(84, 24);
		this.chkHighwayClient.TabIndex = 1;
		this.chkHighwayClient.Text = "荷主高速";
		this.chkHighwayClient.UseVisualStyleBackColor = true;
		this.tblNote.ColumnCount = 10;
		this.tblNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8f));
		this.tblNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60f));
		this.tblNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50f));
		this.tblNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 78f));
		this.tblNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100f));
		this.tblNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130f));
		this.tblNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4f));
		this.tblNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 68f));
		this.tblNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160f));
		this.tblNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8f));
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
		this.tblNote.Dock = System.Windows.Forms.DockStyle.Fill;
		this.tblNote.Location = new System.Drawing.Point(637, 0);
		this.tblNote.Margin = new System.Windows.Forms.Padding(0);
		this.tblNote.Name = "tblNote";
		this.tblNote.RowCount = 4;
		this.tblNote.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28f));
		this.tblNote.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20f));
		this.tblNote.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100f));
		this.tblNote.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4f));
		this.tblNote.Size = new System.Drawing.Size(637, 90);
		this.tblNote.TabIndex = 12;
		this.txtCarNumber2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
		this.txtCarNumber2.Dock = System.Windows.Forms.DockStyle.Fill;
		this.txtCarNumber2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
		this.txtCarNumber2.EllipsisString = "...";
		this.txtCarNumber2.FieldName = null;
		this.txtCarNumber2.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
		this.txtCarNumber2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.txtCarNumber2.HighlightText = true;
		this.txtCarNumber2.ImeMode = System.Windows.Forms.ImeMode.Off;
		this.txtCarNumber2.Location = new System.Drawing.Point(472, 3);
		this.txtCarNumber2.MaxLength = 40;
		this.txtCarNumber2.Name = "txtCarNumber2";
		this.txtCarNumber2.Padding = new System.Windows.Forms.Padding(2, 1, 2, 1);
		this.txtCarNumber2.Size = new System.Drawing.Size(154, 22);
		this.txtCarNumber2.TabIndex = 6;
		this.lblCarNumber2.AutoSize = true;
		this.lblCarNumber2.Dock = System.Windows.Forms.DockStyle.Fill;
		this.lblCarNumber2.Location = new System.Drawing.Point(404, 0);
		this.lblCarNumber2.Name = "lblCarNumber2";
		this.lblCarNumber2.Padding = new System.Windows.Forms.Padding(0, 0, 2, 0);
		this.lblCarNumber2.Size = new System.Drawing.Size(62, 28);
		this.lblCarNumber2.TabIndex = 5;
		this.lblCarNumber2.Text = "荷台番号";
		this.lblCarNumber2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
		this.chkTuuchi.AutoSize = true;
		this.chkTuuchi.Checked = true;
		this.chkTuuchi.CheckState = System.Windows.Forms.CheckState.Checked;
		this.chkTuuchi.Dock = System.Windows.Forms.DockStyle.Fill;
		this.chkTuuchi.Location = new System.Drawing.Point(68, 0);
		this.chkTuuchi.Margin = new System.Windows.Forms.Padding(0);
		this.chkTuuchi.Name = "chkTuuchi";
		this.chkTuuchi.Size = new System.Drawing.Size(50, 28);
		this.chkTuuchi.TabIndex = 1;
		this.chkTuuchi.Text = "通知";
		this.chkTuuchi.UseVisualStyleBackColor = true;
		this.tblNote.SetColumnSpan(this.txtNoteOrder, 5);
		this.txtNoteOrder.Dock = System.Windows.Forms.DockStyle.Fill;
		this.txtNoteOrder.DropDown.AllowResize = true;
		this.txtNoteOrder.DropDown.AutoDropDown = true;
		this.txtNoteOrder.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
		this.txtNoteOrder.EllipsisString = "...";
		this.txtNoteOrder.FieldName = null;
		this.txtNoteOrder.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
		this.txtNoteOrder.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.txtNoteOrder.HighlightText = true;
		this.txtNoteOrder.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
		this.GcIme1.SetInputScope(this.txtNoteOrder, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana);
		this.GcIme1.SetKanaMode(this.txtNoteOrder, GrapeCity.Win.Editors.KanaMode.KanaToHiragana);
		this.txtNoteOrder.Location = new System.Drawing.Point(8, 28);
		this.txtNoteOrder.Margin = new System.Windows.Forms.Padding(0);
		this.txtNoteOrder.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.TextElement;
		this.txtNoteOrder.Multiline = true;
		this.txtNoteOrder.Name = "txtNoteOrder";
		this.tblNote.SetRowSpan(this.txtNoteOrder, 2);
		this.txtNoteOrder.ScrollBarMode = GrapeCity.Win.Editors.ScrollBarMode.Fixed;
		this.txtNoteOrder.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
		this.txtNoteOrder.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[1] { this.DropDownButton1 });
		this.txtNoteOrder.Size = new System.Drawing.Size(389, 58);
		this.txtNoteOrder.TabIndex = 7;
		this.txtNoteOrder.WrapMode = GrapeCity.Win.Editors.WrapMode.NoWrap;
		((GcTextBox)this.txtNoteOrder).DropDownOpened += new System.EventHandler(this.txtNoteOrder_DropDownOpened);
		this.DropDownButton1.Name = "DropDownButton1";
		this.tblNote.SetColumnSpan(this.txtNoteAccount, 2);
		this.txtNoteAccount.Dock = System.Windows.Forms.DockStyle.Fill;
		this.txtNoteAccount.DropDown.AllowDrop = false;
		this.txtNoteAccount.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
		this.txtNoteAccount.EllipsisString = "...";
		this.txtNoteAccount.FieldName = null;
		this.txtNoteAccount.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
		this.txtNoteAccount.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.txtNoteAccount.HighlightText = true;
		this.txtNoteAccount.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
		this.GcIme1.SetInputScope(this.txtNoteAccount, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana);
		this.GcIme1.SetKanaMode(this.txtNoteAccount, GrapeCity.Win.Editors.KanaMode.KanaToHiragana);
		this.txtNoteAccount.Location = new System.Drawing.Point(401, 48);
		this.txtNoteAccount.Margin = new System.Windows.Forms.Padding(0);
		this.txtNoteAccount.MaxLength = 38;
		this.txtNoteAccount.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.TextElement;
		this.txtNoteAccount.Multiline = true;
		this.txtNoteAccount.Name = "txtNoteAccount";
		this.txtNoteAccount.ScrollBarMode = GrapeCity.Win.Editors.ScrollBarMode.Fixed;
		this.txtNoteAccount.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
		this.txtNoteAccount.Size = new System.Drawing.Size(228, 38);
		this.txtNoteAccount.TabIndex = 9;
		this.chkTag1.AutoSize = true;
		this.chkTag1.Dock = System.Windows.Forms.DockStyle.Fill;
		this.chkTag1.Location = new System.Drawing.Point(118, 0);
		this.chkTag1.Margin = new System.Windows.Forms.Padding(0);
		this.chkTag1.Name = "chkTag1";
		this.chkTag1.Size = new System.Drawing.Size(78, 28);
		this.chkTag1.TabIndex = 2;
		this.chkTag1.Text = "納品伝票";
		this.chkTag1.UseVisualStyleBackColor = true;
		this.txtCarNumber.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
		this.txtCarNumber.Dock = System.Windows.Forms.DockStyle.Fill;
		this.txtCarNumber.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
		this.txtCarNumber.EllipsisString = "...";
		this.txtCarNumber.FieldName = null;
		this.txtCarNumber.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
		this.txtCarNumber.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.txtCarNumber.HighlightText = true;
		this.txtCarNumber.ImeMode = System.Windows.Forms.ImeMode.Off;
		this.txtCarNumber.Location = new System.Drawing.Point(270, 3);
		this.txtCarNumber.MaxLength = 40;
		this.txtCarNumber.Name = "txtCarNumber";
		this.txtCarNumber.Padding = new System.Windows.Forms.Padding(2, 1, 2, 1);
		this.txtCarNumber.Size = new System.Drawing.Size(124, 22);
		this.txtCarNumber.TabIndex = 4;
		this.lblCarNumber.AutoSize = true;
		this.lblCarNumber.Dock = System.Windows.Forms.DockStyle.Fill;
		this.lblCarNumber.Location = new System.Drawing.Point(199, 0);
		this.lblCarNumber.Name = "lblCarNumber";
		this.lblCarNumber.Padding = new System.Windows.Forms.Padding(0, 0, 2, 0);
		this.lblCarNumber.Size = new System.Drawing.Size(65, 28);
		this.lblCarNumber.TabIndex = 3;
		this.lblCarNumber.Text = "車両番号";
		this.lblCarNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
		this.tlpMain.ColumnCount = 5;
		this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4f));
		this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50f));
		this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8f));
		this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50f));
		this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 6f));
		this.tlpMain.Controls.Add(this.cstClient, 1, 0);
		this.tlpMain.Controls.Add(this.cstReceipt, 1, 2);
		this.tlpMain.Controls.Add(this.cstDeliver, 1, 5);
		this.tlpMain.Controls.Add(this.cstAccount, 3, 0);
		this.tlpMain.Controls.Add(this.schDeliver, 1, 6);
		this.tlpMain.Controls.Add(this.schReceipt, 1, 3);
		this.tlpMain.Controls.Add(this.stopInform, 1, 4);
		this.tlpMain.Controls.Add(this.Payment, 3, 1);
		this.tlpMain.Controls.Add(this.charge, 3, 4);
		this.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill;
		this.tlpMain.Location = new System.Drawing.Point(0, 34);
		this.tlpMain.Margin = new System.Windows.Forms.Padding(0);
		this.tlpMain.Name = "tlpMain";
		this.tlpMain.RowCount = 7;
		this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 148f));
		this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20f));
		this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 148f));
		this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100f));
		this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 150f));
		this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 148f));
		this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58f));
		this.tlpMain.Size = new System.Drawing.Size(1274, 730);
		this.tlpMain.TabIndex = 1;
		this.cstClient.AccountControl = this.cstAccount;
		this.cstClient.BackColor = System.Drawing.Color.Transparent;
		this.cstClient.CustomerSearchStyle = Belmeren.dss.Business.CustomerSearchStyle.Master;
		this.cstClient.CustomerType = Belmeren.dss.Business.CustomerType.None;
		this.cstClient.Dock = System.Windows.Forms.DockStyle.Fill;
		this.cstClient.FixButtonCaption = null;
		this.cstClient.IsButtonAddressEnabled = false;
		this.cstClient.IsEditable = false;
		this.cstClient.IsOperation = false;
		this.cstClient.IsReadOnly = false;
		this.cstClient.IsRegular = false;
		this.cstClient.IsSelected = false;
		this.cstClient.IsVisible = false;
		this.cstClient.Location = new System.Drawing.Point(4, 0);
		this.cstClient.Margin = new System.Windows.Forms.Padding(0);
		this.cstClient.Name = "cstClient";
		this.cstClient.NextControl = this.cstReceipt;
		this.cstClient.Size = new System.Drawing.Size(628, 148);
		this.cstClient.TabIndex = 0;
		this.cstClient.Changed += new CustomerControl.ChangedEventHandler(this.OnClientChanged);
		this.cstClient.Fixed += new CustomerControl.FixedEventHandler(this.OnClientFixed);
		this.cstClient.AfterEditor += new CustomerControl.AfterEditorEventHandler(this.OnCustomerAferEditor);
		this.cstAccount.BackColor = System.Drawing.Color.Transparent;
		this.cstAccount.CustomerSearchStyle = Belmeren.dss.Business.CustomerSearchStyle.Master;
		this.cstAccount.CustomerType = Belmeren.dss.Business.CustomerType.Account;
		this.cstAccount.Dock = System.Windows.Forms.DockStyle.Fill;
		this.cstAccount.FixButtonCaption = null;
		this.cstAccount.IsButtonAddressEnabled = false;
		this.cstAccount.IsEditable = false;
		this.cstAccount.IsOperation = false;
		this.cstAccount.IsReadOnly = false;
		this.cstAccount.IsRegular = false;
		this.cstAccount.IsSelected = false;
		this.cstAccount.IsVisible = false;
		this.cstAccount.Location = new System.Drawing.Point(640, 0);
		this.cstAccount.Margin = new System.Windows.Forms.Padding(0);
		this.cstAccount.Name = "cstAccount";
		this.cstAccount.Size = new System.Drawing.Size(628, 148);
		this.cstAccount.TabIndex = 6;
		this.cstAccount.AfterEditor += new CustomerControl.AfterEditorEventHandler(this.OnCustomerAferEditor);
		this.cstAccount.Cleared += new CustomerControl.ClearedEventHandler(this.OnAccountCleared);
		this.cstAccount.CustomerChanged += new CustomerControl.CustomerChangedEventHandler(this.OnAccountChanged);
		this.cstReceipt.AccountControl = this.cstAccount;
		this.cstReceipt.BackColor = System.Drawing.Color.Transparent;
		this.cstReceipt.ClientControl = this.cstClient;
		this.cstReceipt.CustomerSearchStyle = Belmeren.dss.Business.CustomerSearchStyle.Master;
		this.cstReceipt.CustomerType = Belmeren.dss.Business.CustomerType.Receipt;
		this.cstReceipt.Dock = System.Windows.Forms.DockStyle.Fill;
		this.cstReceipt.FixButtonCaption = null;
		this.cstReceipt.IsButtonAddressEnabled = false;
		this.cstReceipt.IsEditable = false;
		this.cstReceipt.IsOperation = false;
		this.cstReceipt.IsReadOnly = false;
		this.cstReceipt.IsRegular = false;
		this.cstReceipt.IsSelected = false;
		this.cstReceipt.IsVisible = false;
		this.cstReceipt.Location = new System.Drawing.Point(4, 168);
		this.cstReceipt.Margin = new System.Windows.Forms.Padding(0);
		this.cstReceipt.Name = "cstReceipt";
		this.cstReceipt.Size = new System.Drawing.Size(628, 148);
		this.cstReceipt.TabIndex = 1;
		this.cstReceipt.Changed += new CustomerControl.ChangedEventHandler(this.OnReceiptChanged);
		this.cstReceipt.Fixed += new CustomerControl.FixedEventHandler(this.OnReceiptFixed);
		this.cstReceipt.AfterEditor += new CustomerControl.AfterEditorEventHandler(this.OnCustomerAferEditor);
		this.cstDeliver.AccountControl = this.cstAccount;
		this.cstDeliver.BackColor = System.Drawing.Color.Transparent;
		this.cstDeliver.ClientControl = this.cstClient;
		this.cstDeliver.CustomerSearchStyle = Belmeren.dss.Business.CustomerSearchStyle.Master;
		this.cstDeliver.CustomerType = Belmeren.dss.Business.CustomerType.Deliver;
		this.cstDeliver.Dock = System.Windows.Forms.DockStyle.Fill;
		this.cstDeliver.FixButtonCaption = null;
		this.cstDeliver.IsButtonAddressEnabled = false;
		this.cstDeliver.IsEditable = false;
		this.cstDeliver.IsOperation = false;
		this.cstDeliver.IsReadOnly = false;
		this.cstDeliver.IsRegular = false;
		this.cstDeliver.IsSelected = false;
		this.cstDeliver.IsVisible = false;
		this.cstDeliver.Location = new System.Drawing.Point(4, 524);
		this.cstDeliver.Margin = new System.Windows.Forms.Padding(0);
		this.cstDeliver.Name = "cstDeliver";
		this.cstDeliver.Size = new System.Drawing.Size(628, 148);
		this.cstDeliver.TabIndex = 4;
		this.cstDeliver.Changed += new CustomerControl.ChangedEventHandler(this.OnDeliverChanged);
		this.cstDeliver.Fixed += new CustomerControl.FixedEventHandler(this.OnDeliverFixed);
		this.cstDeliver.AfterEditor += new CustomerControl.AfterEditorEventHandler(this.OnCustomerAferEditor);
		this.schDeliver.BackColor = System.Drawing.Color.Transparent;
		this.schDeliver.DeliveryOrderNo = global::Belmeren.dss.Business.DeliveryOrderNo.Deliver;
		this.schDeliver.Dock = System.Windows.Forms.DockStyle.Fill;
		this.schDeliver.Location = new System.Drawing.Point(4, 672);
		this.schDeliver.Margin = new System.Windows.Forms.Padding(0);
		this.schDeliver.Name = "schDeliver";
		this.schDeliver.ReviseMode = true;
		item.ArrivalDate = null;
		item.FinishDate = null;
		item.Receiver = "";
		item.Reserve = 0;
		item.ScheduledDate = null;
		item.Sex = Belmeren.dss.Business.ItemDef.Sex.None;
		item.Sign = Belmeren.dss.Business.ItemDef.SignTypes.None;
		this.schDeliver.Scheduler = item;
		this.schDeliver.Size = new System.Drawing.Size(628, 58);
		this.schDeliver.TabIndex = 5;
		this.schReceipt.BackColor = System.Drawing.Color.Transparent;
		this.schReceipt.DeliveryOrderNo = global::Belmeren.dss.Business.DeliveryOrderNo.Receipt;
		this.schReceipt.Dock = System.Windows.Forms.DockStyle.Fill;
		this.schReceipt.Location = new System.Drawing.Point(4, 316);
		this.schReceipt.Margin = new System.Windows.Forms.Padding(0);
		this.schReceipt.Name = "schReceipt";
		this.schReceipt.ReviseMode = true;
		scheduler.ArrivalDate = null;
		scheduler.FinishDate = null;
		scheduler.Receiver = "";
		scheduler.Reserve = 0;
		scheduler.ScheduledDate = null;
		scheduler.Sex = Belmeren.dss.Business.ItemDef.Sex.None;
		scheduler.Sign = Belmeren.dss.Business.ItemDef.SignTypes.None;
		this.schReceipt.Scheduler = scheduler;
		this.schReceipt.Size = new System.Drawing.Size(628, 58);
		this.schReceipt.TabIndex = 2;
		this.schReceipt.ScheduleChanged += new Belmeren.dss.Business.ScheduleControl.ScheduleChangedEventHandler(this.OnReceiptScheduleChanged);
		this.stopInform.BackColor = System.Drawing.Color.Transparent;
		this.stopInform.Dock = System.Windows.Forms.DockStyle.Fill;
		this.stopInform.Location = new System.Drawing.Point(4, 374);
		this.stopInform.Margin = new System.Windows.Forms.Padding(0, 0, 0, 8);
		this.stopInform.Name = "stopInform";
		this.stopInform.Size = new System.Drawing.Size(628, 142);
		this.stopInform.TabIndex = 3;
		this.stopInform.CountChanged += new Belmeren.dss.Business.StopAtInformControl.CountChangedEventHandler(this.OnStopAtCountChanged);
		this.Payment.BackColor = System.Drawing.Color.Transparent;
		this.Payment.BackgroundImage = (System.Drawing.Image)resources.GetObject("Payment.BackgroundImage");
		this.Payment.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
		this.Payment.Dock = System.Windows.Forms.DockStyle.Fill;
		this.Payment.Location = new System.Drawing.Point(640, 148);
		this.Payment.Margin = new System.Windows.Forms.Padding(0);
		this.Payment.Name = "Payment";
		this.tlpMain.SetRowSpan(this.Payment, 2);
		this.Payment.Size = new System.Drawing.Size(628, 168);
		this.Payment.TabIndex = 7;
		this.charge.BackColor = System.Drawing.Color.WhiteSmoke;
		this.charge.Dock = System.Windows.Forms.DockStyle.Fill;
		this.charge.IsReadOnly = false;
		this.charge.IsSalesReadOnly = false;
		this.charge.IsSelected = false;
		this.charge.Location = new System.Drawing.Point(643, 377);
		this.charge.Name = "charge";
		this.charge.OperatorInfo = null;
		this.tlpMain.SetRowSpan(this.charge, 3);
		this.charge.Size = new System.Drawing.Size(622, 350);
		this.charge.TabIndex = 8;
		this.charge.UseHomeDelivery = false;
		this.charge.ChargeChanged += new Belmeren.dss.Business.ChargeControl.ChargeChangedEventHandler(this.OnChargeChanged);
		this.charge.SelectedChanged += new Belmeren.dss.Business.ChargeControl.SelectedChangedEventHandler(this.OnPatternSelectedChanged);
		this.tlpHeader.ColumnCount = 16;
		this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8f));
		this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 65f));
		this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140f));
		this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 65f));
		this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90f));
		this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 65f));
		this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70f));
		this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75f));
		this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 115f));
		this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60f));
		this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100f));
		this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80f));
		this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 115f));
		this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60f));
		this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75f));
		this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8f));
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
		this.tlpHeader.Dock = System.Windows.Forms.DockStyle.Fill;
		this.tlpHeader.Location = new System.Drawing.Point(0, 6);
		this.tlpHeader.Margin = new System.Windows.Forms.Padding(0);
		this.tlpHeader.Name = "tlpHeader";
		this.tlpHeader.RowCount = 1;
		this.tlpHeader.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100f));
		this.tlpHeader.Size = new System.Drawing.Size(1274, 22);
		this.tlpHeader.TabIndex = 0;
		this.lblUpdaterName.BackColor = System.Drawing.Color.AliceBlue;
		this.lblUpdaterName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lblUpdaterName.Dock = System.Windows.Forms.DockStyle.Fill;
		this.lblUpdaterName.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.lblUpdaterName.Location = new System.Drawing.Point(1191, 0);
		this.lblUpdaterName.Margin = new System.Windows.Forms.Padding(0);
		this.lblUpdaterName.Name = "lblUpdaterName";
		this.lblUpdaterName.Size = new System.Drawing.Size(75, 22);
		this.lblUpdaterName.TabIndex = 11;
		this.lblUpdaterName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		this.lblUpdater.AutoSize = true;
		this.lblUpdater.Dock = System.Windows.Forms.DockStyle.Fill;
		this.lblUpdater.Location = new System.Drawing.Point(1131, 0);
		this.lblUpdater.Margin = new System.Windows.Forms.Padding(0, 0, 6, 0);
		this.lblUpdater.Name = "lblUpdater";
		this.lblUpdater.Size = new System.Drawing.Size(54, 22);
		this.lblUpdater.TabIndex = 10;
		this.lblUpdater.Text = "更新者";
		this.lblUpdater.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
		this.lblDateUpdate.BackColor = System.Drawing.Color.AliceBlue;
		this.lblDateUpdate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lblDateUpdate.Dock = System.Windows.Forms.DockStyle.Fill;
		this.lblDateUpdate.Location = new System.Drawing.Point(1016, 0);
		this.lblDateUpdate.Margin = new System.Windows.Forms.Padding(0);
		this.lblDateUpdate.Name = "lblDateUpdate";
		this.lblDateUpdate.Size = new System.Drawing.Size(115, 22);
		this.lblDateUpdate.TabIndex = 9;
		this.lblDateUpdate.Text = "2024/12/31 12:00";
		this.lblDateUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		this.lblUpdateDate.AutoSize = true;
		this.lblUpdateDate.Dock = System.Windows.Forms.DockStyle.Fill;
		this.lblUpdateDate.Location = new System.Drawing.Point(936, 0);
		this.lblUpdateDate.Margin = new System.Windows.Forms.Padding(0, 0, 6, 0);
		this.lblUpdateDate.Name = "lblUpdateDate";
		this.lblUpdateDate.Size = new System.Drawing.Size(74, 22);
		this.lblUpdateDate.TabIndex = 8;
		this.lblUpdateDate.Text = "更新日時";
		this.lblUpdateDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
		this._dateAccount.AlternateText.DisplayNull.Text = " ";
		this._dateAccount.AlternateText.Null.Text = " ";
		this._dateAccount.BackColor = System.Drawing.Color.AliceBlue;
		this._dateAccount.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
		dateLiteralDisplayField.Text = "/";
		dateLiteralDisplayField2.Text = "/";
		dateLiteralDisplayField3.Text = " (";
		dateWeekdayDisplayField.Pattern = GrapeCity.Win.Editors.WeekdayPattern.Short;
		dateLiteralDisplayField4.Text = ")";
		this._dateAccount.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.DateDisplayField[8] { dateYearDisplayField, dateLiteralDisplayField, dateMonthDisplayField, dateLiteralDisplayField2, dateDayDisplayField, dateLiteralDisplayField3, dateWeekdayDisplayField, dateLiteralDisplayField4 });
		this._dateAccount.DisplayFormat = "";
		this._dateAccount.Dock = System.Windows.Forms.DockStyle.Fill;
		this._dateAccount.FieldName = null;
		this._dateAccount.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
		this._dateAccount.FocusBackColor = System.Drawing.Color.Empty;
		this._dateAccount.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this._dateAccount.HighlightText = GrapeCity.Win.Editors.HighlightText.All;
		this._dateAccount.ImeMode = System.Windows.Forms.ImeMode.Disable;
		this._dateAccount.Location = new System.Drawing.Point(579, 1);
		this._dateAccount.Margin = new System.Windows.Forms.Padding(1);
		this._dateAccount.Name = "_dateAccount";
		this._dateAccount.Padding = new System.Windows.Forms.Padding(4, 1, 1, 1);
		this._dateAccount.ReadOnly = true;
		this._dateAccount.Size = new System.Drawing.Size(113, 20);
		this._dateAccount.TabIndex = 7;
		this._dateAccount.TabStop = false;
		this._dateAccount.Value = new System.DateTime(2009, 1, 2, 0, 0, 0, 0);
		this._dateAccount.ValueChanged += new System.EventHandler(this.OnDateAccountChanged);
		this.dateRegist.AlternateText.DisplayNull.Text = " ";
		this.dateRegist.AlternateText.Null.Text = " ";
		this.dateRegist.BackColor = System.Drawing.Color.AliceBlue;
		this.dateRegist.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
		dateYearDisplayField2.ShowLeadingZero = true;
		dateLiteralDisplayField5.Text = "/";
		dateMonthDisplayField2.ShowLeadingZero = true;
		dateLiteralDisplayField6.Text = "/";
		dateDayDisplayField2.ShowLeadingZero = true;
		dateLiteralDisplayField7.Text = " (";
		dateWeekdayDisplayField2.Pattern = GrapeCity.Win.Editors.WeekdayPattern.Short;
		dateLiteralDisplayField8.Text = ") ";
		dateLiteralDisplayField9.Text = ":";
		dateMinuteDisplayField.ShowLeadingZero = true;
		this.dateRegist.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.DateDisplayField[11]
		{
			dateYearDisplayField2,
			dateLiteralDisplayField5,
			dateMonthDisplayField2,
			dateLiteralDisplayField6,
			dateDayDisplayField2,
			dateLiteralDisplayField7,
			dateWeekdayDisplayField2,
			dateLiteralDisplayField8,
			dateHourDisplayField,
			dateLiteralDisplayField9,
			dateMinuteDisplayField
		});
		this.dateRegist.DisplayFormat = "";
		this.dateRegist.Dock = System.Windows.Forms.DockStyle.Fill;
		this.dateRegist.FieldName = null;
		this.dateRegist.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
		this.dateRegist.FocusBackColor = System.Drawing.Color.Empty;
		this.dateRegist.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.dateRegist.HighlightText = GrapeCity.Win.Editors.HighlightText.All;
		this.dateRegist.ImeMode = System.Windows.Forms.ImeMode.Disable;
		this.dateRegist.Location = new System.Drawing.Point(74, 1);
		this.dateRegist.Margin = new System.Windows.Forms.Padding(1);
		this.dateRegist.Name = "dateRegist";
		this.dateRegist.Padding = new System.Windows.Forms.Padding(4, 1, 1, 1);
		this.dateRegist.ReadOnly = true;
		this.dateRegist.Size = new System.Drawing.Size(138, 20);
		this.dateRegist.TabIndex = 1;
		this.dateRegist.TabStop = false;
		this.dateRegist.Value = new System.DateTime(2009, 1, 2, 0, 0, 0, 0);
		this.dateRegist.ValueChanged += new System.EventHandler(this.OnDateRegistChanged);
		this.txtOrderCode.BackColor = System.Drawing.Color.AliceBlue;
		this.txtOrderCode.Dock = System.Windows.Forms.DockStyle.Fill;
		this.txtOrderCode.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.txtOrderCode.ImeMode = System.Windows.Forms.ImeMode.Disable;
		this.txtOrderCode.Location = new System.Drawing.Point(279, 1);
		this.txtOrderCode.Margin = new System.Windows.Forms.Padding(1);
		this.txtOrderCode.Name = "txtOrderCode";
		this.txtOrderCode.ReadOnly = true;
		this.txtOrderCode.Size = new System.Drawing.Size(88, 19);
		this.txtOrderCode.TabIndex = 3;
		this.txtOrderCode.TabStop = false;
		this.lblStatus.AutoSize = true;
		this.lblStatus.Dock = System.Windows.Forms.DockStyle.Fill;
		this.lblStatus.Location = new System.Drawing.Point(371, 0);
		this.lblStatus.Name = "lblStatus";
		this.lblStatus.Size = new System.Drawing.Size(59, 22);
		this.lblStatus.TabIndex = 4;
		this.lblStatus.Text = "伝票状態";
		this.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
		this.lblStatusName.AutoSize = true;
		this.lblStatusName.BackColor = System.Drawing.Color.AliceBlue;
		this.lblStatusName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lblStatusName.Dock = System.Windows.Forms.DockStyle.Fill;
		this.lblStatusName.Location = new System.Drawing.Point(433, 0);
		this.lblStatusName.Margin = new System.Windows.Forms.Padding(0);
		this.lblStatusName.Name = "lblStatusName";
		this.lblStatusName.Size = new System.Drawing.Size(70, 22);
		this.lblStatusName.TabIndex = 5;
		this.lblStatusName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		this._lblAccountDate.AutoSize = true;
		this._lblAccountDate.Dock = System.Windows.Forms.DockStyle.Fill;
		this._lblAccountDate.Location = new System.Drawing.Point(506, 0);
		this._lblAccountDate.Name = "_lblAccountDate";
		this._lblAccountDate.Size = new System.Drawing.Size(69, 22);
		this._lblAccountDate.TabIndex = 6;
		this._lblAccountDate.Text = "請求基準日";
		this._lblAccountDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
		this.lblBranch.AutoSize = true;
		this.lblBranch.Dock = System.Windows.Forms.DockStyle.Fill;
		this.lblBranch.Location = new System.Drawing.Point(696, 0);
		this.lblBranch.Name = "lblBranch";
		this.lblBranch.Size = new System.Drawing.Size(54, 22);
		this.lblBranch.TabIndex = 12;
		this.lblBranch.Text = "営業所";
		this.lblBranch.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
		this.cboBranch.DisplayMember = "Name";
		this.cboBranch.ValueMember = "Id";
		this.cboBranch.Dock = System.Windows.Forms.DockStyle.Fill;
		this.cboBranch.DropDownHeight = 600;
		this.cboBranch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.cboBranch.FieldName = null;
		this.cboBranch.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
		this.cboBranch.FormattingEnabled = true;
		this.cboBranch.IntegralHeight = false;
		this.cboBranch.ItemID = null;
		this.cboBranch.Location = new System.Drawing.Point(753, 0);
		this.cboBranch.Margin = new System.Windows.Forms.Padding(0);
		this.cboBranch.Name = "cboBranch";
		this.cboBranch.Size = new System.Drawing.Size(183, 20);
		this.cboBranch.TabIndex = 13;
		this.dwnRegDate.Name = "dwnRegDate";
		this.tmrRegist.Interval = 1000;
		this.tmrRegist.Tick += new System.EventHandler(this.OnTimerTick);
		base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
		this.BackColor = System.Drawing.Color.WhiteSmoke;
		base.ClientSize = new System.Drawing.Size(1274, 904);
		base.Controls.Add(this.tblBase);
		base.MaximizeBox = true;
		base.MinimizeBox = true;
		base.Name = "OrderForm";
		this.Text = "伝票登録";
		((global::System.ComponentModel.ISupportInitialize)this.txtCarNumber2).EndInit();
		((global::System.ComponentModel.ISupportInitialize)this.txtNoteOrder).EndInit();
		((global::System.ComponentModel.ISupportInitialize)this.txtNoteAccount).EndInit();
		((global::System.ComponentModel.ISupportInitialize)this.txtCarNumber).EndInit();
		((global::System.ComponentModel.ISupportInitialize)this._dateAccount).EndInit();
		((global::System.ComponentModel.ISupportInitialize)this.dateRegist).EndInit();
		this.tblBase.ResumeLayout(false);
		this.tlpCommands.ResumeLayout(false);
		this.tlpBottom.ResumeLayout(false);
		this.tblRider.ResumeLayout(false);
		this.tblRider.PerformLayout();
		this.tblNote.ResumeLayout(false);
		this.tblNote.PerformLayout();
		this.tlpMain.ResumeLayout(false);
		this.tlpHeader.ResumeLayout(false);
		this.tlpHeader.PerformLayout();
		this.ResumeLayout(false);
	}
}
}
