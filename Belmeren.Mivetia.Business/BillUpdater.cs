/*
 * Builds parameterized MySQL commands for the steps of creating a bill: a header row in d_seikyuu,
 * an address row, a detail row with the amounts, a single-row condition table, the bill-to-slip
 * links, and a later balance update. Every method appends SQL to a StringBuilder, wraps it in a
 * new MySqlCommand, binds values by name and returns the command without executing it. The caller
 * must attach a connection (and any transaction) and run it. Every method except GetInsertBill and
 * GetInsertBillSubmitInfo takes an int billId that nothing here produces, so the bill's id has to
 * be obtained after the header insert runs. GetUpdateBillingBalance overwrites the balance that
 * GetInsertBillDetail first wrote.
 */
using MySql.Data.MySqlClient;
using Belmeren.Database;
using System;
using System.Text;


namespace Belmeren.dss.Business
{
	#region 請求書作成処理に必要なクエリ

	/// <summary>
	/// Stateless static helper that keeps no fields, so its methods share nothing and can be called
	/// in any order; only the database rows tie them together.
	/// </summary>
	public static class BillUpdater
	{
		/// <summary>
		/// 請求書データを挿入するクエリを取得
		/// </summary>
		/// <param name="billCode"></param>
		/// <param name="accountCode"></param>
		/// <param name="beginDate"></param>
		/// <param name="endDate"></param>
		/// <param name="submitDate"></param>
		/// <param name="payPlanDate"></param>
		/// <param name="operatorId"></param>
		/// <returns></returns>
		public static MySqlCommand GetInsertBill(string billCode, string accountCode, DateTime beginDate, DateTime endDate, DateTime submitDate, DateTime payPlanDate, int operatorId)
		{
			var strQuery = new StringBuilder();
			// Receives the builder and the current method before any SQL is appended. Each method
			// here makes the same call in the same place.
			DbModule.SetMethodAndDatabaseName(strQuery, System.Reflection.MethodBase.GetCurrentMethod());

			// The column list puts submit_date before begin_date. The values are bound by
			// placeholder name, so this order does not have to match the order of the parameters
			// below.
			strQuery.AppendLine(@"insert into d_seikyuu ( ");
			strQuery.AppendLine(@"	seikyuu_code, ");
			strQuery.AppendLine(@"	account_code, ");
			strQuery.AppendLine(@"	submit_date, ");
			strQuery.AppendLine(@"	begin_date, ");
			strQuery.AppendLine(@"	end_date, ");
			strQuery.AppendLine(@"	pay_plan_date, ");
			strQuery.AppendLine(@"	sakujo_flg, ");
			strQuery.AppendLine(@"	regist_date, ");
			strQuery.AppendLine(@"	regist_operator_id, ");
			strQuery.AppendLine(@"	update_date, ");
			strQuery.AppendLine(@"   update_operator_id ");
			strQuery.AppendLine(@") ");
			strQuery.AppendLine(@"values ( ");
			strQuery.AppendLine(@"	@seikyuu_code,  ");
			strQuery.AppendLine(@"	@account_code,  ");
			strQuery.AppendLine(@"	@submit_date, ");
			strQuery.AppendLine(@"	@begin_date, ");
			strQuery.AppendLine(@"	@end_date,  ");
			strQuery.AppendLine(@"	@pay_plan_date, ");
			// A new bill always starts with sakujo_flg set to 0. No parameter can change it.
			strQuery.AppendLine(@"	0, ");
			strQuery.AppendLine(@"	NOW(), ");
			// The one @operator_id value fills both regist_operator_id and update_operator_id.
			// Both dates come from the server's NOW(), not from the client clock.
			strQuery.AppendLine(@"	@operator_id, ");
			strQuery.AppendLine(@"	NOW(), ");
			strQuery.AppendLine(@"	@operator_id ");
			strQuery.AppendLine(@") ");

			// The command has no connection yet. Executing it before the caller assigns one fails.
			var command = new MySqlCommand(strQuery.ToString());

			// AddWithValue infers each MySQL type from the .NET value, so the DateTime and int
			// arguments go in as typed values rather than as text.
			command.Parameters.AddWithValue("@seikyuu_code",	billCode);
			command.Parameters.AddWithValue("@account_code",	accountCode);
			command.Parameters.AddWithValue("@submit_date",		submitDate);
			command.Parameters.AddWithValue("@begin_date",		beginDate);
			command.Parameters.AddWithValue("@end_date",		endDate);
			command.Parameters.AddWithValue("@pay_plan_date",	payPlanDate);
			command.Parameters.AddWithValue("@operator_id",		operatorId);

			return command;
		}

		/// <summary>
		/// 特約店情報を挿入するクエリを取得
		/// </summary>
		/// <param name="billId"></param>
		/// <param name="zipcode"></param>
		/// <param name="address"></param>
		/// <param name="name"></param>
		/// <param name="telephone"></param>
		/// <param name="message"></param>
		/// <returns></returns>
		public static MySqlCommand GetInsertBillAddress(int billId, string zipcode, string address, string name, string telephone, string message)
		{
			var strQuery = new StringBuilder();
			DbModule.SetMethodAndDatabaseName(strQuery, System.Reflection.MethodBase.GetCurrentMethod());

			strQuery.AppendLine(@"insert into d_seikyuu_address ( ");
			// There is no seikyuu_code or operator column here; the row is tied to the bill only
			// through seikyuu_id.
			strQuery.AppendLine(@"	seikyuu_id, zipcode, address, name, telephone, message)  ");
			strQuery.AppendLine(@"values ( ");
			strQuery.AppendLine(@"	@seikyuu_id, @zipcode, @address, @name, @telephone, @message ");
			strQuery.AppendLine(@")  ");
			// When the insert hits an existing unique or primary key, the same values overwrite
			// the row instead of raising an error. Calling this twice for one bill therefore
			// leaves a single, updated address row.
			strQuery.AppendLine(@"on duplicate key update ");
			strQuery.AppendLine(@"	zipcode = @zipcode,  ");
			strQuery.AppendLine(@"	address = @address,  ");
			strQuery.AppendLine(@"	name = @name,  ");
			strQuery.AppendLine(@"	telephone = @telephone,  ");
			strQuery.AppendLine(@"	message = @message; ");

			var command = new MySqlCommand(strQuery.ToString());

			command.Parameters.AddWithValue("@seikyuu_id", billId);
			command.Parameters.AddWithValue("@zipcode", zipcode);
			command.Parameters.AddWithValue("@address", address);
			command.Parameters.AddWithValue("@name", name);
			command.Parameters.AddWithValue("@telephone", telephone);
			command.Parameters.AddWithValue("@message", message);

			return command;
		}

		/// <summary>
		/// 請求書詳細情報を挿入するクエリを取得
		/// </summary>
		public static MySqlCommand GetInsertBillDetail(int billId, decimal previousBalance, decimal previousReceipt, decimal previousAdjustment, decimal carryOver, decimal presentCharge, decimal presentBalance, decimal tax, int operatorId)
		{
			var strQuery = new StringBuilder();
			DbModule.SetMethodAndDatabaseName(strQuery, System.Reflection.MethodBase.GetCurrentMethod());

			strQuery.AppendLine(@"insert into d_seikyuu_detail ( ");
			// The detail row's own id column takes the bill id, so each bill has at most one
			// detail row, and the upsert below relies on that key.
			strQuery.AppendLine(@"	id, ");
			strQuery.AppendLine(@"	previous_balance, ");
			strQuery.AppendLine(@"	previous_receipt, ");
			strQuery.AppendLine(@"	previous_adjustment, ");
			strQuery.AppendLine(@"	carry_over, ");
			strQuery.AppendLine(@"	present_charge, ");
			strQuery.AppendLine(@"	present_balance, ");
			strQuery.AppendLine(@"	balance, ");
			strQuery.AppendLine(@"	tax, ");
			strQuery.AppendLine(@"	regist_date, ");
			strQuery.AppendLine(@"	regist_operator_id, ");
			strQuery.AppendLine(@"	update_date, ");
			strQuery.AppendLine(@"   update_operator_id ");
			strQuery.AppendLine(@") ");
			strQuery.AppendLine(@"values ( ");
			strQuery.AppendLine(@"	@seikyuu_id,  ");
			strQuery.AppendLine(@"	@previous_balance,  ");
			strQuery.AppendLine(@"	@previous_receipt,  ");
			strQuery.AppendLine(@"	@previous_adjustment,  ");
			strQuery.AppendLine(@"	@carry_over,  ");
			strQuery.AppendLine(@"	@present_charge,  ");
			strQuery.AppendLine(@"	@present_balance,  ");
			strQuery.AppendLine(@"	@balance,  ");
			strQuery.AppendLine(@"	@tax,  ");
			strQuery.AppendLine(@"	NOW(), ");
			strQuery.AppendLine(@"	@operator_id, ");
			strQuery.AppendLine(@"	NOW(), ");
			strQuery.AppendLine(@"	@operator_id ");
			strQuery.AppendLine(@")  ");
			strQuery.AppendLine(@"on duplicate key update ");
			strQuery.AppendLine(@"	previous_balance = @previous_balance, ");
			strQuery.AppendLine(@"	previous_receipt = @previous_receipt, ");
			strQuery.AppendLine(@"	previous_adjustment = @previous_adjustment, ");
			strQuery.AppendLine(@"	carry_over = @carry_over, ");
			strQuery.AppendLine(@"	present_charge = @present_charge, ");
			strQuery.AppendLine(@"	present_balance = @present_balance, ");
			strQuery.AppendLine(@"	balance = @balance, ");
			strQuery.AppendLine(@"	tax = @tax, ");
			// On a repeat call the regist_* columns are also reset to the current time and
			// operator, so after an update they no longer hold the first insert's values.
			strQuery.AppendLine(@"	regist_date = NOW(), ");
			strQuery.AppendLine(@"	regist_operator_id = @operator_id, ");
			strQuery.AppendLine(@"	update_date = NOW(), ");
			strQuery.AppendLine(@"   update_operator_id = @operator_id ");

			var command = new MySqlCommand(strQuery.ToString());

			command.Parameters.AddWithValue("@seikyuu_id", billId);
			command.Parameters.AddWithValue("@previous_balance", previousBalance);
			command.Parameters.AddWithValue("@previous_receipt", previousReceipt);
			command.Parameters.AddWithValue("@previous_adjustment", previousAdjustment);
			command.Parameters.AddWithValue("@carry_over", carryOver);
			command.Parameters.AddWithValue("@present_charge", presentCharge);
			command.Parameters.AddWithValue("@present_balance", presentBalance);
			// The balance column is bound to presentCharge, not presentBalance. For example, with
			// presentCharge 1000 and presentBalance 1500, balance is stored as 1000 until
			// GetUpdateBillingBalance writes a new value.
			command.Parameters.AddWithValue("@balance", presentCharge);
			command.Parameters.AddWithValue("@tax", tax);
			command.Parameters.AddWithValue("@operator_id", operatorId);

			return command;
		}

		/// <summary>
		/// 伝票取得条件をテンポラリに挿入するクエリを取得
		/// </summary>
		/// <param name="periodBeginDt"></param>
		/// <param name="periodEndDt"></param>
		/// <param name="cutoffDay"></param>
		/// <param name="balanceNothingFlg"></param>
		/// <param name="balanceHasFlg"></param>
		/// <returns></returns>
		public static MySqlCommand GetInsertBillSubmitInfo(DateTime periodBeginDt, DateTime periodEndDt, byte cutoffDay, byte balanceNothingFlg, byte balanceHasFlg)
		{
			var strQuery = new StringBuilder();
			DbModule.SetMethodAndDatabaseName(strQuery, System.Reflection.MethodBase.GetCurrentMethod());

			// 常に1レコードだけを登録したいので、最初にテーブルの中身を消去
			strQuery.AppendLine(@"delete from s_seikyuu; ");
			// This appends only an empty line between the delete and the insert. The two
			// statements run in order from one command text.
			strQuery.AppendLine(@"");
			strQuery.AppendLine(@"insert into s_seikyuu ( ");
			strQuery.AppendLine(@"	period_begin_date, ");
			strQuery.AppendLine(@"	period_end_date, ");
			strQuery.AppendLine(@"	cutoff_day, ");
			strQuery.AppendLine(@"	balance_nothing_flg, ");
			strQuery.AppendLine(@"	balance_has_flg, ");
			strQuery.AppendLine(@"	operation_date ");
			strQuery.AppendLine(@") ");
			strQuery.AppendLine(@"values ( ");
			strQuery.AppendLine(@"	@period_begin_date,  ");
			strQuery.AppendLine(@"	@period_end_date,  ");
			strQuery.AppendLine(@"	@cutoff_day, ");
			strQuery.AppendLine(@"	@balance_nothing_flg, ");
			strQuery.AppendLine(@"	@balance_has_flg,  ");
			// operation_date comes from the server's CURDATE(), so it carries no time part and
			// does not depend on the client.
			strQuery.AppendLine(@"	CURDATE() ");
			strQuery.AppendLine(@"); ");

			var command = new MySqlCommand(strQuery.ToString());

			command.Parameters.AddWithValue("@period_begin_date", periodBeginDt);
			command.Parameters.AddWithValue("@period_end_date", periodEndDt);
			command.Parameters.AddWithValue("@cutoff_day", cutoffDay);
			command.Parameters.AddWithValue("@balance_nothing_flg", balanceNothingFlg);
			command.Parameters.AddWithValue("@balance_has_flg", balanceHasFlg);

			return command;
		}

		/// <summary>
		/// 請求書伝票テーブルに伝票IDを挿入するクエリを取得
		/// </summary>
		/// <param name="billId"></param>
		/// <param name="beginDate"></param>
		/// <param name="endDate"></param>
		/// <param name="accountCode"></param>
		/// <param name="beginReceiptDate"></param>
		/// <returns></returns>
		public static MySqlCommand GetInsertBillToOrder(int billId, DateTime beginDate, DateTime endDate, string accountCode, DateTime? beginReceiptDate = null)
		{
			var strQuery = new StringBuilder();
			DbModule.SetMethodAndDatabaseName(strQuery, System.Reflection.MethodBase.GetCurrentMethod());

			// 請求書to伝票を削除
			strQuery.AppendLine(@"-- 請求to伝票テーブル 削除 ");
			// All existing links for this bill are removed first, so re-running for the same bill
			// rebuilds its slip list instead of adding duplicate pairs.
			strQuery.AppendLine(@"delete from d_seikyuu_to_denpyou ");
			strQuery.AppendLine(@"	where seikyuu_id = @seikyuu_id; ");
			strQuery.AppendLine();

			strQuery.AppendLine(@"-- 請求to伝票テーブル 挿入 ");
			strQuery.AppendLine(@"insert into d_seikyuu_to_denpyou ( ");
			strQuery.AppendLine(@"	seikyuu_id, ");
			strQuery.AppendLine(@"	denpyou_id ");
			strQuery.AppendLine(@") ");
			strQuery.AppendLine(@"select ");
			strQuery.AppendLine(@"	@seikyuu_id, ");
			strQuery.AppendLine(@"	WK.denpyou_id ");
			strQuery.AppendLine(@"from ( ");
			// The returned command is used for two things: its CommandText is inlined as the
			// derived table WK, and the object itself is reused as the result. Reusing it keeps
			// whatever parameters GetBillDetail bound. @account_code and @end_date, used further
			// down, are not bound in this method, so they must come from that command.
			var command = BillSelector.GetBillDetail(beginDate, endDate, accountCode, 0);

			strQuery.AppendLine(command.CommandText);
			strQuery.AppendLine(@") as WK ");
			strQuery.AppendLine(@"order by ");
			// The ordering only sets the sequence in which the link rows are inserted. Each row
			// carries the same @seikyuu_id.
			strQuery.AppendLine(@"	WK.denpyou_id ASC; ");

			// クエリ文字列の入力
			strQuery.AppendLine();
			strQuery.AppendLine(@"-- 請求to伝票テーブル 入金伝票を挿入 ");
			strQuery.AppendLine(@"insert into d_seikyuu_to_denpyou (  ");
			strQuery.AppendLine(@"	seikyuu_id,  ");
			strQuery.AppendLine(@"	denpyou_id  ");
			strQuery.AppendLine(@")  ");
			strQuery.AppendLine(@"select ");
			strQuery.AppendLine(@"	@seikyuu_id,  ");
			strQuery.AppendLine(@"	DD.denpyou_id  ");
			strQuery.AppendLine(@"from ");
			strQuery.AppendLine(@"	(select   ");
			strQuery.AppendLine(@"		DD.id as denpyou_id ");
			strQuery.AppendLine(@"	from ");
			strQuery.AppendLine(@"		d_denpyou DD ");
			strQuery.AppendLine(@"		inner join m_kokyaku mk ");
			strQuery.AppendLine(@"			on  mk.id = DD.account_id ");
			strQuery.AppendLine(@"			and mk.kokyaku_code = @account_code ");
			strQuery.AppendLine(@"	where ");
			strQuery.AppendLine(@"		DD.denpyou_shubetsu_id in (200, 210) ");
			// between includes both ends. For example, with no beginReceiptDate a slip dated
			// exactly on beginDate or endDate is linked, and a slip dated one day before beginDate
			// is not.
			strQuery.AppendLine(@"		and DD.account_date between @new_begin_date and @end_date ");
			// This excludes any slip already linked to any bill, including the ones the preceding
			// insert just added for this bill. That depends on the statements running in the order
			// written.
			strQuery.AppendLine(@"		and not exists  ");
			strQuery.AppendLine(@"			(select *  ");
			strQuery.AppendLine(@"			 from   ");
			strQuery.AppendLine(@"				d_seikyuu_to_denpyou DS2D  ");
			strQuery.AppendLine(@"			 where   ");
			strQuery.AppendLine(@"				DS2D.denpyou_id = DD.id  ");
			strQuery.AppendLine(@"			 )  ");
			// Only rows with parent_id of zero or less that are not flagged deleted qualify.
			strQuery.AppendLine(@"		and DD.parent_id <= 0  ");
			strQuery.AppendLine(@"		and DD.sakujo_flg = 0  ");
			strQuery.AppendLine(@"	) as DD; ");

			// When the caller passes no receipt start date, the receipt search uses the same start
			// as the main slip range.
			if (!beginReceiptDate.HasValue)
				beginReceiptDate = beginDate;

			// クエリの生成
			command.CommandText = strQuery.ToString();

			// パラメータ退避
			command.Parameters.AddWithValue("@seikyuu_id", billId);
			// The nullable value is bound after the default above, so it is never null here.
			command.Parameters.AddWithValue("@new_begin_date", beginReceiptDate);

			return command;
		}

		/// <summary>
		/// 請求金額を更新するクエリを取得
		/// </summary>
		/// <param name="billId"></param>
		/// <param name="balance"></param>
		/// <returns></returns>
		public static MySqlCommand GetUpdateBillingBalance(int billId, decimal balance)
		{
			var strQuery = new StringBuilder();
			DbModule.SetMethodAndDatabaseName(strQuery, System.Reflection.MethodBase.GetCurrentMethod());

			// The row is matched by d.id equal to the bill id, the same key GetInsertBillDetail
			// writes. If no detail row exists yet, the update changes zero rows and raises no
			// error.
			strQuery.AppendLine(@"update d_seikyuu_detail d ");
			strQuery.AppendLine(@"	set d.balance = @balance ");
			strQuery.AppendLine(@"where  ");
			strQuery.AppendLine(@"	d.id = @seikyuu_id ");

			// As with the other methods, the caller supplies the connection. The effect of this
			// command can be checked through the affected-row count from ExecuteNonQuery.
			var command = new MySqlCommand(strQuery.ToString());

			command.Parameters.AddWithValue("@balance", balance);
			command.Parameters.AddWithValue("@seikyuu_id", billId);

			return command;
		}
	}

	#endregion
}
