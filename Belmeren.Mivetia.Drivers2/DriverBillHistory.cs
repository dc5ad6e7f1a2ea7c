/*
 * Holds one stored driver bill as a bindable view model: a row of d_seikyuu_rider plus its
 * allowance history. It recomputes the bill's subtotals, tax and total, and turns them into
 * printable rows and summary pairs. Data enters through SetCharges, which clears the charge
 * fields, copies the row's columns, loads allowances through SetAllowancesHistory and then runs
 * Calculate. GetDriverItems and GetSummaries only read those stored and computed values. The paid
 * flag and the payment date are each paired with an origin value so that the IsModified flags
 * track unsaved edits. Update writes those edits back and, on success, makes them the new origin.
 */
namespace Belmeren.Mivetia.Drivers2 {
	using Livet;
	using MySql.Data.MySqlClient;
	using System;
	using System.Collections.Generic;
	using System.Data;
	using System.Linq;
	using System.Text;
	using System.Windows;
	using Belmeren.Database;
	using Belmeren.Mivetia.Common;
	using Belmeren.dss.Business;
	using Belmeren.dss.Forms2;
	using Belmeren.Tools.Utilities;

	/// <summary>
	/// NotificationObject supplies RaisePropertyChanged. Most setters here return early on an equal
	/// value and notify, but some only assign the field, so bound views see no change for those.
	/// </summary>
	public sealed class DriverBillHistory: NotificationObject, IDriverBill {

		#region バインディング用変数

		/// <summary>
		/// These two start as empty strings, while the other string fields start null. ClearCharge
		/// and SetCharges keep _memo non-null.
		/// </summary>
		private string _DriverName = "";
		private string _memo = "";
		private string _AccountGroup;
		private string _AccountNumber;
		private string _BankCode;
		private DateTime _beginDate;
		private int _bill_Id;
		private string _BranchCode;
		private string _DriverCode;
		private int _driverId;
		private DriverType _DriverType;
		private DateTime _endDate;
		private int _GroupId;
		private Boolean _IsChecked;
		private Boolean _IsHistory;
		private Boolean _IsIssued;
		private Boolean _IsModifiedPaid;
		private Boolean _IsModifiedPaymentDate;
		private Boolean _IsOriginPaid;
		private Boolean _IsPaid;
		private Boolean _IsTaxInclude;
		/// <summary>
		/// The payment date as last loaded or saved. PaymentDate is compared against it to set
		/// IsModifiedPaymentDate.
		/// </summary>
		private DateTime? _OriginPaymentDate;
		private String _PayMemo;
		private DateTime? _PaymentDate;
		private string _Payee;
		private DateTime _submitDate;

		/// <summary>
		/// Raw amounts copied from the database row in SetCharges. Calculate derives the subtotal
		/// and total fields below from them.
		/// </summary>
		decimal _AgreedDiscount;
		decimal _AgreedPercent;
		decimal _agreedTotal;
		decimal _allowance1;
		decimal _allowance2;
		decimal _ContractBase;
		decimal _ContractSubTotal;
		decimal _DriverSales;
		decimal _extra1;
		decimal _extra2;
		decimal _extra3;
		decimal _extra4;
		decimal _salesSubTotal;

		decimal _deduction;
		decimal _discount1;
		decimal _discount2;
		decimal _discount3;
		decimal _discount4;
		decimal _DiscountTotal;
		/// <summary>
		/// OriginAllowances is the full history list. SetAllowancesHistory splits it into the
		/// advance and sales sequences, and each of those setters recomputes its matching total
		/// field.
		/// </summary>
		IEnumerable<BillAllowance> _AdvanceAllowances;
		decimal _AdvanceAllowanceTotal;
		IEnumerable<BillAllowance> _DeductionAllowances;
		decimal _DeductionAllowanceTotal;
		IEnumerable<BillAllowance> _OriginAllowances;
		IEnumerable<BillAllowance> _SalesAllowances;
		decimal _SalesAllowanceTotal;

		decimal _adjustment;
		decimal _advance;
		decimal _advancesubTotal;
		decimal _ExtraSubtotal;
		decimal _SalesTax;
		decimal _SubTotal;
		decimal _TaxRate;
		decimal _Total;

		int _DeliveryCount;
		string _DeliveryName;
		decimal _DeliveryPrice;

		/// <summary>
		/// Set at the start of GetDriverItems and copied into every row it builds, including rows
		/// from SetDriverItem. SetDriverItem therefore depends on GetDriverItems having set them
		/// first.
		/// </summary>
		private string _title;
		private string _tax;

		#endregion

		public String AccountGroup {
			get { return _AccountGroup; }
			set {
				if(Object.Equals(_AccountGroup, value)){ return; }
				_AccountGroup = value;
				this.RaisePropertyChanged("AccountGroup");
			}
		}

		/// <summary>
		/// Unlike AccountGroup, this and the other bank-account setters below raise no
		/// PropertyChanged.
		/// </summary>
		public String AccountNumber {
			get { return _AccountNumber; }
			set {
				if(Object.Equals(_AccountNumber, value)){ return; }
				_AccountNumber = value;
			}
		}

		public String BankCode {
			get { return _BankCode; }
			set {
				if(Object.Equals(_BankCode, value)){ return; }
				_BankCode = value;
			}
		}

		public DateTime BeginDate {
			get { return _beginDate; }
			set {
				if(_beginDate == value){ return; }
				_beginDate = value;
			}
		}

		public Int32 BillId {
			get { return _bill_Id; }
			set {
				if(_bill_Id == value){ return; }
				_bill_Id = value;
			}
		}

		public String BranchCode {
			get { return _BranchCode; }
			set {
				if(Object.Equals(_BranchCode, value)){ return; }
				_BranchCode = value;
			}
		}

		public String DriverCode {
			get { return _DriverCode; }
			set {
				if(_DriverCode == value){ return; }
				_DriverCode = value;
			}
		}

		public Int32 DriverId {
			get { return _driverId; }
			set {
				if(_driverId == value){ return; }
				_driverId = value;
			}
		}

		/// <summary>
		/// No equality check and no notification. The value is copied as-is into every printed row.
		/// </summary>
		public String DriverName {
			get { return _DriverName; }
			set { _DriverName = value; }
		}

		public DriverType DriverType {
			get { return _DriverType; }
			set { _DriverType = value; }
		}

		public DateTime EndDate {
			get { return _endDate; }
			set {
				if(_endDate == value){ return; }
				_endDate = value;
			}
		}

		public Int32 GroupId {
			get { return _GroupId; }
			set {
				if(_GroupId == value){ return; }
				_GroupId = value;
				this.RaisePropertyChanged("GroupId");
			}
		}

		public bool IsChecked {
			get { return _IsChecked; }
			set {
				if(_IsChecked == value){ return; }
				_IsChecked = value;
				this.RaisePropertyChanged("IsChecked");
			}
		}

		public Boolean IsHistory {
			get { return _IsHistory; }
			set {
				if(_IsHistory == value){ return; }
				_IsHistory = value;
				this.RaisePropertyChanged("IsHistory");
			}
		}

		public Boolean IsIssued {
			get { return _IsIssued; }
			set {
				if(_IsIssued == value){ return; }
				_IsIssued = value;
				this.RaisePropertyChanged("IsIssued");
			}
		}

		/// <summary>
		/// Only the IsPaid setter writes this flag. It is true while the current paid flag differs
		/// from the loaded or saved one.
		/// </summary>
		public Boolean IsModifiedPaid {
			get { return _IsModifiedPaid; }
			private set {
				if(_IsModifiedPaid == value){ return; }
				_IsModifiedPaid = value;
				this.RaisePropertyChanged("IsModifiedPaid");
			}
		}

		public Boolean IsModifiedPaymentDate {
			get { return _IsModifiedPaymentDate; }
			private set {
				if(_IsModifiedPaymentDate == value){ return; }
				_IsModifiedPaymentDate = value;
				this.RaisePropertyChanged("IsModifiedPaymentDate");
			}
		}

		/// <summary>
		/// The origin field is assigned before IsPaid, so the comparison inside IsPaid sees the new
		/// origin. Setting both to the same value always leaves IsModifiedPaid false.
		/// </summary>
		public Boolean IsOriginPaid {
			get { return _IsOriginPaid; }
			set {
				_IsOriginPaid = value;
				this.IsPaid = value;
			}
		}

		/// <summary>
		/// There is no equality check, so every assignment re-evaluates IsModifiedPaid and raises
		/// IsPaid. For example, with origin false, setting true makes IsModifiedPaid true, and
		/// setting false again clears it.
		/// </summary>
		public Boolean IsPaid {
			get { return _IsPaid; }
			set {
				_IsPaid = value;
				this.IsModifiedPaid = _IsPaid != _IsOriginPaid;
				this.RaisePropertyChanged("IsPaid");
			}
		}

		public Boolean IsTaxInclude {
			get { return _IsTaxInclude; }
			set {
				if(_IsTaxInclude == value){ return; }
				_IsTaxInclude = value;
			}
		}

		public String Memo {
			get { return _memo; }
			set { _memo = value; }
		}

		/// <summary>
		/// As with IsOriginPaid, the origin is stored first and then copied into PaymentDate. This
		/// resets IsModifiedPaymentDate to false.
		/// </summary>
		public DateTime? OriginPaymentDate {
			get { return _OriginPaymentDate; }
			set {
				_OriginPaymentDate = value;
				this.PaymentDate = value;
			}
		}

		public String PayMemo {
			get { return _PayMemo; }
			set {
				if(Object.Equals(_PayMemo, value)){ return; }
				_PayMemo = value;
			}
		}

		public DateTime? PaymentDate {
			get { return _PaymentDate; }
			set {
				_PaymentDate = value;
				// Object.Equals treats two null dates as equal. A null date against a set date
				// counts as a modification.
				this.IsModifiedPaymentDate = !Object.Equals(_PaymentDate, _OriginPaymentDate);

				this.RaisePropertyChanged("PaymentDate");
			}
		}

		public String Payee {
			get { return _Payee; }
			set {
				if(Object.Equals(_Payee, value)){ return; }
				_Payee = value;
			}
		}

		public DateTime SubmitDate {
			get { return _submitDate; }
			set {
				if(_submitDate == value){ return; }
				_submitDate = value;
			}
		}

		#region 金額項目

		public Decimal AgreedDiscount {
			get { return _AgreedDiscount; }
			set {
				if(_AgreedDiscount == value){ return; }
				_AgreedDiscount = value;
				this.RaisePropertyChanged("AgreedDiscount");
			}
		}

		public Decimal AgreedPercent {
			get { return _AgreedPercent; }
			set {
				if(_AgreedPercent == value){ return; }
				_AgreedPercent = value;
				this.RaisePropertyChanged("AgreedPercent");
			}
		}

		/// <summary>
		/// Read-only. Only SetCharges fills it, from the agreed_value column.
		/// </summary>
		public Decimal AgreedTotal { get { return _agreedTotal; } }

		public Decimal Allowance1 {
			get { return _allowance1; }
			set {
				if(_allowance1 == value){ return; }
				_allowance1 = value;
				this.RaisePropertyChanged("Allowance1");
			}
		}

		public Decimal Allowance2 {
			get { return _allowance2; }
			set {
				if(_allowance2 == value){ return; }
				_allowance2 = value;
				this.RaisePropertyChanged("Allowance2");
			}
		}

		/// <summary>
		/// Labels are read from SystemInfo on each access. GetDriverItems and GetSummaries read the
		/// same SystemInfo members directly.
		/// </summary>
		public static String Allowance1Name { get { return SystemInfo.DriverBillAllowance1; } }
		public static String Allowance2Name { get { return SystemInfo.DriverBillAllowance2; } }

		public Decimal ContractBase {
			get { return _ContractBase; }
			set {
				if(_ContractBase == value){ return; }
				_ContractBase = value;
				this.RaisePropertyChanged("ContractBase");
			}
		}

		/// <summary>
		/// Written only by Calculate. The private setter raises the change notification.
		/// </summary>
		public Decimal ContractSubtotal {
			get { return _ContractSubTotal; }
			private set {
				if(_ContractSubTotal == value){ return; }
				_ContractSubTotal = value;
				this.RaisePropertyChanged("ContractSubtotal");
			}
		}

		public Decimal DriverSales {
			get { return _DriverSales; }
			set {
				if(_DriverSales == value){ return; }
				_DriverSales = value;
				this.RaisePropertyChanged("DriverSales");
			}
		}

		/// <summary>
		/// Read-only amounts filled by SetCharges. Calculate adds all four into ExtraSubtotal.
		/// </summary>
		public Decimal Extra1 { get { return _extra1; } }
		public Decimal Extra2 { get { return _extra2; } }
		public Decimal Extra3 { get { return _extra3; } }
		public Decimal Extra4 { get { return _extra4; } }

		public static String Extra1Name { get { return SystemInfo.DriverBillExtraCharge1; } }
		public static String Extra2Name { get { return SystemInfo.DriverBillExtraCharge2; } }
		public static String Extra3Name { get { return SystemInfo.DriverBillExtraCharge3; } }
		public static String Extra4Name { get { return SystemInfo.DriverBillExtraCharge4; } }

		/// <summary>
		/// Loaded from subtotal_price but not used by Calculate or by either output method.
		/// </summary>
		public Decimal SalesSubtotal { get { return _salesSubTotal; } }

		public Decimal Deduction {
			get { return _deduction; }
			set {
				if(_deduction == value){ return; }
				_deduction = value;
				this.RaisePropertyChanged("Deduction");
			}
		}

		public Decimal Discount1 {
			get { return _discount1; }
			set {
				if(_discount1 == value){ return; }
				_discount1 = value;
				this.RaisePropertyChanged("Discount1");
			}
		}

		public Decimal Discount2 {
			get { return _discount2; }
			set {
				if(_discount2 == value){ return; }
				_discount2 = value;
				this.RaisePropertyChanged("Discount2");
			}
		}

		public Decimal Discount3 {
			get { return _discount3; }
			set {
				if(_discount3 == value){ return; }
				_discount3 = value;
				this.RaisePropertyChanged("Discount3");
			}
		}

		public Decimal Discount4 {
			get { return _discount4; }
			set {
				if(_discount4 == value){ return; }
				_discount4 = value;
				this.RaisePropertyChanged("Discount4");
			}
		}

		public Decimal DiscountTotal {
			get { return _DiscountTotal; }
			set {
				if(_DiscountTotal == value){ return; }
				_DiscountTotal = value;
				this.RaisePropertyChanged("DiscountTotal");
			}
		}

		public IEnumerable<BillAllowance> AdvanceAllowances {
			get { return _AdvanceAllowances; }
			set {
				if(Object.Equals(_AdvanceAllowances, value)){ return; }
				_AdvanceAllowances = value;
				this.RaisePropertyChanged("AdvanceAllowances");

				// A null sequence yields a zero total. For example, prices 1000 and -300 give 700.
				if(this._AdvanceAllowances != null &&
					this._AdvanceAllowances.Any()) {
					// SetAllowancesHistory passes lazy Where queries. Summing here, and every
					// later enumeration, re-runs the filter over OriginAllowances.
					this.AdvanceAllowanceTotal = this._AdvanceAllowances
						.Sum((BillAllowance al) => {
							return al.Price;
						});
				} else {
					this.AdvanceAllowanceTotal = Decimal.Zero;
				}
			}
		}

		public Decimal AdvanceAllowanceTotal {
			get { return _AdvanceAllowanceTotal; }
			private set {
				// Object.Equals boxes the decimals but compares by value, so an equal total raises
				// nothing.
				if(Object.Equals(_AdvanceAllowanceTotal, value)){ return; }
				_AdvanceAllowanceTotal = value;
				this.RaisePropertyChanged("AdvanceAllowanceTotal");
			}
		}

		public IEnumerable<BillAllowance> DeductionAllowances {
			get { return _DeductionAllowances; }
			set {
				if(Object.Equals(_DeductionAllowances, value)){ return; }
				_DeductionAllowances = value;
				this.RaisePropertyChanged("DeductionAllowances");

				if(this._DeductionAllowances != null &&
					this._DeductionAllowances.Any()) {
					this.DeductionAllowanceTotal = this._DeductionAllowances
						.Sum((BillAllowance al) => {
							return al.Price;
						});
				} else {
					this.DeductionAllowanceTotal = Decimal.Zero;
				}
			}
		}

		public Decimal DeductionAllowanceTotal {
			get { return _DeductionAllowanceTotal; }
			private set {
				if(Object.Equals(_DeductionAllowanceTotal, value)){ return; }
				_DeductionAllowanceTotal = value;
				this.RaisePropertyChanged("DeductionAllowanceTotal");
			}
		}

		/// <summary>
		/// No notification. SetAllowancesHistory queries the database only while this is null, so a
		/// loaded list is reused until it is replaced.
		/// </summary>
		public IEnumerable<BillAllowance> OriginAllowances {
			get { return _OriginAllowances; }
			set {
				if(Object.Equals(_OriginAllowances, value)){ return; }
				_OriginAllowances = value;
			}
		}

		public IEnumerable<BillAllowance> SalesAllowances {
			get { return _SalesAllowances; }
			set {
				if(Object.Equals(_SalesAllowances, value)){ return; }
				_SalesAllowances = value;
				this.RaisePropertyChanged("SalesAllowances");

				if(this._SalesAllowances != null &&
					this._SalesAllowances.Any()) {
					this.SalesAllowanceTotal = this._SalesAllowances
						.Sum((BillAllowance al) => {
							return al.Price;
						});
				} else {
					this.SalesAllowanceTotal = Decimal.Zero;
				}
			}
		}

		public Decimal SalesAllowanceTotal {
			get { return _SalesAllowanceTotal; }
			private set {
				if(_SalesAllowanceTotal == value){ return; }
				_SalesAllowanceTotal = value;
				this.RaisePropertyChanged("SalesAllowanceTotal");
			}
		}

		public Decimal Adjustment {
			get { return _adjustment; }
			set {
				if(_adjustment == value){ return; }
				_adjustment = value;
				this.RaisePropertyChanged("Adjustment");
			}
		}

		/// <summary>
		/// No equality check, so assigning the same amount still raises Advance.
		/// </summary>
		public Decimal Advance {
			get { return _advance; }
			set {
				_advance = value;
				this.RaisePropertyChanged("Advance");
			}
		}

		/// <summary>
		/// Loaded from subtotal_advance. Calculate does not use it.
		/// </summary>
		public Decimal AdvanceSubtotal { get { return _advancesubTotal; } }

		public Decimal ExtraSubtotal {
			get { return _ExtraSubtotal; }
			private set {
				if(_ExtraSubtotal == value){ return; }
				_ExtraSubtotal = value;
				this.RaisePropertyChanged("ExtraSubtotal");
			}
		}

		public Decimal SalesTax {
			get { return _SalesTax; }
			private set {
				if(_SalesTax == value){ return; }
				_SalesTax = value;
				this.RaisePropertyChanged("SalesTax");
			}
		}

		public Decimal SubTotal {
			get { return _SubTotal; }
			private set {
				if(_SubTotal == value){ return; }
				_SubTotal = value;
				this.RaisePropertyChanged("SubTotal");
			}
		}

		/// <summary>
		/// Calculate writes _TaxRate directly, so a rate change raises no notification even if this
		/// setter is bypassed.
		/// </summary>
		public Decimal TaxRate {
			get { return _TaxRate; }
			private set {
				if(_TaxRate == value){ return; }
				_TaxRate = value;
			}
		}

		public Decimal Total {
			get { return _Total; }
			set {
				if(_Total == value){ return; }
				_Total = value;
				this.RaisePropertyChanged("Total");
			}
		}


		#endregion

		#region 配達項目

		public Int32 DeliveryCount {
			get { return _DeliveryCount; }
			set {
				if(_DeliveryCount == value){ return; }
				_DeliveryCount = value;
				this.RaisePropertyChanged("DeliveryCount");
			}
		}

		public String DeliveryName {
			get { return _DeliveryName; }
			set {
				if(_DeliveryName == value){ return; }
				_DeliveryName = value;
				this.RaisePropertyChanged("DeliveryName");
			}
		}

		public Decimal DeliveryPrice {
			get { return _DeliveryPrice; }
			set {
				if(_DeliveryPrice == value){ return; }
				_DeliveryPrice = value;
				this.RaisePropertyChanged("DeliveryPrice");
			}
		}

		#endregion

		/// <summary>
		/// Derives the totals from the raw fields; the order of steps matters because each step
		/// reads the one before. For example: base 100000, agreed 50000 and agreed discount -5000
		/// give ContractSubtotal 145000. Extras 10000 plus sales allowances 2000 give ExtraSubtotal
		/// 12000, so SubTotal is 157000. With discounts of 3000 and an advance of 4000, Total
		/// becomes 157000 + tax + 4000 - 3000.
		/// </summary>
		public void Calculate() {
			// An end date before year 2000, including default(DateTime) whose year is 1, leaves
			// every derived value as it was.
			if(this._endDate.Year < 2000) {
				return;
			}

			this.ContractSubtotal = this._ContractBase + this._agreedTotal + this._AgreedDiscount;
			this.ExtraSubtotal = this._extra1 + this._extra2 + this._extra3 + this._extra4 + this._allowance1 + this._allowance2;
			// SalesAllowanceTotal must already reflect the sales allowances, which SetCharges
			// ensures by calling SetAllowancesHistory first.
			this.ExtraSubtotal += this.SalesAllowanceTotal;
			this.SubTotal = this.ContractSubtotal + this.ExtraSubtotal;

			// The rate is chosen by the bill's end date, so the period's last day decides which
			// rate applies.
			this._TaxRate = Tax.Create(this._endDate).Rate;

			// Tax is zero either when this bill is flagged tax-included or when the system-wide
			// tax type is Inside. Both fields are written directly, so neither raises a
			// notification.
			if(this._IsTaxInclude || SystemInfo.TaxType == TaxType.Inside) {
				this._SalesTax = 0;
			} else {
				this._SalesTax = Tax.Calculate(this._SubTotal, this._TaxRate);
			}

			// Discounts and the deduction are stored as positive amounts and summed here, then
			// subtracted as one figure in Total.
			this.DiscountTotal = this._discount1 + this._discount2 + this._discount3 + this._discount4 + this._deduction;
			// AdvanceAllowanceTotal holds every non-taxable allowance, including those of
			// Deduction type, and is added here as stored.
			this.Total = this._SubTotal + this._SalesTax + this._advance + this._adjustment + this.AdvanceAllowanceTotal - this.DiscountTotal;
		}

		/// <summary>
		/// Zeroes the raw and derived charge fields directly, with no notifications. It leaves the
		/// agreed discount and rate, ExtraSubtotal, DiscountTotal, TaxRate and the allowance
		/// collections and totals untouched; SetCharges overwrites the agreed fields right after.
		/// </summary>
		public void ClearCharge() {
			this._salesSubTotal = 0;
			this._advancesubTotal = 0;
			this._ContractBase = 0;
			this._agreedTotal = 0;
			this._ContractSubTotal = 0;
			this._DriverSales = 0;
			this._extra1 = 0;
			this._extra2 = 0;
			this._extra3 = 0;
			this._extra4 = 0;
			this._advance = 0;
			this._allowance1 = 0;
			this._allowance2 = 0;

			this._SubTotal = 0;
			this._SalesTax = 0;

			this._DeliveryCount = 0;
			this._DeliveryName = "";
			this._DeliveryPrice = 0;

			this._discount1 = 0;
			this._discount2 = 0;
			this._discount3 = 0;
			this._discount4 = 0;
			this._deduction = 0;

			this._adjustment = 0;

			this._Total = 0;

			this._memo = "";
		}

		/// <summary>
		/// Builds the bill's print rows in display order; every row carries the same title, tax
		/// label and Total. It enumerates SalesAllowances and AdvanceAllowances, so those must be
		/// non-null. Calculate should have run first, because the rows show stored subtotals rather
		/// than computing them.
		/// </summary>
		public IEnumerable<DriverItem> GetDriverItems() {
			List<DriverItem> ret = new List<DriverItem>();

			// The title names the month after the end date as the payment month. An end date in
			// December gives the following January's year and month, with 12 as the period month.
			var nextDate = this.EndDate.AddMonths(1);
			this._title = String.Format("{0}年{1}月末払({2}月分)", nextDate.Year, nextDate.Month, this.EndDate.Month);
			// The label depends only on IsTaxInclude, while Calculate also zeroes tax when
			// SystemInfo.TaxType is Inside.
			this._tax = this.IsTaxInclude ? "内税" : "外税";

			var index = 1;
			ret.Add(new DriverItem() {
				Title = this._title,
				DriverCode = this.DriverCode,
				DriverName = this.DriverName,
				IsTax = this._tax,
				ItemIndex = index++,
				ItemName = "ドライバー名",
				Price = this.DriverName,
				Total = this.Total,
			});

			// The tax-class row appears only for Corporation and Individual drivers.
			if(this.DriverType == DriverType.Corporation || this.DriverType == DriverType.Individual) {
				ret.Add(new DriverItem() {
					Title = this._title,
					DriverCode = this.DriverCode,
					DriverName = this.DriverName,
					IsTax = this._tax,
					ItemIndex = index++,
					ItemName = "消費税区分",
					Price = this._tax,
					Total = this.Total,
				});
			}

			// The base-amount row is always added. Only its label varies: Salary and Remuneration
			// have their own labels, and every other type gets the default.
			var item = new DriverItem() {
				Title = this._title,
				DriverCode = this.DriverCode,
				DriverName = this.DriverName,
				IsTax = this._tax,
				ItemIndex = index++,
				Price = this.ContractBase,
				Total = this.Total,
			};
			switch(this.DriverType) {
				case DriverType.Salary:
					item.ItemName = "基本給";
					break;
				case DriverType.Remuneration:
					item.ItemName = "役員報酬";
					break;
				default:
					item.ItemName = "基本請負額";
					break;
			}
			ret.Add(item);

			// For Salary and Remuneration the agreed-amount row appears only when nonzero. Other
			// types always get it, even at zero.
			if(this.DriverType == DriverType.Salary || this.DriverType == DriverType.Remuneration) {
				if(this.AgreedTotal != 0) {
					ret.Add(new DriverItem() {
						Title = this._title,
						DriverCode = this.DriverCode,
						DriverName = this.DriverName,
						IsTax = this._tax,
						ItemIndex = index++,
						ItemName = "売上手当",
						Price = this.AgreedTotal,
						Total = this.Total,
					});
				}
			} else {
				ret.Add(new DriverItem() {
					Title = this._title,
					DriverCode = this.DriverCode,
					DriverName = this.DriverName,
					IsTax = this._tax,
					ItemIndex = index++,
					ItemName = "下払額⼩計",
					Price = this.AgreedTotal,
					Total = this.Total,
				});
			}

			// The agreed-discount row is built directly rather than through SetDriverItem, so it
			// appears even when the discount is zero.
			item = new DriverItem() {
				Title = this._title,
				DriverCode = this.DriverCode,
				DriverName = this.DriverName,
				IsTax = this._tax,
				ItemIndex = index++,
				Price = this.AgreedDiscount,
				Total = this.Total,
			};
			switch(this.DriverType) {
				case DriverType.Salary:
					item.ItemName = "給与値引";
					break;
				case DriverType.Remuneration:
					item.ItemName = "報酬値引";
					break;
				default:
					item.ItemName = "下払額値引";
					break;
			}
			ret.Add(item);

			// index++ runs before each call, so a skipped zero amount still uses up an index. If
			// Extra1 is zero, the next row's ItemIndex jumps by two.
			SetDriverItem(ret, index++, SystemInfo.DriverBillExtraCharge1, this.Extra1);
			SetDriverItem(ret, index++, SystemInfo.DriverBillExtraCharge2, this.Extra2);
			SetDriverItem(ret, index++, SystemInfo.DriverBillExtraCharge3, this.Extra3);
			SetDriverItem(ret, index++, SystemInfo.DriverBillExtraCharge4, this.Extra4);

			SetDriverItem(ret, index++, SystemInfo.DriverBillAllowance1, this.Allowance1);
			SetDriverItem(ret, index++, SystemInfo.DriverBillAllowance2, this.Allowance2);

			// One row per taxable allowance in its stored order. Zero-priced ones are skipped but
			// still use an index.
			foreach(var al  in this.SalesAllowances) {
				SetDriverItem(ret, index++, al.AllowanceName, al.Price);
			}

			item = new DriverItem() {
				Title = this._title,
				DriverCode = this.DriverCode,
				DriverName = this.DriverName,
				IsTax = this._tax,
				ItemIndex = index++,
				Price = this.SubTotal,
				Total = this.Total,
			};
			switch(this.DriverType) {
				case DriverType.Salary:
					item.ItemName = "給与合計";
					break;
				case DriverType.Remuneration:
					item.ItemName = "報酬合計";
					break;
				default:
					item.ItemName = "課税額合計";
					break;
			}
			ret.Add(item);

			// Shown only for Corporation and Individual drivers with tax excluded. The row is
			// added even when SalesTax is zero.
			if(this.DriverType == DriverType.Corporation || this.DriverType == DriverType.Individual) {
				if(!this.IsTaxInclude) {
					ret.Add(new DriverItem() {
						Title = this._title,
						DriverCode = this.DriverCode,
						DriverName = this.DriverName,
						IsTax = this._tax,
						ItemIndex = index++,
						ItemName = "消費税",
						Price = this.SalesTax,
						Total = this.Total,
					});
				}
			}

			// A blank row with a null price acts as a separator after the taxable block.
			ret.Add(new DriverItem() {
				Title = this._title,
				DriverCode = this.DriverCode,
				DriverName = this.DriverName,
				IsTax = this._tax,
				ItemIndex = index++,
				ItemName = "",
				Price = null,
				Total = this.Total,
			});

			// advTax is a lazy query. It is enumerated once for Any, once for the rows and once
			// for the sum.
			var advTax = this.AdvanceAllowances.Where((BillAllowance a) => {
				return a.AllowanceType == BillAllowanceType.Deduction;
			});
			if(advTax.Any()) {
				foreach(var al in advTax) {
					SetDriverItem(ret, index++, al.AllowanceName, al.Price);
				}

				// The subtotal adds the deduction allowances as stored. For example, SubTotal
				// 157000, tax 0 and a stored -2000 give 155000.
				ret.Add(new DriverItem() {
					Title = this._title,
					DriverCode = this.DriverCode,
					DriverName = this.DriverName,
					IsTax = this._tax,
					ItemIndex = index++,
					ItemName = "控除後小計",
					Price = this.SubTotal + this.SalesTax + advTax.Sum((a) => { return a.Price; }),
					Total = this.Total,
				});
				ret.Add(new DriverItem() {
					Title = this._title,
					DriverCode = this.DriverCode,
					DriverName = this.DriverName,
					IsTax = this._tax,
					ItemIndex = index++,
					ItemName = "",
					Price = null,
					Total = this.Total,
				});
			}

			// Advance and adjustment rows appear only when nonzero, and in that order.
			SetDriverItem(ret, index++, "立替額合計", this.Advance);
			SetDriverItem(ret, index++, "調整額", this.Adjustment);

			// Every remaining non-taxable allowance, meaning every type other than Deduction,
			// follows the advance and adjustment rows.
			var advNotTax = this.AdvanceAllowances.Where((a) => { return a.AllowanceType != BillAllowanceType.Deduction; });
			foreach(var ala in advNotTax) {
				SetDriverItem(ret, index++, ala.AllowanceName, ala.Price);
			}

			// Discounts are stored positive and shown negated, so a stored 3000 prints as -3000.
			SetDriverItem(ret, index++, SystemInfo.DriverBillDiscountName1, this.Discount1 * -1);
			SetDriverItem(ret, index++, SystemInfo.DriverBillDiscountName2, this.Discount2 * -1);
			SetDriverItem(ret, index++, SystemInfo.DriverBillDiscountName3, this.Discount3 * -1);
			SetDriverItem(ret, index++, SystemInfo.DriverBillDiscountName4, this.Discount4 * -1);

			SetDriverItem(ret, index++, "出精値引", this.Deduction * -1);

			return ret;
		}

		/// <summary>
		/// Returns label and value pairs for a summary view. The base, agreed, subtotal, tax and
		/// final-amount entries are always present; other entries appear only when nonzero. The
		/// value type is object because the tax entry holds text instead of a number when the bill
		/// is tax-included.
		/// </summary>
		public List<KeyValuePair<string, object>> GetSummaries() {
			List<KeyValuePair<string, object>> ret = new List<KeyValuePair<string, object>>();
			ret.Add(new KeyValuePair<string, object>("基本請負額", this.ContractBase));
			// AgreedDiscount is negative, so this addition subtracts the discount: agreed 50000 and
			// discount -5000 show 45000.
			ret.Add(new KeyValuePair<string, object>("請負金額", this.AgreedTotal + this.AgreedDiscount));

			if(this.Extra1 != 0) {
				ret.Add(new KeyValuePair<string, object>(SystemInfo.DriverBillExtraCharge1, this.Extra1));
			}
			if(this.Extra2 != 0) {
				ret.Add(new KeyValuePair<string, object>(SystemInfo.DriverBillExtraCharge2, this.Extra2));
			}
			if(this.Extra3 != 0) {
				ret.Add(new KeyValuePair<string, object>(SystemInfo.DriverBillExtraCharge3, this.Extra3));
			}
			if(this.Extra4 != 0) {
				ret.Add(new KeyValuePair<string, object>(SystemInfo.DriverBillExtraCharge4, this.Extra4));
			}

			if(this.Allowance1 != 0) {
				ret.Add(new KeyValuePair<string, object>(SystemInfo.DriverBillAllowance1, this.Allowance1));
			}
			if(this.Allowance2 != 0) {
				ret.Add(new KeyValuePair<string, object>(SystemInfo.DriverBillAllowance2, this.Allowance2));
			}

			foreach(var al in this.SalesAllowances) {
				if(al.Price != 0) {
					ret.Add(new KeyValuePair<string, object>(al.AllowanceName, al.Price));
				}
			}

			// SubTotal comes from the last Calculate run, as does the Total added at the end.
			ret.Add(new KeyValuePair<string, object>("課税額小計", this.SubTotal));

			if(this.IsTaxInclude) {
				ret.Add(new KeyValuePair<string, object>("消費税", "(内税)"));
			} else {
				ret.Add(new KeyValuePair<string, object>("消費税", this.SalesTax));
			}

			if(this.Advance != 0) {
				ret.Add(new KeyValuePair<string, object>("立替合計", this.Advance));
			}

			if(this.Adjustment != 0) {
				ret.Add(new KeyValuePair<string, object>("調整額", this.Adjustment));
			}

			// SetAllowancesHistory fills only AdvanceAllowances and SalesAllowances, so
			// DeductionAllowances must have been assigned before this loop runs.
			foreach(var al in this.DeductionAllowances) {
				if(al.Price != 0) {
					ret.Add(new KeyValuePair<string, object>(al.AllowanceName, al.Price));
				}
			}
			foreach(var al in this.AdvanceAllowances) {
				if(al.Price != 0) {
					ret.Add(new KeyValuePair<string, object>(al.AllowanceName, al.Price));
				}
			}

			if(this.Discount1 != 0) {
				ret.Add(new KeyValuePair<string, object>(SystemInfo.DriverBillDiscountName1, this.Discount1 * -1));
			}
			if(this.Discount2 != 0) {
				ret.Add(new KeyValuePair<string, object>(SystemInfo.DriverBillDiscountName2, this.Discount2 * -1));
			}
			if(this.Discount3 != 0) {
				ret.Add(new KeyValuePair<string, object>(SystemInfo.DriverBillDiscountName3, this.Discount3 * -1));
			}
			if(this.Discount4 != 0) {
				ret.Add(new KeyValuePair<string, object>(SystemInfo.DriverBillDiscountName4, this.Discount4 * -1));
			}

			if(this.Deduction != 0) {
				ret.Add(new KeyValuePair<string, object>("出精値引", this.Deduction * -1));
			}

			ret.Add(new KeyValuePair<string, object>("請求金額", this.Total));
			return ret;
		}

		/// <summary>
		/// A null database leaves every allowance collection as it was. The history is loaded only
		/// while OriginAllowances is null, then split by IsTax: non-taxable entries become advance
		/// allowances and taxable ones become sales allowances. Where returns a new query object on
		/// each call, so both setters always see a changed value and re-sum.
		/// </summary>
		public void SetAllowancesHistory(MySqlFacade db) {
			if(db == null) {
				return;
			}

			if(this.OriginAllowances == null) {
				this.OriginAllowances = BillAllowances.GetHistories(db, this.BillId);
			}
			this.AdvanceAllowances = this.OriginAllowances.Where((BillAllowance a) => { return !a.IsTax; });
			this.SalesAllowances = this.OriginAllowances.Where((BillAllowance a) => { return a.IsTax; });
		}

		/// <summary>
		/// The order matters. Clearing first drops amounts from a previous row; allowances are
		/// loaded before Calculate because Calculate adds their totals. With no database given,
		/// allowances are not reloaded and Calculate uses whatever totals are already held.
		/// </summary>
		public void SetCharges(DataRow row, MySqlFacade db = null) {
			this.ClearCharge();

			this._salesSubTotal = row.ToDecimal("subtotal_price");
			this._advancesubTotal = row.ToDecimal("subtotal_advance");
			this._DriverSales = row.ToDecimal("driver_sales");
			this._ContractBase = row.ToDecimal("contract_base");
			this._agreedTotal = row.ToDecimal("agreed_value");
			this._extra1 = row.ToDecimal("extra_charge1");
			this._extra2 = row.ToDecimal("extra_charge2");
			this._extra3 = row.ToDecimal("extra_charge3");
			this._extra4 = row.ToDecimal("extra_charge4");
			this._advance = row.ToDecimal("advance");
			this._allowance1 = row.ToDecimal("allowance1");
			this._allowance2 = row.ToDecimal("allowance2");

			this._AgreedPercent = row.ToDecimal("agreed_discount_rate");
			// The stored discount is negated, so a stored 5000 becomes -5000, and Calculate and
			// GetSummaries add it.
			this._AgreedDiscount = row.ToDecimal("agreed_discount") * -1;
			this._discount1 = row.ToDecimal("discount1");
			this._discount2 = row.ToDecimal("discount2");
			this._discount3 = row.ToDecimal("discount3");
			this._discount4 = row.ToDecimal("discount4");

			this._deduction = row.ToDecimal("deduction");
			this._adjustment = row.ToDecimal("adjustment");
			// ToString on a DBNull value yields an empty string, so a null memo stays non-null
			// here.
			this._memo = row["memo"].ToString();

			this.SetAllowancesHistory(db);
			this.Calculate();
		}

		/// <summary>
		/// Adds a row only when the price is nonzero. A null price compares unequal to zero under
		/// lifted operators, so it would be added with a null Price.
		/// </summary>
		private void SetDriverItem(List<DriverItem> ret, int index, string itemName, decimal? price) {
			if(price != 0) {
				ret.Add(new DriverItem() {
					Title = this._title,
					DriverCode = this.DriverCode,
					DriverName = this.DriverName,
					IsTax = this._tax,
					ItemIndex = index,
					ItemName = itemName,
					Price = price,
					Total = this.Total,
				});
			}
		}
		/// <summary>
		/// Writes the submit date, paid flag, payment date and update stamp to the row whose id is
		/// BillId, on a connection opened just for this call. It returns true only when exactly one
		/// row changed. On success the current paid flag and date become the origin values, which
		/// clears both IsModified flags.
		/// </summary>
		public bool Update(OperatorInfo info) {
			bool ret = false;
			StringBuilder buf = new StringBuilder();
			buf.AppendLine("update d_seikyuu_rider ");
			buf.AppendLine("	set  ");
			buf.AppendLine("		submit_date = @submit_date, ");
			buf.AppendLine("		is_paid = @is_paid, ");
			buf.AppendLine("		payment_date = @payment_date, ");
			buf.AppendLine("		update_date = now(), ");
			buf.AppendLine("		update_operator_id = @update_operator_id ");
			buf.AppendLine("where id = @id; ");
			using(MySqlCommand com = new MySqlCommand(buf.ToString())) {
				com.Parameters.AddWithValue("@submit_date", this.SubmitDate);
				com.Parameters.AddWithValue("@is_paid", this.IsPaid);
				com.Parameters.AddWithValue("@payment_date", this.PaymentDate);
				com.Parameters.AddWithValue("@update_operator_id", info.OperatorId);
				com.Parameters.AddWithValue("@id", this.BillId);

				using(MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
					try {
						// Zero affected rows, such as an unknown BillId, return false and leave
						// the origin values unchanged.
						ret = db.ExecuteNonQuery(com) == 1;
						if(ret) {
							// IsOriginPaid also reassigns IsPaid and OriginPaymentDate also
							// reassigns PaymentDate, so both modified flags return to false here.
							this.IsOriginPaid = this.IsPaid;
							this.OriginPaymentDate = this.PaymentDate;
						}
						// The commit runs whether or not a row matched.
						db.Commit();
					} catch(MySqlException e) {
						// The rollback happens before any retry or rethrow, so a recursive retry
						// starts on a fresh connection.
						db.Rollback();
						// MySQL error 1213 is a deadlock; the statement is retried by recursion
						// with no retry limit, and the return value of the retry is passed on to
						// the caller.
						if(e.Number == 1213) {
							// デッドロック発生
							ret = this.Update(info);
						} else if(e.Number == 1064 || e.Number == 1149) {
							// 文法エラー
							MessageBox.Show("不正なクエリが検出されました。開発元に連絡してください。\n\n" + e.Message,
								"下払請求履歴更新", MessageBoxButton.OK, MessageBoxImage.Warning);
							// The message box is shown first, and then the same exception still
							// reaches the caller.
							throw;
						} else {
							throw;
						}
					} catch(Exception) {
						// Any other exception is rolled back and rethrown, so the method returns
						// no value in that case.
						db.Rollback();
						throw;
					}
				}
			}
			return ret;
		}
	}
}
