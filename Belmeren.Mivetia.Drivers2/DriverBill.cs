/*
 * Models one driver's payment statement for a period as a change-notifying object. SetCharges
 * loads amounts from a data row, Calculate derives the contract, extra and taxable subtotals, the
 * tax and the total, and GetSummaries turns the result into labelled lines. Allowance definitions
 * come from BillAllowances, either the driver's current ones or the ones saved for a bill. On
 * every Calculate, SetAllowances reprices the percentage-based allowances and splits them into
 * taxable and non-taxable sets. New statements read their deduction from the salary table, and
 * SetDetailTable or SetHistoryDetailTable fills a detail DataTable; all of these depend on the end
 * date being set first.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Livet;
using MySql.Data.MySqlClient;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Database;
using Belmeren.Mivetia.Common;
using Belmeren.Tools.Utilities;
using static Belmeren.dss.Forms2.SystemInfo;

namespace Belmeren.Mivetia.Drivers2
{
	/// <summary>
	/// Holds one driver's payment statement for a billing period. Changing any amount that feeds
	/// the total reruns Calculate, so derived figures (subtotals, tax, total) stay in step with
	/// inputs; setting fields directly does not.
	/// </summary>
	public sealed partial class DriverBill : NotificationObject, IDriverBill
	{
		/// <summary>
		/// Backing fields. ClearCharge and SetCharges write many of these directly, bypassing the
		/// setters, so a load raises no change events and derives no figures until Calculate runs
		/// at its end.
		/// </summary>
		private String _AccountGroup;
		private int _bill_Id;
		private String _DriverCode;
		private String _DriverName = "";
		private DriverType _DriverType;
		private int _driverId;
		private DateTime _beginDate;
		private DateTime _endDate;
		private int _GroupId;
		private bool _IsChecked;
		private bool _IsHistory;
		private bool _IsTaxInclude;
		private bool _IsIssued;
		private bool _IsPaid;
		private String _memo = "";
		private String _PayMemo = "";
		private DateTime _submitDate;
		private decimal _AgreedDiscount;
		private decimal _AgreedPercent;
		private decimal _AgreedTotal;
		private decimal _allowance1;
		private decimal _allowance2;
		private decimal _ContractBase;
		private decimal _ContractSubTotal;
		private decimal _DriverSales;
		private decimal _extra1;
		private decimal _extra2;
		private decimal _extra3;
		private decimal _extra4;
		private decimal _salesSubTotal;
		private decimal _deduction;
		private decimal _discount1;
		private decimal _discount2;
		private decimal _discount3;
		private decimal _discount4;
		/// <summary>
		/// The advance and sales allowance sets are filtered views over _OriginAllowances.
		/// Repricing an item in the origin list is therefore seen through both views without
		/// rebuilding them.
		/// </summary>
		private IEnumerable<BillAllowance> _AdvanceAllowances;
		private decimal _AdvanceAllowanceTotal;
		private IEnumerable<BillAllowance> _OriginAllowances;
		private IEnumerable<BillAllowance> _SalesAllowances;
		private decimal _SalesAllowanceTotal;
		private decimal _Adjustment;
		private decimal _Advance;
		private decimal _advancesubTotal;
		/// <summary>
		/// Stays null until SetDetailTable or SetHistoryDetailTable succeeds, and is replaced only
		/// by those two methods.
		/// </summary>
		private DataTable _driverBillTable;
		private decimal _ExtraSubtotal;
		private decimal _SalesTax;
		private decimal _SubTotal;
		/// <summary>
		/// Calculate assigns this field directly from the period end date, so the private TaxRate
		/// setter is not on that path.
		/// </summary>
		private decimal _TaxRate;
		private decimal _Total;

		public String AccountGroup
		{
			get { return this._AccountGroup; }
			set
			{
				if (Object.Equals(this._AccountGroup, value))
				{
					return;
				}
				this._AccountGroup = value;
				this.RaisePropertyChanged("AccountGroup");
			}
		}

		/// <summary>
		/// Raises no change notification. SetHistoryDetailTable and SetAllowancesHistory both read
		/// this id, so it must be set before either is called.
		/// </summary>
		public int BillId
		{
			get { return this._bill_Id; }
			set
			{
				if (this._bill_Id == value)
				{
					return;
				}
				this._bill_Id = value;
			}
		}

		/// <summary>
		/// DriverCode, DriverName and DriverType raise no notifications, so a bound view does not
		/// refresh when they change.
		/// </summary>
		public String DriverCode
		{
			get { return this._DriverCode; }
			set
			{
				if (this._DriverCode == value)
				{
					return;
				}
				this._DriverCode = value;
			}
		}

		public String DriverName
		{
			get { return this._DriverName; }
			set { this._DriverName = value; }
		}

		public DriverType DriverType
		{
			get { return this._DriverType; }
			set { this._DriverType = value; }
		}

		/// <summary>
		/// This is the key for GetDeduction, SetDetailTable and the first BillAllowances.Create
		/// call. Once OriginAllowances is loaded, changing the id does not refetch it.
		/// </summary>
		public int DriverId
		{
			get { return this._driverId; }
			set
			{
				if (this._driverId == value)
				{
					return;
				}
				this._driverId = value;
			}
		}

		/// <summary>
		/// Only bounds the detail query in SetDetailTable; Calculate does not use it.
		/// </summary>
		public DateTime BeginDate
		{
			get { return this._beginDate; }
			set
			{
				if (this._beginDate == value)
				{
					return;
				}
				this._beginDate = value;
			}
		}

		/// <summary>
		/// Drives the tax rate, the salary lookup and the detail range. Setting it does not rerun
		/// Calculate, and Calculate returns early while its year is below 2000, so set it before
		/// SetCharges.
		/// </summary>
		public DateTime EndDate
		{
			get { return this._endDate; }
			set
			{
				if (this._endDate == value)
				{
					return;
				}
				this._endDate = value;
			}
		}

		public int GroupId
		{
			get { return this._GroupId; }
			set
			{
				if (this._GroupId == value)
				{
					return;
				}
				this._GroupId = value;
				this.RaisePropertyChanged("GroupId");
			}
		}

		public bool IsChecked
		{
			get { return this._IsChecked; }
			set
			{
				if (this._IsChecked == value)
				{
					return;
				}
				this._IsChecked = value;
				this.RaisePropertyChanged("IsChecked");
			}
		}

		/// <summary>
		/// SetCharges does not read this flag; it takes its own isHistory argument instead.
		/// </summary>
		public bool IsHistory
		{
			get { return this._IsHistory; }
			set
			{
				if (this._IsHistory == value)
				{
					return;
				}
				this._IsHistory = value;
				this.RaisePropertyChanged("IsHistory");
			}
		}

		/// <summary>
		/// Changing this does not rerun Calculate, so SalesTax and Total keep their old basis until
		/// the next recalculation.
		/// </summary>
		public bool IsTaxInclude
		{
			get { return this._IsTaxInclude; }
			set
			{
				if (this._IsTaxInclude == value)
				{
					return;
				}
				this._IsTaxInclude = value;
			}
		}

		public bool IsIssued
		{
			get { return this._IsIssued; }
			set
			{
				if (this._IsIssued == value)
				{
					return;
				}
				this._IsIssued = value;
				this.RaisePropertyChanged("IsIssued");
			}
		}

		public bool IsPaid
		{
			get { return this._IsPaid; }
			set
			{
				if (this._IsPaid == value)
				{
					return;
				}
				this._IsPaid = value;
				this.RaisePropertyChanged("IsPaid");
			}
		}

        /// <summary>
        /// Raises no notification; SetCharges fills it only for history rows and otherwise leaves
        /// it empty after ClearCharge.
        /// </summary>
        public String Memo
        {
            get { return this._memo; }
            set { this._memo = value; }
        }

        public String PayMemo
        {
            get { return this._PayMemo; }
            set
            {
                if (Object.Equals(this._PayMemo, value))
                {
                    return;
                }
                this._PayMemo = value;
                this.RaisePropertyChanged("PayMemo");
            }
        }

        public DateTime SubmitDate
        {
            get { return this._submitDate; }
            set
            {
                if (this._submitDate == value)
                {
                    return;
                }
                this._submitDate = value;
            }
        }

        /// <summary>
        /// Written only by Calculate, as the negated, rounded-up share of AgreedTotal. It is zero
        /// or negative whenever the agreed total and rate are not negative.
        /// </summary>
        public decimal AgreedDiscount
        {
            get { return this._AgreedDiscount; }
            private set
            {
                if (this._AgreedDiscount == value)
                {
                    return;
                }
                this._AgreedDiscount = value;
                this.RaisePropertyChanged("AgreedDiscount");
            }
        }

        /// <summary>
        /// Entered as a percentage, for example 3.5 for 3.5%, because Calculate divides it by 100.
        /// ClearCharge does not reset it.
        /// </summary>
        public decimal AgreedPercent
        {
            get { return this._AgreedPercent; }
            set
            {
                if (this._AgreedPercent == value)
                {
                    return;
                }
                this._AgreedPercent = value;
                // Recalculates before raising the change, so listeners reading AgreedDiscount or
                // Total see updated values.
                this.Calculate();
                this.RaisePropertyChanged("AgreedPercent");
            }
        }

        /// <summary>
        /// Read-only; filled only from the agreed_value column in SetCharges and zeroed by
        /// ClearCharge.
        /// </summary>
        public decimal AgreedTotal
        {
            get { return this._AgreedTotal; }
        }

        /// <summary>
        /// Fixed allowances go into ExtraSubtotal at face value, so they are always taxed; unlike
        /// the priced allowances, they are not split by taxability.
        /// </summary>
        public decimal Allowance1
        {
            get { return this._allowance1; }
            set
            {
                if (this._allowance1 == value)
                {
                    return;
                }
                this._allowance1 = value;
                this.Calculate();
                this.RaisePropertyChanged("Allowance1");
            }
        }

        public decimal Allowance2
        {
            get { return this._allowance2; }
            set
            {
                if (this._allowance2 == value)
                {
                    return;
                }
                this._allowance2 = value;
                this.Calculate();
                this.RaisePropertyChanged("Allowance2");
            }
        }

        /// <summary>
        /// The item labels are static and read from SystemInfo on every access, so they follow the
        /// current system settings rather than anything stored on the bill.
        /// </summary>
        public static string Allowance1Name
        {
            get
            {
                return SystemInfo.DriverBillAllowance1;
            }
        }

        public static string Allowance2Name
        {
            get
            {
                return SystemInfo.DriverBillAllowance2;
            }
        }

        /// <summary>
        /// Enters ContractSubtotal without any discount; the agreed rate applies only to
        /// AgreedTotal.
        /// </summary>
        public decimal ContractBase
        {
            get { return this._ContractBase; }
            set
            {
                if (this._ContractBase == value)
                {
                    return;
                }
                this._ContractBase = value;
                this.Calculate();
                this.RaisePropertyChanged("ContractBase");
            }
        }

        /// <summary>
        /// Written only by Calculate. Allowances priced on the contract subtotal read it inside
        /// SetAllowances.
        /// </summary>
        public decimal ContractSubtotal
        {
            get { return this._ContractSubTotal; }
            private set
            {
                if (this._ContractSubTotal == value)
                {
                    return;
                }
                this._ContractSubTotal = value;
                this.RaisePropertyChanged("ContractSubtotal");
            }
        }

        public decimal DriverSales
        {
            get { return this._DriverSales; }
            set
            {
                if (Object.Equals(this._DriverSales, value))
                {
                    return;
                }
                // Changing driver sales does not rerun Calculate; sales-based allowances only pick
                // up a new value on the next recalculation.
                this._DriverSales = value;
                this.RaisePropertyChanged("DriverSales");
            }
        }

        /// <summary>
        /// Extra charges have no setter: they come from the row in SetCharges, feed ExtraSubtotal,
        /// and GetSummaries lists each one only when it is non-zero.
        /// </summary>
        public decimal Extra1
        {
            get { return this._extra1; }
        }

        public decimal Extra2
        {
            get { return this._extra2; }
        }

        public decimal Extra3
        {
            get { return this._extra3; }
        }

        public decimal Extra4
        {
            get { return this._extra4; }
        }

        public static string Extra1Name
        {
            get
            {
                return SystemInfo.DriverBillExtraCharge1;
            }
        }

        public static string Extra2Name
        {
            get
            {
                return SystemInfo.DriverBillExtraCharge2;
            }
        }

        public static string Extra3Name
        {
            get
            {
                return SystemInfo.DriverBillExtraCharge3;
            }
        }

        public static string Extra4Name
        {
            get
            {
                return SystemInfo.DriverBillExtraCharge4;
            }
        }

        /// <summary>
        /// Loaded from subtotal_price. It is the base for allowances priced on sales and is not
        /// itself added to Total.
        /// </summary>
        public decimal SalesSubtotal
        {
            get { return this._salesSubTotal; }
        }

        /// <summary>
        /// For a new statement, SetCharges fills this from the salary table, so a value set here is
        /// overwritten by the next SetCharges call.
        /// </summary>
        public decimal Deduction
        {
            get { return this._deduction; }
            set
            {
                if (this._deduction == value)
                {
                    return;
                }
                this._deduction = value;
                this.Calculate();
                this.RaisePropertyChanged("Deduction");
            }
        }

        /// <summary>
        /// Discounts are held as positive amounts. Calculate subtracts their sum, together with
        /// Deduction, from Total after tax.
        /// </summary>
        public decimal Discount1
        {
            get { return this._discount1; }
            set
            {
                if (this._discount1 == value)
                {
                    return;
                }
                this._discount1 = value;
                this.Calculate();
                this.RaisePropertyChanged("Discount1");
            }
        }

        public decimal Discount2
        {
            get { return this._discount2; }
            set
            {
                if (this._discount2 == value)
                {
                    return;
                }
                this._discount2 = value;
                this.Calculate();
                this.RaisePropertyChanged("Discount2");
            }
        }

        public decimal Discount3
        {
            get { return this._discount3; }
            set
            {
                if (this._discount3 == value)
                {
                    return;
                }
                this._discount3 = value;
                this.Calculate();
                this.RaisePropertyChanged("Discount3");
            }
        }

        public decimal Discount4
        {
            get { return this._discount4; }
            set
            {
                if (this._discount4 == value)
                {
                    return;
                }
                this._discount4 = value;
                this.Calculate();
                this.RaisePropertyChanged("Discount4");
            }
        }

        public IEnumerable<BillAllowance> AdvanceAllowances
        {
            get { return this._AdvanceAllowances; }
            set
            {
                // For these lazy Where sequences, Object.Equals compares references. Each fresh
                // sequence from SetAllowances therefore counts as a change, and the total is
                // always summed again.
                if (Object.Equals(this._AdvanceAllowances, value))
                {
                    return;
                }
                this._AdvanceAllowances = value;
                this.RaisePropertyChanged("AdvanceAllowances");
                // A null or empty sequence gives a total of zero instead of throwing from Sum.
                if ((this._AdvanceAllowances != null) && this._AdvanceAllowances.Any())
                {
                    // The sequence is lazy (a Where over OriginAllowances), so Sum sees Price
                    // values as they stand now; later price changes only show up when this setter
                    // runs again with a different sequence.
                    this.AdvanceAllowanceTotal = this._AdvanceAllowances.Sum(al => al.Price);
                }
                else
                {
                    this.AdvanceAllowanceTotal = 0;
                }
            }
        }

        /// <summary>
        /// Sum of the non-taxable allowance prices; Calculate adds it to Total after tax.
        /// </summary>
        public decimal AdvanceAllowanceTotal
        {
            get { return this._AdvanceAllowanceTotal; }
            private set
            {
                if (Object.Equals(this._AdvanceAllowanceTotal, value))
                {
                    return;
                }
                this._AdvanceAllowanceTotal = value;
                this.RaisePropertyChanged("AdvanceAllowanceTotal");
            }
        }

        /// <summary>
        /// Raises no notification. While it is null, the next SetAllowances or SetAllowancesHistory
        /// call loads the list from the database.
        /// </summary>
        public IEnumerable<BillAllowance> OriginAllowances
        {
            get { return this._OriginAllowances; }
            set
            {
                if (Object.Equals(this._OriginAllowances, value))
                {
                    return;
                }
                this._OriginAllowances = value;
            }
        }

        public IEnumerable<BillAllowance> SalesAllowances
        {
            get { return this._SalesAllowances; }
            set
            {
                if (Object.Equals(this._SalesAllowances, value))
                {
                    return;
                }
                this._SalesAllowances = value;
                this.RaisePropertyChanged("SalesAllowances");
                if ((this._SalesAllowances != null) && this._SalesAllowances.Any())
                {
                    this.SalesAllowanceTotal = this._SalesAllowances.Sum(al => al.Price);
                }
                else
                {
                    this.SalesAllowanceTotal = 0;
                }
            }
        }

        /// <summary>
        /// Sum of the taxable allowance prices; Calculate adds it into ExtraSubtotal so that it is
        /// taxed.
        /// </summary>
        public decimal SalesAllowanceTotal
        {
            get { return this._SalesAllowanceTotal; }
            private set
            {
                if (this._SalesAllowanceTotal == value)
                {
                    return;
                }
                this._SalesAllowanceTotal = value;
                this.RaisePropertyChanged("SalesAllowanceTotal");
            }
        }

        /// <summary>
        /// No sign is enforced here. The value is added to Total after tax, so it is never taxed
        /// itself.
        /// </summary>
        public decimal Adjustment
        {
            get { return this._Adjustment; }
            set
            {
                if (this._Adjustment == value)
                {
                    return;
                }
                this._Adjustment = value;
                this.Calculate();
                this.RaisePropertyChanged("Adjustment");
            }
        }

        public decimal Advance
        {
            get { return this._Advance; }
            set
            {
                if (this._Advance == value)
                {
                    return;
                }
                // Like the other amounts, changing the advance reruns Calculate so Total stays in
                // step.
                this._Advance = value;
                this.Calculate();
                this.RaisePropertyChanged("Advance");
            }
        }

        /// <summary>
        /// Loaded from subtotal_advance, but Total is built from Advance, not from this value.
        /// </summary>
        public decimal AdvanceSubtotal
        {
            get { return this._advancesubTotal; }
        }

        public DataTable DriverBillTable
        {
            get { return this._driverBillTable; }
        }

        /// <summary>
        /// Calculate writes this twice per run, first without and then with the taxable allowances,
        /// so a listener can see the intermediate value before the final one.
        /// </summary>
        public decimal ExtraSubtotal
        {
            get { return this._ExtraSubtotal; }
            private set
            {
                if (this._ExtraSubtotal == value)
                {
                    return;
                }
                this._ExtraSubtotal = value;
                this.RaisePropertyChanged("ExtraSubtotal");
            }
        }

        public decimal SalesTax
        {
            get { return this._SalesTax; }
            private set
            {
                if (this._SalesTax == value)
                {
                    return;
                }
                this._SalesTax = value;
                this.RaisePropertyChanged("SalesTax");
            }
        }

        /// <summary>
        /// The taxable base: ContractSubtotal plus ExtraSubtotal, where ExtraSubtotal already
        /// includes the taxable allowances.
        /// </summary>
        public decimal SubTotal
        {
            get { return this._SubTotal; }
            private set
            {
                if (this._SubTotal == value)
                {
                    return;
                }
                this._SubTotal = value;
                this.RaisePropertyChanged("SubTotal");
            }
        }

        public decimal TaxRate
        {
            get { return this._TaxRate; }
            private set
            {
                if (this._TaxRate == value)
                {
                    return;
                }
                this._TaxRate = value;
            }
        }

        /// <summary>
        /// The setter is public, but Calculate recomputes Total from the other amounts, so a value
        /// written here lasts only until the next recalculation.
        /// </summary>
        public decimal Total
        {
            get { return this._Total; }
            set
            {
                if (this._Total == value)
                {
                    return;
                }
                this._Total = value;
                this.RaisePropertyChanged("Total");
            }
        }

        /// <summary>
        /// Order matters: the contract subtotal must be set before SetAllowances, because
        /// allowances based on it are priced from ContractSubtotal, and tax is taken on the
        /// subtotal before advances, adjustments and deductions are applied.
        /// </summary>
        public void Calculate()
        {
            // Guards against an unset end date (DateTime default is year 1); without it the tax
            // rate lookup by date would run on a meaningless date.
            if (this._endDate.Year < 2000)
            {
                // 締日をセットしていない場合は計算しない(取引入力画面で下払用のソートを呼出した時の対策)
                return;
            }

            // 諸掛以外
            this.AgreedDiscount = Math.Ceiling(this._AgreedTotal * this._AgreedPercent / 100) * -1;
            // AgreedDiscount is stored as a negative number, so it is added. Example: agreed total
            // 10,000 at 3.5% gives Ceiling(350) = 350, discount -350, subtotal base + 9,650.
            // Rounding up makes the discount larger in size for fractional yen.
            this.ContractSubtotal = this._ContractBase + this._AgreedTotal + this._AgreedDiscount;

            // 諸掛
            this.ExtraSubtotal = this._extra1 + this._extra2 + this._extra3 + this._extra4 + this._allowance1 + this._allowance2;

            // 手当設定から計算・課税対象のみ
            this.SetAllowances();

            // Only taxable allowances join the extra charges here; non-taxable ones are added
            // after tax as AdvanceAllowanceTotal.
            this.ExtraSubtotal += this.SalesAllowanceTotal;

            // 課税対象
            this.SubTotal = this.ContractSubtotal + this.ExtraSubtotal;

            // 外税計算
            this._TaxRate = Tax.Create(this._endDate).Rate;
            // No separate tax is added when the statement is tax-inclusive or the system tax type
            // is internal, since the subtotal already contains the tax.
            if (this._IsTaxInclude || (SystemInfo.TaxType == Belmeren.dss.Forms2.TaxType.Inside))
            {
                // Sets SalesTax through its property so a change notification is raised; TaxRate
                // is written directly and raises none here.
                this.SalesTax = 0;
            }
            else
            {
                // Tax is taken on SubTotal as just set, so it covers the taxable allowances but
                // none of the after-tax items such as Advance or Adjustment.
                this.SalesTax = Tax.Calculate(this.SubTotal, this._TaxRate);
            }

            // 控除対象
            decimal deductionTotal = this._discount1 + this._discount2 + this._discount3 + this._discount4 + this._deduction;
            // Deductions and discounts are held as positive values and subtracted. Example:
            // subtotal 20,000, tax 2,000, advance 500, adjustment 0, non-taxable allowance 1,000,
            // deductions 300 gives 23,200.
            this.Total = this._SubTotal + this._SalesTax + this._Advance + this._Adjustment + this.AdvanceAllowanceTotal - deductionTotal;
        }

        /// <summary>
        /// Resets amounts without notifications or recalculation; AgreedPercent, allowance lists
        /// and AgreedDiscount are left as they were.
        /// </summary>
        public void ClearCharge()
        {
            // Only fields are written here, so bound views keep showing old figures until
            // Calculate or a later property change raises notifications.
            this._salesSubTotal = 0;
            this._advancesubTotal = 0;
            this._ContractBase = 0;
            this._AgreedTotal = 0;
            this._ContractSubTotal = 0;
            this._DriverSales = 0;
            this._extra1 = 0;
            this._extra2 = 0;
            this._extra3 = 0;
            this._extra4 = 0;
            this._Advance = 0;
            this._allowance1 = 0;
            this._allowance2 = 0;
            this._SubTotal = 0;
            this._SalesTax = 0;
            this._discount1 = 0;
            this._discount2 = 0;
            this._discount3 = 0;
            this._discount4 = 0;
            this._deduction = 0;
            this._Adjustment = 0;
            // Total is zeroed with its inputs, while ExtraSubtotal, SalesAllowanceTotal and
            // AdvanceAllowanceTotal keep their old values until Calculate runs again.
            this._Total = 0;
            // PayMemo is not reset here, only Memo.
            this._memo = "";
        }

        /// <summary>
        /// Reads the deduction from the driver's non-deleted salary record with the latest begin
        /// date among those that cover the period end date; with no such row the scalar is null
        /// and converts to 0.
        /// </summary>
        private decimal GetDeduction()
        {
            var deduction = 0m;

            var sql = new System.Text.StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod());
            sql.AppendLine("-- 請求締日を基に給与レコードを選択する  2015/02/12 ");
            sql.AppendLine("select ");
            // coalesce turns a null deduction on the chosen row into 0, so Convert.ToDecimal never
            // receives a database null for a matched row.
            sql.AppendLine("\tcoalesce(mrs1.deduction, 0) as deduction ");
            sql.AppendLine("from m_rider_salary mrs1 ");
            // For this driver, the subquery finds the latest begin_date among non-deleted rows
            // whose range contains the end date. The outer query repeats the same filters, so only
            // rows with that begin date join.
            sql.AppendLine("\tinner join (select mrs.rider_id, max(mrs.begin_date) as latest from m_rider_salary mrs where mrs.rider_id = @rider_id and @end_date between mrs.begin_date and mrs.end_date and mrs.sakujo_flg = 0  group by mrs.rider_id) mrs2 ");
            // If two valid rows share that latest begin date, both match and the query returns
            // more than one row.
            sql.AppendLine("\t\ton mrs1.rider_id = @rider_id and mrs1.rider_id = mrs2.rider_id and mrs1.begin_date = mrs2.latest ");
            sql.AppendLine("\t\t\tand @end_date between mrs1.begin_date and mrs1.end_date and mrs1.sakujo_flg = 0; ");

            using (var comm = new MySqlCommand(sql.ToString()))
            {
                // Values are bound as parameters, and @end_date is compared against each stored
                // range inclusively through between.
                comm.Parameters.AddWithValue("@rider_id", this._driverId);
                comm.Parameters.AddWithValue("@end_date", this._endDate);

                // Opens a new connection on each call, separate from any connection passed to
                // SetCharges.
                using (MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    deduction = Convert.ToDecimal(db.ExecuteScalar(comm));
                }
            }

            return deduction;
        }

        /// <summary>
        /// Builds label/amount pairs in print order. Zero-valued optional items are skipped;
        /// discounts and the deduction are flipped negative for display, while the agreed amount is
        /// shown net of its already negative discount.
        /// </summary>
        public List<KeyValuePair<string, object>> GetSummaries()
        {
            var summaries = new List<KeyValuePair<string, object>>();
            // The first two lines are always present, even when their amounts are zero.
            summaries.Add(new KeyValuePair<string, object>("基本請負額", this.ContractBase));
            // AgreedDiscount is negative, so this sum is the net agreed amount. Example: an agreed
            // total of 10,000 with a discount of -350 shows 9,650.
            summaries.Add(new KeyValuePair<string, object>("請負金額", this.AgreedTotal + this.AgreedDiscount));
            if (this.Extra1 != 0m)
            {
                summaries.Add(new KeyValuePair<string, object>(DriverBillExtraCharge1, this.Extra1));
            }
            if (this.Extra2 != 0m)
            {
                summaries.Add(new KeyValuePair<string, object>(DriverBillExtraCharge2, this.Extra2));
            }
            if (this.Extra3 != 0m)
            {
                summaries.Add(new KeyValuePair<string, object>(DriverBillExtraCharge3, this.Extra3));
            }
            if (this.Extra4 != 0m)
            {
                summaries.Add(new KeyValuePair<string, object>(DriverBillExtraCharge4, this.Extra4));
            }
            if (this.Allowance1 != 0m)
            {
                summaries.Add(new KeyValuePair<string, object>(DriverBillAllowance1, this.Allowance1));
            }
            if (this.Allowance2 != 0m)
            {
                summaries.Add(new KeyValuePair<string, object>(DriverBillAllowance2, this.Allowance2));
            }

            // Both allowance lists must be set (via SetAllowances or SetAllowancesHistory) before
            // this runs; a null list throws here.
            foreach (BillAllowance sa in this.SalesAllowances)
            {
                if (sa.Price != 0m)
                {
                    summaries.Add(new KeyValuePair<string, object>(sa.AllowanceName, sa.Price));
                }
            }

            summaries.Add(new KeyValuePair<string, object>("課税額小計", this.SubTotal));

            // Built from EndDate and SubTotal. Its Rate labels the tax line in both branches,
            // while its Inclusive amount is used only for tax-inclusive statements.
            var tax = Tax.Create(this.EndDate, this.SubTotal);
            // For a tax-inclusive statement the contained tax is shown as a bracketed,
            // preformatted string rather than a number, so consumers must handle both value types.
            if (this.IsTaxInclude)
            {
                summaries.Add(new KeyValuePair<string, object>(String.Format("内消費税({0:0}％)", tax.Rate), string.Format("({0:#,##0})", tax.Inclusive)));
            }
            else
            {
                // Shows the stored SalesTax. That is 0 when the system tax type is internal, even
                // though the label still carries a rate.
                summaries.Add(new KeyValuePair<string, object>(string.Format("消費税({0:0}％)", tax.Rate), this.SalesTax));
            }
            if (this.Advance != 0m)
            {
                summaries.Add(new KeyValuePair<string, object>("立替合計", this.Advance));
            }
            if (this.Adjustment != 0m)
            {
                summaries.Add(new KeyValuePair<string, object>("調整額", this.Adjustment));
            }

            // Non-taxable allowances follow Advance and Adjustment here, matching their place
            // after tax in Calculate.
            foreach (var aa in this.AdvanceAllowances)
            {
                if (aa.Price != 0m)
                {
                    summaries.Add(new KeyValuePair<string, object>(aa.AllowanceName, aa.Price));
                }
            }

            if (this.Discount1 != 0m)
            {
                summaries.Add(new KeyValuePair<string, object>(SystemInfo.DriverBillDiscountName1, this.Discount1 * -1m));
            }
            if (this.Discount2 != 0m)
            {
                summaries.Add(new KeyValuePair<string, object>(SystemInfo.DriverBillDiscountName2, this.Discount2 * -1m));
            }
            if (this.Discount3 != 0m)
            {
                summaries.Add(new KeyValuePair<string, object>(SystemInfo.DriverBillDiscountName3, this.Discount3 * -1m));
            }
            if (this.Discount4 != 0m)
            {
                summaries.Add(new KeyValuePair<string, object>(SystemInfo.DriverBillDiscountName4, this.Discount4 * -1m));
            }
            if (this.Deduction != 0m)
            {
                summaries.Add(new KeyValuePair<string, object>("出精値引", this.Deduction * -1m));
            }

            // Always the last line. GetSummaries does not call Calculate, so it shows Total
            // exactly as last computed.
            summaries.Add(new KeyValuePair<string, object>("請求金額", this.Total));

            return summaries;
        }

        /// <summary>
        /// Loads amounts from a statement row. For a history row the stored rates, discounts and
        /// adjustment are used as saved; for a new statement the deduction comes from the salary
        /// table and the other inputs stay cleared.
        /// </summary>
        public void SetCharges(DataRow row, bool isHistory, MySqlFacade db = null)
        {
            // Clears first so values from a previously loaded driver cannot leak into fields the
            // current row leaves unset.
            this.ClearCharge();
            // These columns are loaded for both new and history statements; the history-only ones
            // follow in the branch below.
            this._DriverSales = row.ToDecimal("driver_sales");
            this._salesSubTotal = row.ToDecimal("subtotal_price");
            this._advancesubTotal = row.ToDecimal("subtotal_advance");
            this._ContractBase = row.ToDecimal("contract_base");            // 基本請負額
            this._AgreedTotal = row.ToDecimal("agreed_value");              // 請負額
            this._extra1 = row.ToDecimal("extra_charge1");                  // 追加請負額
            this._extra2 = row.ToDecimal("extra_charge2");                  // 追加請負額 
            this._extra3 = row.ToDecimal("extra_charge3");                  // 追加請負額 
            this._extra4 = row.ToDecimal("extra_charge4");                  // 追加請負額 
            this._Advance = row.ToDecimal("advance");                       // 立替合計

			if (isHistory)
            {
                this._allowance1 = row.ToDecimal("allowance1");
                this._allowance2 = row.ToDecimal("allowance2");
                this._AgreedPercent = row.ToDecimal("agreed_discount_rate");    // 割引率
                // The stored discount is positive; it is negated to match the sign Calculate uses.
                // Calculate then recomputes it from the stored rate anyway.
                this._AgreedDiscount = row.ToDecimal("agreed_discount") * -1m;     // 割引額
                this._discount1 = row.ToDecimal("discount1");
                this._discount2 = row.ToDecimal("discount2");
                this._discount3 = row.ToDecimal("discount3");
                this._discount4 = row.ToDecimal("discount4");
                this._deduction = row.ToDecimal("deduction");                   // 精算金
                this._Adjustment = row.ToDecimal("adjustment");                 // 調整額
                // Read with ToString, so a database null gives an empty memo.
                this._memo = row["memo"].ToString();
                // Without a connection the history allowances are not loaded and the lists stay as
                // they were, possibly null.
                this.SetAllowancesHistory(db);
            }
            else
            {
                // GetDeduction opens its own connection, so the db argument is not used on this
                // branch.
                this._deduction = this.GetDeduction();
            }
            // Calculate reruns SetAllowances, which reprices any percentage-based allowance in
            // OriginAllowances, including history items loaded just above. If no history list was
            // loaded, it fetches the driver's current allowances instead. SetCharges does not
            // reset OriginAllowances, so an object reused for another bill keeps the list it
            // already has.
            this.Calculate();
        }

        /// <summary>
        /// Fetches slip detail for DriverId over the BeginDate to EndDate range. On failure, a
        /// topmost owner form is created so the warning box appears above other windows, and it is
        /// disposed after the box closes.
        /// </summary>
        public void SetDetailTable()
        {
            try
            {
                using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    // The end date is extended to the end of that day so slips on the closing day
                    // are included.
                    this._driverBillTable = db.GetDataTable(DriverBillSelector.GetDriverBillDetail(_beginDate.Date, _endDate.DateEnd(), _driverId));
                }
            }
            catch (Exception)
            {
                // Failure leaves the previous table in place and only warns; the caller is not
                // told.
                using (var owner = new System.Windows.Forms.Form() { TopMost = true })
                    System.Windows.Forms.MessageBox.Show(owner, "下払請求明細データの取得に失敗しました。", "下払請求", System.Windows.Forms.MessageBoxButtons.OK
                        , System.Windows.Forms.MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// Reads the detail stored for BillId rather than querying by date range, so BillId must be
        /// set first. Failures are handled the same way as in SetDetailTable.
        /// </summary>
        public void SetHistoryDetailTable()
        {
            try
            {
                using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    this._driverBillTable = db.GetDataTable(DriverBillSelector.GetDriverBillHistoryDetail(this._bill_Id));
                }
            }
            catch (Exception)
            {
                using (var owner = new System.Windows.Forms.Form() { TopMost = true })
                    System.Windows.Forms.MessageBox.Show(owner, "下払請求明細データの取得に失敗しました。", "下払請求", System.Windows.Forms.MessageBoxButtons.OK
                        , System.Windows.Forms.MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// Normally called from Calculate. Called on its own, it prices items from whatever
        /// ContractSubtotal and SalesSubtotal were last computed.
        /// </summary>
        public void SetAllowances()
        {
            // Allowances are fetched once and reused; later Calculate calls only reprice the same
            // objects in place.
            if (this.OriginAllowances == null)
            {
                // BillAllowances.Create loads by DriverId, so DriverId must be set before the
                // first Calculate.
                this.OriginAllowances = BillAllowances.Create(this.DriverId);
            }

            foreach (var allowance in this.OriginAllowances)
            {
                switch (allowance.CalculateSubjectType)
                {
                    case CalculateSubjectType.ContractSubtotal:
                        {	// 請負金額への乗率 
                            // Percentage allowances round up. Example: contract subtotal 9,650 at
                            // 2% gives Ceiling(193) = 193.
                            allowance.Price = Math.Ceiling(this.ContractSubtotal * allowance.SubjectPercent / 100);
                        }
                        break;
                    case CalculateSubjectType.SalesSubtotal:
                        {	// 売上金額への乗率
                            // Example: a sales subtotal of 12,345 at 1.5% gives 185.175, which
                            // rounds up to 186.
                            allowance.Price = Math.Ceiling(this.SalesSubtotal * allowance.SubjectPercent / 100);
                        }
                        break;
                    // Items with no subject type keep the Price they were loaded with.
                    case CalculateSubjectType.None:
                    default: break;
                }
            }
            // Split by taxability: non-taxable items go after tax, taxable items into the taxable
            // subtotal.
            this.AdvanceAllowances = this.OriginAllowances.Where(a => !a.IsTax);
            this.SalesAllowances = this.OriginAllowances.Where(a => a.IsTax);
        }

        /// <summary>
        /// With a connection, splits the saved allowances the same way as SetAllowances but without
        /// repricing them; prices stay as stored until the next Calculate reprices the
        /// percentage-based items.
        /// </summary>
        public void SetAllowancesHistory(MySqlFacade db)
        {
            if (db == null)
            {
                return;
            }
            if (this.OriginAllowances == null)
            {
                // Loaded only when no list is present. A list already fetched for the driver is
                // split in place of the history.
                this.OriginAllowances = BillAllowances.GetHistories(db, this.BillId);
            }
            this.AdvanceAllowances = this.OriginAllowances.Where(a => !a.IsTax);
            this.SalesAllowances = this.OriginAllowances.Where(a => a.IsTax);
        }
    }
}
