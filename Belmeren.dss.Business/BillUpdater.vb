' Builds parameterised MySQL commands that write a bill's header, address, amounts, run settings
' and slip links, plus a later balance update. Every method returns its command without running
' it, and the commands built here have no connection, so the caller must attach one (and any
' transaction) and execute them. The bill methods share one key: GetInsertBill writes the
' d_seikyuu row, and the bill id that GetInsertBillAddress, GetInsertBillDetail,
' GetInsertBillToOrder and GetUpdateBillingBalance take is used as that key in their tables.
' Several commands hold more than one statement, so the connection must accept multi-statement
' batches.
Imports MySql.Data.MySqlClient
Imports System.Text
Imports Belmeren.Database
Imports System.Reflection

''' <summary>
''' 請求を更新する
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class BillUpdater

    ''' <summary>
    ''' A private constructor with only Shared members means the class is never instantiated;
    ''' callers use BillUpdater.GetInsertBill and its siblings directly.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' 請求を挿入するためのSQL文を取得します。
    ''' </summary>
    ''' <param name="billCode"></param>
    ''' <param name="accountCode"></param>
    ''' <param name="submitDate"></param>
    ''' <param name="beginDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="operatorId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetInsertBill(billCode As String, accountCode As String, beginDate As Date, endDate As Date, submitDate As Date, payPlanDate As Date, operatorId As Integer) As MySqlCommand
        ' Each method calls SetMethodAndDatabaseName on its builder before appending any SQL, so
        ' that call's text comes first in the command.
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)

        sql.AppendLine("insert into d_seikyuu ( ")
        sql.AppendLine("	seikyuu_code, ")
        sql.AppendLine("	account_code, ")
        sql.AppendLine("	submit_date, ")
        sql.AppendLine("	begin_date, ")
        sql.AppendLine("	end_date, ")
        sql.AppendLine("	pay_plan_date, ")
        sql.AppendLine("	sakujo_flg, ")
        sql.AppendLine("	regist_date, ")
        sql.AppendLine("	regist_operator_id, ")
        sql.AppendLine("	update_date, ")
        sql.AppendLine("   update_operator_id ")
        sql.AppendLine(") ")
        sql.AppendLine("values ( ")
        sql.AppendLine("	@seikyuu_code,  ")
        sql.AppendLine("	@account_code,  ")
        sql.AppendLine("	@submit_date, ")
        sql.AppendLine("	@begin_date, ")
        sql.AppendLine("	@end_date,  ")
        sql.AppendLine("	@pay_plan_date, ")
        ' New bills always start with sakujo_flg 0 and take regist_date and update_date from the
        ' database server's clock. The one operator id fills both the registering and the updating
        ' operator columns.
        sql.AppendLine("	0, ")
        sql.AppendLine("	NOW(), ")
        sql.AppendLine("	@operator_id, ")
        sql.AppendLine("	NOW(), ")
        sql.AppendLine("	@operator_id ")
        sql.AppendLine(") ")

        ' The signature order is beginDate, endDate, submitDate, payPlanDate, unlike the column
        ' order, so positional callers must follow the signature.
        Dim command As New MySqlCommand(sql.ToString)
        command.Parameters.AddWithValue("@seikyuu_code", billCode)
        command.Parameters.AddWithValue("@account_code", accountCode)
        command.Parameters.AddWithValue("@submit_date", submitDate)
        command.Parameters.AddWithValue("@begin_date", beginDate)
        command.Parameters.AddWithValue("@end_date", endDate)
        command.Parameters.AddWithValue("@pay_plan_date", payPlanDate)
        command.Parameters.AddWithValue("@operator_id", operatorId)

        Return command
    End Function

    ''' <summary>
    ''' 請求先（ビル）を挿入するためのSQL文を取得します。
    ''' </summary>
    ''' <param name="billId"></param>
    ''' <param name="zipcode"></param>
    ''' <param name="address"></param>
    ''' <param name="name"></param>
    ''' <param name="telephone"></param>
    ''' <param name="message"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetInsertBillAddress(billId As Integer, zipcode As String, address As String, name As String, _
                                            telephone As String, message As String) As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)

        sql.AppendLine("insert into d_seikyuu_address ( ")
        sql.AppendLine("	seikyuu_id, zipcode, address, name, telephone, message)  ")
        sql.AppendLine("values ( ")
        sql.AppendLine("	@seikyuu_id, @zipcode, @address, @name, @telephone, @message ")
        sql.AppendLine(")  ")
        ' The upsert keeps one address row per key: a second call for the same bill replaces
        ' zipcode, address, name, telephone and message and leaves seikyuu_id as it is.
        sql.AppendLine("on duplicate key update ")
        sql.AppendLine("	zipcode = @zipcode,  ")
        sql.AppendLine("	address = @address,  ")
        sql.AppendLine("	name = @name,  ")
        sql.AppendLine("	telephone = @telephone,  ")
        sql.AppendLine("	message = @message; ")

        Dim command As New MySqlCommand(sql.ToString)
        command.Parameters.AddWithValue("@seikyuu_id", billId)
        command.Parameters.AddWithValue("@zipcode", zipcode)
        command.Parameters.AddWithValue("@address", address)
        command.Parameters.AddWithValue("@name", name)
        command.Parameters.AddWithValue("@telephone", telephone)
        command.Parameters.AddWithValue("@message", message)

        Return command
    End Function

    ''' <summary>
    ''' 請求詳細を更新するためのSQL文を取得します
    ''' </summary>
    ''' <param name="billId">請求ID</param>
    ''' <param name="previousBalance">前回の残高</param>
    ''' <param name="previousReceipt">前回入金額</param>
    ''' <param name="previousAdjustment">前回調整額</param>
    ''' <param name="carryOver">繰越金額</param>
    ''' <param name="presentCharge">当月売上</param>
    ''' <param name="presentBalance">今回請求額</param>
    ''' <param name="tax">消費税</param>
    ''' <param name="operatorId">更新者</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetInsertBillDetail(billId As Integer, previousBalance As Decimal, previousReceipt As Decimal, _
                                            previousAdjustment As Decimal, carryOver As Decimal, presentCharge As Decimal, presentBalance As Decimal, _
                                            tax As Decimal, operatorId As Integer) As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)

        ' The id column of d_seikyuu_detail is filled with the bill id, which gives one detail row
        ' per bill. Rerunning for that bill overwrites the existing row.
        sql.AppendLine("insert into d_seikyuu_detail ( ")
        sql.AppendLine("	id, ")
        sql.AppendLine("	previous_balance, ")
        sql.AppendLine("	previous_receipt, ")
        sql.AppendLine("	previous_adjustment, ")
        sql.AppendLine("	carry_over, ")
        sql.AppendLine("	present_charge, ")
        sql.AppendLine("	present_balance, ")
        sql.AppendLine("	balance, ")
        sql.AppendLine("	tax, ")
        sql.AppendLine("	regist_date, ")
        sql.AppendLine("	regist_operator_id, ")
        sql.AppendLine("	update_date, ")
        sql.AppendLine("   update_operator_id ")
        sql.AppendLine(") ")
        sql.AppendLine("values ( ")
        sql.AppendLine("	@seikyuu_id,  ")
        sql.AppendLine("	@previous_balance,  ")
        sql.AppendLine("	@previous_receipt,  ")
        sql.AppendLine("	@previous_adjustment,  ")
        sql.AppendLine("	@carry_over,  ")
        sql.AppendLine("	@present_charge,  ")
        sql.AppendLine("	@present_balance,  ")
        sql.AppendLine("	@balance,  ")
        sql.AppendLine("	@tax,  ")
        sql.AppendLine("	NOW(), ")
        sql.AppendLine("	@operator_id, ")
        sql.AppendLine("	NOW(), ")
        sql.AppendLine("	@operator_id ")
        sql.AppendLine(")  ")
        sql.AppendLine("on duplicate key update ")
        sql.AppendLine("	previous_balance = @previous_balance, ")
        sql.AppendLine("	previous_receipt = @previous_receipt, ")
        sql.AppendLine("	previous_adjustment = @previous_adjustment, ")
        sql.AppendLine("	carry_over = @carry_over, ")
        sql.AppendLine("	present_charge = @present_charge, ")
        sql.AppendLine("	present_balance = @present_balance, ")
        sql.AppendLine("	balance = @balance, ")
        sql.AppendLine("	tax = @tax, ")
        ' The update branch also resets regist_date and regist_operator_id, so after a rerun both
        ' audit pairs show the latest call and the first registration is not kept.
        sql.AppendLine("	regist_date = NOW(), ")
        sql.AppendLine("	regist_operator_id = @operator_id, ")
        sql.AppendLine("	update_date = NOW(), ")
        sql.AppendLine("   update_operator_id = @operator_id ")

        Dim command As New MySqlCommand(sql.ToString)
        command.Parameters.AddWithValue("@seikyuu_id", billId)
        command.Parameters.AddWithValue("@previous_balance", previousBalance)
        command.Parameters.AddWithValue("@previous_receipt", previousReceipt)
        command.Parameters.AddWithValue("@previous_adjustment", previousAdjustment)
        command.Parameters.AddWithValue("@carry_over", carryOver)
        command.Parameters.AddWithValue("@present_charge", presentCharge)
        command.Parameters.AddWithValue("@present_balance", presentBalance)
        ' The balance column is set from presentCharge, not presentBalance. For example, a
        ' presentCharge of 10000 and a presentBalance of 15000 store 10000 as balance until
        ' GetUpdateBillingBalance writes another value.
        command.Parameters.AddWithValue("@balance", presentCharge)
        command.Parameters.AddWithValue("@tax", tax)
        command.Parameters.AddWithValue("@operator_id", operatorId)

        Return command
    End Function

    ''' <summary>
    ''' 請求発行情報を挿入するSQL文を取得します。
    ''' </summary>
    ''' <param name="periodBeginDt"></param>
    ''' <param name="periodEndDt"></param>
    ''' <param name="cutoffDay"></param>
    ''' <param name="balanceNothingFlg"></param>
    ''' <param name="balanceHasFlg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetInsertBillSubmitInfo(periodBeginDt As Date, periodEndDt As Date, cutoffDay As Byte, _
                                                   balanceNothingFlg As Byte, balanceHasFlg As Byte) As MySqlCommand

        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        ' The delete comes first in the same batch, so s_seikyuu is emptied before the insert and
        ' holds only the latest submit settings after the command runs.
        sql.AppendLine("delete from s_seikyuu; ")
        sql.AppendLine("")
        sql.AppendLine("insert into s_seikyuu ( ")
        sql.AppendLine("	period_begin_date, ")
        sql.AppendLine("	period_end_date, ")
        sql.AppendLine("	cutoff_day, ")
        sql.AppendLine("	balance_nothing_flg, ")
        sql.AppendLine("	balance_has_flg, ")
        sql.AppendLine("	operation_date ")
        sql.AppendLine(") ")
        sql.AppendLine("values ( ")
        sql.AppendLine("	@period_begin_date,  ")
        sql.AppendLine("	@period_end_date,  ")
        sql.AppendLine("	@cutoff_day, ")
        sql.AppendLine("	@balance_nothing_flg, ")
        sql.AppendLine("	@balance_has_flg,  ")
        ' operation_date uses CURDATE(), the database server's date, not a value passed in.
        sql.AppendLine("	CURDATE() ")
        sql.AppendLine("); ")

        Dim command As New MySqlCommand(sql.ToString)
        ' These parameter names have no leading @, unlike the other methods; the SQL still refers
        ' to them as @period_begin_date and so on.
        command.Parameters.AddWithValue("period_begin_date", periodBeginDt)
        command.Parameters.AddWithValue("period_end_date", periodEndDt)
        command.Parameters.AddWithValue("cutoff_day", cutoffDay)
        command.Parameters.AddWithValue("balance_nothing_flg", balanceNothingFlg)
        command.Parameters.AddWithValue("balance_has_flg", balanceHasFlg)
        Return command
    End Function

    ''' <summary>
    ''' 請求データ伝票を挿入するためのSQL文を取得します。
    ''' </summary>
    ''' <param name="billId">請求ID</param>
    ''' <param name="beginDate">請求期間開始日</param>
    ''' <param name="endDate">請求期間終了日</param>
    ''' <param name="accountCode">顧客コード</param>
    ''' <param name="beginReceiptDate">入金を取得し始める日：nullの場合、開始日を使用する</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 内部処理としてはGetBillDetailの戻り値に対して、決められたテーブルへ挿入してるだけ
    ''' </remarks>
    Public Shared Function GetInsertBillToOrder(billId As Integer, beginDate As Date, endDate As Date, accountCode As String, Optional beginReceiptDate As Date? = Nothing) As MySqlCommand

        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        ' Deleting this bill's links first makes the method repeatable: rebuilding the same bill
        ' replaces its slip list rather than adding duplicate rows.
        sql.AppendLine("-- 請求to伝票テーブル 削除 ")
        sql.AppendLine("delete from d_seikyuu_to_denpyou ")
        sql.AppendLine("	where seikyuu_id = @seikyuu_id; ")
        sql.AppendLine()
        sql.AppendLine("-- 請求to伝票テーブル 挿入 ")
        sql.AppendLine("insert into d_seikyuu_to_denpyou ( ")
        sql.AppendLine("	seikyuu_id, ")
        sql.AppendLine("	denpyou_id ")
        sql.AppendLine(") ")
        sql.AppendLine("select ")
        sql.AppendLine("	@seikyuu_id, ")
        sql.AppendLine("	WK.denpyou_id ")
        sql.AppendLine("from ( ")
        ' The SQL text of BillSelector.GetBillDetail becomes the derived table WK, and its
        ' returned command object is reused as the result. Parameters already bound on it remain,
        ' so the batch can use @account_code and @end_date without adding them here. The 0
        ' argument is passed as it stands.
        Dim command As MySqlCommand = BillSelector.GetBillDetail(beginDate, endDate, accountCode, 0)
        ' GetBillDetail's text is inserted as a subquery, so it must be a single select with no
        ' trailing semicolon for the batch to parse.
        sql.AppendLine(command.CommandText)
        sql.AppendLine(") as WK ")
        sql.AppendLine("order by ")
        sql.AppendLine("	WK.denpyou_id ASC; ")
        sql.AppendLine()
        ' The second insert runs after the first within the batch, so its not exists check also
        ' skips slips linked a moment earlier by the first insert.
        sql.AppendLine("-- 請求to伝票テーブル 入金伝票を挿入 ")
        sql.AppendLine("insert into d_seikyuu_to_denpyou (  ")
        sql.AppendLine("	seikyuu_id,  ")
        sql.AppendLine("	denpyou_id  ")
        sql.AppendLine(")  ")
        sql.AppendLine("select ")
        sql.AppendLine("	@seikyuu_id,  ")
        sql.AppendLine("	DD.denpyou_id  ")
        sql.AppendLine("from ")
        sql.AppendLine("	(select   ")
        sql.AppendLine("		DD.id as denpyou_id ")
        sql.AppendLine("	from ")
        sql.AppendLine("		d_denpyou DD ")
        sql.AppendLine("		inner join m_kokyaku mk ")
        sql.AppendLine("			on  mk.id = DD.account_id ")
        sql.AppendLine("			and mk.kokyaku_code = @account_code ")
        sql.AppendLine("	where ")
        ' Only slips whose denpyou_shubetsu_id is 200 or 210 are taken here, and only those with
        ' parent_id zero or below and sakujo_flg 0.
        sql.AppendLine("		DD.denpyou_shubetsu_id in (200, 210) ")
        ' The receipt window runs from @new_begin_date to @end_date inclusive, and @new_begin_date
        ' can start earlier than the billing period. For example, a period of day 1 to day 31 with
        ' beginReceiptDate of day 20 of the month before picks up receipts from that day 20
        ' through day 31.
        sql.AppendLine("		and DD.account_date between @new_begin_date and @end_date ")
        ' A slip already linked to any bill, not just this one, is excluded, so each receipt slip
        ' is tied to at most one bill through this insert.
        sql.AppendLine("		and not exists  ")
        sql.AppendLine("			(select *  ")
        sql.AppendLine("			 from   ")
        sql.AppendLine("				d_seikyuu_to_denpyou DS2D  ")
        sql.AppendLine("			 where   ")
        sql.AppendLine("				DS2D.denpyou_id = DD.id  ")
        sql.AppendLine("			 )  ")
        sql.AppendLine("		and DD.parent_id <= 0  ")
        sql.AppendLine("		and DD.sakujo_flg = 0  ")
        sql.AppendLine("	) as DD; ")


        ' When no beginReceiptDate is passed, the receipt window starts on beginDate and matches
        ' the billing period.
        If Not beginReceiptDate.HasValue Then
            beginReceiptDate = beginDate
        End If
        ' Setting CommandText replaces the GetBillDetail text with the full three-statement batch.
        ' The two parameters added next join the ones the command already carries.
        command.CommandText = sql.ToString
        command.Parameters.AddWithValue("@seikyuu_id", billId)
        command.Parameters.AddWithValue("@new_begin_date", beginReceiptDate)

        Return command
    End Function

    ''' <summary>
    ''' 請求の残高を更新するためのSQL文を取得します。
    ''' </summary>
    ''' <param name="billId">請求ID</param>
    ''' <param name="balance">残高</param>
    ''' <remarks></remarks>
    Public Shared Function GetUpdateBillingBalance(billId As Integer, balance As Decimal) As MySqlCommand

        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        ' Only the balance column changes, and rows are matched on d_seikyuu_detail.id, the bill
        ' id that GetInsertBillDetail wrote. If no detail row exists for the bill, the update
        ' affects nothing and raises no error.
        sql.AppendLine("update d_seikyuu_detail d ")
        sql.AppendLine("	set d.balance = @balance ")
        sql.AppendLine("where  ")
        sql.AppendLine("	d.id = @seikyuu_id ")

        Dim command As New MySqlCommand(sql.ToString)
        ' As in GetInsertBillSubmitInfo, these names have no @ prefix, while the SQL uses @balance
        ' and @seikyuu_id.
        command.Parameters.AddWithValue("balance", balance)
        command.Parameters.AddWithValue("seikyuu_id", billId)

        Return command
    End Function

End Class
