/*
 * Shows and edits one customer (prefecture, address, sub-address, kana, name, phone, branch,
 * department, person, note and optional packing data) as one panel of an order screen, with
 * colours, buttons and layout chosen by CustomerType and EditType. Data comes in through SetData*,
 * SetCustomerInfo or a search, which replace or fill the _Customer model and push its values to
 * the boxes through OnCopied. SetData* and a search hit also take a _mirrorCustomer snapshot.
 * SetCustomer and the Customer getter copy the boxes back. SetEditState sets the Is* properties,
 * whose PropertyChanged drives bindings on the child controls. Fixing validates, compares with the
 * snapshot, checks for duplicates and copies the result into linked panels.
 */
#define TRACE
using GrapeCity.Win.Editors;
using Microsoft.VisualBasic.CompilerServices;
using MySql.Data.MySqlClient;
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Windows.Forms.Integration;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.dss.Map;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Order2.Properties;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Controls2.Common;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;
using GrapeCity.Win.Editors.Fields;

namespace Belmeren.Mivetia.Order2
{
    /// <summary>
    /// The control implements INotifyPropertyChanged for its own use: the bindings made in
    /// AddDataBindings read this control's Is* and caption properties, so raising PropertyChanged
    /// is how the state methods reach the child buttons and boxes.
    /// </summary>
    [ToolboxItem(true), Description("顧客情報を表示・設定するコントロールです。"), ToolboxBitmap(typeof(Control)), DesignerGenerated]
    public sealed class CustomerControl : UserControl, INotifyPropertyChanged, ICustomerControl
    {
        /// <summary>
        /// Raised by OnMenuCustomerClick after the customer edit dialog returns OK. The args carry
        /// the reloaded customer's Id and this panel's edit state.
        /// </summary>
        public delegate void AfterEditorEventHandler(object sender, CustomerEventArgs e);

        /// <summary>
        /// Raised by OnChanged, which the fix button runs when the panel is in the Fixed state. The
        /// args carry the current customer Id and state.
        /// </summary>
        public delegate void ChangedEventHandler(object sender, CustomerEventArgs e);

        /// <summary>
        /// Raised only after the user confirms the clear prompt and the panel has been cleared and
        /// set to the editing state.
        /// </summary>
        public delegate void ClearedEventHandler(object sender, EventArgs e);

        /// <summary>
        /// Raised from OnCustomerChanged when the model reports a change, and once more by
        /// OnMenuCustomerClick after an edit is saved.
        /// </summary>
        public delegate void CustomerChangedEventHandler(object sender, CustomerEventArgs e);

        /// <summary>
        /// Raised after every search button click, whether or not a customer was chosen. The sender
        /// passed on is the button, not this control.
        /// </summary>
        public delegate void CustomerSelectedEventHandler(object sender, EventArgs e);

        /// <summary>
        /// Raised at the end of OnFixed, after validation, the duplicate check and CopyToNext have
        /// all passed.
        /// </summary>
        public delegate void FixedEventHandler(object sender, CustomerEventArgs e);

        /// <summary>
        /// Snapshot of the customer as it was loaded or copied in. OnFixed compares the model with
        /// it through BusinessEqual to decide whether a loaded customer was edited.
        /// </summary>
        private Customer __mirrorCustomer;

        /// <summary>
        /// Both flags are read once in the constructor from system settings. They decide label
        /// colours, the order of the name and kana rows, and which box ignores Enter.
        /// </summary>
        private readonly bool _requiredCustomerKana;

        private readonly bool _requiredCustomerName;

        /// <summary>
        /// Bound to the fix button's Text in AddDataBindings. The state methods set it to the
        /// caption that fits each state.
        /// </summary>
        private string _FixButtonCaption;

        /// <summary>
        /// Bound to the address search button's Enabled. The IsEditable setter is the usual writer.
        /// </summary>
        private bool _IsButtonAddressEnabled;

        /// <summary>
        /// Not bound to any control. Its setter recomputes IsButtonAddressEnabled each time it is
        /// assigned.
        /// </summary>
        private bool _IsEditable;

        /// <summary>
        /// Bound to the fix button's Enabled. Only SetEditStateToStarted sets it to false.
        /// </summary>
        private bool _IsOperation;

        /// <summary>
        /// Bound to ReadOnly on the prefecture combo and eight text boxes. The note box and the
        /// packing editors are not bound and are set directly by each state method.
        /// </summary>
        private bool _IsReadOnly;

        /// <summary>
        /// When true, SetCustomerType never places the packing table, even if packing is turned on.
        /// </summary>
        private bool _IsRegular;

        /// <summary>
        /// Bound to Enabled on the same-as-client box and on the search and clear buttons.
        /// </summary>
        private bool _IsSelected;

        /// <summary>
        /// Bound to Visible on the search and clear buttons. Only the reference view sets it to
        /// false.
        /// </summary>
        private bool _IsVisible;

        /// <summary>
        /// The customer model shown by the panel. It is reached through the _Customer property so
        /// that event wiring follows each replacement.
        /// </summary>
        private Customer __Customer;

        /// <summary>
        /// The panel's role. It chooses colours, the title image, which buttons show, the order
        /// slot and whether packing fields are stored.
        /// </summary>
        private CustomerType _customerType;

        /// <summary>
        /// Assigned only in SetEditState, which also runs the matching layout method and refreshes
        /// the tooltips.
        /// </summary>
        private EditState _EditState;

        /// <summary>
        /// Add for a new order and Modify for a stored one. It changes label colours, which panels
        /// copy data forward, and which validation failures stop fixing.
        /// </summary>
        private EditType _EditType;

        /// <summary>
        /// Written by ValidateInput with the validator's message and shown by OnFixed when
        /// validation fails.
        /// </summary>
        private string _ErrorMessage;

        /// <summary>
        /// Passed on to the address validator, the search windows and the customer edit form.
        /// </summary>
        private OperatorInfo _OperatorInfo;

        private IContainer components;

        private TableLayoutPanel tblBase;

        private ExGcTextBox txtTel;

        private Label lblAddress;

        private Label lblCustomerKana;

        private Label lblCustomerName;

        private Label lblBlanch;

        private Label lblNote;

        private Label lblTel;

        private ExButton btnFind;

        private ExButton btnFix;

        private ExButton btnClear;

        private ExGcTextBox txtPost;

        private Label lblPost;

        private Label lblPerson;

        private ExGcTextBox txtPerson;

        private Panel pnlLeft;

        private ToolTip ToolTip1;

        private TableLayoutPanel tlpRight;

        /// <summary>
        /// The same-as-client box. Ticking it copies ClientControl's customer and fixes this panel.
        /// </summary>
        private CheckBox chkRequest;

        private Label lblType;

        /// <summary>
        /// Context menu for the whole panel and the packing table. It holds the customer edit item,
        /// which is enabled only for a registered customer.
        /// </summary>
        private ContextMenuStrip contextMenuCustomer;

        private ToolStripMenuItem menuItemCustomer;

        internal GcIme GcIme1;

        private ExGcTextBox txtSubAddress;

        internal GcShortcut GcShortcut1;

        private TableLayoutPanel tlpAddress;

        private ExGcTextBox txtAddress;

        private BizComboBox cboPrefectures;

        private SearchButton btnAddress;

        private ExGcTextBox txtCustomerKana;

        private ExGcTextBox txtCustomerName;

        private ExGcTextBox txtBranch;

        private ExGcTextBox txtNote;

        private Label lblCustomerCode;

        /// <summary>
        /// Created by the designer but not placed in tblBase there. SetCustomerType adds it to the
        /// note row only for recipient, delivery and stop-over panels with packing turned on.
        /// </summary>
        internal TableLayoutPanel tblPacking;

        internal BizComboBox cboPackings;

        private ExGcNumber numPackingCount;

        private ExGcNumber numWeight;

        /// <summary>
        /// Each accessor takes a lock on this instance through MethodImplOptions.Synchronized. The
        /// lock covers a single read or write only.
        /// </summary>
        private Customer _mirrorCustomer
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return this.__mirrorCustomer;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this.__mirrorCustomer = value;
            }
        }

        /// <summary>
        /// Read once when the type is first used and shared by every panel. It is the neutral label
        /// background for non-billing types and for unhighlighted labels.
        /// </summary>
        private static readonly Color _inactiveCaptionText = OrderBackColor.InactiveCaptionText();

        private Color GetBackColor(CustomerType customerType)
        {
            // Billing labels use a peach background and all other types use the inactive caption
            // colour, so panels can be told apart.
            return customerType == CustomerType.Account ? Color.PeachPuff : _inactiveCaptionText;
        }

        /// <summary>
        /// Called from OnLoad. It gives all four buttons the same WhiteSmoke back colour, including
        /// the address button, whose designer colour is the system control colour.
        /// </summary>
        private void SetButtonBackColor()
        {
            this.btnAddress.UseVisualStyleBackColor = true;
            this.btnFind.UseVisualStyleBackColor = true;
            this.btnClear.UseVisualStyleBackColor = true;
            this.btnFix.UseVisualStyleBackColor = true;
            this.btnAddress.BackColor = Color.WhiteSmoke;
            this.btnFind.BackColor = Color.WhiteSmoke;
            this.btnClear.BackColor = Color.WhiteSmoke;
            this.btnFix.BackColor = Color.WhiteSmoke;
        }

        /// <summary>
        /// Add-state colours for a billing panel. Address and telephone turn red on peach only when
        /// updated customer info is validated, and kana and name turn red only when they are
        /// required.
        /// </summary>
        private void SetColorAccount()
        {
            this.lblCustomerCode.ForeColor = Color.Firebrick;
            this.lblAddress.BackColor = Color.PeachPuff;
            this.lblTel.BackColor = Color.PeachPuff;
            this.lblAddress.ForeColor = SystemColors.WindowText;
            this.lblTel.ForeColor = SystemColors.WindowText;
            if (SystemInfo.IsValidateUpdateCustomerInfo)
            {
                this.lblAddress.ForeColor = Color.Firebrick;
                this.lblTel.ForeColor = Color.Firebrick;
            }
            this.lblCustomerKana.BackColor = Color.PeachPuff;
            if (this._requiredCustomerKana)
            {
                this.lblCustomerKana.ForeColor = Color.Firebrick;
            }
            else
            {
                this.lblCustomerKana.ForeColor = SystemColors.WindowText;
            }
            this.lblCustomerName.BackColor = Color.PeachPuff;
            if (this._requiredCustomerName)
            {
                this.lblCustomerName.ForeColor = Color.Firebrick;
                return;
            }
            this.lblCustomerName.ForeColor = SystemColors.WindowText;
        }

        /// <summary>
        /// Add-state colours for a client panel. In the reference view everything is neutral.
        /// Otherwise name and kana follow SetColorCustomerName, and address and telephone are
        /// highlighted when updated customer info is validated.
        /// </summary>
        private void SetColorClient()
        {
            this.lblAddress.BackColor = _inactiveCaptionText;
            this.lblAddress.ForeColor = SystemColors.WindowText;
            this.lblTel.BackColor = _inactiveCaptionText;
            this.lblTel.ForeColor = SystemColors.WindowText;
            if (this._EditState == EditState.Reference)
            {
                this.lblCustomerKana.BackColor = _inactiveCaptionText;
                this.lblCustomerKana.ForeColor = SystemColors.WindowText;
                this.lblCustomerName.BackColor = _inactiveCaptionText;
                this.lblCustomerName.ForeColor = SystemColors.WindowText;
            }
            else
            {
                this.SetColorCustomerName();
                if (SystemInfo.IsValidateUpdateCustomerInfo)
                {
                    this.lblAddress.BackColor = Color.PeachPuff;
                    this.lblAddress.ForeColor = Color.Firebrick;
                    this.lblTel.BackColor = Color.PeachPuff;
                    this.lblTel.ForeColor = Color.Firebrick;
                }
            }
        }

        /// <summary>
        /// Required fields get red text on peach. In Modify mode the name is highlighted even when
        /// it is not required. For example, a delivery panel in Add mode with neither field
        /// required shows both labels in the neutral colour.
        /// </summary>
        private void SetColorCustomerName()
        {
            if (this._requiredCustomerKana)
            {
                this.lblCustomerKana.BackColor = Color.PeachPuff;
                this.lblCustomerKana.ForeColor = Color.Firebrick;
            }
            else
            {
                this.lblCustomerKana.BackColor = this.GetBackColor(this._customerType);
                this.lblCustomerKana.ForeColor = SystemColors.WindowText;
            }
            if (this._requiredCustomerName)
            {
                this.lblCustomerName.BackColor = Color.PeachPuff;
                this.lblCustomerName.ForeColor = Color.Firebrick;
                return;
            }
            if (this._EditType == EditType.Modify)
            {
                this.lblCustomerName.BackColor = Color.PeachPuff;
                this.lblCustomerName.ForeColor = Color.Firebrick;
                return;
            }
            this.lblCustomerName.BackColor = this.GetBackColor(this._customerType);
            this.lblCustomerName.ForeColor = SystemColors.WindowText;
        }

        /// <summary>
        /// Add-state colours for a delivery panel. Name and kana are neutral, and the address and
        /// telephone backgrounds keep what SetControlColor set. Only the telephone text colour is
        /// reset here.
        /// </summary>
        private void SetColorDeliver()
        {
            this.lblTel.ForeColor = SystemColors.WindowText;
            this.lblCustomerKana.BackColor = _inactiveCaptionText;
            this.lblCustomerKana.ForeColor = SystemColors.WindowText;
            this.lblCustomerName.BackColor = _inactiveCaptionText;
            this.lblCustomerName.ForeColor = SystemColors.WindowText;
        }

        /// <summary>
        /// Add-state colours for a recipient panel. The reference view is neutral. Otherwise name
        /// and kana follow the required-field rule, and the telephone text stays plain either way.
        /// </summary>
        private void SetColorReceipt()
        {
            if (this._EditState == EditState.Reference)
            {
                this.lblCustomerKana.BackColor = _inactiveCaptionText;
                this.lblCustomerKana.ForeColor = SystemColors.WindowText;
                this.lblCustomerName.BackColor = _inactiveCaptionText;
                this.lblCustomerName.ForeColor = SystemColors.WindowText;
            }
            else
            {
                this.SetColorCustomerName();
            }
            this.lblTel.ForeColor = SystemColors.WindowText;
        }

        /// <summary>
        /// Add-state colours for a stop-over panel. The address label is highlighted only when
        /// delivery info is validated and the panel is not in the reference view.
        /// </summary>
        private void SetColorStopAt()
        {
            if (this._EditState == EditState.Reference || !SystemInfo.IsValidateDeliverInfo)
            {
                this.lblAddress.BackColor = _inactiveCaptionText;
                this.lblAddress.ForeColor = SystemColors.WindowText;
                this.lblCustomerKana.BackColor = _inactiveCaptionText;
                this.lblCustomerKana.ForeColor = SystemColors.WindowText;
                this.lblCustomerName.BackColor = _inactiveCaptionText;
                this.lblCustomerName.ForeColor = SystemColors.WindowText;
            }
            else
            {
                this.lblAddress.BackColor = Color.PeachPuff;
                this.lblAddress.ForeColor = Color.Firebrick;
                this.SetColorCustomerName();
            }
            this.lblTel.ForeColor = SystemColors.WindowText;
        }

        /// <summary>
        /// Repaints the panel for a type and the current EditType. The background image and six
        /// labels are first reset to the type's neutral look. Modify mode then applies its own
        /// highlight rules, and Add mode hands off to one SetColor* method per type. Layout is
        /// suspended so every early return still reaches ResumeLayout in finally.
        /// </summary>
        private void SetControlColor(CustomerType customerType)
        {
            try
            {
                this.SuspendLayout();
                if (customerType == CustomerType.Account)
                {
                    // Billing panels get their own background image. Every other type shares the
                    // image the designer set.
                    this.tblBase.BackgroundImage = Properties.Resources.order_bg002;
                }
                else
                {
                    this.tblBase.BackgroundImage = Properties.Resources.order_bg001;
                }
                this.tblBase.BackgroundImageLayout = ImageLayout.Stretch;
                this.lblAddress.BackColor = this.GetBackColor(customerType);
                this.lblBlanch.BackColor = this.GetBackColor(customerType);
                this.lblTel.BackColor = this.GetBackColor(customerType);
                this.lblPost.BackColor = this.GetBackColor(customerType);
                this.lblPerson.BackColor = this.GetBackColor(customerType);
                this.lblNote.BackColor = this.GetBackColor(customerType);
                // The code label goes back to navy first. Only billing panels turn it red again,
                // in the Modify branch below or in SetColorAccount.
                this.lblCustomerCode.ForeColor = Color.Navy;
                if (this._EditType == EditType.Modify)
                {
                    // When delivery details are not enforced, recipient, delivery and stop-over
                    // panels keep only the neutral colours set above.
                    if (SystemInfo.HasInstance && !SystemInfo.IsValidateDeliverInfo && (this.CustomerType == CustomerType.Deliver || this.CustomerType == CustomerType.Receipt || this.CustomerType == CustomerType.StopAt))
                    {
                        return;
                    }
                    this.SetColorCustomerName();
                    if (customerType == CustomerType.Account)
                    {
                        this.lblCustomerCode.ForeColor = Color.Firebrick;
                    }
                    // Recipient, delivery and stop-over panels in Modify mode get red address and
                    // telephone labels only when updated customer info is validated. Otherwise
                    // they are set back to neutral explicitly.
                    CustomerType customerType2 = customerType;
                    if (customerType2 == CustomerType.Receipt || customerType2 == CustomerType.Deliver || customerType2 == CustomerType.StopAt)
                    {
                        if (SystemInfo.IsValidateUpdateCustomerInfo)
                        {
                            this.lblAddress.BackColor = Color.PeachPuff;
                            this.lblAddress.ForeColor = Color.Firebrick;
                            this.lblTel.BackColor = Color.PeachPuff;
                            this.lblTel.ForeColor = Color.Firebrick;
                            return;
                        }
                        this.lblAddress.BackColor = _inactiveCaptionText;
                        this.lblAddress.ForeColor = SystemColors.WindowText;
                        this.lblTel.BackColor = _inactiveCaptionText;
                        this.lblTel.ForeColor = SystemColors.WindowText;
                        return;
                    }
                    // Client and billing panels in Modify mode reach this check. When it is off,
                    // their address and telephone keep the neutral colours set above.
                    if (SystemInfo.IsValidateUpdateCustomerInfo)
                    {
                        this.lblAddress.BackColor = Color.PeachPuff;
                        this.lblTel.BackColor = Color.PeachPuff;
                        this.lblAddress.ForeColor = Color.Firebrick;
                        this.lblTel.ForeColor = Color.Firebrick;
                        return;
                    }
                }
                else
                {
                    // Add mode, and any EditType other than Modify, picks the per-type colour
                    // method. An unlisted type keeps only the neutral base colours.
                    switch (customerType)
                    {
                        case CustomerType.Client:
                            this.SetColorClient();
                            return;
                        case CustomerType.Receipt:
                            this.SetColorReceipt();
                            return;
                        case CustomerType.Deliver:
                            this.SetColorDeliver();
                            return;
                        case CustomerType.StopAt:
                            this.SetColorStopAt();
                            return;
                        case CustomerType.Account:
                            this.SetColorAccount();
                            break;
                        default:
                            return;
                    }
                }
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        public event AfterEditorEventHandler AfterEditor;

        public event ChangedEventHandler Changed;

        public event ClearedEventHandler Cleared;

        public event CustomerChangedEventHandler CustomerChanged;

        public event CustomerSelectedEventHandler CustomerSelected;

        public event FixedEventHandler Fixed;

        /// <summary>
        /// Builds the panel in a fixed order: both models, the paint styles, the designer layout,
        /// the setting-driven format and code label, then the required-field flags and row order. A
        /// design-time host stops before any setting is read.
        /// </summary>
        public CustomerControl()
        {
            // _Customer is assigned through its property, so CopyEvent and CustomerChanged are
            // wired to this control from the start.
            this._mirrorCustomer = new Customer();
            this._Customer = new Customer();
            // These styles make the control paint itself in one buffered pass.
            base.SetStyle(ControlStyles.UserPaint, true);
            base.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            base.SetStyle(ControlStyles.DoubleBuffer, true);
            this.InitializeComponent();
            // Without a loaded system configuration, the kana format and the code label keep their
            // designer settings.
            if (SystemInfo.HasInstance)
            {
                this.txtCustomerKana.Format = SystemInfo.GcTextKanaFormat;
                this.lblCustomerCode.Visible = SystemInfo.IsShowCustomerCode;
            }
            // The address row stays hidden until OnLoad has filled the prefecture list.
            this.tlpAddress.Visible = false;
            // The model gets a reference back to this control.
            this._Customer.Parent = this;
            if (DesignerInfo.IsDesignMode())
            {
                return;
            }
            // These flags are read after the design-mode check, so the designer never needs
            // SystemInfo. They are readonly, which lets a panel keep the layout chosen at
            // creation.
            this._requiredCustomerKana = Conversions.ToBoolean(SystemInfo.Value("RequiredCustomerKana"));
            this._requiredCustomerName = Conversions.ToBoolean(SystemInfo.Value("RequiredCustomerName"));
            // This runs after the flags are read, because it moves rows only when the name is
            // required.
            this.SetCustomerName();
        }

        /// <summary>
        /// IsRegular is set after the default constructor has finished. It affects the layout only
        /// the next time SetCustomerType runs, that is when CustomerType changes.
        /// </summary>
        public CustomerControl(bool isRegular) : this()
        {
            this.IsRegular = isRegular;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// The handler is copied to a local first, so a handler removed between the null check and
        /// the call cannot cause a null call. Every binding on this control listens here.
        /// </summary>
        private void RaisePropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler propertyChangedEvent = this.PropertyChanged;
            if (propertyChangedEvent != null)
            {
                propertyChangedEvent(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        /// <summary>
        /// An equal caption raises no notification, so the bound button text is rewritten only on a
        /// real change.
        /// </summary>
        public string FixButtonCaption
        {
            [DebuggerNonUserCode]
            get
            {
                return this._FixButtonCaption;
            }
            set
            {
                if (object.Equals(this._FixButtonCaption, value))
                {
                    return;
                }
                this._FixButtonCaption = value;
                this.RaisePropertyChanged("FixButtonCaption");
            }
        }

        public bool IsButtonAddressEnabled
        {
            get
            {
                return this._IsButtonAddressEnabled;
            }
            set
            {
                if (this._IsButtonAddressEnabled == value)
                {
                    return;
                }
                this._IsButtonAddressEnabled = value;
                this.RaisePropertyChanged("IsButtonAddressEnabled");
            }
        }

        /// <summary>
        /// Unlike its siblings, this setter has no equality check. Every assignment raises the
        /// notification and recomputes whether the address search may be used.
        /// </summary>
        public bool IsEditable
        {
            [DebuggerNonUserCode]
            get
            {
                return this._IsEditable;
            }
            set
            {
                this._IsEditable = value;
                this.RaisePropertyChanged("IsEditable");
                if (SystemInfo.IsCustomerLocked)
                {
                    // When customers are locked, only an unregistered customer may search
                    // addresses, whatever IsEditable is. Reading Customer here also copies the
                    // boxes into the model.
                    this.IsButtonAddressEnabled = (this.Customer == null || this.Customer.Id == 0);
                    return;
                }
                this.IsButtonAddressEnabled = this._IsEditable;
            }
        }

        public bool IsOperation
        {
            [DebuggerNonUserCode]
            get
            {
                return this._IsOperation;
            }
            set
            {
                if (this._IsOperation == value)
                {
                    return;
                }
                this._IsOperation = value;
                this.RaisePropertyChanged("IsOperation");
            }
        }

        public bool IsReadOnly
        {
            [DebuggerNonUserCode]
            get
            {
                return this._IsReadOnly;
            }
            set
            {
                if (this._IsReadOnly == value)
                {
                    return;
                }
                this._IsReadOnly = value;
                this.RaisePropertyChanged("IsReadOnly");
            }
        }

        public bool IsRegular
        {
            get
            {
                return this._IsRegular;
            }
            set
            {
                if (this._IsRegular == value)
                {
                    return;
                }
                this._IsRegular = value;
                this.RaisePropertyChanged("IsRegular");
            }
        }

        public bool IsSelected
        {
            [DebuggerNonUserCode]
            get
            {
                return this._IsSelected;
            }
            set
            {
                if (this._IsSelected == value)
                {
                    return;
                }
                this._IsSelected = value;
                this.RaisePropertyChanged("IsSelected");
            }
        }

        public bool IsVisible
        {
            get
            {
                return this._IsVisible;
            }
            set
            {
                if (this._IsVisible == value)
                {
                    return;
                }
                this._IsVisible = value;
                this.RaisePropertyChanged("IsVisible");
            }
        }

        /// <summary>
        /// The billing panel that ClientToAccount and CopyToAccount write into. When it is null,
        /// both methods do nothing.
        /// </summary>
        [Category("TEN'Zカスタム情報"), Description("請求先の顧客コントロールを設定します。"), DefaultValue(typeof(CustomerControl), "(なし)")]
        public CustomerControl AccountControl { get; set; }

        /// <summary>
        /// AccountId, CompanyCode, CustomerCode and CustomerId read the model directly without
        /// SetCustomer. They reflect the last load, copy or fix, not text typed since.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int AccountId
        {
            get
            {
                return this._Customer.AccountId;
            }
        }

        /// <summary>
        /// Address, Branch, CustomerKana, CustomerName, Note, Post, SubAddress and Telephone read
        /// the boxes, so they show typed text before it reaches the model.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string Address
        {
            get
            {
                return this.txtAddress.Text;
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string Branch
        {
            get
            {
                return this.txtBranch.Text;
            }
        }

        /// <summary>
        /// The client panel that the same-as-client box copies from. When it is null, ticking the
        /// box does nothing.
        /// </summary>
        [Category("TEN'Zカスタム情報"), Description("依頼主の顧客コントロールを設定します。"), DefaultValue(typeof(CustomerControl), "(なし)")]
        public CustomerControl ClientControl { get; set; }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string CompanyCode
        {
            get
            {
                return this._Customer.CompanyCode;
            }
        }

        private Customer _Customer
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return this.__Customer;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                // The events are moved from the old Customer to the new one. A replaced customer
                // must not keep refreshing these boxes, and the new one must, because SetData and
                // SetCustomerInfo swap the object rather than fill it.
                Customer __Customer = this.__Customer;
                if (__Customer != null)
                {
                    __Customer.CopyEvent -= this.OnCopied;
                    __Customer.CustomerChanged -= this.OnCustomerChanged;
                }
                this.__Customer = value;
                __Customer = this.__Customer;
                if (__Customer != null)
                {
                    __Customer.CopyEvent += this.OnCopied;
                    __Customer.CustomerChanged += this.OnCustomerChanged;
                }
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Customer Customer
        {
            // This reads the boxes into the customer on every get, so callers always see what is
            // on screen. The getter therefore has side effects and must not be called while the
            // boxes hold partial data meant to be discarded.
            get
            {
                this.SetCustomer();
                return this._Customer;
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string CustomerCode
        {
            get
            {
                return this._Customer.Code;
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int CustomerId
        {
            get
            {
                return this._Customer.Id;
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string CustomerKana
        {
            [DebuggerNonUserCode]
            get
            {
                return this.txtCustomerKana.Text;
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string CustomerName
        {
            [DebuggerNonUserCode]
            get
            {
                return this.txtCustomerName.Text;
            }
        }

        [Category("TEN'Zカスタム情報"), Description("顧客検索画面の検索スタイルを設定します。"), DefaultValue(typeof(CustomerSearchStyle), "Type")]
        public CustomerSearchStyle CustomerSearchStyle { get; set; }

        /// <summary>
        /// Assigning the value the field already holds does nothing, so SetCustomerType, with its
        /// title image, colours, packing layout and order slot, runs only on a real change.
        /// </summary>
        [Category("TEN'Zカスタム情報"), Description("顧客の種別を取得または設定します。"), DefaultValue(typeof(CustomerType), "Client")]
        public CustomerType CustomerType
        {
            [DebuggerNonUserCode]
            get
            {
                return this._customerType;
            }
            set
            {
                if (this._customerType == value)
                {
                    return;
                }
                this._customerType = value;
                this.SetCustomerType();
            }
        }

        /// <summary>
        /// Read-only from outside. The state is changed only through SetEditState.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public EditState EditState
        {
            [DebuggerNonUserCode]
            get
            {
                return this._EditState;
            }
        }

        /// <summary>
        /// A change repaints the labels at once, because SetControlColor has different highlight
        /// rules for Add and Modify.
        /// </summary>
        [Category("TEN'Zカスタム情報"), Description("修正/確定状況を取得または設定します。"), DefaultValue(typeof(EditType), "Add")]
        public EditType EditType
        {
            [DebuggerNonUserCode]
            get
            {
                return this._EditType;
            }
            set
            {
                if (this._EditType == value)
                {
                    return;
                }
                this._EditType = value;
                this.SetControlColor(this._customerType);
            }
        }

        /// <summary>
        /// ValidateInput assigns the field directly, so the private setter below is not the path
        /// that normally stores the message.
        /// </summary>
        public string ErrorMessage
        {
            [DebuggerNonUserCode]
            get
            {
                if (this._ErrorMessage == null)
                {
                    return "";
                }
                return this._ErrorMessage;
            }
            private set
            {
                // Null and empty count as the same message, so assigning either one to the other
                // changes nothing.
                if((this._ErrorMessage ?? "") == (value ?? ""))
                {
                    return;
                }
                this._ErrorMessage = value;
            }
        }

        /// <summary>
        /// The prefecture text and the address are joined with no separator. For example,
        /// prefecture "P" and address "abc" give "Pabc". JustifyAddress sends this string to the
        /// map check.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string FullAddress
        {
            get
            {
                return this.cboPrefectures.Text + this.txtAddress.Text;
            }
        }

        /// <summary>
        /// Passed only to the list window used when CustomerSearchStyle is not Type.
        /// </summary>
        [Category("TEN'Zカスタム情報"), Description("顧客検索時に月極請求の顧客で絞り込むか取得または設定します。"), DefaultValue(typeof(bool), "False")]
        public bool IsCustomerSearchMonthly { get; set; }

        /// <summary>
        /// The panel that CopyToNext fills after this one is fixed on a new order.
        /// </summary>
        [Category("TEN'Zカスタム情報"), Description("次に操作対象となる顧客コントロールを設定します。"), DefaultValue(typeof(CustomerControl), "(なし)")]
        public CustomerControl NextControl { get; set; }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string Note
        {
            get
            {
                return this.txtNote.Text;
            }
        }

        /// <summary>
        /// The setter rejects null, but the getter returns null until a value has been assigned.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public OperatorInfo OperatorInfo
        {
            [DebuggerNonUserCode]
            get
            {
                return this._OperatorInfo;
            }
            set
            {
                if (value == null)
                {
                    throw new ArgumentNullException("value", "パラメーターにヌルの参照が渡されました。");
                }
                this._OperatorInfo = value;
            }
        }

        /// <summary>
        /// The only one of the text properties that can also be written from outside. Writing it
        /// changes the box, not the model.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string Person
        {
            get
            {
                return this.txtPerson.Text;
            }
            set
            {
                this.txtPerson.Text = value;
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string Post
        {
            get
            {
                return this.txtPost.Text;
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int PrefectureId
        {
            get
            {
                // An empty selection gives 0.
                return System.Convert.ToInt32(this.cboPrefectures.SelectedValue);
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string PrefectureName
        {
            get
            {
                return this.cboPrefectures.Text;
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string ScheduleTime
        {
            [DebuggerNonUserCode]
            get
            {
                // When there is no customer, a zero time is returned instead of null.
                if (this._Customer == null)
                {
                    return "00:00";
                }
                return this._Customer.ScheduleTime;
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string SubAddress
        {
            get
            {
                return this.txtSubAddress.Text;
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string Telephone
        {
            get
            {
                return this.txtTel.Text;
            }
        }

        /// <summary>
        /// OnLoad first binds the child controls to this control's properties, then fills the
        /// prefecture list and picks the default, then evens out the button colours.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            try
            {
                this.SuspendLayout();
                this.AddDataBindings();
                if (!DesignerInfo.IsDesignMode())
                {
                    this.cboPrefectures.DisplayMember = "Name";
                    this.cboPrefectures.ValueMember = "Id";
                    // The prefecture list is bound only at run time, where the system
                    // configuration is available.
                    this.cboPrefectures.DataSource = SystemInfo.PrefectureCollection;
                    // The data source is set before Text, so the default prefecture name can
                    // select a matching item of the drop-down list.
                    this.cboPrefectures.Text = SystemInfo.DefaultPrefecture;
                }
                this.SetButtonBackColor();
            }

            finally
            {
                // This runs in finally so the address row is shown again even if binding fails.
                this.tlpAddress.Visible = true;
                this.ResumeLayout();
            }
        }

        protected override void OnHandleDestroyed(EventArgs e)
        {
            // Handlers and bindings are removed when the handle goes away. Other panels may hold
            // references to this one through the AccountControl, ClientControl and NextControl
            // properties.
            this.RemoveHandlers();
            // This also drops the code label binding that OnCustomerChanged, SetCustomerInfo and
            // the SetData* methods add again on each load.
            this.ClearDataBindings();
            base.OnHandleDestroyed(e);
        }

        private void OnChanged()
        {
            this.SetEditState(EditState.Fixed);
            // The edit menu is enabled only for a registered customer, that is one with a nonzero
            // Id.
            this.contextMenuCustomer.Enabled = (this._Customer.Id != 0);
            ChangedEventHandler changedEvent = this.Changed;
            if (changedEvent != null)
            {
                changedEvent(this, new CustomerEventArgs(this._Customer.Id, this._EditState));
            }
        }

        private void OnCleared()
        {
            // A cleared panel has no registered customer, so the edit menu is disabled.
            this.contextMenuCustomer.Enabled = false;
            ClearedEventHandler clearedEvent = this.Cleared;
            if (clearedEvent != null)
            {
                clearedEvent(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Pressing the fix button runs this. It copies the screen into the customer, validates it,
        /// checks for duplicates, copies the result to the next panel and raises Fixed. It returns
        /// early, without raising Fixed, when validation fails for Fix mode, Client or Receipt, or
        /// when the user cancels the duplicate dialog.
        /// </summary>
        private void OnFixed()
        {
            // This must run before ValidateInput and BusinessEqual, because both read the customer
            // object and not the text boxes.
            this.SetCustomer();
            // ValidateInput copies the boxes into the model again and keeps the message used by
            // the boxes below.
            bool flag = this.ValidateInput();
            // In Modify mode, a validation failure stops fixing for every panel type.
            if (this._EditType == EditType.Modify && !flag)
            {
                // The temporary topmost owner lifts the message box above other windows and is
                // disposed straight after.
                using (var owner = new Form { TopMost = true })
                    MessageBox.Show(owner, this._ErrorMessage, "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            if (this._customerType == CustomerType.Client)
            {
                if (!flag)
                {
                    using (var owner = new Form { TopMost = true })
                        MessageBox.Show(owner, this._ErrorMessage, "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
                // Only new orders seed the billing panel from the client. In Fix mode the billing
                // panel keeps what was stored with the order.
                if (this._EditType == EditType.Add)
                {
                    this.ClientToAccount();
                }
            }
            // In Add mode, recipient panels stop on invalid input and return focus to the panel's
            // first box. Delivery, stop-over and billing panels continue to the duplicate check
            // even when validation failed.
            if (this._customerType == CustomerType.Receipt && !flag)
            {
                using (var owner = new Form { TopMost = true })
                    MessageBox.Show(owner, this._ErrorMessage, "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                this.SetFocus();
                return;
            }
            // A customer with Id 0 has not been registered yet and always goes through the
            // duplicate check. A loaded customer only goes through it after its business fields
            // have been edited.
            if (this._Customer.Id == 0)
            {
                if (!this.ValidateCustomer())
                {
                    return;
                }
            }
            else if (!this._Customer.BusinessEqual(this._mirrorCustomer))
            {
                // The displayed fields no longer match the snapshot taken when the customer was
                // loaded, so the record is treated as a new customer: clearing Id and Code makes
                // the duplicate check run and keeps the edited data from being saved over the
                // loaded customer.
                this._Customer.Id = 0;
                this._Customer.Code = "";
                if (!this.ValidateCustomer())
                {
                    return;
                }
            }
            // The next panel is filled before Fixed is raised, so subscribers already see the
            // copied data.
            this.CopyToNext();
            FixedEventHandler fixedEvent = this.Fixed;
            if(fixedEvent != null)
            {
                // The Id sent is 0 for a new customer, unless the duplicate dialog switched the
                // panel to an existing one.
                fixedEvent(this, new CustomerEventArgs(this._Customer.Id, this._EditState));
            }
        }

        private void OnAddressClick(object sender, EventArgs e)
        {
            this.ShowAddressSearchForm();
        }

        /// <summary>
        /// Runs when focus leaves the address box.
        /// </summary>
        private void OnAddressLeave(object sender, EventArgs e)
        {
            // The map check runs only while entering new data, and only when an address was typed.
            if (this.EditState == EditState.Edit && !Microsoft.VisualBasic.CompilerServices.Operators.CompareString(this.txtAddress.Text, "", false).Equals(0))
            {
                this.JustifyAddress();
            }
        }

        private void OnClearClick(object sender, EventArgs e)
        {
            int clearResult = NativeMethods.SHMessageBoxCheck(this.Handle, "入力された情報をクリアします。よろしいですか?", "クリア確認", 4, 0, "Belmeren.dss.Business.CustomerControl.btnClear_Click");
            // The message box call returns 7 when the user answers No. The check box remembered
            // under this key can stop the box from showing again.
            if (clearResult != 7)
            {
                // Clear runs before the state change, so the editing layout is applied to an empty
                // panel. SetEditState does nothing when the panel is already editing, so focus
                // only moves when the panel comes from another state.
                this.Clear();
                this.SetEditState(EditState.Edit);
                this.OnCleared();
            }
        }

        private void OnClientCheckedChanged(object sender, EventArgs e)
        {
            if (this.ClientControl == null)
            {
                return;
            }
            // Only ticking the box acts. Unticking leaves the copied data in place.
            if (this.chkRequest.Checked)
            {
                // The client is copied and the snapshot is refreshed before fixing. As a result
                // OnFixed sees no business change and keeps the client's Id, instead of treating
                // the copy as a new customer.
                this.ClientControl._Customer.CopyTo(this._Customer);
                this._mirrorCustomer = this._Customer.Clone();
                this.OnFixed();
            }
        }

        /// <summary>
        /// Pushes every model field shown on the panel into its box. CustomerType, Id and the code
        /// label are not touched; the label has its own binding. The sender and args are not used,
        /// which is why callers pass null.
        /// </summary>
        private void OnCopied(object sender, EventArgs e)
        {
            // The prefecture is selected by Id through the combo's value member.
            this.cboPrefectures.SelectedValue = this._Customer.PrefectureId;
            this.txtAddress.Text = this._Customer.Address;
            this.txtSubAddress.Text = this._Customer.SubAddress;
            this.txtCustomerName.Text = this._Customer.Name;
            this.txtCustomerKana.Text = this._Customer.Kana;
            this.txtPerson.Text = this._Customer.Person;
            this.txtTel.Text = this._Customer.Telephone;
            this.txtBranch.Text = this._Customer.Branch;
            this.txtPost.Text = this._Customer.Post;
            this.txtNote.Text = this._Customer.Note;
            // Packing fields are filled only when the feature is on, so an empty packing combo is
            // never given a value.
            if (SystemInfo.UsePackingAndWeight)
            {
                this.cboPackings.SelectedValue = this._Customer.PackingId;
                // A packing count stored as an int is shown in the decimal editor.
                this.numPackingCount.Value = (decimal)this._Customer.PackingCount;
                this.numWeight.Value = this._Customer.Weight;
            }
        }

        private void OnCustomerChanged(object sender, CustomerEventArgs e)
        {
            // The event args carry this panel's state to the subscribers below.
            e.EditState = this._EditState;
            this.menuItemCustomer.Visible = (this._Customer.Id != 0);
            // A control cannot hold two bindings for the same property, so the old binding is
            // removed before the new one is added.
            this.lblCustomerCode.DataBindings.Clear();
            // The code label is rebound because the customer object behind it may be a new
            // instance.
            this.lblCustomerCode.DataBindings.Add("Text", this._Customer, "Code");
            // The tooltip is set after rebinding, so it shows the new customer's code.
            this.ToolTip1.SetToolTip(this.lblCustomerCode, this.lblCustomerCode.Text);
            CustomerChangedEventHandler customerChangedEvent = this.CustomerChanged;
            if (customerChangedEvent != null)
            {
                customerChangedEvent(this, e);
            }
            // The locking rule is applied again on each customer change, because a search or copy
            // can turn an unregistered customer into a registered one.
            if (this.EditState == EditState.Edit && SystemInfo.IsCustomerLocked)
            {
                this.IsReadOnly = (this._Customer.Id != 0);
                this.btnAddress.Enabled = (this._Customer.Id == 0);
            }
        }

        /// <summary>
        /// The search runs first. CustomerSelected follows whether or not a customer was chosen.
        /// </summary>
        private void OnFindClick(object sender, EventArgs e)
        {
            this.ShowCustomerSearch();
            CustomerSelectedEventHandler customerSelectedEvent = this.CustomerSelected;
            if (customerSelectedEvent != null)
            {
                customerSelectedEvent(sender, e);
            }
        }

        private void OnFixClick(object sender, EventArgs e)
        {
            // Add and Fix both fix the panel. Changing reopens the panel for editing. Every other
            // state ignores the click.
            EditState editState = this._EditState;
            if (editState == EditState.Edit)
            {
                this.OnFixed();
                return;
            }
            if (editState == EditState.Selected)
            {
                this.OnFixed();
                return;
            }
            if (editState != EditState.Fixed)
            {
                return;
            }
            this.OnChanged();
        }

        private void OnKanaKeyPress(object sender, KeyPressEventArgs e)
        {
            // When the kana is required, Enter in the name box does nothing. When the name is
            // required, Enter in the kana box does nothing. The second box of the pair keeps
            // Enter, which moves focus on to the telephone box.
            if (this._requiredCustomerKana && sender == this.txtCustomerName)
            {
                return;
            }
            if (this._requiredCustomerName && sender == this.txtCustomerKana)
            {
                return;
            }
            // '\r' is the character the Enter key produces in KeyPress.
            if (e.KeyChar == '\r')
            {
                this.txtTel.Focus();
            }
        }

        private void OnMenuCustomerClick(object sender, System.EventArgs e)
        {
            // The notice can be hidden by its check box. Its result is not used, so the editor
            // opens either way.
            NativeMethods.SHMessageBoxCheck(
                    base.Handle,
                    "この機能を使って顧客を編集した場合、表示中の同じ顧客に変更が反映されます。\r\n\r\nたとえば荷受先・請求先で同じ顧客が設定されている場合、\r\n荷受先を変更すると、ただちに請求先の内容が変わります。\r\n請求先が独自に編集されている場合、更新内容で上書きされます。",
                    "顧客編集",
                    0, 0,
                    "Belmeren.Mivetia.Order.CustomerViewModel.Edit");

            Customer tmpCustomer;
            // An unregistered customer is edited as a copy of the screen data. A registered one is
            // loaded fresh from the master, so the editor starts from the stored values.
            if (this.Customer.Id == 0)
            {
                tmpCustomer = new Customer();
                this.Customer.CopyTo(tmpCustomer);
            }
            else
            {
                tmpCustomer = Customer.Create(this.Customer.Id);
            }
            // The edit form closes after saving and does not offer deletion.
            CustomerEditForm editForm = new CustomerEditForm(tmpCustomer);
            editForm.IsCloseAfterUpdate = true;
            editForm.IsDisableDelete = true;
            using (CustomerEditForm updateForm = editForm)
            {
                updateForm.OperatorInfo = this.OperatorInfo;
                // Cancelling the dialog leaves the panel and its snapshot unchanged.
                if (updateForm.ShowDialog() == DialogResult.OK)
                {
                    // The customer is reloaded by the Id of the saved record. For an unregistered
                    // customer this is the Id it was given when saved.
                    this.SetCustomerInfo(Customer.Create(tmpCustomer.Id));

                    // The snapshot is taken from the saved data, so fixing afterwards keeps this
                    // customer's Id.
                    this._mirrorCustomer = this._Customer.Clone();

                    // AfterEditor is raised before CustomerChanged, and both carry the reloaded
                    // Id.
                    AfterEditorEventHandler afterEditorEvent = this.AfterEditor;
                    if (afterEditorEvent != null)
                        afterEditorEvent(this, new CustomerEventArgs(this._Customer.Id, this._EditState));

                    CustomerChangedEventHandler customerChangedEvent = this.CustomerChanged;
                    if (customerChangedEvent != null)
                        customerChangedEvent(this, new CustomerEventArgs(this._Customer.Id, this._EditState));
                }
            }
        }

        private void OnTelKeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (e.KeyChar != '\r')
            {
                return;
            }
            // Enter in the telephone box moves to search only when the setting allows it.
            // Otherwise the key is left to the editor.
            if (SystemInfo.IsEnterFromTelephoneToSearch)
            {
                this.btnFind.Focus();
            }
        }

        /// <summary>
        /// Each binding reads a property of this control, and the PropertyChanged raised by those
        /// setters pushes new values to the children. The note box, the packing editors and the fix
        /// button's Visible are not bound and are set directly by the state methods.
        /// </summary>
        private void AddDataBindings()
        {
            this.chkRequest.DataBindings.Add("Enabled", this, "IsSelected");
            this.btnAddress.DataBindings.Add("Enabled", this, "IsButtonAddressEnabled");
            this.btnFind.DataBindings.Add("Enabled", this, "IsSelected");
            this.btnClear.DataBindings.Add("Enabled", this, "IsSelected");
            this.btnFind.DataBindings.Add("Visible", this, "IsVisible");
            this.btnClear.DataBindings.Add("Visible", this, "IsVisible");
            this.btnFix.DataBindings.Add("Enabled", this, "IsOperation");
            this.btnFix.DataBindings.Add("Text", this, "FixButtonCaption");
            this.cboPrefectures.DataBindings.Add("ReadOnly", this, "IsReadOnly");
            this.txtAddress.DataBindings.Add("ReadOnly", this, "IsReadOnly");
            this.txtSubAddress.DataBindings.Add("ReadOnly", this, "IsReadOnly");
            this.txtCustomerKana.DataBindings.Add("ReadOnly", this, "IsReadOnly");
            this.txtCustomerName.DataBindings.Add("ReadOnly", this, "IsReadOnly");
            this.txtTel.DataBindings.Add("ReadOnly", this, "IsReadOnly");
            this.txtBranch.DataBindings.Add("ReadOnly", this, "IsReadOnly");
            this.txtPost.DataBindings.Add("ReadOnly", this, "IsReadOnly");
            this.txtPerson.DataBindings.Add("ReadOnly", this, "IsReadOnly");
        }

        public void Clear()
        {
            // The wait cursor is put back in finally, even if a reset throws.
            Cursor original = Cursor;
            Cursor = Cursors.WaitCursor;
            try
            {
                this.SuspendLayout();
                // The prefecture goes back to the configured default, not to an empty selection.
                this.cboPrefectures.Text = SystemInfo.DefaultPrefecture;
                this.txtAddress.Clear();
                this.txtBranch.Clear();
                this.txtCustomerKana.Clear();
                this.txtCustomerName.Clear();
                this.txtNote.Clear();
                this.txtPerson.Clear();
                this.txtPost.Clear();
                this.txtSubAddress.Clear();
                this.txtTel.Clear();
                // Index -1 leaves nothing selected, not even the empty first entry that
                // SetPackings adds.
                this.cboPackings.SelectedIndex = -1;
                this.numPackingCount.Clear();
                this.numWeight.Clear();
                // Unticking fires CheckedChanged, but OnClientCheckedChanged acts only on a tick,
                // so nothing is copied.
                this.chkRequest.Checked = false;
                // The argument differs between the model and the snapshot. Both are reset so a
                // later fix does not compare against the old customer.
                this._Customer.Clear(true);
                this._mirrorCustomer.Clear(false);
            }
            finally
            {
                // The control repaints before layout resumes, so the cleared boxes appear straight
                // away.
                Update();
                this.ResumeLayout();
                Cursor = original;
            }
        }

        /// <summary>
        /// This clears bindings on more controls than AddDataBindings binds, including the code
        /// label and the packing editors.
        /// </summary>
        private void ClearDataBindings()
        {
            this.chkRequest.DataBindings.Clear();
            this.btnAddress.DataBindings.Clear();
            this.btnFind.DataBindings.Clear();
            this.btnClear.DataBindings.Clear();
            this.btnFix.DataBindings.Clear();
            this.cboPrefectures.DataBindings.Clear();
            this.txtAddress.DataBindings.Clear();
            this.txtSubAddress.DataBindings.Clear();
            this.txtCustomerKana.DataBindings.Clear();
            this.txtCustomerName.DataBindings.Clear();
            this.txtTel.DataBindings.Clear();
            this.txtBranch.DataBindings.Clear();
            this.txtPost.DataBindings.Clear();
            this.txtPerson.DataBindings.Clear();
            this.txtNote.DataBindings.Clear();
            this.lblCustomerCode.DataBindings.Clear();
            this.cboPackings.DataBindings.Clear();
            this.numPackingCount.DataBindings.Clear();
            this.numWeight.DataBindings.Clear();
        }

        public void ClientToAccount()
        {
            // Without a linked billing panel, nothing is copied.
            if (this.AccountControl == null)
            {
                return;
            }
            Cursor original = Cursor;
            this.Cursor = Cursors.WaitCursor;
            try
            {
                // A customer not yet fixed, or one that bills itself, is copied straight to the
                // billing panel. Otherwise its billing customer is loaded by AccountId and shown
                // there.
                if (!this._Customer.Fixed || this._Customer.Id == this._Customer.AccountId)
                {
                    this._Customer.CopyTo(this.AccountControl._Customer);
                    // The snapshot is taken from the copied data, so the billing panel does not
                    // treat this copy as a user edit when it is fixed later.
                    this.AccountControl._mirrorCustomer = this.AccountControl._Customer.Clone();
                }
                else
                {
                    // For example, a fixed client with Id 10 and AccountId 20 makes the billing
                    // panel show customer 20 loaded from the master. With AccountId 10, the client
                    // itself is copied by the branch above.
                    Customer account = Customer.Create(this._Customer.AccountId);
                    account.CopyTo(this.AccountControl._Customer);
                    this.AccountControl._mirrorCustomer = account.Clone();
                }
            }
            finally
            {
                Cursor = original;
            }
        }

        /// <summary>
        /// Unlike ClientToAccount, this copies this panel's model as it stands and does not load
        /// the billing customer. It copies the model, not the boxes, so text typed since the last
        /// SetCustomer is not included.
        /// </summary>
        public void CopyToAccount()
        {
            if (this.AccountControl == null)
            {
                return;
            }
            Cursor original = Cursor;
            Cursor = Cursors.WaitCursor;
            try
            {
                this._Customer.CopyTo(this.AccountControl._Customer);
                // The billing panel's snapshot is reset so it does not count the copy as an edit.
                this.AccountControl._mirrorCustomer = this.AccountControl._Customer.Clone();
            }
            finally
            {
                Cursor = original;
            }
        }

        public void CopyToNext()
        {
            // Copying forward happens only on new orders, so a stored order's next panel is never
            // overwritten.
            if (this.NextControl != null && this._EditType == EditType.Add)
            {
                // A next panel in Changing state has already been fixed by the user, so it is left
                // alone.
                if (this.NextControl.EditState == EditState.Fixed)
                {
                    return;
                }
                // A client panel can be kept from filling the next panel by this setting.
                if (this.CustomerType == CustomerType.Client && SystemInfo.DontCopyClientToRecipt)
                {
                    return;
                }
                Cursor original = Cursor;
                Cursor = Cursors.WaitCursor;
                try
                {
                    // The copy goes into the next panel's model. The next panel's boxes are
                    // updated only through whatever the model raises on CopyTo.
                    this._Customer.CopyTo(this.NextControl._Customer);
                    this.NextControl._mirrorCustomer = this.NextControl._Customer.Clone();
                    if (this._customerType == CustomerType.Client)
                    {
                        try
                        {
                            // The handler is detached while the box is ticked. Otherwise ticking
                            // it would copy the client again and fix the next panel without the
                            // user asking. The finally block reattaches the handler even if
                            // setting Checked throws.
                            this.NextControl.chkRequest.CheckedChanged -= this.NextControl.OnClientCheckedChanged;
                            this.NextControl.chkRequest.Checked = true;
                        }
                        finally
                        {
                            this.NextControl.chkRequest.CheckedChanged += this.NextControl.OnClientCheckedChanged;
                        }
                    }
                }
                finally
                {
                    Cursor = original;
                }
            }
        }

        /// <summary>
        /// The result comes from the model. Boxes typed into since the last SetCustomer are not
        /// counted.
        /// </summary>
        public bool IsEmpty()
        {
            return this._Customer.IsEmpty;
        }

        private void JustifyAddress()
        {
            // When this setting is on, the map check is skipped and the address is left as typed.
            if (SystemInfo.ThroughAddressValidator)
            {
                return;
            }
            Cursor original = Cursor;
            this.Cursor = Cursors.WaitCursor;
            try
            {
                // The validator is disposed when the check ends, whatever the outcome.
                using (AddressValidator validator = new AddressValidator(this._OperatorInfo))
                {
                    string justifiedAddress = null;
                    if (validator.Validate(this.FullAddress))
                    {
                        justifiedAddress = validator.JustifyAddress;
                        // For example, prefecture "P" and a returned address "Pxyz" leave "xyz" in
                        // the address box.
                        if (!string.IsNullOrEmpty(this.cboPrefectures.Text))
                        {
                            // The address service returns a full address including the prefecture.
                            // The prefecture text is removed because the combo box already shows
                            // it. If no prefecture is selected, the address box is left unchanged.
                            this.txtAddress.Text = justifiedAddress.Replace(this.cboPrefectures.Text, "");
                        }
                    }
                    else
                    {
                        using (var owner = new Form { TopMost = true })
                            MessageBox.Show(owner, "指定された住所は、地図サーバーに登録されておりません。確認してください。", "住所確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        // An address the map server does not know is moved into the sub-address
                        // box, so the typed text is kept and the address field is left empty for
                        // re-entry. For example, address "A" and sub-address "B" become
                        // sub-address "AB" and an empty address.
                        this.txtSubAddress.Text = (this.txtAddress.Text + this.txtSubAddress.Text).Trim();
                        this.txtAddress.Text = "";
                    }
                }
            }
            finally
            {
                Cursor = original;
            }
        }

        /// <summary>
        /// Handlers are removed from the current model only. Earlier models had theirs removed by
        /// the _Customer setter when they were replaced.
        /// </summary>
        private void RemoveHandlers()
        {
            this.btnAddress.Click -= this.OnAddressClick;
            this.btnClear.Click -= this.OnClearClick;
            this.btnFind.Click -= this.OnFindClick;
            this.btnFix.Click -= this.OnFixClick;
            this.chkRequest.CheckedChanged -= this.OnClientCheckedChanged;
            this._Customer.CopyEvent -= this.OnCopied;
            this.menuItemCustomer.Click -= this.OnMenuCustomerClick;
            this._Customer.CustomerChanged -= this.OnCustomerChanged;
            this.txtAddress.Leave -= this.OnAddressLeave;
            this.txtCustomerName.KeyPress -= this.OnKanaKeyPress;
            this.txtCustomerKana.KeyPress -= this.OnKanaKeyPress;
            this.txtTel.KeyPress -= this.OnTelKeyPress;
        }

        /// <summary>
        /// The snapshot is not taken here. OnMenuCustomerClick takes one afterwards, while
        /// ValidateCustomer calls this without one.
        /// </summary>
        public void SetCustomerInfo(Customer customer)
        {
            // This goes through the _Customer setter so that event wiring follows the new object.
            // OnCopied then pushes its values into the boxes.
            this._Customer = customer;
            this.contextMenuCustomer.Enabled = (this._Customer.Id != 0);
            this.OnCopied(this, EventArgs.Empty);
            // The code label stays bound to the previous Customer until it is rebound here.
            this.lblCustomerCode.DataBindings.Clear();
            this.lblCustomerCode.DataBindings.Add("Text", this._Customer, "Code");
        }

        /// <summary>
        /// Copies the boxes into the model. Id and Code are not touched, so a loaded customer keeps
        /// its Id until OnFixed compares it with the snapshot.
        /// </summary>
        private void SetCustomer()
        {
            // Convert.ToInt32 gives 0 when nothing is selected.
            this._Customer.PrefectureId = System.Convert.ToInt32(this.cboPrefectures.SelectedValue);
            this._Customer.Address = this.txtAddress.Text;
            // The panel's type is written each time, so a model copied from another panel takes
            // this panel's type.
            this._Customer.CustomerType = this.CustomerType;
            this._Customer.SubAddress = this.txtSubAddress.Text;
            this._Customer.Name = this.txtCustomerName.Text;
            this._Customer.Kana = this.txtCustomerKana.Text;
            this._Customer.Person = this.txtPerson.Text;
            this._Customer.Telephone = this.txtTel.Text;
            this._Customer.Branch = this.txtBranch.Text;
            this._Customer.Post = this.txtPost.Text;
            this._Customer.Note = this.txtNote.Text;
            if (SystemInfo.UsePackingAndWeight)
            {
                CustomerType customerType = this.CustomerType;
                // Packing data is only stored for recipient, delivery and stop-over panels. Client
                // and billing panels keep whatever packing values they already had.
                if (customerType == CustomerType.Receipt || customerType == CustomerType.Deliver || customerType == CustomerType.StopAt)
                {
                    this._Customer.PackingId = Conversions.ToInteger(this.cboPackings.SelectedValue);
                    // The count box holds a decimal, which is rounded to an int. For example, 2.5
                    // becomes 2 because Math.Round rounds half to even, and an empty box becomes
                    // 0.
                    this._Customer.PackingCount = (int)Math.Round(this.numPackingCount.Value.GetValueOrDefault());
                    this._Customer.Weight = this.numWeight.Value.GetValueOrDefault();
                }
            }
        }

        private void SetCustomerName()
        {
            // When the name is required, name and kana swap rows and tab order, so the name comes
            // before the kana.
            if (!this._requiredCustomerName)
            {
                return;
            }
            this.SuspendLayout();
            // The designer gives the kana TabIndex 5 and the name 9, so after the swap the name is
            // 5 and the kana 9.
            int tmpInt = this.txtCustomerKana.TabIndex;
            this.txtCustomerKana.TabIndex = this.txtCustomerName.TabIndex;
            this.txtCustomerName.TabIndex = tmpInt;
            this.lblCustomerName.Hide();
            this.txtCustomerName.Hide();
            this.lblCustomerKana.Hide();
            this.txtCustomerKana.Hide();
            // Each control is re-added to its new cell while hidden, which avoids a visible jump.
            this.tblBase.Controls.Add(this.lblCustomerName, 2, 3);
            this.tblBase.Controls.Add(this.txtCustomerName, 3, 3);
            this.tblBase.Controls.Add(this.lblCustomerKana, 2, 4);
            this.tblBase.Controls.Add(this.txtCustomerKana, 3, 4);
            this.lblCustomerName.Show();
            this.txtCustomerName.Show();
            this.lblCustomerKana.Show();
            this.txtCustomerKana.Show();
            this.ResumeLayout();
        }

        private void SetCustomerType()
        {
            try
            {
                this.SuspendLayout();
                // The model's type follows the panel's type before the order slot is set from it
                // below.
                this._Customer.CustomerType = this._customerType;
                if (this._customerType == CustomerType.Account)
                {
                    this.btnFix.Text = "地図表示";
                }
                // Stop-over and billing panels have no fix button. The billing caption set above
                // only matters if the button is shown some other way.
                this.btnFix.Visible = (this._customerType != CustomerType.StopAt && this._customerType != CustomerType.Account);
                // The same-as-client box is shown for recipient, delivery and stop-over panels
                // only.
                this.chkRequest.Visible = (this._customerType != CustomerType.Client && this._customerType != CustomerType.Account);
                switch (this._customerType)
                {
                    case CustomerType.Client:
                        this.lblType.Image = Properties.Resources.order_client_title;
                        break;
                    case CustomerType.Deliver:
                        this.lblType.Image = Properties.Resources.order_deliver_title;
                        break;
                    case CustomerType.Receipt:
                        this.lblType.Image = Properties.Resources.order_receipt_title;
                        break;
                    case CustomerType.StopAt:
                        this.lblType.Image = Properties.Resources.stopat_title;
                        break;
                    case CustomerType.Account:
                        this.lblType.Image = Properties.Resources.order_account_title;
                        break;
                }
                // The order position follows the panel type, so a customer saved from this panel
                // lands in the matching slot of the order.
                this._Customer.SetOrderNo(this._customerType);
                this.SetControlColor(this._customerType);
                if (SystemInfo.HasInstance)
                {
                    // Note is always put back in row 6. Its span depends on whether the packing
                    // table takes columns 4 and 5.
                    this.tblBase.Controls.Add(this.txtNote, 3, 6);
                    if (!this.IsRegular)
                    {
                        if (SystemInfo.UsePackingAndWeight)
                        {
                            if (this._customerType == CustomerType.Receipt || this._customerType == CustomerType.Deliver || this._customerType == CustomerType.StopAt)
                            {
                                this.tblBase.SetColumnSpan(this.txtNote, 1);
                                // The packing table goes into columns 4 and 5 of the note row,
                                // using the two-column span the designer gave it.
                                this.tblBase.Controls.Add(this.tblPacking, 4, 6);
                                // The packing list is reloaded each time this layout is chosen.
                                this.SetPackings();
                                // This return skips the three-column span, so the packing table
                                // keeps its columns. The finally block still resumes layout.
                                return;
                            }
                        }
                    }
                    this.tblBase.SetColumnSpan(this.txtNote, 3);
                }
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        /// <summary>
        /// An Id of 0 clears the panel. Any other Id replaces the model with one loaded from the
        /// master, takes the snapshot, rebinds the code label and fills the boxes. The edit state
        /// is not changed here.
        /// </summary>
        public void SetData(int customerId)
        {
            if (customerId == 0)
            {
                this.Clear();
            }
            else
            {
                this._Customer = Customer.Create(customerId);
                this._mirrorCustomer = this._Customer.Clone();
                this.lblCustomerCode.DataBindings.Clear();
                this.lblCustomerCode.DataBindings.Add("Text", this._Customer, "Code");
                this.OnCopied(this, null);
            }
        }

        /// <summary>
        /// Same as the overload above, but loads through the caller's connection. The connection is
        /// not disposed here, so the caller keeps ownership.
        /// </summary>
        public void SetData(int customerId, MySqlFacade db)
        {
            if (customerId == 0)
            {
                this.Clear();
            }
            else
            {
                this._Customer = Customer.Create(db, customerId);
                this._mirrorCustomer = this._Customer.Clone();
                this.lblCustomerCode.DataBindings.Clear();
                this.lblCustomerCode.DataBindings.Add("Text", this._Customer, "Code");
                this.OnCopied(this, null);
            }
        }

        /// <summary>
        /// Loads the customer as it was stored with the given order, at the slot matching this
        /// panel's type, through a connection it opens itself.
        /// </summary>
        public void SetDataOfOrder(int customerId, int orderId)
        {
            if (customerId == 0)
            {
                this.Clear();
            }
            else
            {
                // Stop-over has no case here and falls back to the first slot, the same as the
                // client.
                DeliveryOrderNo orderNo = DeliveryOrderNo.Client;
                switch (this.CustomerType)
                {
                    case CustomerType.Client:
                        orderNo = DeliveryOrderNo.Client;
                        break;
                    case CustomerType.Receipt:
                        orderNo = DeliveryOrderNo.Receipt;
                        break;
                    case CustomerType.Deliver:
                        orderNo = DeliveryOrderNo.Deliver;
                        break;
                    case CustomerType.Account:
                        orderNo = DeliveryOrderNo.Account;
                        break;
                }
                // The connection is closed once the customer is loaded. The snapshot and bindings
                // below do not use the database.
                using (MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    this._Customer = Customer.Create(customerId, orderId, orderNo, db);
                }
                this._mirrorCustomer = this._Customer.Clone();
                this.lblCustomerCode.DataBindings.Clear();
                this.lblCustomerCode.DataBindings.Add("Text", this._Customer, "Code");
                this.OnCopied(this, null);
            }
        }

        /// <summary>
        /// Loads the customer stored for a regular order. The slot number is given by the caller,
        /// not derived from the panel type.
        /// </summary>
        public void SetDataOfRegular(int customerId, int regularId, int orderNo)
        {
            if (customerId == 0)
            {
                this.Clear();
            }
            else
            {
                this._Customer = Customer.CreateOfRegular(customerId, regularId, orderNo);
                this._mirrorCustomer = this._Customer.Clone();
                this.lblCustomerCode.DataBindings.Clear();
                this.lblCustomerCode.DataBindings.Add("Text", this._Customer, "Code");
                this.OnCopied(this, null);
            }
        }

        /// <summary>
        /// Same as the overload above, but through the caller's connection, which is not disposed
        /// here.
        /// </summary>
        public void SetDataOfRegular(int customerId, int regularId, int orderNo, MySqlFacade db)
        {
            if (customerId == 0)
            {
                this.Clear();
            }
            else
            {
                this._Customer = Customer.CreateOfRegular(customerId, regularId, orderNo, db);
                this._mirrorCustomer = this._Customer.Clone();
                this.lblCustomerCode.DataBindings.Clear();
                this.lblCustomerCode.DataBindings.Add("Text", this._Customer, "Code");
                this.OnCopied(this, null);
            }
        }

        public void SetEditState(EditState state)
        {
            // None is ignored, and so is a repeat of the current state, which keeps layout and
            // focus unchanged.
            if (state == EditState.None || this._EditState == state)
            {
                return;
            }
            // Any move other than to Changing unticks "same as client", so a fixed copy is not
            // left linked to the client.
            if (state != EditState.Fixed)
            {
                this.chkRequest.Checked = false;
            }
            this._EditState = state;
            // The state names and the method names do not match. Add sets up editing, Changing
            // sets up the fixed look, and Fix sets up the selected look.
            switch (this._EditState)
            {
                case EditState.Edit:
                    this.SetEditStateToEdit();
                    break;
                case EditState.Fixed:
                    this.SetEditStateToFixed();
                    break;
                case EditState.Reference:
                    this.SetEditStateToReference();
                    break;
                case EditState.Selected:
                    this.SetEditStateToSelected();
                    break;
                case EditState.Started:
                    this.SetEditStateToStarted();
                    break;
            }
            // Tooltips are refreshed last, because they depend on the new state and the panel
            // type.
            this.SetToolTip(this._EditState);
        }

        /// <summary>
        /// The editing layout. The boxes are writable, search, clear and fix are enabled, the fix
        /// caption is set, and focus moves to the configured first box.
        /// </summary>
        public void SetEditStateToEdit()
        {
            this.IsEditable = true;
            this.IsSelected = true;
            this.IsOperation = true;
            this.IsReadOnly = false;
            // When customers are locked, a customer loaded from the master is shown read-only in
            // Add state, and only a new customer (Id 0) may use the address search.
            if (this.EditState == EditState.Edit && SystemInfo.IsCustomerLocked)
            {
                this.IsReadOnly = (this._Customer.Id != 0);
                this.btnAddress.Enabled = (this._Customer.Id == 0);
            }
            this.FixButtonCaption = "確　定";
            this.txtNote.ReadOnly = false;
            this.cboPackings.ReadOnly = false;
            this.numPackingCount.ReadOnly = false;
            this.numWeight.ReadOnly = false;
            this.SetFixButtonVisible(true);
            // The same-as-client box is shown here for recipient, delivery and stop-over panels,
            // but never hidden. SetEditStateToReference is the one that hides it.
            if (this._customerType != CustomerType.Client && this._customerType != CustomerType.Account)
            {
                this.chkRequest.Visible = true;
            }
            this.tlpAddress.SetColumnSpan(this.txtAddress, 1);
            // Column 6 holds the button panel. It is narrowed to 64 only in the reference view,
            // where the fix button is hidden.
            this.tblBase.ColumnStyles[6].Width = 116f;
            this.menuItemCustomer.Visible = (this._Customer.Id != 0);
            base.TabStop = true;
            this.SetFocus();
        }

        /// <summary>
        /// The fixed layout. Every box is read-only and search and clear are disabled, but the fix
        /// button stays enabled with a different caption, so pressing it reaches OnChanged.
        /// </summary>
        public void SetEditStateToFixed()
        {
            this.IsEditable = false;
            this.IsSelected = false;
            this.IsOperation = true;
            this.IsReadOnly = true;
            this.IsVisible = true;
            this.FixButtonCaption = "変　更";
            this.txtNote.ReadOnly = true;
            this.cboPackings.ReadOnly = true;
            this.numPackingCount.ReadOnly = true;
            this.numWeight.ReadOnly = true;
            this.SetFixButtonVisible(true);
            if (this._customerType != CustomerType.Client && this._customerType != CustomerType.Account)
            {
                this.chkRequest.Visible = true;
            }
            this.tlpAddress.SetColumnSpan(this.txtAddress, 1);
            this.tblBase.ColumnStyles[6].Width = 116f;
            this.menuItemCustomer.Visible = false;
            base.TabStop = true;
            this.SetFocus();
        }

        /// <summary>
        /// The reference view. Search and clear are hidden, the fix button and same-as-client box
        /// are hidden directly, the address box widens into the search button's column, and the
        /// labels are repainted because their colours depend on this state.
        /// </summary>
        public void SetEditStateToReference()
        {
            this.IsEditable = false;
            this.IsSelected = false;
            this.IsOperation = true;
            this.IsReadOnly = true;
            this.IsVisible = false;
            this.FixButtonCaption = "確　定";
            this.txtNote.ReadOnly = true;
            this.cboPackings.ReadOnly = true;
            this.numPackingCount.ReadOnly = true;
            this.numWeight.ReadOnly = true;
            this.btnFix.Visible = false;
            this.chkRequest.Visible = false;
            // In the reference view the address box also takes the address-search button's column.
            this.tlpAddress.SetColumnSpan(this.txtAddress, 2);
            this.tblBase.ColumnStyles[6].Width = 64f;
            this.menuItemCustomer.Visible = false;
            this.SetControlColor(this._customerType);
            base.TabStop = true;
            this.SetFocus();
        }

        /// <summary>
        /// The selected layout. Search and clear stay enabled but every box is read-only, so the
        /// user can only search or fix. The tooltips set for this state point to the search button.
        /// </summary>
        public void SetEditStateToSelected()
        {
            this.IsEditable = false;
            this.IsSelected = true;
            this.IsOperation = true;
            this.IsReadOnly = true;
            this.IsVisible = true;
            this.FixButtonCaption = "確　定";
            this.txtNote.ReadOnly = true;
            this.cboPackings.ReadOnly = true;
            this.numPackingCount.ReadOnly = true;
            this.numWeight.ReadOnly = true;
            this.SetFixButtonVisible(true);
            if (this._customerType != CustomerType.Client && this._customerType != CustomerType.Account)
            {
                this.chkRequest.Visible = true;
            }
            this.tlpAddress.SetColumnSpan(this.txtAddress, 1);
            this.tblBase.ColumnStyles[6].Width = 116f;
            this.menuItemCustomer.Visible = false;
            base.TabStop = true;
            this.SetFocus();
        }

        /// <summary>
        /// The waiting layout. Fix is disabled, the panel leaves the tab order, and focus is not
        /// moved, so an inactive panel does not take focus.
        /// </summary>
        public void SetEditStateToStarted()
        {
            // Starting clears everything first, so no earlier order's data shows while the panel
            // is inactive.
            this.Clear();
            this.IsEditable = false;
            this.IsSelected = false;
            this.IsOperation = false;
            this.IsReadOnly = true;
            this.IsVisible = true;
            this.FixButtonCaption = "確　定";
            this.txtNote.ReadOnly = true;
            this.cboPackings.ReadOnly = true;
            this.numPackingCount.ReadOnly = true;
            this.numWeight.ReadOnly = true;
            this.SetFixButtonVisible(true);
            if (this._customerType != CustomerType.Client && this._customerType != CustomerType.Account)
            {
                this.chkRequest.Visible = true;
            }
            this.tlpAddress.SetColumnSpan(this.txtAddress, 1);
            this.tblBase.ColumnStyles[6].Width = 116f;
            this.menuItemCustomer.Visible = false;
            base.TabStop = false;
        }

        public void SetFixButtonVisible(bool isVisible)
        {
            // Nothing is done when the visibility is already right. Stop-over and billing panels
            // never show this button.
            if (this.btnFix.Visible == isVisible)
            {
                return;
            }
            // For example, on a billing panel whose button is hidden, a call with true passes the
            // first check but does not show the button.
            if (this._customerType != CustomerType.Account && this._customerType != CustomerType.StopAt)
            {
                this.btnFix.Visible = isVisible;
            }
        }

        /// <summary>
        /// Setting 0 focuses the name box, 1 the kana box and 2 the telephone box. Any other value
        /// leaves focus where it is.
        /// </summary>
        private void SetFocus()
        {
            int defaultFocus = SystemInfo.CustomerFirstFocus;
            if (defaultFocus != 0)
            {
                if (defaultFocus == 1)
                {
                    this.txtCustomerKana.Focus();
                    return;
                }
                if (defaultFocus == 2)
                {
                    this.txtTel.Focus();
                    return;
                }
            }
            else
            {
                this.txtCustomerName.Focus();
            }
        }

        private void SetPackings()
        {
            if (SystemInfo.UsePackingAndWeight)
            {
                // The list is loaded again on every call and replaces the combo's previous source.
                ObservableCollection<Packing> packings = Packings.Create();
                // An empty first entry lets the user pick no packing. SelectedIndex -1 in Clear
                // also leaves it unselected.
                packings.Insert(0, new Packing());
                this.cboPackings.DataSource = packings;
            }
        }

        private void SetToolTip(EditState state)
        {
            // Every tooltip is removed first, including the fix button's designer tooltip, which
            // is not set again here. States other than Selected and Edit end with only the shared
            // tooltips at the bottom.
            this.ToolTip1.RemoveAll();
            if (state == EditState.Selected)
            {
                this.ToolTip1.SetToolTip(this.txtAddress, "検索ボタンをクリックして、登録済の顧客を選択してください。");
                this.ToolTip1.SetToolTip(this.txtSubAddress, "検索ボタンをクリックして、登録済の顧客を選択してください。");
                this.ToolTip1.SetToolTip(this.txtCustomerKana, "検索ボタンをクリックして、登録済の顧客を選択してください。");
                this.ToolTip1.SetToolTip(this.txtTel, "検索ボタンをクリックして、登録済の顧客を選択してください。");
                this.ToolTip1.SetToolTip(this.txtCustomerName, "検索ボタンをクリックして、登録済の顧客を選択してください。");
                this.ToolTip1.SetToolTip(this.txtPost, "検索ボタンをクリックして、登録済の顧客を選択してください。");
                this.ToolTip1.SetToolTip(this.txtBranch, "検索ボタンをクリックして、登録済の顧客を選択してください。");
                this.ToolTip1.SetToolTip(this.txtNote, "検索ボタンをクリックして、登録済の顧客を選択してください。");
            }
            else if (state == EditState.Edit)
            {
                switch (this._customerType)
                {
                    case CustomerType.Client:
                        this.ToolTip1.SetToolTip(this.txtAddress, "市町村および番地を入力してください");
                        this.ToolTip1.SetToolTip(this.txtCustomerKana, "会社名をカナで入力してください。\r\n※必須項目です。省略した場合、確定できません。");
                        this.ToolTip1.SetToolTip(this.txtTel, "電話番号を入力してください。\r\n※必須項目です。省略した場合、確定できません。");
                        break;
                    case CustomerType.Receipt:
                        this.ToolTip1.SetToolTip(this.txtAddress, "市町村および番地を入力してください");
                        this.ToolTip1.SetToolTip(this.txtCustomerKana, "会社名をカナで入力してください。\r\n※必須項目です。省略した場合、確定できません。");
                        this.ToolTip1.SetToolTip(this.txtTel, "電話番号を入力してください。");
                        break;
                    case CustomerType.Deliver:
                        this.ToolTip1.SetToolTip(this.txtAddress, "市町村および番地を入力してください");
                        this.ToolTip1.SetToolTip(this.txtCustomerKana, "会社名をカナで入力してください。");
                        this.ToolTip1.SetToolTip(this.txtTel, "電話番号を入力してください。");
                        break;
                    case CustomerType.StopAt:
                        this.ToolTip1.SetToolTip(this.txtAddress, "市町村および番地を入力してください。\r\n※必須項目です。省略した場合、確定できません。");
                        this.ToolTip1.SetToolTip(this.txtCustomerKana, "会社名をカナで入力してください。\r\n※必須項目です。省略した場合、確定できません。");
                        this.ToolTip1.SetToolTip(this.txtTel, "電話番号を入力してください。\r\n※必須項目です。省略した場合、確定できません。");
                        break;
                    case CustomerType.Account:
                        this.ToolTip1.SetToolTip(this.txtAddress, "市町村および番地を入力してください。\r\n※必須項目です。省略した場合、確定できません。");
                        this.ToolTip1.SetToolTip(this.txtCustomerKana, "会社名をカナで入力してください。\r\n※必須項目です。省略した場合、確定できません。");
                        this.ToolTip1.SetToolTip(this.txtTel, "電話番号を入力してください。\r\n※必須項目です。省略した場合、確定できません。");

                        break;
                }
                this.ToolTip1.SetToolTip(this.txtSubAddress, "ビル名や部屋番号等を入力してください");
                this.ToolTip1.SetToolTip(this.txtCustomerName, "会社名を入力して下さい");
                this.ToolTip1.SetToolTip(this.txtPerson, "担当者名を入力してください");
                this.ToolTip1.SetToolTip(this.txtPost, "部署名を入力してください");
                this.ToolTip1.SetToolTip(this.txtBranch, "支店名を入力してください");
                this.ToolTip1.SetToolTip(this.txtNote, "備考を入力してください");
            }
            this.ToolTip1.SetToolTip(this.cboPrefectures, "都道府県を選択します");
            this.ToolTip1.SetToolTip(this.btnAddress, "地名を検索します。");
            this.ToolTip1.SetToolTip(this.btnClear, "入力された情報をクリアします");
            this.ToolTip1.SetToolTip(this.btnFind, "顧客情報を検索します");
            this.ToolTip1.SetToolTip(this.chkRequest, "依頼主情報をコピーします。");
        }

        private void ShowAddressSearchForm()
        {
            using (AddressSearchWindow addressSearchWindow = new AddressSearchWindow
            {
                OperatorInfo = this.OperatorInfo
            })
            {
                // The dialog starts from the prefecture text plus the typed address, joined with
                // no separator.
                addressSearchWindow.SearchAddress = this.PrefectureName + this.Address;
                addressSearchWindow.ShowDialog();
                if (addressSearchWindow.IsAccept)
                {
                    // First throws if the chosen address contains no known prefecture name. The
                    // first match in collection order wins.
                    string prefectureName = SystemInfo.PrefectureCollection.First((Prefecture p) => addressSearchWindow.SelectedAddress.Contains(p.Name)).Name;
                    // For example, a chosen address "Pxyz" with "P" in the collection sets the
                    // combo to "P" and the address box to "xyz".
                    this.cboPrefectures.Text = prefectureName;
                    // The prefecture goes in the combo box, so it is removed from the address
                    // text. This also removes any later repeat of the same name.
                    this.txtAddress.Text = addressSearchWindow.SelectedAddress.Replace(prefectureName, "");
                    this.txtSubAddress.Text = "";
                    // The sub-address is cleared in both the box and the model, because the
                    // building or room of the old address no longer applies.
                    this._Customer.SubAddress = "";
                }
            }
        }

        public void ShowCustomerSearch()
        {
            Cursor original = this.Cursor;
            this.Cursor = Cursors.WaitCursor;
            try
            {
                // This uses Parent without a null check, so the control must already be placed in
                // a container when a search runs.
                this.Parent.SuspendLayout();
                // The boxes are copied into the model first, so the searcher uses what is on
                // screen as its criteria.
                this.SetCustomer();
                CustomerSearcher searcher = new CustomerSearcher(this._Customer);
                CustomerType customerType = this._customerType;
                if (SystemInfo.IsSearchCustomerAllType)
                {
                    // With this setting on, the search covers every customer type, not just this
                    // panel's.
                    customerType = CustomerType.All;
                }
                using (MySqlCommand cmd = searcher.GetCustomerList(customerType))
                {
                    using (DataTable dt = searcher.GetDataTable(cmd))
                    {
                        // With exactly one hit, that customer is taken without showing a dialog.
                        if (dt.Rows.Count == 1)
                        {
                            // The hit is copied into the existing model, not swapped in, so the
                            // event wiring stays the same.
                            searcher.GetCustomer(dt.AsEnumerable().ElementAtOrDefault(0)).CopyTo(this._Customer);
                            this.SetHitCustomer();
                        }
                        else
                        {
                            // This is called with the window handle, so it may involve the user
                            // when the result is large.
                            searcher.SetLimit(base.Handle, dt);
                            if (this.CustomerSearchStyle == CustomerSearchStyle.Type)
                            {
                                // Each this.Customer read here copies the boxes into _Customer
                                // again. The values are unchanged from SetCustomer above, so the
                                // check tests whether the user typed nothing at all.
                                if (string.IsNullOrEmpty(this.Customer.Name) && string.IsNullOrEmpty(this.Customer.Address) && string.IsNullOrEmpty(this.Customer.SubAddress) && string.IsNullOrEmpty(this.Customer.Branch) && string.IsNullOrEmpty(this.Customer.Post) && string.IsNullOrEmpty(this.Customer.Telephone) && string.IsNullOrEmpty(this.Customer.Person) && string.IsNullOrEmpty(this.Customer.Note))
                                {
                                    // When nothing was typed, the list is run again with both
                                    // address and name flags set before the window is shown.
                                    searcher.HasAddress = true;
                                    searcher.HasName = true;
                                    using (MySqlCommand cmd2 = searcher.GetCustomerList(customerType))
                                    {
                                        using (DataTable customers = searcher.GetDataTable(cmd2))
                                        {
                                            using (CustomerSearchWindow window = new CustomerSearchWindow
                                            {
                                                Customer = new Customer(this._Customer),
                                                CustomerType = this._customerType,
                                                OperatorInfo = this.OperatorInfo,
                                                Customers = customers.DefaultView
                                            })
                                            {
                                                ElementHost.EnableModelessKeyboardInterop(window);
                                                if (window.ShowDialog().GetValueOrDefault())
                                                {
                                                    window.Customer.CopyTo(this._Customer);
                                                    this.SetHitCustomer();
                                                }
                                            }
                                        }
                                    }
                                }
                                else
                                {
                                    using (CustomerSearchWindow window2 = new CustomerSearchWindow
                                    {
                                        Customer = new Customer(this._Customer),
                                        CustomerType = this._customerType,
                                        OperatorInfo = this.OperatorInfo,
                                        Customers = dt.DefaultView
                                    })
                                    {
                                        ElementHost.EnableModelessKeyboardInterop(window2);
                                        if (window2.ShowDialog().GetValueOrDefault())
                                        {
                                            window2.Customer.CopyTo(this._Customer);
                                            this.SetHitCustomer();
                                        }
                                    }
                                }
                            }
                            else
                            {
                                // This copy is not passed to the list window.
                                Customer customer = new Customer(this._Customer);
                                using (CustomerListWindow window3 = new CustomerListWindow
                                {
                                    OperatorInfo = this.OperatorInfo,
                                    CustomerSearchStyle = this.CustomerSearchStyle,
                                    IsMonthly = this.IsCustomerSearchMonthly,
                                    Customers = searcher.GetCollection(dt)
                                })
                                {
                                    ElementHost.EnableModelessKeyboardInterop(window3);
                                    if (window3.ShowDialog().GetValueOrDefault())
                                    {
                                        window3.Customer.CopyTo(this._Customer);
                                        this.SetHitCustomer();
                                    }
                                }
                            }
                        }
                        // The table is emptied before it is disposed. The windows opened above
                        // have already closed by this point.
                        dt.Reset();
                    }
                }
            }
            catch (TimeoutException)
            {
                using (var owner = new Form { TopMost = true })
                    MessageBox.Show(owner, "ネットワークの接続に時間がかかっております。再度お試しください。", "ネットワークエラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            finally
            {
                this.Update();
                // Layout is resumed without forcing a pass, after Update has repainted the
                // control.
                this.Parent.ResumeLayout(false);
                this.Cursor = original;
            }
        }

        private void SetHitCustomer()
        {
            // The snapshot is taken from the hit, so fixing without further edits keeps the found
            // customer's Id.
            this._mirrorCustomer = this._Customer.Clone();
            this.OnCopied(this, null);
            // Setting Add first, even for billing, runs SetEditStateToEdit. The state then moves
            // on to Fix, so a billing hit ends selected but read-only. SetEditState ignores a
            // repeated state, so the second Add call does nothing when the first already applied.
            this.SetEditState(EditState.Edit);
            if (this._customerType == CustomerType.Account)
            {
                this.SetEditState(EditState.Selected);
                return;
            }
            this.SetEditState(EditState.Edit);
        }

        public void Swap(CustomerControl customer)
        {
            try
            {
                // Parent is used without a null check here as well, so both panels must already
                // sit in a container.
                this.Parent.SuspendLayout();
                // Both panels copy their boxes to their models before swapping, so unsaved typing
                // moves with the data. The snapshots are then reset so that neither side counts
                // the swap as an edit.
                customer.SetCustomer();
                this.SetCustomer();
                this._Customer.Swap(customer._Customer);
                this._mirrorCustomer = this._Customer.Clone();
                customer._mirrorCustomer = customer._Customer.Clone();
            }
            finally
            {
                this.Parent.ResumeLayout();
            }
        }

        private bool ValidateCustomer()
        {
            // An empty panel is valid and is never checked for duplicates.
            if (this._Customer.IsEmpty)
            {
                return true;
            }
            // When delivery details are not enforced, recipient, delivery and stop-over panels
            // skip the duplicate check entirely.
            if (SystemInfo.HasInstance && !SystemInfo.IsValidateDeliverInfo && (this.CustomerType == CustomerType.Deliver || this.CustomerType == CustomerType.Receipt || this.CustomerType == CustomerType.StopAt))
            {
                return true;
            }
            bool flag = false;
            // The master is searched for customers that match this model.
            DataTable dt = new CustomerDuplicateSearcher(this._Customer).GetCustomers();
            if (dt.AsEnumerable().Any())
            {
                // When this setting is off, matches are accepted without asking and the typed
                // customer stays new.
                if (SystemInfo.IsValidateDuplicateCustomer)
                {
                    using (CustomerDuplicateForm duplicateForm = new CustomerDuplicateForm(dt))
                    {
                        // Cancelling the duplicate dialog returns false, which stops fixing. OK
                        // with an Id switches to that existing customer. OK with no Id keeps the
                        // typed one as new.
                        if (duplicateForm.ShowDialog(this) == DialogResult.OK)
                        {
                            if (duplicateForm.CustomerId != 0)
                            {
                                Customer d = Customer.Create(duplicateForm.CustomerId);
                                // The chosen master record is given this panel's type and order
                                // slot, because it may have been stored under another type.
                                d.CustomerType = this._customerType;
                                d.SetOrderNo(this.CustomerType);
                                this.SetCustomerInfo(d);
                            }
                            flag = true;
                        }
                    }
                }
                else
                {
                    flag = true;
                }
            }
            else
            {
                flag = true;
            }
            return flag;
        }

        /// <summary>
        /// Public, so a screen can validate a panel without fixing it. It copies the boxes into the
        /// model first, passes the boxes so the validator can relate each rule to its control, and
        /// passes EditType so the rules can differ between Add and Modify.
        /// </summary>
        public bool ValidateInput()
        {
            this.SetCustomer();
            CustomerValidator<Control> validator = new CustomerValidator<Control>(this._Customer)
            {
                AddressControl = this.txtAddress,
                KanaControl = this.txtCustomerKana,
                NameControl = this.txtCustomerName,
                TelephoneControl = this.txtTel,
                EditType = this._EditType
            };
            bool result = validator.Validate();
            // The message is kept for OnFixed, which shows it when validation fails.
            this._ErrorMessage = validator.ErrorMessage;
            return result;
        }

        /// <summary>
        /// Components created on the components container, such as the tooltip, shortcut and
        /// editors, are disposed with it. base.Dispose runs in finally even if that throws.
        /// </summary>
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && this.components != null)
                {
                    this.components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Builds a 7-column, 8-row table: a left strip and title image, then label and field
        /// pairs, then the button panel in column 6. The packing table is created but not placed.
        /// It also wires the handlers that RemoveHandlers later removes: the same-as-client box,
        /// the telephone, name and kana key presses, leaving the address box, the four buttons and
        /// the edit menu item.
        /// </summary>
        [DebuggerNonUserCode]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.chkRequest = new System.Windows.Forms.CheckBox();
            this.txtTel = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.btnFix = new Belmeren.Tools.Controls2.ExButton(this.components);
            this.btnFind = new Belmeren.Tools.Controls2.ExButton(this.components);
            this.btnClear = new Belmeren.Tools.Controls2.ExButton(this.components);
            this.txtPost = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.txtPerson = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.txtNote = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.txtBranch = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.txtCustomerName = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.txtCustomerKana = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.txtAddress = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.txtSubAddress = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.cboPrefectures = new Belmeren.dss.Business.BizComboBox(this.components);
            this.btnAddress = new Belmeren.dss.Business.SearchButton(this.components);
            this.tblBase = new System.Windows.Forms.TableLayoutPanel();
            this.tlpAddress = new System.Windows.Forms.TableLayoutPanel();
            this.lblAddress = new System.Windows.Forms.Label();
            this.lblCustomerKana = new System.Windows.Forms.Label();
            this.lblCustomerName = new System.Windows.Forms.Label();
            this.lblNote = new System.Windows.Forms.Label();
            this.lblTel = new System.Windows.Forms.Label();
            this.lblType = new System.Windows.Forms.Label();
            this.pnlLeft = new System.Windows.Forms.Panel();
            this.tlpRight = new System.Windows.Forms.TableLayoutPanel();
            this.lblCustomerCode = new System.Windows.Forms.Label();
            this.lblPerson = new System.Windows.Forms.Label();
            this.lblBlanch = new System.Windows.Forms.Label();
            this.lblPost = new System.Windows.Forms.Label();
            this.tblPacking = new System.Windows.Forms.TableLayoutPanel();
            this.contextMenuCustomer = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.menuItemCustomer = new System.Windows.Forms.ToolStripMenuItem();
            this.GcIme1 = new GrapeCity.Win.Editors.GcIme();
            this.GcShortcut1 = new GrapeCity.Win.Editors.GcShortcut(this.components);
            this.cboPackings = new Belmeren.dss.Business.BizComboBox();
            this.numPackingCount = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.numWeight = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.txtTel)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPost)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPerson)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtNote)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtBranch)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCustomerName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCustomerKana)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAddress)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSubAddress)).BeginInit();
            this.tblBase.SuspendLayout();
            this.tlpAddress.SuspendLayout();
            this.tlpRight.SuspendLayout();
            this.tblPacking.SuspendLayout();
            this.contextMenuCustomer.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numPackingCount)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numWeight)).BeginInit();
            this.SuspendLayout();
            // 
            // ToolTip1
            // 
            this.ToolTip1.AutoPopDelay = 12000;
            this.ToolTip1.InitialDelay = 0;
            this.ToolTip1.IsBalloon = true;
            this.ToolTip1.ReshowDelay = 100;
            this.ToolTip1.ShowAlways = true;
            // 
            // chkRequest
            // 
            this.chkRequest.AutoSize = true;
            this.tlpRight.SetColumnSpan(this.chkRequest, 2);
            this.chkRequest.Dock = System.Windows.Forms.DockStyle.Fill;
            this.chkRequest.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.chkRequest.Location = new System.Drawing.Point(6, 94);
            this.chkRequest.Margin = new System.Windows.Forms.Padding(4, 0, 0, 0);
            this.chkRequest.Name = "chkRequest";
            this.chkRequest.Size = new System.Drawing.Size(111, 20);
            this.chkRequest.TabIndex = 3;
            this.chkRequest.Text = "依頼主と同じ";
            this.ToolTip1.SetToolTip(this.chkRequest, "依頼主情報をコピーします。");
            this.chkRequest.UseVisualStyleBackColor = true;
            this.chkRequest.CheckedChanged += new System.EventHandler(this.OnClientCheckedChanged);
            // 
            // txtTel
            // 
            this.txtTel.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtTel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtTel.DropDown.AllowDrop = false;
            this.txtTel.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtTel.EllipsisString = "...";
            this.txtTel.FieldName = null;
            this.txtTel.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtTel.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtTel.Format = "9";
            this.txtTel.HighlightText = true;
            this.txtTel.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtTel.Location = new System.Drawing.Point(365, 53);
            this.txtTel.Margin = new System.Windows.Forms.Padding(1);
            this.txtTel.MaxLength = 11;
            this.txtTel.Name = "txtTel";
            this.txtTel.ShowOverflowTip = true;
            this.txtTel.Size = new System.Drawing.Size(145, 20);
            this.txtTel.TabIndex = 7;
            this.ToolTip1.SetToolTip(this.txtTel, "電話番号を入力してください。\r\n※依頼主の場合、必須項目です。省略した場合、確定できません。");
            this.txtTel.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.OnTelKeyPress);
            // 
            // btnFix
            // 
            this.btnFix.BackColor = System.Drawing.Color.WhiteSmoke;
            this.btnFix.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.btnFix.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnFix.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnFix.ForeColor = System.Drawing.SystemColors.ControlText;
            this.btnFix.Location = new System.Drawing.Point(2, 64);
            this.btnFix.Margin = new System.Windows.Forms.Padding(0);
            this.btnFix.Name = "btnFix";
            this.btnFix.Size = new System.Drawing.Size(82, 26);
            this.btnFix.TabIndex = 2;
            this.btnFix.Text = "確　定";
            this.ToolTip1.SetToolTip(this.btnFix, "入力された情報を確定します");
            this.btnFix.UseVisualStyleBackColor = false;
            this.btnFix.Click += new System.EventHandler(this.OnFixClick);
            // 
            // btnFind
            // 
            this.btnFind.BackColor = System.Drawing.Color.WhiteSmoke;
            this.btnFind.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.btnFind.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnFind.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnFind.ForeColor = System.Drawing.SystemColors.ControlText;
            this.btnFind.Location = new System.Drawing.Point(2, 0);
            this.btnFind.Margin = new System.Windows.Forms.Padding(0);
            this.btnFind.Name = "btnFind";
            this.btnFind.Size = new System.Drawing.Size(82, 26);
            this.btnFind.TabIndex = 0;
            this.btnFind.Text = "検　索";
            this.ToolTip1.SetToolTip(this.btnFind, "顧客情報を検索します");
            this.btnFind.UseVisualStyleBackColor = false;
            this.btnFind.Click += new System.EventHandler(this.OnFindClick);
            // 
            // btnClear
            // 
            this.btnClear.BackColor = System.Drawing.Color.WhiteSmoke;
            this.btnClear.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.btnClear.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnClear.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnClear.ForeColor = System.Drawing.SystemColors.ControlText;
            this.btnClear.Location = new System.Drawing.Point(2, 30);
            this.btnClear.Margin = new System.Windows.Forms.Padding(0);
            this.btnClear.Name = "btnClear";
            this.btnClear.Size = new System.Drawing.Size(82, 26);
            this.btnClear.TabIndex = 1;
            this.btnClear.Text = "クリア";
            this.ToolTip1.SetToolTip(this.btnClear, "入力された情報をクリアします");
            this.btnClear.UseVisualStyleBackColor = false;
            this.btnClear.Click += new System.EventHandler(this.OnClearClick);
            // 
            // txtPost
            // 
            this.txtPost.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtPost.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtPost.DropDown.AllowDrop = false;
            this.txtPost.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtPost.EllipsisString = "...";
            this.txtPost.FieldName = null;
            this.txtPost.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtPost.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtPost.Format = "ＺAa#";
            this.txtPost.HighlightText = true;
            this.txtPost.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.GcIme1.SetInputScope(this.txtPost, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana);
            this.GcIme1.SetKanaMode(this.txtPost, GrapeCity.Win.Editors.KanaMode.Hiragana);
            this.txtPost.Location = new System.Drawing.Point(111, 97);
            this.txtPost.Margin = new System.Windows.Forms.Padding(1);
            this.txtPost.Name = "txtPost";
            this.txtPost.ShowOverflowTip = true;
            this.txtPost.Size = new System.Drawing.Size(202, 20);
            this.txtPost.TabIndex = 13;
            this.ToolTip1.SetToolTip(this.txtPost, "部署名を入力してください");
            // 
            // txtPerson
            // 
            this.txtPerson.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtPerson.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtPerson.DropDown.AllowDrop = false;
            this.txtPerson.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtPerson.EllipsisString = "...";
            this.txtPerson.FieldName = null;
            this.txtPerson.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtPerson.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtPerson.Format = "ＺAa#";
            this.txtPerson.HighlightText = true;
            this.txtPerson.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.GcIme1.SetInputScope(this.txtPerson, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana);
            this.GcIme1.SetKanaMode(this.txtPerson, GrapeCity.Win.Editors.KanaMode.Hiragana);
            this.txtPerson.Location = new System.Drawing.Point(365, 97);
            this.txtPerson.Margin = new System.Windows.Forms.Padding(1);
            this.txtPerson.Name = "txtPerson";
            this.txtPerson.ShowOverflowTip = true;
            this.txtPerson.Size = new System.Drawing.Size(145, 20);
            this.txtPerson.TabIndex = 15;
            this.ToolTip1.SetToolTip(this.txtPerson, "担当者名を入力してください");
            // 
            // txtNote
            // 
            this.txtNote.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtNote.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtNote.DropDown.AllowDrop = false;
            this.txtNote.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtNote.EllipsisString = "...";
            this.txtNote.FieldName = null;
            this.txtNote.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtNote.FocusBackColor = System.Drawing.Color.Empty;
            this.txtNote.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtNote.Format = "ＺAa#";
            this.txtNote.HighlightText = true;
            this.txtNote.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.GcIme1.SetInputScope(this.txtNote, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana);
            this.GcIme1.SetKanaMode(this.txtNote, GrapeCity.Win.Editors.KanaMode.Hiragana);
            this.txtNote.Location = new System.Drawing.Point(111, 119);
            this.txtNote.Margin = new System.Windows.Forms.Padding(1, 1, 1, 0);
            this.txtNote.Name = "txtNote";
            this.txtNote.ReadOnlyBackColor = System.Drawing.Color.Empty;
            this.GcShortcut1.SetShortcuts(this.txtNote, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] {
                System.Windows.Forms.Keys.F2}, new object[] {
                ((object)(this.txtNote))}, new string[] {
                "ShortcutClear"}));
            this.txtNote.ShowOverflowTip = true;
            this.txtNote.Size = new System.Drawing.Size(399, 21);
            this.txtNote.TabIndex = 17;
            this.ToolTip1.SetToolTip(this.txtNote, "備考を入力してください");
            // 
            // txtBranch
            // 
            this.txtBranch.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtBranch.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtBranch.DropDown.AllowDrop = false;
            this.txtBranch.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtBranch.EllipsisString = "...";
            this.txtBranch.FieldName = null;
            this.txtBranch.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtBranch.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtBranch.Format = "ＺAa#";
            this.txtBranch.HighlightText = true;
            this.txtBranch.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.GcIme1.SetInputScope(this.txtBranch, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana);
            this.GcIme1.SetKanaMode(this.txtBranch, GrapeCity.Win.Editors.KanaMode.Hiragana);
            this.txtBranch.Location = new System.Drawing.Point(365, 75);
            this.txtBranch.Margin = new System.Windows.Forms.Padding(1);
            this.txtBranch.Name = "txtBranch";
            this.GcShortcut1.SetShortcuts(this.txtBranch, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] {
                System.Windows.Forms.Keys.F2}, new object[] {
                ((object)(this.txtBranch))}, new string[] {
                "ShortcutClear"}));
            this.txtBranch.ShowOverflowTip = true;
            this.txtBranch.Size = new System.Drawing.Size(145, 20);
            this.txtBranch.TabIndex = 11;
            this.ToolTip1.SetToolTip(this.txtBranch, "支店名を入力してください");
            // 
            // txtCustomerName
            // 
            this.txtCustomerName.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtCustomerName.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtCustomerName.DropDown.AllowDrop = false;
            this.txtCustomerName.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtCustomerName.EllipsisString = "...";
            this.txtCustomerName.FieldName = null;
            this.txtCustomerName.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtCustomerName.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtCustomerName.Format = "ＺAa9@";
            this.txtCustomerName.HighlightText = true;
            this.txtCustomerName.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.GcIme1.SetInputScope(this.txtCustomerName, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana);
            this.GcIme1.SetKanaMode(this.txtCustomerName, GrapeCity.Win.Editors.KanaMode.Hiragana);
            this.txtCustomerName.Location = new System.Drawing.Point(111, 75);
            this.txtCustomerName.Margin = new System.Windows.Forms.Padding(1);
            this.txtCustomerName.Name = "txtCustomerName";
            this.GcShortcut1.SetShortcuts(this.txtCustomerName, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] {
                System.Windows.Forms.Keys.F2}, new object[] {
                ((object)(this.txtCustomerName))}, new string[] {
                "ShortcutClear"}));
            this.txtCustomerName.ShowOverflowTip = true;
            this.txtCustomerName.Size = new System.Drawing.Size(202, 20);
            this.txtCustomerName.TabIndex = 9;
            this.ToolTip1.SetToolTip(this.txtCustomerName, "会社名を入力して下さい");
            this.txtCustomerName.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.OnKanaKeyPress);
            // 
            // txtCustomerKana
            // 
            this.txtCustomerKana.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtCustomerKana.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtCustomerKana.DropDown.AllowDrop = false;
            this.txtCustomerKana.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtCustomerKana.EllipsisString = "...";
            this.txtCustomerKana.FieldName = null;
            this.txtCustomerKana.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtCustomerKana.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtCustomerKana.Format = "ＫAa9";
            this.txtCustomerKana.HighlightText = true;
            this.txtCustomerKana.ImeMode = System.Windows.Forms.ImeMode.Katakana;
            this.GcIme1.SetInputScope(this.txtCustomerKana, GrapeCity.Win.Editors.InputScopeNameValue.KatakanaFullWidth);
            this.GcIme1.SetKanaMode(this.txtCustomerKana, GrapeCity.Win.Editors.KanaMode.Katakana);
            this.txtCustomerKana.Location = new System.Drawing.Point(111, 53);
            this.txtCustomerKana.Margin = new System.Windows.Forms.Padding(1);
            this.txtCustomerKana.Name = "txtCustomerKana";
            this.GcShortcut1.SetShortcuts(this.txtCustomerKana, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] {
                System.Windows.Forms.Keys.F2}, new object[] {
                ((object)(this.txtCustomerKana))}, new string[] {
                "ShortcutClear"}));
            this.txtCustomerKana.ShowOverflowTip = true;
            this.txtCustomerKana.Size = new System.Drawing.Size(202, 20);
            this.txtCustomerKana.TabIndex = 5;
            this.ToolTip1.SetToolTip(this.txtCustomerKana, "会社名をカナで入力してください。\r\n※依頼主の場合、必須項目です。省略した場合、確定できません。");
            this.txtCustomerKana.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.OnKanaKeyPress);
            // 
            // txtAddress
            // 
            this.txtAddress.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtAddress.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtAddress.DropDown.AllowDrop = false;
            this.txtAddress.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtAddress.EllipsisString = "...";
            this.txtAddress.FieldName = null;
            this.txtAddress.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtAddress.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtAddress.Format = "ＺAa#";
            this.txtAddress.HighlightText = true;
            this.txtAddress.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.GcIme1.SetInputScope(this.txtAddress, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana);
            this.GcIme1.SetKanaMode(this.txtAddress, GrapeCity.Win.Editors.KanaMode.Hiragana);
            this.txtAddress.Location = new System.Drawing.Point(91, 1);
            this.txtAddress.Margin = new System.Windows.Forms.Padding(1);
            this.txtAddress.MaxLength = 60;
            this.txtAddress.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.TextElement;
            this.txtAddress.Name = "txtAddress";
            this.GcShortcut1.SetShortcuts(this.txtAddress, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] {
                System.Windows.Forms.Keys.F2}, new object[] {
                ((object)(this.txtAddress))}, new string[] {
                "ShortcutClear"}));
            this.txtAddress.ShowOverflowTip = true;
            this.txtAddress.Size = new System.Drawing.Size(287, 20);
            this.txtAddress.TabIndex = 1;
            this.ToolTip1.SetToolTip(this.txtAddress, "市町村および番地を入力してください");
            this.txtAddress.Leave += new System.EventHandler(this.OnAddressLeave);
            // 
            // txtSubAddress
            // 
            this.tblBase.SetColumnSpan(this.txtSubAddress, 3);
            this.txtSubAddress.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtSubAddress.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtSubAddress.DropDown.AllowDrop = false;
            this.txtSubAddress.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtSubAddress.EllipsisString = "...";
            this.txtSubAddress.FieldName = null;
            this.txtSubAddress.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtSubAddress.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtSubAddress.Format = "ＺAa#";
            this.txtSubAddress.HighlightText = true;
            this.txtSubAddress.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.GcIme1.SetInputScope(this.txtSubAddress, GrapeCity.Win.Editors.InputScopeNameValue.Hiragana);
            this.GcIme1.SetKanaMode(this.txtSubAddress, GrapeCity.Win.Editors.KanaMode.Hiragana);
            this.txtSubAddress.Location = new System.Drawing.Point(111, 31);
            this.txtSubAddress.Margin = new System.Windows.Forms.Padding(1);
            this.txtSubAddress.MaxLength = 60;
            this.txtSubAddress.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.TextElement;
            this.txtSubAddress.Name = "txtSubAddress";
            this.GcShortcut1.SetShortcuts(this.txtSubAddress, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] {
                System.Windows.Forms.Keys.F2}, new object[] {
                ((object)(this.txtSubAddress))}, new string[] {
                "ShortcutClear"}));
            this.txtSubAddress.ShowOverflowTip = true;
            this.txtSubAddress.Size = new System.Drawing.Size(399, 20);
            this.txtSubAddress.TabIndex = 3;
            this.ToolTip1.SetToolTip(this.txtSubAddress, "ビル名や部屋番号等を入力してください");
            // 
            // cboPrefectures
            // 
            this.cboPrefectures.BackColor = System.Drawing.SystemColors.Window;
            this.cboPrefectures.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cboPrefectures.DropDownHeight = 400;
            this.cboPrefectures.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboPrefectures.FieldName = null;
            this.cboPrefectures.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.cboPrefectures.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.cboPrefectures.ForeColor = System.Drawing.SystemColors.WindowText;
            this.cboPrefectures.FormattingEnabled = true;
            this.cboPrefectures.IntegralHeight = false;
            this.cboPrefectures.ItemID = null;
            this.cboPrefectures.Location = new System.Drawing.Point(1, 1);
            this.cboPrefectures.Margin = new System.Windows.Forms.Padding(1);
            this.cboPrefectures.MaxDropDownItems = 25;
            this.cboPrefectures.Name = "cboPrefectures";
            this.cboPrefectures.Size = new System.Drawing.Size(88, 20);
            this.cboPrefectures.StartIndex = 12;
            this.cboPrefectures.TabIndex = 0;
            this.ToolTip1.SetToolTip(this.cboPrefectures, "都道府県を選択します");
            // 
            // btnAddress
            // 
            this.btnAddress.BackColor = System.Drawing.SystemColors.Control;
            this.btnAddress.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.btnAddress.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnAddress.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnAddress.Image = Belmeren.Mivetia.Order2.Properties.Resources.house3;
            this.btnAddress.Location = new System.Drawing.Point(379, 0);
            this.btnAddress.Margin = new System.Windows.Forms.Padding(0);
            this.btnAddress.Name = "btnAddress";
            this.btnAddress.Size = new System.Drawing.Size(22, 22);
            this.btnAddress.TabIndex = 2;
            this.ToolTip1.SetToolTip(this.btnAddress, "地名を検索します。");
            this.btnAddress.UseVisualStyleBackColor = true;
            this.btnAddress.Click += new System.EventHandler(this.OnAddressClick);
            // 
            // tblBase
            // 
            this.tblBase.BackColor = System.Drawing.Color.Transparent;
            this.tblBase.BackgroundImage = Belmeren.Mivetia.Order2.Properties.Resources.order_bg001;
            this.tblBase.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.tblBase.ColumnCount = 7;
            this.tblBase.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22F));
            this.tblBase.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 28F));
            this.tblBase.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60F));
            this.tblBase.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 58F));
            this.tblBase.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50F));
            this.tblBase.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 42F));
            this.tblBase.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 116F));
            this.tblBase.Controls.Add(this.txtPost, 3, 5);
            this.tblBase.Controls.Add(this.txtSubAddress, 3, 2);
            this.tblBase.Controls.Add(this.tlpAddress, 3, 1);
            this.tblBase.Controls.Add(this.txtCustomerKana, 3, 3);
            this.tblBase.Controls.Add(this.txtCustomerName, 3, 4);
            this.tblBase.Controls.Add(this.txtTel, 5, 3);
            this.tblBase.Controls.Add(this.lblAddress, 2, 1);
            this.tblBase.Controls.Add(this.lblCustomerKana, 2, 3);
            this.tblBase.Controls.Add(this.lblCustomerName, 2, 4);
            this.tblBase.Controls.Add(this.lblNote, 2, 6);
            this.tblBase.Controls.Add(this.lblTel, 4, 3);
            this.tblBase.Controls.Add(this.lblType, 1, 1);
            this.tblBase.Controls.Add(this.pnlLeft, 0, 1);
            this.tblBase.Controls.Add(this.tlpRight, 6, 1);
            this.tblBase.Controls.Add(this.lblPerson, 4, 5);
            this.tblBase.Controls.Add(this.txtPerson, 5, 5);
            this.tblBase.Controls.Add(this.txtBranch, 5, 4);
            this.tblBase.Controls.Add(this.lblBlanch, 4, 4);
            this.tblBase.Controls.Add(this.lblPost, 2, 5);
            this.tblBase.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tblBase.Location = new System.Drawing.Point(0, 0);
            this.tblBase.Margin = new System.Windows.Forms.Padding(0);
            this.tblBase.Name = "tblBase";
            this.tblBase.RowCount = 8;
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4F));
            this.tblBase.Size = new System.Drawing.Size(628, 148);
            this.tblBase.TabIndex = 0;
            // 
            // tlpAddress
            // 
            this.tlpAddress.BackColor = System.Drawing.Color.Transparent;
            this.tlpAddress.ColumnCount = 3;
            this.tblBase.SetColumnSpan(this.tlpAddress, 3);
            this.tlpAddress.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90F));
            this.tlpAddress.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpAddress.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22F));
            this.tlpAddress.Controls.Add(this.txtAddress, 1, 0);
            this.tlpAddress.Controls.Add(this.cboPrefectures, 0, 0);
            this.tlpAddress.Controls.Add(this.btnAddress, 2, 0);
            this.tlpAddress.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpAddress.Location = new System.Drawing.Point(110, 8);
            this.tlpAddress.Margin = new System.Windows.Forms.Padding(0);
            this.tlpAddress.Name = "tlpAddress";
            this.tlpAddress.RowCount = 1;
            this.tlpAddress.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpAddress.Size = new System.Drawing.Size(401, 22);
            this.tlpAddress.TabIndex = 4;
            // 
            // lblAddress
            // 
            this.lblAddress.AutoSize = true;
            this.lblAddress.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this.lblAddress.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblAddress.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblAddress.Location = new System.Drawing.Point(51, 9);
            this.lblAddress.Margin = new System.Windows.Forms.Padding(1);
            this.lblAddress.Name = "lblAddress";
            this.lblAddress.Padding = new System.Windows.Forms.Padding(1, 1, 3, 1);
            this.tblBase.SetRowSpan(this.lblAddress, 2);
            this.lblAddress.Size = new System.Drawing.Size(58, 42);
            this.lblAddress.TabIndex = 2;
            this.lblAddress.Text = "住　所";
            this.lblAddress.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblCustomerKana
            // 
            this.lblCustomerKana.AutoSize = true;
            this.lblCustomerKana.BackColor = System.Drawing.Color.PeachPuff;
            this.lblCustomerKana.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblCustomerKana.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblCustomerKana.ForeColor = System.Drawing.Color.Firebrick;
            this.lblCustomerKana.Location = new System.Drawing.Point(51, 53);
            this.lblCustomerKana.Margin = new System.Windows.Forms.Padding(1);
            this.lblCustomerKana.Name = "lblCustomerKana";
            this.lblCustomerKana.Padding = new System.Windows.Forms.Padding(1, 1, 3, 1);
            this.lblCustomerKana.Size = new System.Drawing.Size(58, 20);
            this.lblCustomerKana.TabIndex = 4;
            this.lblCustomerKana.Text = "社名カナ";
            this.lblCustomerKana.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblCustomerName
            // 
            this.lblCustomerName.AutoSize = true;
            this.lblCustomerName.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this.lblCustomerName.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblCustomerName.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblCustomerName.Location = new System.Drawing.Point(51, 75);
            this.lblCustomerName.Margin = new System.Windows.Forms.Padding(1);
            this.lblCustomerName.Name = "lblCustomerName";
            this.lblCustomerName.Padding = new System.Windows.Forms.Padding(1, 1, 3, 1);
            this.lblCustomerName.Size = new System.Drawing.Size(58, 20);
            this.lblCustomerName.TabIndex = 8;
            this.lblCustomerName.Text = "会社名";
            this.lblCustomerName.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblNote
            // 
            this.lblNote.AutoSize = true;
            this.lblNote.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this.lblNote.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblNote.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblNote.Location = new System.Drawing.Point(51, 119);
            this.lblNote.Margin = new System.Windows.Forms.Padding(1);
            this.lblNote.Name = "lblNote";
            this.lblNote.Padding = new System.Windows.Forms.Padding(1, 1, 3, 1);
            this.lblNote.Size = new System.Drawing.Size(58, 20);
            this.lblNote.TabIndex = 16;
            this.lblNote.Text = "備　考";
            this.lblNote.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblTel
            // 
            this.lblTel.AutoSize = true;
            this.lblTel.BackColor = System.Drawing.Color.PeachPuff;
            this.lblTel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblTel.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblTel.ForeColor = System.Drawing.Color.Firebrick;
            this.lblTel.Location = new System.Drawing.Point(315, 53);
            this.lblTel.Margin = new System.Windows.Forms.Padding(1);
            this.lblTel.Name = "lblTel";
            this.lblTel.Padding = new System.Windows.Forms.Padding(1, 1, 3, 0);
            this.lblTel.Size = new System.Drawing.Size(48, 20);
            this.lblTel.TabIndex = 6;
            this.lblTel.Text = "T E L";
            this.lblTel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblType
            // 
            this.lblType.AutoSize = true;
            this.lblType.BackColor = System.Drawing.Color.Transparent;
            this.lblType.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblType.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblType.ForeColor = System.Drawing.SystemColors.ControlLightLight;
            this.lblType.Image = Belmeren.Mivetia.Order2.Properties.Resources.order_client_title;
            this.lblType.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblType.Location = new System.Drawing.Point(22, 8);
            this.lblType.Margin = new System.Windows.Forms.Padding(0);
            this.lblType.Name = "lblType";
            this.tblBase.SetRowSpan(this.lblType, 6);
            this.lblType.Size = new System.Drawing.Size(28, 132);
            this.lblType.TabIndex = 1;
            this.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // pnlLeft
            // 
            this.pnlLeft.BackColor = System.Drawing.Color.Transparent;
            this.pnlLeft.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlLeft.Location = new System.Drawing.Point(0, 8);
            this.pnlLeft.Margin = new System.Windows.Forms.Padding(0);
            this.pnlLeft.Name = "pnlLeft";
            this.tblBase.SetRowSpan(this.pnlLeft, 6);
            this.pnlLeft.Size = new System.Drawing.Size(22, 132);
            this.pnlLeft.TabIndex = 0;
            // 
            // tlpRight
            // 
            this.tlpRight.BackColor = System.Drawing.Color.Transparent;
            this.tlpRight.ColumnCount = 3;
            this.tlpRight.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 2F));
            this.tlpRight.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82F));
            this.tlpRight.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tlpRight.Controls.Add(this.btnFix, 1, 4);
            this.tlpRight.Controls.Add(this.btnFind, 1, 0);
            this.tlpRight.Controls.Add(this.btnClear, 1, 2);
            this.tlpRight.Controls.Add(this.chkRequest, 1, 6);
            this.tlpRight.Controls.Add(this.lblCustomerCode, 1, 7);
            this.tlpRight.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpRight.Location = new System.Drawing.Point(511, 8);
            this.tlpRight.Margin = new System.Windows.Forms.Padding(0);
            this.tlpRight.Name = "tlpRight";
            this.tlpRight.RowCount = 8;
            this.tblBase.SetRowSpan(this.tlpRight, 6);
            this.tlpRight.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26F));
            this.tlpRight.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4F));
            this.tlpRight.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26F));
            this.tlpRight.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpRight.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26F));
            this.tlpRight.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4F));
            this.tlpRight.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tlpRight.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tlpRight.Size = new System.Drawing.Size(117, 132);
            this.tlpRight.TabIndex = 20;
            // 
            // lblCustomerCode
            // 
            this.lblCustomerCode.AutoSize = true;
            this.lblCustomerCode.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblCustomerCode.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblCustomerCode.ForeColor = System.Drawing.Color.Navy;
            this.lblCustomerCode.Location = new System.Drawing.Point(4, 114);
            this.lblCustomerCode.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblCustomerCode.Name = "lblCustomerCode";
            this.lblCustomerCode.Size = new System.Drawing.Size(78, 20);
            this.lblCustomerCode.TabIndex = 4;
            this.lblCustomerCode.Text = "00000001";
            this.lblCustomerCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblPerson
            // 
            this.lblPerson.AutoSize = true;
            this.lblPerson.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this.lblPerson.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblPerson.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblPerson.Location = new System.Drawing.Point(315, 97);
            this.lblPerson.Margin = new System.Windows.Forms.Padding(1);
            this.lblPerson.Name = "lblPerson";
            this.lblPerson.Padding = new System.Windows.Forms.Padding(1, 1, 3, 1);
            this.lblPerson.Size = new System.Drawing.Size(48, 20);
            this.lblPerson.TabIndex = 14;
            this.lblPerson.Text = "担当者";
            this.lblPerson.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblBlanch
            // 
            this.lblBlanch.AutoSize = true;
            this.lblBlanch.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this.lblBlanch.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblBlanch.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblBlanch.Location = new System.Drawing.Point(315, 75);
            this.lblBlanch.Margin = new System.Windows.Forms.Padding(1);
            this.lblBlanch.Name = "lblBlanch";
            this.lblBlanch.Padding = new System.Windows.Forms.Padding(1, 1, 3, 1);
            this.lblBlanch.Size = new System.Drawing.Size(48, 20);
            this.lblBlanch.TabIndex = 10;
            this.lblBlanch.Text = "支店名";
            this.lblBlanch.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblPost
            // 
            this.lblPost.AutoSize = true;
            this.lblPost.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this.lblPost.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblPost.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblPost.Location = new System.Drawing.Point(51, 97);
            this.lblPost.Margin = new System.Windows.Forms.Padding(1);
            this.lblPost.Name = "lblPost";
            this.lblPost.Padding = new System.Windows.Forms.Padding(1, 1, 3, 1);
            this.lblPost.Size = new System.Drawing.Size(58, 20);
            this.lblPost.TabIndex = 12;
            this.lblPost.Text = "部署";
            this.lblPost.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // tblPacking
            // 
            this.tblPacking.ColumnCount = 3;
            this.tblBase.SetColumnSpan(this.tblPacking, 2);
            this.tblPacking.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 80F));
            this.tblPacking.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40F));
            this.tblPacking.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60F));
            this.tblPacking.ContextMenuStrip = this.contextMenuCustomer;
            this.tblPacking.Controls.Add(this.cboPackings, 0, 0);
            this.tblPacking.Controls.Add(this.numPackingCount, 1, 0);
            this.tblPacking.Controls.Add(this.numWeight, 2, 0);
            this.tblPacking.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tblPacking.Location = new System.Drawing.Point(314, 118);
            this.tblPacking.Margin = new System.Windows.Forms.Padding(0);
            this.tblPacking.Name = "tblPacking";
            this.tblPacking.RowCount = 1;
            this.tblPacking.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tblPacking.Size = new System.Drawing.Size(197, 22);
            this.tblPacking.TabIndex = 21;
            // 
            // contextMenuCustomer
            // 
            this.contextMenuCustomer.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
                this.menuItemCustomer});
            this.contextMenuCustomer.Name = "ContextMenuStrip1";
            this.contextMenuCustomer.Size = new System.Drawing.Size(123, 26);
            // 
            // menuItemCustomer
            // 
            this.menuItemCustomer.Name = "menuItemCustomer";
            this.menuItemCustomer.Size = new System.Drawing.Size(122, 22);
            this.menuItemCustomer.Text = "顧客編集";
            this.menuItemCustomer.Click += new System.EventHandler(this.OnMenuCustomerClick);
            // 
            // cboPackings
            // 
            this.cboPackings.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cboPackings.FormattingEnabled = true;
            this.cboPackings.Location = new System.Drawing.Point(1, 1);
            this.cboPackings.Margin = new System.Windows.Forms.Padding(1);
            this.cboPackings.Name = "cboPackings";
            this.cboPackings.DisplayMember = "Name";
            this.cboPackings.ValueMember = "Id";
            this.cboPackings.Size = new System.Drawing.Size(115, 20);
            this.cboPackings.TabIndex = 0;
            // 
            // numPackingCount
            // 
            this.numPackingCount.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            this.numPackingCount.Dock = System.Windows.Forms.DockStyle.Fill;
            this.numPackingCount.DropDown.AllowDrop = false;
            this.numPackingCount.ErrorString = null;
            this.numPackingCount.FieldName = null;
            this.numPackingCount.Fields.IntegerPart.MinDigits = 1;
            this.numPackingCount.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.numPackingCount.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numPackingCount.HighlightText = true;
            this.numPackingCount.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numPackingCount.Location = new System.Drawing.Point(118, 1);
            this.numPackingCount.Margin = new System.Windows.Forms.Padding(1);
            this.numPackingCount.MaxValue = new decimal(new int[] {
                1410065407,
                2,
                0,
                0});
            this.numPackingCount.MinValue = new decimal(new int[] {
                0,
                0,
                0,
                0});
            this.numPackingCount.Name = "numPackingCount";
            this.GcShortcut1.SetShortcuts(this.numPackingCount, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] {
                System.Windows.Forms.Keys.F2,
                System.Windows.Forms.Keys.Subtract,
                System.Windows.Forms.Keys.OemMinus,
                ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Enter | System.Windows.Forms.Keys.Control)))}, new object[] {
                ((object)(this.numPackingCount)),
                ((object)(this.numPackingCount)),
                ((object)(this.numPackingCount)),
                ((object)(this.numPackingCount))}, new string[] {
                "SetZero",
                "SwitchSign",
                "SwitchSign",
                "ApplyRecommendedValue"}));
            this.numPackingCount.Size = new System.Drawing.Size(38, 20);
            this.numPackingCount.TabIndex = 1;
            // 
            // numWeight
            // 
            this.numWeight.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            this.numWeight.Dock = System.Windows.Forms.DockStyle.Fill;
            this.numWeight.DropDown.AllowDrop = false;
            this.numWeight.ErrorString = null;
            this.numWeight.FieldName = null;
            this.numWeight.Fields.DecimalPart.MaxDigits = 6;
            this.numWeight.Fields.DecimalPart.MinDigits = 1;
            this.numWeight.Fields.IntegerPart.GroupSizes = new int[] {
                3,
                3,
                0};
            this.numWeight.Fields.IntegerPart.MaxDigits = 9;
            this.numWeight.Fields.IntegerPart.MinDigits = 1;
            this.numWeight.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.numWeight.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numWeight.HighlightText = true;
            this.numWeight.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numWeight.Location = new System.Drawing.Point(158, 1);
            this.numWeight.Margin = new System.Windows.Forms.Padding(1);
            this.numWeight.MaxValue = new decimal(new int[] {
                1410065407,
                2,
                0,
                0});
            this.numWeight.MinValue = new decimal(new int[] {
                0,
                0,
                0,
                0});
            this.numWeight.Name = "numWeight";
            this.GcShortcut1.SetShortcuts(this.numWeight, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] {
                System.Windows.Forms.Keys.F2,
                System.Windows.Forms.Keys.Subtract,
                System.Windows.Forms.Keys.OemMinus,
                ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Enter | System.Windows.Forms.Keys.Control)))}, new object[] {
                ((object)(this.numWeight)),
                ((object)(this.numWeight)),
                ((object)(this.numWeight)),
                ((object)(this.numWeight))}, new string[] {
                "SetZero",
                "SwitchSign",
                "SwitchSign",
                "ApplyRecommendedValue"}));
            this.numWeight.Size = new System.Drawing.Size(38, 20);
            this.numWeight.TabIndex = 2;
            // 
            // CustomerControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.BackColor = System.Drawing.Color.Transparent;
            this.ContextMenuStrip = this.contextMenuCustomer;
            this.Controls.Add(this.tblBase);
            this.Margin = new System.Windows.Forms.Padding(0);
            this.Name = "CustomerControl";
            this.Size = new System.Drawing.Size(628, 148);
            ((System.ComponentModel.ISupportInitialize)(this.txtTel)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPost)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtPerson)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtNote)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtBranch)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCustomerName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtCustomerKana)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAddress)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSubAddress)).EndInit();
            this.tblBase.ResumeLayout(false);
            this.tblBase.PerformLayout();
            this.tlpAddress.ResumeLayout(false);
            this.tlpRight.ResumeLayout(false);
            this.tlpRight.PerformLayout();
            this.tblPacking.ResumeLayout(false);
            this.contextMenuCustomer.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.numPackingCount)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numWeight)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
