/*
 * Holds one billing statement for an account and date range: it loads amounts and detail rows from
 * MySQL, works out the carry-over and present balance, and checks them against the stored row. For
 * a live statement, SetOrderData clears the amounts, then SetData queries the previous balance,
 * receipts, adjustments and present charge, passes the range to StatementSum and recalculates.
 * After that, the detail rows are loaded and summed into Sales. For a history statement,
 * SetHistoryData first fills in the stored figures, and SetOrderData with IsHistory set then loads
 * the stored detail rows and address. StatementSum exists only after EndDate is set or
 * SetHistoryData runs, so a live load needs EndDate set first. Load failures are shown in a
 * message box, not thrown.
 */
using System;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;

namespace Belmeren.dss.Business
{
	/// <summary>
	/// 請求書情報です。
	/// </summary>
	public sealed class BillStatement
	{
		/// <summary>
		/// Customer whose zipcode, name and telephone SetHistryAccount overwrites in place with the
		/// stored history address, so every holder of the same object sees the change.
		/// </summary>
		private Customer _Account;
		private int _AccountId;
		private string _AccountCode = "";

		private DateTime _BeginDate;
		private int _BillId;
		/// <summary>
		/// Starts empty and has no public setter; only SetHistoryData or SetNewBillCode assign it.
		/// </summary>
		private string _BillCode = "";
		/// <summary>
		/// Null until SetOrderData runs, and replaced on each call by either the live or the
		/// history query result.
		/// </summary>
		private DataTable _DetailTable;

		private DateTime _EndDate;
		private string _FullAddress = "";
		private bool _IsHistroy;
		private DateTime _PayPlanDate;
		private string _Message;
		/// <summary>
		/// Null until the EndDate setter or SetHistoryData creates it; BestDiscount and ClearCharge
		/// check for null, but SetData uses it directly.
		/// </summary>
		private BillStatementSum _StatementSum;
		private DateTime _SubmitDate;
		private decimal _BestDiscount;

		/// <summary>
		/// CarryOver and PresentBalance are derived by Calculate, except in SetHistoryData, which
		/// takes them as given without recalculating.
		/// </summary>
		private decimal _CarryOver;
		private decimal _BiscountRate;
		private decimal _PresentBalance;
		private decimal _PresentCharge;
		private decimal _PreviousAdjustment;
		private decimal _PreviousBalance;
		private decimal _PreviousReceipt;
		private decimal _Sales;
		private decimal _Tax;

		/// <summary>
		/// データベース上の情報を持つ、請求書情報クラスの新しいインスタンスを初期化します。
		/// </summary>
		public BillStatement()
		{
		}

		/// <summary>
		/// 請求書の取引先情報を取得、または設定します。
		/// </summary>
		[System.Diagnostics.DebuggerNonUserCode]
		public Customer Account
		{
			get { return _Account; }
			set { _Account = value; }
		}

		/// <summary>
		/// 請求書の取引先コードを取得、または設定します。
		/// </summary>
		[System.Diagnostics.DebuggerNonUserCode]
		public string AccountCode
		{
			get { return _AccountCode; }
			set { _AccountCode = value; }
		}

		/// <summary>
		/// 請求書のＩＤを取得、または設定します。
		/// </summary>
		[System.Diagnostics.DebuggerNonUserCode]
		public int AccountId
		{
			get { return _AccountId; }
			set { _AccountId = value; }
		}

		/// <summary>
		/// 請求書の集計開始日を取得、または設定します。
		/// </summary>
		[System.Diagnostics.DebuggerNonUserCode]
		public DateTime BeginDate
		{
			get { return _BeginDate; }
			set { _BeginDate = value; }
		}

		/// <summary>
		/// 請求書の請求コードを取得します。</summary>
		/// <value>
		/// 請求書に対して設定された請求コードです。
		/// </value>
		[System.Diagnostics.DebuggerNonUserCode]
		public string BillCode { get { return _BillCode; } }

		/// <summary>
		/// 請求書ＩＤを取得、または設定します。
		/// </summary>
		[System.Diagnostics.DebuggerNonUserCode]
		public int BillId
		{
			get { return _BillId; }
			set { _BillId = value; }
		}

		/// <summary>
		/// Rows from GetDetailTable or GetHistoryDetailTable; null before SetOrderData has loaded
		/// them.
		/// </summary>
		[System.Diagnostics.DebuggerNonUserCode]
		public DataTable DetailTable
		{
			get { return _DetailTable; }
		}

		/// <summary>
		/// 請求書の集計終了日を取得、または設定します。
		/// </summary>
		public DateTime EndDate
		{
			get { return _EndDate; }
			// Each assignment builds a new BillStatementSum for the new end date, discarding any
			// discount or loaded sums held by the previous one. EndDate must therefore be set
			// before BestDiscount and before a live SetOrderData.
			set
			{
				_EndDate = value;

				_StatementSum = new BillStatementSum(_EndDate);
			}
		}

		/// <summary>
		/// 請求書の発送先を取得、または設定します。
		/// </summary>
		public string FullAddress
		{
			get { return _FullAddress; }
			set
			{
				if (Equals(_FullAddress, value))
				{
					return;
				}

				_FullAddress = value;
			}
		}

		/// <summary>
		/// 請求書が過去の履歴かどうかを表す値を取得、または設定します。
		/// </summary>
		[System.Diagnostics.DebuggerNonUserCode]
		public bool IsHistory
		{
			get { return _IsHistroy; }
			set { _IsHistroy = value; }
		}

		/// <summary>
		/// 請求書の入金予定日を取得、または設定します。
		/// </summary>
		[System.Diagnostics.DebuggerNonUserCode]
		public DateTime PaymentDate
		{
			get { return _PayPlanDate; }
			set { _PayPlanDate = value; }
		}

		/// <summary>
		/// 請求書全体の備考メッセージを取得、または設定します。
		/// </summary>
		/// <value>
		/// 文字列データです。
		/// </value>
		public string Message
		{
			get { return _Message; }
			set
			{
				if (Equals(_Message, value))
				{
					return;
				}

				_Message = value;
			}
		}

		/// <summary>
		/// 請求書の集計値情報を取得します。</summary>
		/// <value>
		/// 集計値情報データです。
		/// </value>
		public BillStatementSum StatementSum { get { return _StatementSum; } }

		/// <summary>
		/// 請求書の集計日を取得、または設定します。
		/// </summary>
		[System.Diagnostics.DebuggerNonUserCode]
		public DateTime SubmitDate
		{
			get { return _SubmitDate; }
			set { _SubmitDate = value; }
		}

		/// <summary>
		/// 請求書の値引き額を取得、または設定します。
		/// </summary>
		[System.Diagnostics.DebuggerNonUserCode]
		public decimal BestDiscount
		{
			get { return _BestDiscount; }
			set
			{
				// Sets the field, hands the discount to StatementSum, reads back its PresentCharge
				// and recalculates. For example, previous balance 10000, receipt 8000, adjustment
				// 0 and a returned charge of 5000 give a carry-over of 2000 and a balance of 7000.
				_BestDiscount = value;

				if (_StatementSum != null)
				{
					_StatementSum.BestDiscount = _BestDiscount;
				}

				// Without a StatementSum, this assigns PresentCharge to itself, so only Calculate
				// has an effect.
				this.PresentCharge = (_StatementSum != null ? _StatementSum.PresentCharge : this.PresentCharge);

				this.Calculate();
			}
		}

		/// <summary>
		/// 請求書の繰越額を取得します。</summary>
		/// <value>
		/// 繰越額データです。
		/// </value>
		public decimal CarryOver
		{
			get { return _CarryOver; }
			// Written only by Calculate, ClearCharge and SetHistoryData, so outside code cannot
			// put the derived amounts out of step.
			private set { _CarryOver = value; }
		}

		/// <summary>
		/// 請求書の掛け率を取得、または設定します。
		/// </summary>
		/// <value>
		/// 掛け率データです。
		/// </value>
		public decimal DiscountRate
		{
			get { return _BiscountRate; }
			set { _BiscountRate = value; }
		}

		/// <summary>
		/// 請求書の今回残高を取得します。</summary>
		/// <value>
		/// 今回残高データです。
		/// </value>
		public decimal PresentBalance
		{
			get { return _PresentBalance; }
			private set { _PresentBalance = value; }
		}

		/// <summary>
		/// 請求書の今回請求額を取得します。</summary>
		/// <value>
		/// 今回請求額データです。
		/// </value>
		public decimal PresentCharge
		{
			get { return _PresentCharge; }
			private set { _PresentCharge = value; }
		}

		/// <summary>
		/// 請求書の前回調整額を取得します。</summary>
		/// <value>
		/// 前回調整額データです。
		/// </value>
		public decimal PreviousAdjustment
		{
			get { return _PreviousAdjustment; }
			private set { _PreviousAdjustment = value; }
		}

		/// <summary>
		/// 請求書の前回請求額を取得します。</summary>
		/// <value>
		/// 前回請求額データです。
		/// </value>
		public decimal PreviousBalance
		{
			get { return _PreviousBalance; }
			private set { _PreviousBalance = value; }
		}

		/// <summary>
		/// 請求書の前回入金額を取得します。</summary>
		/// <value>
		/// 前回入金額データです。
		/// </value>
		public decimal PreviousReceipt
		{
			get { return _PreviousReceipt; }
			private set { _PreviousReceipt = value; }
		}

		/// <summary>
		/// 請求書の売上額を取得します。</summary>
		/// <value>
		/// 売上額データです。
		/// </value>
		public decimal Sales
		{
			get { return _Sales; }
			set
			{
				// Filled by SetOrderData from the detail rows; setting it does not trigger
				// Calculate.
				if (_Sales == value)
				{
					return;
				}

				_Sales = value;
			}
		}

		/// <summary>
		/// 請求書の消費税額を取得、または設定します。
		/// </summary>
		/// <value>
		/// 消費税額データです。
		/// </value>
		public decimal Tax
		{
			get { return _Tax; }
			set
			{
				// GetChargeSumValue(rate) overwrites this each time it finds exactly one summary
				// row.
				if (_Tax == value)
				{
					return;
				}

				_Tax = value;
			}
		}

		/// <summary>
		/// 設定された集計に対する、繰越額、今回請求額、今回残高を再計算します。
		/// </summary>
		/// <remarks>
		/// 繰越額は、前回請求額の額から前回入金額と前回調整額の額を引いた額、
		/// 今回残高は、繰越額と今回請求額を足した額が再計算されます。
		/// </remarks>
		private void Calculate()
		{
			// PreviousReceipt and PreviousAdjustment hold negated query sums, so subtracting them
			// reverses that sign. With 50000 previous, 30000 received and 2000 adjusted, the
			// carry-over is 18000; a present charge of 12000 then gives 30000.
			this.CarryOver = this.PreviousBalance - (this.PreviousReceipt + this.PreviousAdjustment);
			this.PresentBalance = this.CarryOver + this.PresentCharge;
		}

		/// <summary>
		/// 設定された請求書の各値計算情報を初期化します。
		/// </summary>
		public void ClearCharge()
		{
			// Sales, Tax, dates, codes and the detail table are left as they are; only the money
			// figures that feed Calculate are reset.
			this.PresentCharge = decimal.Zero;
			this.PreviousBalance = decimal.Zero;
			this.PreviousReceipt = decimal.Zero;
			this.PreviousAdjustment = decimal.Zero;
			this.CarryOver = decimal.Zero;
			this.PresentBalance = decimal.Zero;

			// Writes the fields directly, so the BestDiscount setter's push to StatementSum and
			// its recalculation do not run here.
			this._BestDiscount =
			this._BiscountRate = decimal.Zero;

			// The existing sum object is cleared rather than replaced and may still be null.
			this._StatementSum?.Clear();
		}

		/// <summary>
		/// 売上額＋消費税額の値の集計を再計算し、その集計結果を返します。
		/// </summary>
		/// <param name="rate">
		/// 消費税額を計算する為に必要な消費税率。
		/// </param>
		/// <returns>
		/// 売上額＋消費税額＋入金額＋値引き額を足した集計結果です。
		/// </returns>
		private decimal GetChargeSumValue(decimal rate)
		{
			// Queries one summary row from the start of BeginDate's day through EndDate. With zero
			// or several rows the result is 0 and Tax keeps its previous value. Tax is added only
			// for the outside tax type; otherwise it is reset to 0. If sales are 10000,
			// Tax.Calculate returns 1000, advance is 0 and discount is -500, the sum is 10500.
			var sum = decimal.Zero;
			DataTable table = null;
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				table = db.GetDataTable(BillSelector.GetBillDetailCharge(this._BeginDate.Date, this._EndDate.DateEnd(), this._AccountCode));
			}

			if (table != null && table.Rows.Count == 1)
			{
				var row = table.Rows[0];
				var sales = row.ToDecimal("sales");
				var advance = row.ToDecimal("advance");
				var discount = row.ToDecimal("discount");

				this.Tax = decimal.Zero;
				if (SystemInfo.TaxType == TaxType.Outside)
				{
					Tax = dss.Forms2.Tax.Calculate(sales, rate);
				}

				sum = sales + this.Tax+ advance + discount;
			}

			// The table is reset after the values are read, because only the sum is returned.
			if (table != null) table.Reset();
			return sum;
		}

		/// <summary>
		/// 指定した請求書明細区分に当てはまる値の集計を再計算し、その集計結果を返します。
		/// </summary>
		/// <param name="types">
		/// 取得値集計をする請求書明細区分です。
		/// </param>
		/// <returns>
		/// 集計した請求書明細区分の集計結果です。
		/// </returns>
		private decimal GetChargeSumValue(GetOrderChargeTypes types)
		{
			// Reads the price column of the first row for the given detail types; no rows or a
			// DBNull price gives 0.
			var sum = decimal.Zero;
			DataTable table = null;
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				table = db.GetDataTable(BillSelector.GetBillDetailCharge(this._BeginDate.Date, this._EndDate.DateEnd(), this._AccountCode, types));
			}

			if (table != null && table.Rows.Count > 0)
			{
				if (!Convert.IsDBNull(table.Rows[0]["price"]))
				{
					sum = Convert.ToDecimal(table.Rows[0]["price"]);
				}
			}

			if (table != null) table.Reset();
			return sum;
		}

		/// <summary>
		/// データベースから、現在の繰越対象を除く、請求明細情報を取得します。
		/// </summary>
		/// <returns>
		/// 請求明細（配送明細行明細）情報テーブルです。</returns>
		private DataTable GetDetailTable()
		{
			// The dates are passed as stored, not normalised to day bounds as in the charge
			// queries. The detail rows are then adjusted in two passes before being returned.
			DataTable table = null;
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				table = db.GetDataTable(BillSelector.GetBillDetail(this._BeginDate, this._EndDate, this._AccountCode, 0));
			}
			// Under IsQuaveto, each seikyuu_bikou longer than 38 characters is cut to its first 38
			// and trimmed, so a 45-character remark keeps 38 at most; shorter remarks are just
			// trimmed.
			if (SystemInfo.IsQuaveto)
			{
				if (table != null)
				{
					foreach (DataRow row in table.Rows)
					{
						// DBNull converts to an empty string here, so a missing remark becomes "".
						string item = row["seikyuu_bikou"].ToString();
						if (item.Length > 38)
							row["seikyuu_bikou"] = item.Substring(0, 38).Trim();
						else
							row["seikyuu_bikou"] = item.Trim();
					}
				}
			}

			if (table != null)
			{
				foreach (DataRow row in table.Rows)
				{
					// For rows whose denpyou_shubetsu_id is 130, the receipt and deliver columns
					// take the takuhaibin name and count, and "その他" in ryoukin_kubun becomes
					// "宅配便".
					var id = row.ToInt32("denpyou_shubetsu_id");

					if (id == 130)
					{
						row["receipt"] = row["takuhaibin_mei"].ToString().Trim();
						row["deliver"] = row["takuhaibin_count"].ToString().Trim();
						row["ryoukin_kubun"] = row["ryoukin_kubun"].ToString().Replace("その他", "宅配便");
					}
				}
			}

			return table;
		}

		/// <summary>
		/// データベースから、請求書履歴の発送先情報を取得し、指定された発送先を置き換えます。
		/// </summary>
		/// <remarks>
		/// <see cref="SystemInfo.IsWithCorporation"/>による取得方法が異なります。
		/// </remarks>
		private void SetHistryAccount()
		{
			// When IsWithCorporation is false, the address and message are left untouched,
			// including FullAddress.
			if (!SystemInfo.IsWithCorporation)
			{
				return;
			}

			var sql = new StringBuilder();
			DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
			sql.AppendLine("select  ");
			sql.AppendLine("	seikyuu_id, zipcode, address, name, telephone, message ");
			sql.AppendLine("from d_seikyuu_address ");
			sql.AppendLine("where seikyuu_id = @seikyuu_id; ");

			DataTable table = null;
			using (var cmd = new MySqlCommand(sql.ToString()))
			{
				// The bill id is bound as a parameter rather than placed into the SQL text.
				cmd.Parameters.AddWithValue("@seikyuu_id", this.BillId);
				using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
				{

					table = db.GetDataTable(cmd);
				}
			}

			// With no stored address row, FullAddress falls back to the account's own address, or
			// to null when Account is null.
			if (table == null || table.Rows.Count == 0)
			{
				this.FullAddress = this.Account?.FullAddress;
				return;
			}

			// Only the first row is used; the name, zipcode and telephone go onto the shared
			// Customer, while the address and message stay on this statement.
			var row = table.Rows[0];
			this.Account.Zipcode = row["zipcode"].ToString();
			this.FullAddress = row["address"].ToString();
			this.Account.Name = row["name"].ToString();
			this.Account.Telephone = row["telephone"].ToString();
			this.Message = row["message"].ToString();
		}

		/// <summary>
		/// データベースから、請求書の請求書IDが指定する請求書履歴の請求明細情報を取得します。
		/// </summary>
		/// <returns>
		/// 請求明細（配送明細行明細）情報テーブルです。</returns>
		private DataTable GetHistoryDetailTable()
		{
			// Loads the stored detail rows by bill id and account code and applies the same
			// 38-character remark trimming. The 130 row rewrite used for live rows is not applied.
			DataTable table = null;
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				table = db.GetDataTable(BillSelector.GetBillHistoryDetail(this._BillId, this._AccountCode));
			}

			if (SystemInfo.IsQuaveto)
			{
				if (table != null)
				{
					foreach (DataRow row in table.Rows)
					{
						string item = row["seikyuu_bikou"].ToString();
						if (item.Length > 38)
							row["seikyuu_bikou"] = item.Substring(0, 38).Trim();
						else
							row["seikyuu_bikou"] = item.Trim();
					}
				}
			}
			return table;
		}

		/// <summary>
		/// データベースからの、指定する日付以前の残高を取得し、その値を返します。
		/// </summary>
		/// <param name="date">
		/// データベースから残高金額を集計する日付。</param>
		/// <returns>
		/// 指定日以前の残高集計値です。
		/// </returns>
		private decimal GetPreviousChargeValue(DateTime? date)
		{
			// Takes present_balance from the first row returned for the date; a DBNull value or no
			// rows gives 0, and a null date is passed on to the selector unchanged.
			var sum = decimal.Zero;
			DataTable table = null;
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				table = db.GetDataTable(BillSelector.GetPreviousBillDetail(date, this._AccountCode));
			}

			if (table != null && table.Rows.Count > 0)
			{
				if (!Convert.IsDBNull(table.Rows[0]["present_balance"]))
				{
					sum = Convert.ToDecimal(table.Rows[0]["present_balance"]);
				}
			}

			if (table != null) table.Reset();
			return sum;
		}

		/// <summary>
		/// 請求書IDの請求書履歴に、既存の請求書コードを適用します。
		/// </summary>
		/// <param name="billId">
		/// 既存の請求書を特定する請求書IDです。
		/// </param>
		/// <param name="billCode">
		/// 請求書に登録されている、既存の請求書コードです。
		/// </param>
		/// <param name="accountCode">
		/// 請求先の取引先コードです。
		/// </param>
		/// <param name="submitDate">
		/// 請求書の発行日です。<see cref="SubmitDate"/>
		/// </param>
		/// <param name="beginDate">
		/// 請求書の集計開始日です。<see cref="BeginDate"/>
		/// </param>
		/// <param name="endDate">
		/// 請求書の集計終了日です。<see cref="EndDate"/>
		/// </param>
		/// <param name="payPlanDate">
		/// 請求書の入金予定日です。<see cref="PaymentDate"/>
		/// </param>
		/// <param name="previousBalance">
		/// 請求書の前回請求額です。<see cref="PreviousBalance"/>
		/// </param>
		/// <param name="previousReceipt">
		/// 請求書の前回入金額です。<see cref="PreviousReceipt"/>
		/// </param>
		/// <param name="previousAdjustment">
		/// 請求書の前回調整額です。<see cref="PreviousAdjustment"/>
		/// </param>
		/// <param name="carryOver">
		/// 請求書の繰越額です。<see cref="CarryOver"/>
		/// </param>
		/// <param name="presentCharge">
		/// 請求書の今回請求額です。<see cref="PresentCharge"/>
		/// </param>
		/// <param name="presentBalance">
		/// 請求書の今回残額です。<see cref="PresentBalance"/>
		/// </param>
		/// <param name="bestDiscount">
		/// 請求書の値引き額です。<see cref="BestDiscount"/>
		/// </param>
		/// <param name="discountRate">
		/// 請求書の掛け率です。<see cref="DiscountRate"/>
		/// </param>
		public void SetHistoryData(
			int billId, string billCode, string accountCode,
			DateTime submitDate, DateTime beginDate, DateTime endDate, DateTime payPlanDate,
			decimal previousBalance, decimal previousReceipt, decimal previousAdjustment,
			decimal carryOver, decimal presentCharge, decimal presentBalance,
			decimal bestDiscount, decimal discountRate)
		{
			// Clears first, so any figure not passed in starts at zero. It then assigns fields
			// directly, bypassing the EndDate and BestDiscount setters, so the stored carry-over
			// and balances are kept exactly as given. IsHistory is not set here.
			this.ClearCharge();

			this._BillId = billId;
			this._BillCode = billCode;
			this._AccountCode = accountCode;

			this._SubmitDate = submitDate;
			this._BeginDate = beginDate;
			this._EndDate = endDate;
			this._PayPlanDate = payPlanDate;

			this.PreviousBalance = previousBalance;
			this.PreviousReceipt = previousReceipt;
			this.PreviousAdjustment = previousAdjustment;
			this.CarryOver = carryOver;
			this.PresentCharge = presentCharge;
			this.PresentBalance = presentBalance;
			this._BestDiscount = bestDiscount;
			this._BiscountRate = discountRate;

			// A fresh sum object is loaded by bill id with the stored discount, replacing one that
			// an earlier EndDate assignment may have made.
			this._StatementSum = new BillStatementSum(this._EndDate);
			this._StatementSum.SetData(this._BillId, this._BestDiscount);
		}

		/// <summary>
		/// 請求書に、新しい請求書コードを登録設定します。
		/// </summary>
		/// <param name="db">
		/// 請求書コードを取得する為にオープンしたデータベース接続。
		/// </param>
		/// <returns>
		/// 請求書への新しい請求書コードの登録結果。
		/// </returns>
		public bool SetNewBillCode(MySqlFacade db)
		{
			// The new code is derived from EndDate; an empty result is reported as false.
			this._BillCode = db.ExecuteScalar(BillSelector.GetNewSeikyuuCode(this._EndDate)).ToString();
			return !String.IsNullOrEmpty(this._BillCode);
		}

		/// <summary>
		/// 請求書の前回請求額、前回入金額、前回調整額、今回請求額、集計値情報を
		/// 設定された日付を元に、データベースから集計し値制限を完了します。
		/// </summary>
		/// <param name="date">
		/// 集計を集計する日付です。
		/// </param>
		/// <param name="update">
		/// 請求集計情報が、未確定状態の場合は受注集計をするかどうかを表す値です。
		/// </param>
		private void SetData(DateTime? date, bool update)
		{
			try
			{
				// The four queries share one try block, so if one fails, those after it keep the
				// zeros set by ClearCharge. StatementSum loading and Calculate still run
				// afterwards.
				this.PreviousBalance = this.GetPreviousChargeValue(date);
				// The receipt and adjustment sums are negated; a query sum of -30000 becomes a
				// PreviousReceipt of 30000, which Calculate then subtracts.
				this.PreviousReceipt = this.GetChargeSumValue(GetOrderChargeTypes.ReceiptMoney) * decimal.MinusOne;
				this.PreviousAdjustment = this.GetChargeSumValue(GetOrderChargeTypes.Adjustment) * decimal.MinusOne;
				// The tax rate is the one Tax.Create returns for EndDate, not for SubmitDate.
				this.PresentCharge = this.GetChargeSumValue(dss.Forms2.Tax.Create(this._EndDate).Rate);
			}
			catch (Exception e)
			{
				ShowError(
					"前回請求金額・入金額の読み込みに失敗しました。\r\n" + e.Message, "データベースエラー");
			}

			// Passes the update flag on to the sum object, which decides whether to aggregate
			// orders while the statement is unconfirmed.
			this._StatementSum.SetData(this._AccountCode, this._BeginDate, this._EndDate, update);
			this.Calculate();
		}

		/// <summary>
		/// 請求書の請求集計情報、前回請求額、前回入金額、前回調整額、今回請求額、
		/// 請求明細情報を指定された日付を元に、データベースの情報から設定します。
		/// </summary>
		/// <param name="date">
		/// 請求集計情報と、今回請求額を集計する日付情報です。
		/// </param>
		/// <param name="update">
		/// 請求集計情報が、未確定状態の場合は受注集計をするかどうかを表す値です。
		/// </param>
		/// <remarks>
		/// <see cref="SystemInfo.IsWithCorporation"/>による取得方法が異なります。
		/// </remarks>
		public void SetOrderData(DateTime? date, bool update)
		{
			try
			{
				// A history statement reloads only its stored rows and address, because its
				// amounts already came from SetHistoryData. A live one is cleared and recomputed
				// from the queries.
				if (this.IsHistory)
				{
					this._DetailTable = this.GetHistoryDetailTable();
					this.SetHistryAccount();
				}
				else
				{
					this.ClearCharge();
					this.SetData(date, update);
					this._DetailTable = this.GetDetailTable();
				}

				// Sales is the total of the sales column over whichever detail table was loaded; a
				// failure here is shown and swallowed like any other load error.
				this.Sales = this._DetailTable.AsEnumerable().Sum(r => r.ToDecimal("sales"));
			}
			catch (Exception e)
			{
				ShowError(
					"請求明細データの読み込みに失敗しました。\r\n" + e.Message, "データベースエラー");
			}
		}

		/// <summary>
		/// エラーを最前面のメッセージボックスで表示します。別メソッドにして、呼び出す側がWPFなしでも動くようにします。
		/// </summary>
		private static void ShowError(string message, string caption)
		{
			// Keeping the message box call behind this single method means the class reaches the
			// UI only through one point.
			TopMostMessageBox.ShowError(message, caption);
		}

		/// <summary>
		/// 請求書情報の更新に必要な、各値情報の設定がされているのかの検証をする。
		/// </summary>
		/// <returns>
		/// 更新をするデータベースの請求書情報と、取得者が設定している請求書情報が一致しているのかを返します。
		/// </returns>
		public bool ValidateUpdate()
		{
			// Reads the stored carry-over, present charge and present balance for BillId; coalesce
			// turns null columns into 0 before the comparison.
			var sql = new StringBuilder();
			DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
			sql.AppendLine("select ");
			sql.AppendLine("	coalesce(dsd.carry_over,      0) as carry_over, ");
			sql.AppendLine("	coalesce(dsd.present_charge,  0) as present_charge, ");
			sql.AppendLine("	coalesce(dsd.present_balance, 0) as present_balance ");
			sql.AppendLine("from ");
			sql.AppendLine("	d_seikyuu_detail dsd ");
			sql.AppendLine("where ");
			sql.AppendLine("	dsd.id = @seikyuu_id; ");

			bool validate;
			DataTable table = null;
			using (var cmd = new MySqlCommand(sql.ToString()))
			{
				cmd.Parameters.AddWithValue("@seikyuu_id", this._BillId);
				using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
				{
					table = db.GetDataTable(cmd);
				}
			}

			if (table != null && table.Rows.Count > 0)
			{
				var row = table.Rows[0];
				decimal carry_over = row.ToDecimal("carry_over");
				decimal present_charge = row.ToDecimal("present_charge");
				decimal present_balance = row.ToDecimal("present_balance");
				// Uses exact decimal equality, so stored 18000/12000/30000 against computed
				// 18000/12000/30000 passes, but a difference of 0.01 in any one of them fails.
				validate = (carry_over == this.CarryOver) && (present_charge == this.PresentCharge) && (present_balance == this.PresentBalance);
			}
			else
			{
				// A bill with no stored detail row counts as valid.
				validate = true;
			}

			if (table != null) table.Reset();
			return validate;
		}
	}
}
