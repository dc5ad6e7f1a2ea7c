/*
 * Collects system-wide settings in properties and writes them all to the m_system key/value table
 * in a single UPDATE statement. Callers set the properties and then call Update. Update clears the
 * shared _KeyValues dictionary and runs each section method, which turns properties into quoted
 * search_key strings and text values through SetKeyValues. Update then builds one statement in
 * which FIELD finds each row's position in the key list and ELT picks the parameter at that
 * position. Several setters normalise input before saving: null strings become empty, and unknown
 * enum values or prefecture names become defaults.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Utilities;


namespace Belmeren.Mivetia.Sys {

  /// <summary>
  /// Holds values only in memory until Update runs. Each Update call rebuilds its key list from the
  /// current property values, so the same instance can be saved again after further changes.
  /// </summary>
  public sealed class SystemInfoUpdater {

    #region Inner Fields

    /// <summary>
    /// Backing fields for the properties whose setters hold logic; the other settings are
    /// auto-properties. The string fields start as null, and their getters return that null as is,
    /// except Prefecture, whose getter turns null into an empty string.
    /// </summary>
    private string _CarryOverName;
    private DefaultAccountDateType _DefaultAccountDateType;
    private Int32 _DefaultBiller;
    private DefaultBillReportType _DefaultBillReportType;
    private string _DefaultOrderNote;
    private string _DriverBillDiscountName1;
    private string _DriverBillDiscountName2;
    private string _DriverBillDiscountName3;
    private string _DriverBillDiscountName4;
    private string _DriverBillSummary;
    private string _DriverBillTitle1;
    private string _DriverBillTitle2;
    private DriverComboBoxSortType _DriverComboBoxSortType;
    private string _Prefecture;
    private string _PresentChargeName;
    private string _PreviousChargeName;
    private string _PreviousReceiptName;
    private string _PreviousAdjustmentName;
    private string _PresentBalanceName;
    private string _RiderBillAllowance1;
    private string _RiderBillAllowance2;
    private string _RiderBillExtraCharge1;
    private string _RiderBillExtraCharge2;
    private string _RiderBillExtraCharge3;
    private string _RiderBillExtraCharge4;
    private Int32 _RouteCalcPriority;

    #endregion

    #region Public Properties

    /// <summary>
    /// Saved under AllowedMinutes by UpdateMap, next to the separate UseAllowedMinutes switch.
    /// </summary>
    public Int32 AllowedMinutes {
      get;
      set;
    }

    public Int32 AverageSpeed {
      get;
      set;
    }

    public Int32 BreakTime {
      get;
      set;
    }

    /// <summary>
    /// Unlike the driver-bill and rider-bill names, null is kept here. SetKeyValues writes null as
    /// an empty string, so assigning null and assigning an empty string store the same text.
    /// </summary>
    public string CarryOverName {
      get { return this._CarryOverName; }
      set {
        if ( object.Equals( this._CarryOverName, value ) ) {
          return;
        }
        this._CarryOverName = value;
      }
    }

    /// <summary>
    /// Stored as one of two names only; see UpdateCsv for how the instance is compared.
    /// </summary>
    public Encoding CsvEncoding {
      get;
      set;
    }

    /// <summary>
    /// Index into the separator choices, not the character itself; UpdateCsv maps it to a word.
    /// </summary>
    public Int32 CsvSeparator {
      get;
      set;
    }

    /// <summary>
    /// Unsigned, so a negative length cannot be held; it is saved as decimal text.
    /// </summary>
    public UInt32 CustomerCodeDigitsLength {
      get;
      set;
    }

    public Int32 CustomerFirstFocus {
      get;
      set;
    }

    /// <summary>
    /// An undefined enum value falls back to RegistDate. The Enum.IsDefined check runs after the
    /// equality check, so assigning the current value does nothing.
    /// </summary>
    public DefaultAccountDateType DefaultAccountDateType {
      get { return this._DefaultAccountDateType; }
      set {
        if ( this._DefaultAccountDateType == value ) {
          return;
        }
        if ( Enum.IsDefined( typeof( DefaultAccountDateType ), value ) ) {
          this._DefaultAccountDateType = value;
        } else {
          this._DefaultAccountDateType = DefaultAccountDateType.RegistDate;
        }
      }
    }

    public Int32 DefaultBiller {
      get { return this._DefaultBiller; }
      set {
        if ( this._DefaultBiller == value ) {
          return;
        }
        this._DefaultBiller = value;
      }
    }

    /// <summary>
    /// An undefined enum value falls back to Standard, so an integer cast from the database cannot
    /// leave the field out of range.
    /// </summary>
    public DefaultBillReportType DefaultBillReportType {
      get { return this._DefaultBillReportType; }
      set {
        if ( this._DefaultBillReportType == value ) {
          return;
        }
        if ( Enum.IsDefined( typeof( DefaultBillReportType ), value ) ) {
          this._DefaultBillReportType = value;
        } else {
          this._DefaultBillReportType = DefaultBillReportType.Standard;
        }
      }
    }

    public Int32 DefaultDeliverReserve {
      get;
      set;
    }

    /// <summary>
    /// null is turned into an empty string before the comparison. Once this setter has run, the
    /// field never holds null; before that, the getter returns null.
    /// </summary>
    public string DefaultOrderNote {
      get { return this._DefaultOrderNote; }
      set {
        if ( value == null ) {
          value = "";
        }
        if ( object.Equals( this._DefaultOrderNote, value ) ) {
          return;
        }
        this._DefaultOrderNote = value;
      }
    }

    public Int32 DefaultLoadingAndUnloadingTime {
      get;
      set;
    }

    public Int32 DefaultReceiptReserve {
      get;
      set;
    }

    /// <summary>
    /// Saved as the raw string with no format check; null is written as an empty string.
    /// </summary>
    public string DefDeliverSchduleMinuits {
      get;
      set;
    }

    public string DefReceiptSchduleMinuits {
      get;
      set;
    }

    /// <summary>
    /// Saved through ToString, so the table receives the enum member name. DefaultAccountDateType
    /// and DefaultBillReportType are different: UpdateBilling converts them to Int32 first.
    /// </summary>
    public DateTimeFormatType DeliverySpotScheduleFormat {
      get;
      set;
    }

    public Boolean DontCopyClientToRecipt {
      get;
      set;
    }

    /// <summary>
    /// This setter and the other DriverBill and RiderBill string setters turn null into an empty
    /// string. Their getters can return null only before the first assignment.
    /// </summary>
    public string DriverBillDiscountName1 {
      get { return this._DriverBillDiscountName1; }
      set {
        if ( value == null ) {
          value = "";
        }
        if ( object.Equals( this._DriverBillDiscountName1, value ) ) {
          return;
        }
        this._DriverBillDiscountName1 = value;
      }
    }

    public string DriverBillDiscountName2 {
      get { return this._DriverBillDiscountName2; }
      set {
        if ( value == null ) {
          value = "";
        }
        if ( object.Equals( this._DriverBillDiscountName2, value ) ) {
          return;
        }
        this._DriverBillDiscountName2 = value;
      }
    }

    public string DriverBillDiscountName3 {
      get { return this._DriverBillDiscountName3; }
      set {
        if ( value == null ) {
          value = "";
        }
        if ( object.Equals( this._DriverBillDiscountName3, value ) ) {
          return;
        }
        this._DriverBillDiscountName3 = value;
      }
    }

    public string DriverBillDiscountName4 {
      get { return this._DriverBillDiscountName4; }
      set {
        if ( value == null ) {
          value = "";
        }
        if ( object.Equals( this._DriverBillDiscountName4, value ) ) {
          return;
        }
        this._DriverBillDiscountName4 = value;
      }
    }

    public string DriverBillSummary {
      get { return this._DriverBillSummary; }
      set {
        if ( value == null ) {
          value = "";
        }
        if ( object.Equals( this._DriverBillSummary, value ) ) {
          return;
        }
        this._DriverBillSummary = value;
      }
    }

    public string DriverBillTitle1 {
      get { return this._DriverBillTitle1; }
      set {
        if ( value == null ) {
          value = "";
        }
        if ( object.Equals( this._DriverBillTitle1, value ) ) {
          return;
        }
        this._DriverBillTitle1 = value;
      }
    }

    public string DriverBillTitle2 {
      get { return this._DriverBillTitle2; }
      set {
        if ( value == null ) {
          value = "";
        }
        if ( object.Equals( this._DriverBillTitle2, value ) ) {
          return;
        }
        this._DriverBillTitle2 = value;
      }
    }

    /// <summary>
    /// No Enum.IsDefined check is made here, unlike the two billing enums. UpdateDriver saves the
    /// member name through ToString, and a value with no name is saved as its number.
    /// </summary>
    public DriverComboBoxSortType DriverComboBoxSortType {
      get { return this._DriverComboBoxSortType; }
      set {
        if ( this._DriverComboBoxSortType == value ) {
          return;
        }
        this._DriverComboBoxSortType = value;
      }
    }

    /// <summary>
    /// Joined with EndMinute as EndHour:EndMinute and saved under OpenEndHour; see UpdateOrder.
    /// </summary>
    public string EndHour {
      get;
      set;
    }

    public string EndMinute {
      get;
      set;
    }

    public Boolean IsBeginDeliverOverWriteGoal {
      get;
      set;
    }

    public Boolean IsChangePatternToCarNumberOfDriverBill {
      get;
      set;
    }

    public Boolean IsCopyAccountNote {
      get;
      set;
    }

    public Boolean IsCopyOrderNote {
      get;
      set;
    }

    public Boolean IsCsvQuote {
      get;
      set;
    }

    public Boolean IsCustomerLocked {
      get;
      set;
    }

    public Boolean IsDriverBillPriceVisible {
      get;
      set;
    }

    public Boolean IsDriverBillSalesVisible {
      get;
      set;
    }

    public Boolean IsEnterFromTelephoneToSearch {
      get;
      set;
    }

    public Boolean IsFilterDriverGroup {
      get;
      set;
    }

    public Boolean IsFixedCustomer {
      get;
      set;
    }

    public Boolean IsFormatOfDriverInput {
      get;
      set;
    }

    public Boolean IsHiddenIncompleteCustomer {
      get;
      set;
    }

    public Boolean IsHiddenPayment {
      get;
      set;
    }

    public Boolean IsNarrowSearchCustomerTelephone {
      get;
      set;
    }

    public Boolean IsPostalAddressOfDriverBill {
      get;
      set;
    }

    public Boolean IsRequiredCustomerKana {
      get;
      set;
    }

    public Boolean IsRequiredCustomerName {
      get;
      set;
    }

    public Boolean IsSalesAccountDiscount {
      get;
      set;
    }

    public Boolean IsSalesTollway {
      get;
      set;
    }

    public Boolean IsSearchCustomerAllType {
      get;
      set;
    }

    public Boolean IsSearchDisplayedAddressNumber {
      get;
      set;
    }

    public Boolean IsSearchDoubleRoute {
      get;
      set;
    }

    public Boolean IsShowTaxOfBillHeader {
      get;
      set;
    }

    public Boolean IsUseAreaPrice {
      get;
      set;
    }

    public Boolean IsShowNoteOfCustomerOnPhone {
      get;
      set;
    }

    public Boolean IsUseDriverStandbyMail {
      get;
      set;
    }

    public Boolean IsUseOrderHistoryWindow {
      get;
      set;
    }

    public Boolean IsUseTollway {
      get;
      set;
    }

    public Boolean IsValidateDeliverInfo {
      get;
      set;
    }

    public Boolean IsValidateAccountDate {
      get;
      set;
    }

    public Boolean IsValidateDuplicateCustomer {
      get;
      set;
    }

    public Boolean IsValidateUpdateCustomerInfo {
      get;
      set;
    }

    public Boolean IsVisibleBillPeriod {
      get;
      set;
    }

    public Boolean IsVisibleBillPrintDateTime {
      get;
      set;
    }

    public Boolean IsVisibleBillPrintOperator {
      get;
      set;
    }

    public Boolean IsVisibleBillSeal {
      get;
      set;
    }

    public Boolean IsVisibleCarryOver {
      get;
      set;
    }

    public Boolean IsVisibleAgreedOfInstruction {
      get;
      set;
    }

    public Boolean IsVisibleClientOfInstruction {
      get;
      set;
    }

    public Boolean IsVisiblePayPlanDate {
      get;
      set;
    }

    public Boolean IsVisiblePresentBalance {
      get;
      set;
    }

    public Boolean IsVisiblePreviousAdjustment {
      get;
      set;
    }

    public Boolean IsVisiblePreviousCharge {
      get;
      set;
    }

    public Boolean IsVisiblePreviousReceipt {
      get;
      set;
    }

    public Boolean IsVisiblePriceOfInstruction {
      get;
      set;
    }

    public Boolean IsVisibleTotalTaxOnFooter {
      get;
      set;
    }

    /// <summary>
    /// Stored under WebAttendanceVisible, without the Is prefix, as 1 or 0.
    /// </summary>
    public Boolean IsWebAttendanceVisible {
      get;
      set;
    }

    public Boolean IsWebPriceVisible {
      get;
      set;
    }

    public Boolean IsWebViewAccountData {
      get;
      set;
    }

    public Boolean LockedAgreedValue {
      get;
      set;
    }

    public string MovementTimePatternList {
      get;
      set;
    }

    public Int32 OrderHistoryTerm {
      get;
      set;
    }

    /// <summary>
    /// Saved as given, with null written as empty. Unlike Prefecture, this value is not checked
    /// against the prefecture list.
    /// </summary>
    public string OmitPrefecture1 {
      get;
      set;
    }

    public string OmitPrefecture2 {
      get;
      set;
    }

    public string OmitPrefecture3 {
      get;
      set;
    }

    public string OmitPrefecture4 {
      get;
      set;
    }

    /// <summary>
    /// The setter replaces null, an empty string, or any name that no entry of
    /// SystemInfo.PrefectureCollection matches with SystemInfo.DefaultPrefecture. For example,
    /// assigning a misspelled name stores the default. Only listed names or the default are kept
    /// after an assignment, and the getter returns an empty string only while nothing has been
    /// assigned.
    /// </summary>
    public string Prefecture {
      get {
        if ( this._Prefecture == null ) {
          return "";
        } else {
          return this._Prefecture;
        }
      }
      set {
        if ( String.IsNullOrEmpty( value ) ) {
          value = SystemInfo.DefaultPrefecture;
        } else if ( !SystemInfo.PrefectureCollection.Any( p => p.Name == value ) ) {
          value = SystemInfo.DefaultPrefecture;
        }
        if ( object.Equals( this._Prefecture, value ) ) {
          return;
        }
        this._Prefecture = value;
      }
    }

    /// <summary>
    /// Like CarryOverName, this setter and the next few name setters keep null, and SetKeyValues
    /// later saves it as an empty string.
    /// </summary>
    public string PresentChargeName {
      get { return this._PresentChargeName; }
      set {
        if ( object.Equals( this._PresentChargeName, value ) ) {
          return;
        }
        this._PresentChargeName = value;
      }
    }

    public string PreviousChargeName {
      get { return this._PreviousChargeName; }
      set {
        if ( object.Equals( this._PreviousChargeName, value ) ) {
          return;
        }
        this._PreviousChargeName = value;
      }
    }

    public string PreviousReceiptName {
      get { return this._PreviousReceiptName; }
      set {
        if ( object.Equals( this._PreviousReceiptName, value ) ) {
          return;
        }
        this._PreviousReceiptName = value;
      }
    }

    public string PreviousAdjustmentName {
      get { return this._PreviousAdjustmentName; }
      set {
        if ( object.Equals( this._PreviousAdjustmentName, value ) ) {
          return;
        }
        this._PreviousAdjustmentName = value;
      }
    }

    public string PresentBalanceName {
      get { return this._PresentBalanceName; }
      set {
        if ( object.Equals( this._PresentBalanceName, value ) ) {
          return;
        }
        this._PresentBalanceName = value;
      }
    }

    public Int32 RestInterval {
      get;
      set;
    }

    public string RiderBillAllowance1 {
      get { return this._RiderBillAllowance1; }
      set {
        if ( value == null ) {
          value = "";
        }
        if ( object.Equals( this._RiderBillAllowance1, value ) ) {
          return;
        }
        this._RiderBillAllowance1 = value;
      }
    }

    public string RiderBillAllowance2 {
      get { return this._RiderBillAllowance2; }
      set {
        if ( value == null ) {
          value = "";
        }
        if ( object.Equals( this._RiderBillAllowance2, value ) ) {
          return;
        }
        this._RiderBillAllowance2 = value;
      }
    }

    public string RiderBillExtraCharge1 {
      get { return this._RiderBillExtraCharge1; }
      set {
        if ( value == null ) {
          value = "";
        }
        if ( object.Equals( this._RiderBillExtraCharge1, value ) ) {
          return;
        }
        this._RiderBillExtraCharge1 = value;
      }
    }

    public string RiderBillExtraCharge2 {
      get { return this._RiderBillExtraCharge2; }
      set {
        if ( value == null ) {
          value = "";
        }
        if ( object.Equals( this._RiderBillExtraCharge2, value ) ) {
          return;
        }
        this._RiderBillExtraCharge2 = value;
      }
    }

    public string RiderBillExtraCharge3 {
      get { return this._RiderBillExtraCharge3; }
      set {
        if ( value == null ) {
          value = "";
        }
        if ( object.Equals( this._RiderBillExtraCharge3, value ) ) {
          return;
        }
        this._RiderBillExtraCharge3 = value;
      }
    }

    public string RiderBillExtraCharge4 {
      get { return this._RiderBillExtraCharge4; }
      set {
        if ( value == null ) {
          value = "";
        }
        if ( object.Equals( this._RiderBillExtraCharge4, value ) ) {
          return;
        }
        this._RiderBillExtraCharge4 = value;
      }
    }

    /// <summary>
    /// Saved under RouteConfigCalcMethod rather than its own name; see UpdateMap.
    /// </summary>
    public Int32 RouteCalcPriority {
      get { return this._RouteCalcPriority; }
      set {
        if ( this._RouteCalcPriority == value ) {
          return;
        }
        this._RouteCalcPriority = value;
      }
    }

    public Int32 SalesAccountRoundType {
      get;
      set;
    }

    public Boolean ShowDeliveryWarningColor {
      get;
      set;
    }

    public Boolean ShowDepositAmountInSalesList {
      get;
      set;
    }

    public Boolean ShowMapControlOfInterrupt {
      get;
      set;
    }

    public Boolean ShowNoChargeOfBillDetail {
      get;
      set;
    }

    public Boolean ShowNoChargeOfDriverBillDetail {
      get;
      set;
    }

    public Boolean ShowSealAllPages {
      get;
      set;
    }

    public Boolean ShowSendMailDialogForDelivery {
      get;
      set;
    }

    /// <summary>
    /// Joined with StartMinute and saved under OpenStartHour.
    /// </summary>
    public string StartHour {
      get;
      set;
    }

    public string StartMinute {
      get;
      set;
    }

    public RoundType TaxRoundType {
      get;
      set;
    }

    public Boolean UseAllowedMinutes {
      get;
      set;
    }

    public Boolean UsePackingAndWeight {
      get;
      set;
    }

    public Boolean UseReceiptAdjustment {
      get;
      set;
    }

    public Boolean UseVICS {
      get;
      set;
    }

    public Boolean IsExtraBasic {
      get;
      set;
    }

    public Boolean IsExtraOutside {
      get;
      set;
    }

    public Boolean IsExtraStopat {
      get;
      set;
    }

    public Boolean IsExtraWait {
      get;
      set;
    }

    public Boolean IsExtraAgent {
      get;
      set;
    }

    public Boolean IsExtraHand {
      get;
      set;
    }

    public Boolean IsExtraStorage {
      get;
      set;
    }

    public Boolean IsExtraAssist {
      get;
      set;
    }

    public Boolean IsExtraOption {
      get;
      set;
    }

    public Boolean IsExtraOther {
      get;
      set;
    }

    /// <summary>
    /// Index 0, 1 or 2, saved as the rounding unit 1, 10 or 100 by UpdatePriceExtra.
    /// </summary>
    public Int32 PriceExtraDigit {
      get;
      set;
    }

    /// <summary>
    /// Index 0, 1 or 2, saved as floor, ceil or round by UpdatePriceExtra.
    /// </summary>
    public Int32 PriceExtraRound {
      get;
      set;
    }

    /// <summary>
    /// Held zero-based here but saved one higher; see UpdatePrice.
    /// </summary>
    public Int32 PriceExtraSalesAll {
      get;
      set;
    }

    public Boolean IsOutsideBasic {
      get;
      set;
    }

    public Boolean IsOutsideStopat {
      get;
      set;
    }

    public Boolean IsOutsideWait {
      get;
      set;
    }

    public Boolean IsOutsideAgent {
      get;
      set;
    }

    public Boolean IsOutsideHand {
      get;
      set;
    }

    public Boolean IsOutsideStorage {
      get;
      set;
    }

    public Boolean IsOutsideAssist {
      get;
      set;
    }

    public Boolean IsOutsideOption {
      get;
      set;
    }

    public Boolean IsOutsideOther {
      get;
      set;
    }

    /// <summary>
    /// Same index-to-unit mapping as PriceExtraDigit, saved under PriceOutsideDigit.
    /// </summary>
    public Int32 PriceOutsideDigit {
      get;
      set;
    }

    /// <summary>
    /// Same index-to-word mapping as PriceExtraRound, saved under PriceOutsideRoundType.
    /// </summary>
    public Int32 PriceOutsideRound {
      get;
      set;
    }

    #endregion

    #region Public Methodss

    /// <summary>
    /// Clear runs first so a second call does not add keys that are already present, which
    /// Dictionary.Add would reject. After the section methods have filled the dictionary, its Keys
    /// appear twice in the SQL text and its Values are bound as numbered parameters. Dictionary
    /// enumerates Keys and Values in matching order, and that keeps each key paired with its value.
    /// </summary>
    public void Update() {
      this._KeyValues.Clear();
      UpdateAddress();
      UpdateBilling();
      UpdateCsv();
      UpdateDelivery();
      UpdateDriver();
      UpdateMap();
      UpdateOrder();
      UpdatePrice();
      UpdatePriceOutside();
      UpdatePriceExtra();
      UpdateSales();

      // One parameter name per collected entry, numbered from zero. For example, three keys yield
      // @value0, @value1 and @value2.
      var valueNames = Enumerable.Range( 0, this._KeyValues.Count ).Select( i => "@value" + i ).ToList();

      // FIELD returns the 1-based position of the row's search_key in the quoted key list, and ELT
      // returns the argument at that position. The row whose key is k-th therefore receives
      // @value(k-1). Example: with keys 'DefaultPref','IsHiddenIncompleteCustomer', the
      // IsHiddenIncompleteCustomer row gets FIELD = 2, and ELT(2, @value0, @value1) yields
      // @value1. The WHERE list limits the update to these keys, and a key with no existing row in
      // m_system creates nothing.
      using ( var sql = new MySqlCommand( $@"/*  2017/01/20 システム情報の更新をバルクアップデートに変更  */
                update m_system 
                    set 
                        value = elt( field(search_key, {string.Join( ",", this._KeyValues.Keys )}), {string.Join( ",", valueNames )})
                where search_key in ({string.Join( ",", this._KeyValues.Keys )});" ) )
      using ( var sys = MySqlFacade.Create( ConnectionInfo.ConnectionString ) ) {
        // index advances in step with the Values enumeration, so each value is bound to the
        // parameter whose number matches its key's position.
        var index = 0;
        foreach ( var v in this._KeyValues.Values ) {
          sql.Parameters.AddWithValue( valueNames[index], v );
          index++;
        }
        // One statement carries every setting collected above; the settings are not sent one at a
        // time.
        sys.ExecuteNonQuery( sql );
      }
    }

    #endregion


    #region Inner Methods

    /// <summary>
    /// The key is wrapped in single quotes because the key list is pasted into the SQL text as
    /// string literals, while the value stays a parameter. null becomes an empty string, and any
    /// other value goes through ToString, so Booleans are stored as True or False and numbers as
    /// decimal text. Dictionary.Add throws ArgumentException on a repeated key, so each key may be
    /// added only once per Update.
    /// </summary>
    private void SetKeyValues( string key, object value ) {
      this._KeyValues.Add( @"'" + key + @"'",
          value?.ToString() ?? "" );
    }

    /// <summary>
    /// Prefecture is stored under DefaultPref. Its setter has already limited it to a listed name
    /// or the default; if it was never set, its getter makes this an empty string.
    /// </summary>
    private void UpdateAddress() {
      SetKeyValues( "DefaultPref", this.Prefecture );
      SetKeyValues( "IsHiddenIncompleteCustomer", this.IsHiddenIncompleteCustomer );
      SetKeyValues( "OmitPrefecture1", this.OmitPrefecture1 );
      SetKeyValues( "OmitPrefecture2", this.OmitPrefecture2 );
      SetKeyValues( "OmitPrefecture3", this.OmitPrefecture3 );
      SetKeyValues( "OmitPrefecture4", this.OmitPrefecture4 );
    }

    /// <summary>
    /// The two enum settings go through Convert.ToInt32, so the table holds their numbers rather
    /// than names. Their setters replace an undefined value with a default whenever a new value is
    /// assigned.
    /// </summary>
    private void UpdateBilling() {
      SetKeyValues( @"DefaultAccountDateType", Convert.ToInt32( this.DefaultAccountDateType ) );
      SetKeyValues( @"DefaultBiller", this.DefaultBiller );
      SetKeyValues( @"DefaultBillReportType", Convert.ToInt32( this.DefaultBillReportType ) );
      SetKeyValues( @"IsVisibleBillPeriod", this.IsVisibleBillPeriod );
      SetKeyValues( @"IsVisibleBillPrintDateTime", this.IsVisibleBillPrintDateTime );
      SetKeyValues( @"IsVisibleBillPrintOperator", this.IsVisibleBillPrintOperator );
      SetKeyValues( @"IsVisibleBillSeal", this.IsVisibleBillSeal );
      SetKeyValues( @"IsVisiblePayPlanDate", this.IsVisiblePayPlanDate );
      SetKeyValues( @"IsVisibleTotalTaxOnFooter", this.IsVisibleTotalTaxOnFooter );
      SetKeyValues( @"IsVisibleCarryOver", this.IsVisibleCarryOver );
      SetKeyValues( @"IsVisiblePresentBalance", this.IsVisiblePresentBalance );
      SetKeyValues( @"IsVisiblePreviousAdjustment", this.IsVisiblePreviousAdjustment );
      SetKeyValues( @"IsVisiblePreviousCharge", this.IsVisiblePreviousCharge );
      SetKeyValues( @"IsVisiblePreviousReceipt", this.IsVisiblePreviousReceipt );
      SetKeyValues( @"IsHiddenPayment", this.IsHiddenPayment );
      SetKeyValues( @"IsShowTaxOfBillHeader", this.IsShowTaxOfBillHeader );
      SetKeyValues( @"ShowNoChargeOfBillDetail", this.ShowNoChargeOfBillDetail );
      SetKeyValues( @"ShowSealAllPages", this.ShowSealAllPages );
      SetKeyValues( @"PresentChargeName", this.PresentChargeName );
      SetKeyValues( @"PreviousChargeName", this.PreviousChargeName );
      SetKeyValues( @"PreviousReceiptName", this.PreviousReceiptName );
      SetKeyValues( @"PreviousAdjustmentName", this.PreviousAdjustmentName );
      SetKeyValues( @"CarryOverName", this.CarryOverName );
      SetKeyValues( @"PresentBalanceName", this.PresentBalanceName );
      SetKeyValues( @"UseReceiptAdjustment", this.UseReceiptAdjustment );
    }

    private void UpdateCsv() {
      // UTF8 is written only when this property holds the very object Encoding.UTF8. Any other
      // encoding object, including a separately created UTF-8 encoding, and null are written as
      // Shift_JIS.
      if ( this.CsvEncoding == System.Text.Encoding.UTF8 ) {
        SetKeyValues( @"CsvEncoding", @"UTF8" );
      } else {
        SetKeyValues( @"CsvEncoding", @"Shift_JIS" );
      }

      // Only 0 (comma) and 1 (tab) are mapped, and there is no default branch. Any other number
      // adds no CsvSeparator key, so that row in m_system keeps its previous value.
      switch ( this.CsvSeparator ) {
        case 0:
          SetKeyValues( @"CsvSeparator", @"comma" );
          break;

        case 1:
          SetKeyValues( @"CsvSeparator", @"tab" );
          break;
      }
      // Stored under CsvQuote, not IsCsvQuote, as True or False.
      SetKeyValues( @"CsvQuote", this.IsCsvQuote );
    }

    private void UpdateDelivery() {
      // DeliverySpotScheduleFormat is an enum, so the member name is stored.
      SetKeyValues( @"DeliverySpotScheduleFormat", this.DeliverySpotScheduleFormat );

      SetKeyValues( @"IsBeginDeliverOverWriteGoal", this.IsBeginDeliverOverWriteGoal );
      SetKeyValues( @"IsUseDriverStandbyMail", this.IsUseDriverStandbyMail );

      // true is written as 1 and false as 0. WebViewAccountData just below goes through
      // SetKeyValues as a Boolean and is written as True or False.
      if ( this.IsWebAttendanceVisible ) {
        SetKeyValues( @"WebAttendanceVisible", @"1" );
      } else {
        SetKeyValues( @"WebAttendanceVisible", @"0" );
      }
      SetKeyValues( @"WebViewAccountData", this.IsWebViewAccountData );

      SetKeyValues( @"MovementTimePatternList", this.MovementTimePatternList );

      SetKeyValues( @"IsFilterDriverGroup", this.IsFilterDriverGroup );
      SetKeyValues( @"IsFormatOfDriverInput", this.IsFormatOfDriverInput );
      SetKeyValues( @"IsShowNoteOfCustomerOnPhone", this.IsShowNoteOfCustomerOnPhone );
      SetKeyValues( @"IsVisibleAgreedOfInstruction", this.IsVisibleAgreedOfInstruction );
      SetKeyValues( @"IsVisibleClientOfInstruction", this.IsVisibleClientOfInstruction );
      SetKeyValues( @"IsVisiblePriceOfInstruction", this.IsVisiblePriceOfInstruction );
      SetKeyValues( @"ShowDeliveryWarningColor", this.ShowDeliveryWarningColor );
      SetKeyValues( @"ShowSendMailDialogForDelivery", this.ShowSendMailDialogForDelivery );

      // These four Int32 settings are saved as plain decimal text with no range check.
      SetKeyValues( @"AverageSpeed", this.AverageSpeed );
      SetKeyValues( @"BreakTime", this.BreakTime );
      SetKeyValues( @"DefaultLoadingAndUnloadingTime", this.DefaultLoadingAndUnloadingTime );
      SetKeyValues( @"RestInterval", this.RestInterval );
    }

    /// <summary>
    /// Every string setting here comes from a setter that maps null to empty, so an empty string is
    /// saved unless text was assigned. DriverBillPriceVisible is the only key here that drops the
    /// Is prefix of its property.
    /// </summary>
    private void UpdateDriver() {
      SetKeyValues( @"DriverComboBoxSortType", this.DriverComboBoxSortType );
      SetKeyValues( @"DriverBillSummary", this.DriverBillSummary );
      SetKeyValues( @"DriverBillTitle1", this.DriverBillTitle1 );
      SetKeyValues( @"DriverBillTitle2", this.DriverBillTitle2 );
      SetKeyValues( @"DriverBillDiscountName1", this.DriverBillDiscountName1 );
      SetKeyValues( @"DriverBillDiscountName2", this.DriverBillDiscountName2 );
      SetKeyValues( @"DriverBillDiscountName3", this.DriverBillDiscountName3 );
      SetKeyValues( @"DriverBillDiscountName4", this.DriverBillDiscountName4 );
      SetKeyValues( @"DriverBillPriceVisible", this.IsDriverBillPriceVisible );
      SetKeyValues( @"IsChangePatternToCarNumberOfDriverBill", this.IsChangePatternToCarNumberOfDriverBill );
      SetKeyValues( @"IsDriverBillSalesVisible", this.IsDriverBillSalesVisible );
      SetKeyValues( @"IsPostalAddressOfDriverBill", this.IsPostalAddressOfDriverBill );
      SetKeyValues( @"ShowNoChargeOfDriverBillDetail", this.ShowNoChargeOfDriverBillDetail );
      SetKeyValues( @"RiderBillAllowance1", this.RiderBillAllowance1 );
      SetKeyValues( @"RiderBillAllowance2", this.RiderBillAllowance2 );
      SetKeyValues( @"RiderBillExtraCharge1", this.RiderBillExtraCharge1 );
      SetKeyValues( @"RiderBillExtraCharge2", this.RiderBillExtraCharge2 );
      SetKeyValues( @"RiderBillExtraCharge3", this.RiderBillExtraCharge3 );
      SetKeyValues( @"RiderBillExtraCharge4", this.RiderBillExtraCharge4 );
    }

    /// <summary>
    /// Two keys differ from their property names: IsUseTollway is stored as RouteConfigUseTollway,
    /// and RouteCalcPriority as RouteConfigCalcMethod. A key string must equal the search_key of
    /// its m_system row to be updated.
    /// </summary>
    private void UpdateMap() {
      SetKeyValues( @"AllowedMinutes", this.AllowedMinutes );
      SetKeyValues( @"IsSearchDisplayedAddressNumber", this.IsSearchDisplayedAddressNumber );
      SetKeyValues( @"IsSearchDoubleRoute", this.IsSearchDoubleRoute );
      SetKeyValues( @"RouteConfigUseTollway", this.IsUseTollway );
      SetKeyValues( @"RouteConfigCalcMethod", this.RouteCalcPriority );
      SetKeyValues( @"ShowMapControlOfInterrupt", this.ShowMapControlOfInterrupt );
      SetKeyValues( @"UseAllowedMinutes", this.UseAllowedMinutes );
      SetKeyValues( @"UseVICS", this.UseVICS );
    }

    private void UpdateOrder() {
      // The unsigned digit count is saved as decimal text.
      SetKeyValues( @"CustomerCodeDigitsLength", this.CustomerCodeDigitsLength );
      // Hour and minute are joined with a colon, with no padding or validation: 9 and 30 give
      // 9:30. A null part concatenates as empty, so two null parts give just a colon.
      SetKeyValues( @"OpenStartHour", this.StartHour + @":" + this.StartMinute );
      SetKeyValues( @"OpenEndHour", this.EndHour + @":" + this.EndMinute );
      SetKeyValues( @"DefReceiptSchduleMinuits", this.DefReceiptSchduleMinuits );
      SetKeyValues( @"DefDeliverSchduleMinuits", this.DefDeliverSchduleMinuits );
      SetKeyValues( @"DefaultDeliverReserve", this.DefaultDeliverReserve );
      SetKeyValues( @"DefaultReceiptReserve", this.DefaultReceiptReserve );
      SetKeyValues( @"CustomerFirstFocus", this.CustomerFirstFocus );
      SetKeyValues( @"IsEnterFromTelephoneToSearch", this.IsEnterFromTelephoneToSearch );
      SetKeyValues( @"DefaultOrderNote", this.DefaultOrderNote );
      SetKeyValues( @"OrderHistoryTerm", this.OrderHistoryTerm );
      SetKeyValues( @"IsCopyAccountNote", this.IsCopyAccountNote );
      SetKeyValues( @"IsCopyOrderNote", this.IsCopyOrderNote );
      SetKeyValues( @"IsUseOrderHistoryWindow", this.IsUseOrderHistoryWindow );
      // The two RequiredCustomer keys drop the Is prefix of their properties.
      SetKeyValues( @"RequiredCustomerKana", this.IsRequiredCustomerKana );
      SetKeyValues( @"RequiredCustomerName", this.IsRequiredCustomerName );
      SetKeyValues( @"DontCopyClientToRecipt", this.DontCopyClientToRecipt );
      SetKeyValues( @"IsCustomerLocked", this.IsCustomerLocked );
      SetKeyValues( @"IsFixedCustomer", this.IsFixedCustomer );
      SetKeyValues( @"IsNarrowSearchCustomerTelephone", this.IsNarrowSearchCustomerTelephone );
      SetKeyValues( @"IsSearchCustomerAllType", this.IsSearchCustomerAllType );
      SetKeyValues( @"IsValidateAccountDate", this.IsValidateAccountDate );
      SetKeyValues( @"IsValidateDuplicateCustomer", this.IsValidateDuplicateCustomer );
      SetKeyValues( @"IsValidateDeliverInfo", this.IsValidateDeliverInfo );
      SetKeyValues( @"IsValidateUpdateCustomerInfo", this.IsValidateUpdateCustomerInfo );
      SetKeyValues( @"LockedAgreedValue", this.LockedAgreedValue );
      SetKeyValues( @"UsePackingAndWeight", this.UsePackingAndWeight );
    }

    private void UpdatePrice() {
      SetKeyValues( @"WebPriceVisible", this.IsWebPriceVisible );
      SetKeyValues( @"IsUseAreaPrice", this.IsUseAreaPrice );
      SetKeyValues( @"IsSalesAccountDiscount", this.IsSalesAccountDiscount );
      SetKeyValues( @"IsSalesTollway", this.IsSalesTollway );
      // Saved one higher than the property: 0 becomes 1 and 2 becomes 3. Convert.ToInt32 leaves an
      // Int32 unchanged, so only the addition alters the value.
      SetKeyValues( @"PriceExtraSalesAll", Convert.ToInt32( this.PriceExtraSalesAll ) + 1 );
      SetKeyValues( @"SalesAccountRoundType", this.SalesAccountRoundType );
      // TaxRoundType is saved by member name, not by number.
      SetKeyValues( @"TaxRoundType", this.TaxRoundType.ToString() );
    }

    /// <summary>
    /// Writes three keys: the rounding mode as a word, the rounding unit as 1, 10 or 100, and a sum
    /// of flags for the items the extra price applies to. Round and digit values outside 0 to 2 add
    /// no key, so those rows keep what they held.
    /// </summary>
    private void UpdatePriceExtra() {
      switch ( this.PriceExtraRound ) {
        case 0:
          SetKeyValues( @"PriceExtraRoundType", @"floor" );
          break;

        case 1:
          SetKeyValues( @"PriceExtraRoundType", @"ceil" );
          break;

        case 2:
          SetKeyValues( @"PriceExtraRoundType", @"round" );
          break;
      }

      switch ( this.PriceExtraDigit ) {
        case 0:
          SetKeyValues( @"PriceExtraDigit", @"1" );
          break;

        case 1:
          SetKeyValues( @"PriceExtraDigit", @"10" );
          break;

        case 2:
          SetKeyValues( @"PriceExtraDigit", @"100" );
          break;
      }

      // Each flag adds a distinct power of two, so the sum is a bit mask. For example, Stopat and
      // Hand give 2 + 16 = 18, and all nine flags read here give 1022.
      var value = 0;
      if ( this.IsExtraStopat ) {
        value += 2;
      }

      if ( this.IsExtraWait ) {
        value += 4;
      }

      if ( this.IsExtraAgent ) {
        value += 8;
      }

      if ( this.IsExtraHand ) {
        value += 16;
      }

      if ( this.IsExtraStorage ) {
        value += 32;
      }

      if ( this.IsExtraAssist ) {
        value += 64;
      }

      if ( this.IsExtraOption ) {
        value += 128;
      }

      if ( this.IsExtraOther ) {
        value += 256;
      }

      // 512 is the highest value and appears only in this mask, not in the outside-price mask.
      if ( this.IsExtraOutside ) {
        value += 512;
      }

      SetKeyValues( @"PriceExtraTargets", value.ToString() );
    }

    /// <summary>
    /// Same layout as UpdatePriceExtra, but the keys are PriceOutsideRoundType, PriceOutsideDigit
    /// and PriceOutsideTargets.
    /// </summary>
    private void UpdatePriceOutside() {
      switch ( this.PriceOutsideRound ) {
        case 0:
          SetKeyValues( @"PriceOutsideRoundType", @"floor" );
          break;

        case 1:
          SetKeyValues( @"PriceOutsideRoundType", @"ceil" );
          break;

        case 2:
          SetKeyValues( @"PriceOutsideRoundType", @"round" );
          break;
      }

      switch ( this.PriceOutsideDigit ) {
        case 0:
          SetKeyValues( @"PriceOutsideDigit", @"1" );
          break;

        case 1:
          SetKeyValues( @"PriceOutsideDigit", @"10" );
          break;

        case 2:
          SetKeyValues( @"PriceOutsideDigit", @"100" );
          break;
      }

      // Uses the same values as the extra mask, from 2 to 256, without 512, so the largest sum is
      // 510. For example, Wait and Other give 4 + 256 = 260.
      var value = 0;
      if ( this.IsOutsideStopat ) {
        value += 2;
      }

      if ( this.IsOutsideWait ) {
        value += 4;
      }

      if ( this.IsOutsideAgent ) {
        value += 8;
      }

      if ( this.IsOutsideHand ) {
        value += 16;
      }

      if ( this.IsOutsideStorage ) {
        value += 32;
      }

      if ( this.IsOutsideAssist ) {
        value += 64;
      }

      if ( this.IsOutsideOption ) {
        value += 128;
      }

      if ( this.IsOutsideOther ) {
        value += 256;
      }

      SetKeyValues( @"PriceOutsideTargets", value.ToString() );
    }

    private void UpdateSales() {
      // Saved as True or False under the property's own name.
      SetKeyValues( @"ShowDepositAmountInSalesList", this.ShowDepositAmountInSalesList );
    }

    #endregion

    /// <summary>
    /// Shared by Update and every section method. Keys are quoted search_key literals ready to
    /// paste into the SQL text, and values are the text to store. The dictionary is cleared at the
    /// start of each Update, so no entry carries over between calls.
    /// </summary>
    private readonly Dictionary<string, string> _KeyValues
        = new Dictionary<string, string>();
  }
}
