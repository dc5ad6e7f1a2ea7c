' Recomputes the bills (d_seikyuu rows) of one customer account from a fix date onward. Execute
' first moves the earliest bill's begin date back when the fix date comes before it. It then loads
' every non-deleted bill ending on or after the fix date, in end-date order. If there are any, it
' deletes their detail rows and order links once and rebuilds each one from the statement query;
' otherwise it hands the account to BillBalancer.Adjust. Methods given a MySqlFacade run on the
' caller's connection, while the single-argument AfterExists and BeforeFirstBeginDate, and
' BilingInOnlyOrder, open and dispose of their own.
Imports System.Text

Imports MySql.Data.MySqlClient

Imports Belmeren.dss.Forms2

Imports Belmeren.Database
Imports Belmeren.Database.DataRowExtension
Imports Belmeren.Database.DbModule
Imports Belmeren.Tools.Utilities

Public NotInheritable Class BillWasher

    ''' <summary>
    ''' Customer whose bills are rebuilt; its Code filters the queries built from instance state,
    ''' and its Id goes into each statement and into BillBalancer.Adjust.
    ''' </summary>
    Private ReadOnly _account As Customer
    ''' <summary>
    ''' Passed to BillRegister.Update for each rebuilt statement.
    ''' </summary>
    Private ReadOnly _operatorId As Integer

    Public Sub New(account As Customer, operatorId As Integer)
        _account = account
        _operatorId = operatorId
    End Sub

    ''' <summary>
    ''' Opens a connection just for this check; use the overload below to stay on a caller's
    ''' connection.
    ''' </summary>
    Public Function AfterExists(fixDate As Date) As Boolean
        Dim result As Boolean = False
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            result = AfterExists(db, fixDate)
        End Using
        Return result
    End Function

    ''' <summary>
    ''' True when the account has at least one non-deleted bill whose end date, compared by calendar
    ''' day, is on or after fixDate; the whole table is loaded just to count its rows.
    ''' </summary>
    Public Function AfterExists(db As MySqlFacade, fixDate As Date) As Boolean
        Dim result As Boolean = False
        Using dt As DataTable = GetBillTable(db, fixDate)
            result = dt.Rows.Count > 0
            dt.Reset()
        End Using
        Return result
    End Function

    Public Function BeforeFirstBeginDate([date] As Date) As Boolean
        Dim result As Boolean = False
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            result = BeforeFirstBeginDate(db, [date])
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Reads the earliest begin_date among the account's non-deleted bills. With no such bill, MIN
    ''' yields NULL, which is not a Date, so the result stays False.
    ''' </summary>
    Private Function BeforeFirstBeginDate(db As MySqlFacade, date_ As Date) As Boolean

        Dim result As Boolean = False

        Dim sql As New StringBuilder
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)

        sql.AppendLine("select min( ds.begin_date ) ")
        sql.AppendLine("from d_seikyuu ds ")
        sql.AppendLine("where ds.account_code = @account_code and ds.sakujo_flg = 0; ")

        Using cmd As New MySqlCommand(sql.ToString)

            cmd.Parameters.AddWithValue("account_code", _account.Code)

            Dim value As Object = db.ExecuteScalar(cmd)
            If (TypeOf value Is Date) Then

                Dim firstBegin As Date = CType(value, Date)
                ' Unlike the SQL filters, this compares full date-time values: if the first begin
                ' were stored at 09:00 and fixDate is midnight of that same day, the result is
                ' True.
                result = date_.CompareTo(firstBegin) < 0

            End If

        End Using

        Return result
    End Function

    ''' <summary>
    ''' Finds this account's bills that are linked to orderId, then counts the orders linked to
    ''' those bills that pass the filters below (type not 200 or 210, parent_id &lt;= 0, not
    ''' deleted). The result is True only when that count is exactly 1, so 0 or 2 or more give
    ''' False.
    ''' </summary>
    Public Function BilingInOnlyOrder(orderId As Integer) As Boolean

        Dim result As Boolean = False

        Dim sql As New StringBuilder
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)

        sql.AppendLine("select ")
        sql.AppendLine("   count(DS2D.denpyou_id) ")
        sql.AppendLine("from ")
        sql.AppendLine("   (select ")
        sql.AppendLine("       DS.id ")
        sql.AppendLine("   from ")
        sql.AppendLine("       d_seikyuu DS ")
        sql.AppendLine("       inner join d_seikyuu_to_denpyou DS2D ")
        sql.AppendLine("           on  DS.id = DS2D.seikyuu_id ")
        sql.AppendLine("           and DS.account_code = @account_code ")
        sql.AppendLine("       inner join d_denpyou DD ")
        sql.AppendLine("           on  DD.id = @denpyou_id ")
        sql.AppendLine("           and DD.id = DS2D.denpyou_id ")
        sql.AppendLine("		) as DSD ")
        sql.AppendLine("	inner join d_seikyuu_to_denpyou DS2D ")
        sql.AppendLine("       on DSD.id = DS2D.seikyuu_id ")
        sql.AppendLine("	inner join d_denpyou DD ")
        sql.AppendLine("		on  DD.id = DS2D.denpyou_id ")
        sql.AppendLine("		and DD.denpyou_shubetsu_id not in ( 200, 210 ) ")
        sql.AppendLine("	    and DD.parent_id <= 0 ")
        sql.AppendLine("		and DD.sakujo_flg = 0; ")


        Using cmd As New MySqlCommand(sql.ToString)

            cmd.Parameters.AddWithValue("@denpyou_id", orderId)
            cmd.Parameters.AddWithValue("@account_code", _account.Code)

            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                ' count() never returns NULL, so the scalar always converts to Integer before it
                ' is compared with 1.
                result = CType(db.ExecuteScalar(cmd), Integer) = 1
            End Using

        End Using

        Return result

    End Function

    ''' <summary>
    ''' Multi-table delete that clears the detail row and the order links of each non-deleted bill
    ''' of accountCode whose end date is on or after targetDate, the same set GetBillTable returns;
    ''' the d_seikyuu rows themselves remain. Because the three sources are joined in the where
    ''' clause, a bill loses rows here only when it has both a detail row and at least one order
    ''' link.
    ''' </summary>
    Public Sub DeleteDetailAndBillToOrder(db As MySqlFacade, accountCode As String, targetDate As Date)

        Dim sql As New StringBuilder
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)

        sql.AppendLine("delete dsd, dstd ")
        sql.AppendLine("from ")
        sql.AppendLine("	d_seikyuu_detail as dsd, ")
        sql.AppendLine("	d_seikyuu_to_denpyou as dstd, ")
        sql.AppendLine("	( select id from d_seikyuu ")
        sql.AppendLine("		where account_code = @account_code and date(@target_date) <= date(end_date) and sakujo_flg = 0 ) as ds ")
        sql.AppendLine("where dsd.id = ds.id and dstd.seikyuu_id = ds.id; ")

        Using cmd As New MySqlCommand(sql.ToString)

            cmd.Parameters.AddWithValue("account_code", accountCode)
            cmd.Parameters.AddWithValue("target_date", targetDate)

            db.ExecuteNonQuery(cmd)

        End Using

    End Sub

    ''' <summary>
    ''' Order matters: the first begin date is adjusted before the bills are read, and detail rows
    ''' and links are deleted once, before the loop, for all bills being rebuilt.
    ''' </summary>
    Public Sub Execute(db As MySqlFacade, fixDate As Date)

        ' When fixDate comes before the account's earliest bill, the earliest bills are moved back
        ' to start on fixDate so that the rebuilt range covers it.
        If BeforeFirstBeginDate(db, fixDate) Then
            UpdateFirstBeginDate(db, fixDate)
        End If

        Using table As DataTable = GetBillTable(db, fixDate)
            ' Tuple fields used below: Item1 id, Item2 seikyuu_code, Item3 submit_date, Item4
            ' begin_date, Item5 end_date, Item6 pay_plan_date.
            Dim query = From row As DataRow In table
                        Select (row.ToInt32("id"),
                               row("seikyuu_code").ToString,
                               row.ToDateTime("submit_date"),
                               row.ToDateTime("begin_date"),
                               row.ToDateTime("end_date"),
                               row.ToDateTime("pay_plan_date"))
            If query.Any() Then

                ' Runs only when at least one bill is to be rebuilt; with none, the Else branch
                ' calls BillBalancer.Adjust instead.
                DeleteDetailAndBillToOrder(db, _account.Code, fixDate)

                For Each item In query
                    ' The discount is looked up per bill, for that bill's own begin and end dates.
                    Dim discount As New BestDiscount(db, _account.Code, item.Item4, item.Item5)
                    ' Receipts for this bill are searched from the day after the latest earlier
                    ' bill's end; with no earlier bill this is Nothing, and the query falls back
                    ' to the bill's begin date.
                    Dim beginReceiptDate As Date? = GetBeginReceiptDate_BasedPrevireBill(db, _account.Code, item.Item4)
                    Using cmd As MySqlCommand = GetStatementsInfoQuery(_account.Code, item.Item4, item.Item5, beginReceiptDate)
                        Using detail As DataTable = db.GetDataTable(cmd)
                            ' The statement query groups by customer code and inner-joins the
                            ' period's qualifying orders, so a bill with no such order returns no
                            ' row and nothing is registered for it.
                            If detail.AsEnumerable.Any Then

                                Dim row As DataRow = detail.AsEnumerable.First
                                Dim previousBalance As Decimal = row.ToDecimal("previous_balance")
                                Dim previousReceipt As Decimal = row.ToDecimal("previous_receipt")
                                ' previous is the balance minus the receipt value returned by the
                                ' query, which the SQL has already sign-flipped; for example,
                                ' 10000 and 3000 give 7000.
                                Dim previous As Decimal = previousBalance - previousReceipt
                                Dim sales As Decimal = row.ToDecimal("sum_sales")
                                Dim tax As Decimal
                                ' Tax is added only for Outside (外税); in every other case it stays 0.
                                ' The rate used is the one for the period's end date.
                                If SystemInfo.TaxType = TaxType.Outside Then
                                    tax = Dss.Forms2.Tax.Calculate(sales, Dss.Forms2.Tax.Create(item.Item5).Rate)
                                End If
                                ' othar sums the period's sales, tax, advances and discounts; for
                                ' example, sales 10000, tax 1000, advance 500 and discount 0 give
                                ' 11500.
                                Dim othar As Decimal = sales + tax +
                                    row.ToDecimal("sum_advance") +
                                    row.ToDecimal("sum_discount")

                                Dim submitter As New BillSubmitter
                                Dim statement As New BillStatement With {
                                    .BeginDate = item.Item4, .EndDate = item.Item5, .BillId = item.Item1,
                                    .AccountCode = _account.Code, .AccountId = _account.Id
                                    }

                                ' With a zero rate the discount's Price is subtracted unchanged,
                                ' so othar 11500 with Price 500 becomes 11000. Otherwise Price is
                                ' recomputed from othar and the rate using the system rounding
                                ' setting, with floor used for any unlisted setting.
                                If discount.Rate = 0 Then
                                    othar -= discount.Price
                                Else
                                    Select Case SystemInfo.TaxRoundType
                                        Case RoundType.Floor
                                            discount.Price = GetNumericFloor(othar, discount.Rate)
                                        Case RoundType.Ceiling
                                            discount.Price = GetNumericCeiling(othar, discount.Rate)
                                        Case RoundType.Round
                                            discount.Price = GetNumericRound(othar, discount.Rate)
                                        Case Else
                                            discount.Price = GetNumericFloor(othar, discount.Rate)
                                    End Select
                                    othar -= discount.Price
                                End If
                                ' current is the carried-over amount plus this period's net
                                ' charges: 7000 + 11000 gives 18000.
                                Dim current As Decimal = previous + othar

                                statement.BestDiscount = discount.Price
                                statement.DiscountRate = discount.Rate
                                statement.SetOrderData(fixDate, True)

                                statement.Tax = tax
                                ' The history record receives both the raw previous balance and
                                ' receipt and the derived previous, othar and current, with a
                                ' literal 0 placed between previousReceipt and previous.
                                statement.SetHistoryData(
                                    item.Item1, item.Item2, _account.Code,
                                    item.Item3, item.Item4, item.Item5, item.Item6,
                                    previousBalance, previousReceipt, 0, previous, othar, current,
                                    discount.Price, discount.Rate
                                    )

                                Dim registerer As New BillRegister(statement, submitter)
                                ' Each statement is passed, together with the operator id, to
                                ' BillRegister.Update on the caller's connection.
                                registerer.Update(db, _operatorId)


                            End If
                            detail.Reset()
                        End Using
                    End Using
                Next
            Else
                ' No bill ends on or after fixDate, so nothing is rebuilt and the account's id and
                ' code go to BillBalancer.Adjust.
                BillBalancer.Adjust(db, _account.Id, _account.Code)
            End If
            table.Reset()
        End Using

    End Sub

    ''' <summary>
    ''' Returns every non-deleted bill of this account whose end date falls on or after [date] by
    ''' calendar day, oldest end first; the caller owns and disposes the DataTable. Execute and
    ''' AfterExists rely on this set, and DeleteDetailAndBillToOrder uses the same condition.
    ''' </summary>
    Public Function GetBillTable(db As MySqlFacade, [date] As Date) As DataTable

        Dim table As DataTable = Nothing
        Dim sql As New StringBuilder
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)

        sql.AppendLine("select ")
        sql.AppendLine("	DS.id, ")
        sql.AppendLine("	DS.seikyuu_code, ")
        sql.AppendLine("	DS.account_code, ")
        sql.AppendLine("	DS.submit_date, ")
        sql.AppendLine("	DS.begin_date, ")
        sql.AppendLine("	DS.end_date, ")
        sql.AppendLine("	DS.pay_plan_date, ")
        sql.AppendLine("	DS.regist_date, ")
        sql.AppendLine("	DS.regist_operator_id, ")
        sql.AppendLine("	DS.update_date, ")
        sql.AppendLine("	DS.update_operator_id ")
        sql.AppendLine("from d_seikyuu DS ")
        sql.AppendLine("where ")
        sql.AppendLine("	DS.account_code = @account_code ")
        ' date() on both sides drops the time parts, so a bill ending later on the same day as
        ' [date] is still included.
        sql.AppendLine("	and date(DS.end_date) >= date(@date) ")
        sql.AppendLine("	and DS.sakujo_flg = 0 ")
        sql.AppendLine("order by DS.end_date ")

        Using cmd As New MySqlCommand(sql.ToString)

            cmd.Parameters.AddWithValue("@account_code", _account.Code)
            cmd.Parameters.AddWithValue("@date", [date])

            table = db.GetDataTable(cmd)

        End Using

        Return table
    End Function

    ''' <summary>
    ''' Gives the day after the latest end date among the account's non-deleted bills that end
    ''' before beginDate; if that bill ended on the 31st, receipts are searched from the 1st. MAX
    ''' over no rows is NULL, so with no earlier bill the result is Nothing.
    ''' </summary>
    Private Function GetBeginReceiptDate_BasedPrevireBill( _
            db As MySqlFacade,
            accountCode As String, beginDate As Date) As Date?

        Dim result As Date? = Nothing

        Dim sql As New StringBuilder
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)

        sql.AppendLine("select ")
        sql.AppendLine("	adddate( date( max( ds.end_date ) ), interval 1 day ) as end_date ")
        sql.AppendLine("from ")
        sql.AppendLine("	d_seikyuu ds ")
        sql.AppendLine("where ")
        sql.AppendLine("	ds.account_code = @account_code ")
        sql.AppendLine("	and ds.end_date < @begin_date ")
        sql.AppendLine("	and ds.sakujo_flg = 0; ")

        Using cmd As New MySqlCommand(sql.ToString)

            cmd.Parameters.AddWithValue("@account_code", accountCode)
            cmd.Parameters.AddWithValue("@begin_date", beginDate)

            Dim value As Object = db.ExecuteScalar(cmd)
            If IsNotNull(value) Then
                result = CType(value, Date)
            End If

        End Using

        Return result
    End Function

    ''' <summary>
    ''' Builds the statement query but does not run it; the caller executes it and disposes the
    ''' returned command. It yields at most one row per customer code: period sales, advances and
    ''' discounts summed from qualifying orders, receipts summed from beginReceiptDate to endDate,
    ''' and the previous balance taken from the latest bill ending before beginDate.
    ''' </summary>
    Public Function GetStatementsInfoQuery(
            accountCode As String, beginDate As Date, endDate As Date,
            beginReceiptDate As Date?) As MySqlCommand

        ' With no earlier bill, the receipt window starts at the bill's own begin date.
        If Not beginReceiptDate.HasValue Then
            beginReceiptDate = beginDate
        End If

        Dim sql As New StringBuilder
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)

        sql.AppendLine("select ")
        sql.AppendLine("    MAX(mk.id)                                      AS kokyaku_id, ")
        sql.AppendLine("    mk.kokyaku_code, ")
        sql.AppendLine("    MAX(COALESCE(mk.kokyaku_mei, ''))               AS kokyaku_mei, ")
        sql.AppendLine("    MAX(COALESCE(mk.shiten_mei, ''))                AS shiten_mei, ")
        sql.AppendLine("    MAX(COALESCE(mk.busho_mei, ''))                 AS busho_mei, ")
        sql.AppendLine("    MAX(COALESCE(mk.tantousha_mei, ''))             AS tantousha_mei, ")
        sql.AppendLine("    MAX(COALESCE(mk.eigyou_tantou_mei, ''))         AS eigyou_tantou_mei, ")
        sql.AppendLine("    MAX(mk.shime_bi)                                AS shime_bi, ")
        sql.AppendLine("    MAX(mk.shiharai_bi)                             AS shiharai_bi, ")
        sql.AppendLine("    MAX(mk.shiharai_site)                           AS shiharai_site, ")
        sql.AppendLine("    MAX(WK.shiharai_houhou_id)                      AS shiharai_houhou_id, ")
        sql.AppendLine("    MAX(COALESCE(IM.value, ''))                     AS shiharai_houhou, ")
        sql.AppendLine("    MAX(COALESCE(DS.previous_balance, 0))           AS previous_balance, ")
        sql.AppendLine("    -- previous_receipt は「支払=入金」を負数で持ちたい意図に合わせて符号反転 ")
        sql.AppendLine("    MAX(COALESCE(DDR.previous_receipt, 0)) * -1     AS previous_receipt, ")
        sql.AppendLine("    SUM(COALESCE(WK.sales,    0))                   AS sum_sales, ")
        sql.AppendLine("    SUM(COALESCE(WK.advance,  0))                   AS sum_advance, ")
        sql.AppendLine("    SUM(COALESCE(WK.discount, 0))                   AS sum_discount ")
        sql.AppendLine("-- 顧客マスタ ")
        sql.AppendLine("from ")
        sql.AppendLine("   m_kokyaku as mk ")
        sql.AppendLine("   inner join ")
        sql.AppendLine("		(select ")
        sql.AppendLine("			dd.id,  ")
        sql.AppendLine("			dd.denpyou_code,  ")
        sql.AppendLine("			dd.account_id, ")
        sql.AppendLine("			dd.shiharai_houhou_id, ")
        sql.AppendLine("			ddk.kokyaku_code, ")
        sql.AppendLine("			ddr19.price as sales, ")
        sql.AppendLine("			ddr29.price as advance, ")
        sql.AppendLine("			ddr42.price as discount ")
        sql.AppendLine("		-- 伝票 ")
        sql.AppendLine("		from d_denpyou dd ")
        sql.AppendLine("			inner join d_denpyou_kokyaku ddk ")
        sql.AppendLine("				on dd.id = ddk.denpyou_id  ")
        sql.AppendLine("			        and ddk.order_no = -9999  ")
        sql.AppendLine("			        and ddk.kokyaku_code = @account_code ")
        sql.AppendLine("			        and dd.account_date between @begin_date and @end_date ")
        sql.AppendLine("			        and dd.denpyou_status = 60 ")
        sql.AppendLine("			        and dd.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 150) ")
        sql.AppendLine("			        and dd.shiharai_houhou_id in (2, 3) ")
        sql.AppendLine("	                and dd.parent_id <= 0 ")
        sql.AppendLine("			        and dd.sakujo_flg = 0 ")
        sql.AppendLine("		-- 伝票料金 ")
        ' The inner join on ryoukin_kubun_id 49 keeps only orders that have such a row; the joins
        ' for 19, 29 and 42 are optional, and missing values become 0 through COALESCE in the
        ' select list.
        sql.AppendLine("		inner join d_denpyou_ryoukin as ddr on dd.id = ddr.denpyou_id and ddr.ryoukin_kubun_id = 49 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as ddr19 on dd.id = ddr19.denpyou_id and ddr19.ryoukin_kubun_id = 19 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as ddr29 on dd.id = ddr29.denpyou_id and ddr29.ryoukin_kubun_id = 29 ")
        sql.AppendLine("		left join d_denpyou_ryoukin as ddr42 on dd.id = ddr42.denpyou_id and ddr42.ryoukin_kubun_id = 42 ")
        sql.AppendLine("   ) as WK ")
        sql.AppendLine("	    on mk.kokyaku_code = WK.kokyaku_code ")
        sql.AppendLine("   left join item as IM ")
        sql.AppendLine("	    on IM.id = 17 ")
        sql.AppendLine("	    and WK.shiharai_houhou_id = IM.sub_id ")
        sql.AppendLine("   -- 入金 (前回請求・終了期間日の翌日から検索) ")
        sql.AppendLine("   left join ")
        sql.AppendLine("	    (select  ")
        sql.AppendLine("		    MK.kokyaku_code, ")
        sql.AppendLine("		    SUM( price ) as previous_receipt ")
        sql.AppendLine("	    from  ")
        sql.AppendLine("		    d_denpyou DD ")
        sql.AppendLine("		    inner join m_kokyaku MK ")
        sql.AppendLine("	        	on DD.account_id = MK.id ")
        sql.AppendLine("	        	and MK.kokyaku_code = @account_code ")
        sql.AppendLine("		    inner join d_denpyou_ryoukin DDR ")
        sql.AppendLine("	        	on  DD.ID = DDR.denpyou_id ")
        sql.AppendLine("	        	and DDR.ryoukin_kubun_id = 78 ")
        sql.AppendLine("	        	and DD.denpyou_shubetsu_id = 210 ")
        sql.AppendLine("	        	-- 開始期間が @begin_receipt_date になっているのに注意 ")
        sql.AppendLine("	        	-- 入金の漏れがあると請求残高に反映されず二重請求になってしまうのでチェックする ")
        sql.AppendLine("	        	and DD.account_date between @begin_receipt_date and @end_date ")
        sql.AppendLine("	            and DD.parent_id <= 0 ")
        sql.AppendLine("	        	and DD.sakujo_flg = 0 ")
        sql.AppendLine("	    group by MK.kokyaku_code order by null")
        sql.AppendLine("   ) as DDR ")
        sql.AppendLine("	    on DDR.kokyaku_code = WK.kokyaku_code ")
        sql.AppendLine("   -- 前回請求 ")
        sql.AppendLine("   left join ")
        sql.AppendLine("	    (select ")
        sql.AppendLine("		    DS.account_code, ")
        sql.AppendLine("		    DSD.present_balance as previous_balance, ")
        sql.AppendLine("		    DSD.balance ")
        sql.AppendLine("	    from  ")
        sql.AppendLine("		    d_seikyuu DS  ")
        sql.AppendLine("			inner join d_seikyuu_detail DSD  ")
        sql.AppendLine("				    on DS.id = DSD.id  ")
        sql.AppendLine("                   and DS.account_code = @account_code ")
        sql.AppendLine("				    and DS.end_date < @begin_date ")
        sql.AppendLine("				    and DS.sakujo_flg = 0 ")
        ' Sorting by end date descending with LIMIT 1 keeps only the latest earlier bill, so
        ' previous_balance is that bill's present_balance.
        sql.AppendLine("	    order by DS.end_date DESC LIMIT 1 ")
        sql.AppendLine("   ) as DS ")
        sql.AppendLine("	    on DS.account_code = mk.kokyaku_code ")
        ' Grouping by customer code lets the MAX calls pick the single value of each joined column
        ' while the SUM calls add up the period's orders.
        sql.AppendLine("group by mk.kokyaku_code ")

        Dim cmd As New MySqlCommand(sql.ToString)

        cmd.Parameters.AddWithValue("@account_code", accountCode)
        cmd.Parameters.AddWithValue("@begin_date", beginDate)
        cmd.Parameters.AddWithValue("@end_date", endDate)
        cmd.Parameters.AddWithValue("@begin_receipt_date", beginReceiptDate)

        Return cmd

    End Function

    ''' <summary>
    ''' Sets begin_date, truncated to a date, on every non-deleted bill of the account whose begin
    ''' day equals the earliest begin day, so all bills tied on that day are moved together.
    ''' </summary>
    Private Sub UpdateFirstBeginDate(db As MySqlFacade, beginDate As Date)

        Dim sql As New StringBuilder
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)

        sql.AppendLine("update d_seikyuu DS, ")
        ' The minimum is computed in a derived table joined into the update because MySQL rejects
        ' a plain subquery that reads the table being updated; the derived table is materialized
        ' first.
        sql.AppendLine("	( select ")
        sql.AppendLine("		MIN( DS.begin_date ) as first_date ")
        sql.AppendLine("	from ")
        sql.AppendLine("		d_seikyuu DS ")
        sql.AppendLine("	where ")
        sql.AppendLine("		DS.account_code = @account_code ")
        sql.AppendLine("	and DS.sakujo_flg = 0 ")
        sql.AppendLine("	) as DS1 ")
        sql.AppendLine("set ")
        sql.AppendLine("	DS.begin_date = DATE( @begin_date ) ")
        sql.AppendLine("where ")
        sql.AppendLine("	DS.account_code = @account_code ")
        sql.AppendLine("	and DATE(DS.begin_date) =  DATE(DS1.first_date) ")
        sql.AppendLine("	and DS.sakujo_flg = 0 ")

        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("account_code", _account.Code)
            cmd.Parameters.AddWithValue("begin_date", beginDate)
            db.ExecuteNonQuery(cmd)
        End Using


    End Sub

End Class
