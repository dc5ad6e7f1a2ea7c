/*
 * Loads driver bill records from MySQL, writes back payment changes or soft-deletes them, and
 * totals a set of loaded bills into a labelled footer. Create runs the selector's query for a date
 * range and an optional rider and builds one history object per row, filling in payee text and
 * charges. Update and Delete take such objects back and write only those flagged as modified or
 * checked. Each write builds its SQL text once and runs it as a new parameterized command per bill
 * on one connection. GetSummaries reads only in-memory properties and merges every figure through
 * AddDictiionary, so repeated labels are added together.
 */
namespace Belmeren.Mivetia.Drivers2 {
    using System;
    using System.Collections.ObjectModel;
    using System.Data;
    using System.Linq;
    using System.Reflection;
    using System.Text;
    using Belmeren.Database;
    using Belmeren.Mivetia.Common;
    using Belmeren.dss.Business;
    using Belmeren.dss.Forms2;
    using System.Collections.Generic;

	/// <summary>下払請求履歴</summary>
	public static class DriverBillHistories {

		/// <summary>下払請求履歴削除</summary>
		/// <param name="bills">下払請求履歴</param>
		/// <param name="operatorInfo">オペレータ</param>
		/// <returns>削除件数</returns>
		public static int Delete(IEnumerable<DriverBillHistory> bills, OperatorInfo operatorInfo) {
			// count rises only after ExecuteNonQuery returns, so it counts checked bills whose
			// statements ran, not rows affected. If an exception is thrown partway through, the
			// bills already written stay changed and no count is returned.
			int count = 0;

			// The text holds three statements that share @seikyuu_id. The bill row itself is only
			// flagged as deleted, while its voucher links and allowance rows are removed outright.
			var stb = new StringBuilder();
			stb.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
			stb.AppendLine("-- 下払請求 論理削除 ");
			stb.AppendLine("update d_seikyuu_rider ");
			stb.AppendLine("	set  ");
			stb.AppendLine("		sakujo_flg = 1, ");
			stb.AppendLine("		update_date = now(), ");
			stb.AppendLine("		update_operator_id = @update_operator_id ");
			stb.AppendLine("where id = @seikyuu_id; ");

			stb.AppendLine("-- 下払請求～伝票 物理削除 ");
			stb.AppendLine("delete from d_seikyuu_rider_to_denpyou ");
			stb.AppendLine("    where rider_seikyuu_id = @seikyuu_id; ");

			stb.AppendLine("-- 下払請求手当 物理削除 ");
			stb.AppendLine("delete from d_seikyuu_driver_allowance ");
			stb.AppendLine("    where seikyuu_id = @seikyuu_id; ");

			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
				// Only bills with IsChecked set are written. If the input is empty or nothing is
				// checked, the connection still opens, nothing runs and 0 is returned.
				foreach (var bill in bills.Where(b => b.IsChecked)) {

					// A fresh command is made for each bill because AddWithValue appends
					// parameters; reusing one command would add the same names again.
					using (var cmd = new MySql.Data.MySqlClient.MySqlCommand(stb.ToString())) {

						cmd.Parameters.AddWithValue("@seikyuu_id", bill.BillId);
						cmd.Parameters.AddWithValue("@update_operator_id", operatorInfo.OperatorId);
						db.ExecuteNonQuery(cmd);
						count++;
					
					}
						
				}
			}

			return count;
		}

		/// <summary>
		/// 下払請求履歴の生成
		/// </summary>
		/// <param name="beginDate">集計開始日</param>
		/// <param name="endDate">集計終了日</param>
		/// <param name="riderId">配達員ID</param>
		/// <param name="isIssue">true:発行</param>
		/// <returns>下払請求</returns>
		public static ObservableCollection<DriverBillHistory> Create(DateTime beginDate, DateTime endDate, int? riderId = null, bool isIssue = true) {
            var histories = new ObservableCollection<DriverBillHistory>();

			//--下払請求作成処理用のクエリ--
			using (var cmd = DriverBillSelector.GetDriverBillHistory(beginDate, endDate, riderId, isIssue)) {
				using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
					foreach (DataRow row in db.GetDataTable(cmd).Rows) {
						// Every object built here is marked IsHistory and IsIssued whatever the
						// row holds, while the stored paid flag and payment date go into the
						// Origin properties.
						var history = new DriverBillHistory() {
							AccountGroup = row["charge_group"].ToString(),
							AccountNumber = row["account_number"].ToString(),
							BankCode = row["bank_code"].ToString(),
							BranchCode = row["branch_code"].ToString(),
							BillId = row.ToInt32("rider_seikyuu_id"),
							DriverCode = row["rider_code"].ToString(),
							DriverId = row.ToInt32("rider_id"),
							DriverName = row["rider_mei"].ToString(),
							DriverType = (DriverType)row.ToInt32("driver_type"),
							DriverSales = row.ToDecimal("driver_sales"),
							GroupId = row.ToInt32("group_id"),
							IsHistory = true,
							IsIssued = true,
							IsOriginPaid = row.ToBool("is_paid"),
							IsTaxInclude = row.ToBool("tax_included"),
							BeginDate = row.ToDateTime("begin_date"),
							EndDate = row.ToDateTime("end_date"),
							SubmitDate = row.ToDateTime("submit_date"),
							Memo = row["memo"].ToString(),
							PayMemo = row["pay_memo"].ToString(),

							Payee = GetPayee(row)
						};
						
						// A database NULL payment date is mapped to a null OriginPaymentDate
						// instead of being passed to ToDateTime.
						if (row["payment_date"].IsNotNull()) {
							history.OriginPaymentDate = row.ToDateTime("payment_date");
						} else {
							history.OriginPaymentDate = null;
						}

						// Charges are filled after the row's own fields are set, using the same
						// connection that is still open while the loop reads the table.
						history.SetCharges(row, db);

						histories.Add(history);
					}
				}
			}
			return histories;
		}
		
		/// <summary>支払先の文言取得</summary>
		/// <param name="row">データ行</param>
		/// <returns>支払先の文言</returns>
		private static string GetPayee(DataRow row) {
			// If the bank name is empty, the payee text is empty and branch and account are not
			// added. Otherwise, for bank X, branch Y, deposit_type 0 and account 1234567, the
			// result is "X Y 普通 1234567". Any deposit_type other than 0 gives 当座.
			var source = row["bank_name"].ToString();
			if (source == string.Empty) {
					return source;
				}

			source += string.Format(" {0}", row["branch_name"]);
			source += row.ToInt32("deposit_type") == 0 ? " 普通" : " 当座";
			source += string.Format(" {0}", row["account_number"]);

			return source;
		}

		/// <summary>下払請求履歴更新</summary>
		/// <param name="bills">下払請求</param>
		/// <param name="operatorInfo">オペレーター</param>
        public static void Update(IEnumerable<DriverBillHistory> bills, OperatorInfo operatorInfo) {

			var stb = new StringBuilder();
			stb.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());

			stb.AppendLine("update d_seikyuu_rider ");
			stb.AppendLine("	set  ");
			stb.AppendLine("		payment_date = @payment_date, ");
			stb.AppendLine("		is_paid = @is_paid, ");
			stb.AppendLine("		update_date = now(), ");
			stb.AppendLine("		update_operator_id = @update_operator_id ");
			stb.AppendLine("where id = @seikyuu_id; ");

			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
				// Only bills whose payment date or paid flag changed are written, and both columns
				// are set from the current values even if only one of them changed.
				foreach (var bill in bills.Where(b => b.IsModifiedPaymentDate || b.IsModifiedPaid)) {
					using (var cmd = new MySql.Data.MySqlClient.MySqlCommand(stb.ToString())) {
						cmd.Parameters.AddWithValue("@seikyuu_id", bill.BillId);
						cmd.Parameters.AddWithValue("@payment_date", bill.PaymentDate);
						cmd.Parameters.AddWithValue("@is_paid", bill.IsPaid);
						cmd.Parameters.AddWithValue("@update_operator_id", operatorInfo.OperatorId);

						db.ExecuteNonQuery(cmd);
					}
				}
			}
		}

		/// <summary>給与根拠のシート用フッタ取得</summary>
		/// <param name="histories">給与情報の集合</param>
		/// <returns>フッタ情報</returns>
		public static Dictionary<string, decimal> GetSummaries(IEnumerable<DriverBillHistory> histories) {

			// histories is enumerated many times below, so a lazily evaluated sequence would be
			// evaluated again for each total.
			var source = new Dictionary<string, decimal>();

			// Corporation and Individual are counted together. Salary and Remuneration have
			// separate lines below.
			AddDictiionary(source, "基本請負額", histories.Where(history => 
				history.DriverType == DriverType.Corporation || history.DriverType == DriverType.Individual).Sum(history => history.ContractBase));

			AddDictiionary(source, "下払額小計", histories.Where(history =>
				history.DriverType == DriverType.Corporation || history.DriverType == DriverType.Individual).Sum(history => history.AgreedTotal));

			AddDictiionary(source, "下払額値引", histories.Where(history =>
				history.DriverType == DriverType.Corporation || history.DriverType == DriverType.Individual).Sum(history => history.AgreedDiscount));
			
			AddDictiionary(source, "請負額合計", histories.Where(history =>
				history.DriverType == DriverType.Corporation || history.DriverType == DriverType.Individual).Sum(history => history.ContractSubtotal));

			AddDictiionary(source, "基本給", histories.Where(history =>
				history.DriverType == DriverType.Salary).Sum(history => history.ContractBase));

			// Salary sales allowance and salary discount lines are added only when their sums are
			// non-zero, while 基本給 and 役員報酬 are always added, even as 0.
			if (histories.Where(history =>
				history.DriverType == DriverType.Salary).Sum(history => history.AgreedTotal) != decimal.Zero) {
				AddDictiionary(source, "売上手当(給与)", histories.Where(history =>	history.DriverType == DriverType.Salary).Sum(history => history.AgreedTotal));
			}

			if (histories.Where(history =>
				history.DriverType == DriverType.Salary).Sum(history => history.AgreedDiscount) != decimal.Zero) {
				AddDictiionary(source, "給与値引", histories.Where(history	=>	history.DriverType == DriverType.Salary).Sum(history => history.AgreedDiscount));
			}
			AddDictiionary(source, "役員報酬", histories.Where(history	=>	history.DriverType == DriverType.Remuneration).Sum(history => history.ContractBase));

			if (histories.Where(history =>
				history.DriverType == DriverType.Remuneration).Sum(history => history.AgreedTotal) != decimal.Zero) {
				AddDictiionary(source, "売上手当(報酬)", histories.Where(history => history.DriverType == DriverType.Remuneration).Sum(history => history.AgreedTotal));
			}

			if (histories.Where(history => history.DriverType == DriverType.Remuneration).Sum(history => history.AgreedDiscount) != decimal.Zero) {
				AddDictiionary(source, "報酬値引", histories.Where(history => history.DriverType == DriverType.Remuneration).Sum(history => history.AgreedDiscount));
			}

			// These labels come from SystemInfo and cover bills of every driver type. If two
			// labels match each other or a fixed label, their amounts merge under one key.
			AddDictiionary(source, SystemInfo.DriverBillExtraCharge1, histories.Sum(history => history.Extra1));
			AddDictiionary(source, SystemInfo.DriverBillExtraCharge2, histories.Sum(history => history.Extra2));
			AddDictiionary(source, SystemInfo.DriverBillExtraCharge3, histories.Sum(history => history.Extra3));
			AddDictiionary(source, SystemInfo.DriverBillExtraCharge4, histories.Sum(history => history.Extra4));

			AddDictiionary(source, SystemInfo.DriverBillAllowance1, histories.Sum(history => history.Allowance1));
			AddDictiionary(source, SystemInfo.DriverBillAllowance2, histories.Sum(history => history.Allowance2));

			var allowances = new List<BillAllowance>();

			foreach (var history in histories) {
				allowances.AddRange(history.SalesAllowances);
			}

			// Sales allowances from all bills are grouped by name, so each distinct name becomes
			// one line with its Price summed; allowances named N of 1000 and 500 on two bills give
			// N = 1500.
			foreach (var grpAllowances in allowances.GroupBy(allowance => allowance.AllowanceName).ToArray()) {
				AddDictiionary(source, grpAllowances.First().AllowanceName, grpAllowances.Sum(a => a.Price));
			}

			AddDictiionary(source, "給与合計", histories.Where(history => history.DriverType ==DriverType.Salary).Sum(history => history.SubTotal));
			AddDictiionary(source,"課税額合計", histories.Where(history => history.DriverType == DriverType.Corporation || history.DriverType == DriverType.Individual).Sum(h => h.SubTotal));
			AddDictiionary(source, "報酬合計", histories.Where(history => history.DriverType == DriverType.Remuneration).Sum(history => history.SubTotal));
			AddDictiionary(source,"消費税", histories.Where(history => history.DriverType == DriverType.Corporation || history.DriverType == DriverType.Individual).Sum(h => h.SalesTax));
			
			// Only deduction-type advance allowances are collected here, and this list is kept for
			// the 控除後合計 line below.
			allowances = new List<BillAllowance>();
			foreach (var history in histories) {
				allowances.AddRange(history.AdvanceAllowances.Where(a => a.AllowanceType == BillAllowanceType.Deduction));
			}

			 foreach (var grpAllowances in allowances.GroupBy(allowance => allowance.AllowanceName).ToArray()) {
				AddDictiionary(source, grpAllowances.First().AllowanceName, grpAllowances.Sum(a => a.Price));
			}

			// The after-deduction total is the sum of SubTotal plus SalesTax over all bills, plus
			// the prices of all deduction allowances. Grouping and then summing gives the same as
			// summing every price. One bill with SubTotal 10000, SalesTax 1000 and one deduction
			// of Price 500 gives 11500.
			AddDictiionary(source, "控除後合計", histories.Sum(
				history => history.SubTotal + history.SalesTax)
				+ allowances.GroupBy(a => a.AllowanceName).Sum(a => a.Sum(c => c.Price)));

			AddDictiionary(source, "立替額合計", histories.Sum(history => history.AdvanceSubtotal));
			AddDictiionary(source, "調整額", histories.Sum(history => history.Adjustment));

			// The non-deduction advance allowances are listed after the advance total and the
			// adjustment, each summed by name.
			allowances = new List<BillAllowance>();
			foreach (var history in histories) {
				allowances.AddRange(history.AdvanceAllowances.Where(a => a.AllowanceType != BillAllowanceType.Deduction));
			}

			foreach (var grpAllowances in allowances.GroupBy(allowance => allowance.AllowanceName).ToArray()) {
				AddDictiionary(source, grpAllowances.First().AllowanceName, grpAllowances.Sum(a => a.Price));
			}

			// Discount sums and the deduction are negated so they appear as negative lines;
			// Discount1 values summing to 300 give -300. 合計 takes each bill's Total unchanged.
			AddDictiionary(source, SystemInfo.DriverBillDiscountName1, histories.Sum(history => history.Discount1) * -1);
			AddDictiionary(source, SystemInfo.DriverBillDiscountName2, histories.Sum(history => history.Discount2) * -1);
			AddDictiionary(source, SystemInfo.DriverBillDiscountName3, histories.Sum(history => history.Discount3) * -1);
			AddDictiionary(source, SystemInfo.DriverBillDiscountName4, histories.Sum(history => history.Discount4) * -1);
			AddDictiionary(source, "出精値引(天引き)", histories.Sum(history => history.Deduction) * -1);
			AddDictiionary(source, "合計", histories.Sum(history => history.Total));
			
			return source;
		}

		/// <summary>キー登録辞書</summary>
		/// <param name="dic">対象辞書</param>
		/// <param name="key">キー</param>
		/// <param name="value">値</param>
		private static void AddDictiionary(Dictionary<string, decimal> dic, string key, decimal value) {
			// A key that is already present has the value added instead of throwing as
			// Dictionary.Add would. A null key, such as a missing SystemInfo label, makes
			// ContainsKey throw ArgumentNullException.
			if (dic.ContainsKey(key)) {
				dic[key] += value;

				return;
			}
			dic.Add(key, value);
		}
	}
}
