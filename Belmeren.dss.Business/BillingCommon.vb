' Shared billing helpers, kept in a class that cannot be instantiated. One group finds orders not
' yet covered by a live invoice: GetIsExistsOrderNonRequested builds the MySQL query for a single
' date or a date range, GetOrderNonRequested runs it on a fresh connection, and
' IsExistsOrderNonRequested turns the rows into note lines and a yes/no result. A second group
' works out expected payment dates: GetPaymentDate does the calendar arithmetic, and
' UpdatePaymentDate applies it to stored invoices. ValidatePeriod checks a requested billing start
' against the account's last invoice end.
Imports Belmeren.Database
Imports Belmeren.Tools.Utilities

''' <summary>
''' 請求の共通処理を行います。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class BillingCommon

#Region "Constructors..."

    ''' <summary>
    ''' インスタンスを作成します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New()

    End Sub

#End Region 'Constructors...

    ''' <summary>
    ''' 請求未完了の伝票があるかどうかを検索します。
    ''' </summary>
    ''' <param name="type">検索する伝票の種類</param>
    ''' <param name="date">検索対象日時</param>
    ''' <param name="driverId">ドライバーID</param>
    ''' <param name="accountCode">顧客コード</param>
    ''' <returns></returns>
    Public Shared Function GetIsExistsOrderNonRequested(ByVal type As NonRequestedOrderTypes, ByVal [date] As Date,
                                                        ByVal driverId As Integer?, ByVal accountCode As String) As MySql.Data.MySqlClient.MySqlCommand
        ' Builds, but does not run, a select over orders that no live invoice covers yet, up to
        ' one target date. driverId decides the whole shape: with a value the query targets that
        ' rider's orders and rider invoices and ignores accountCode; without one it targets the
        ' billing customer given by accountCode.
        Dim sqlText As New System.Text.StringBuilder

        ' モジュール名設定
        DbModule.SetMethodAndDatabaseName(sqlText, System.Reflection.MethodBase.GetCurrentMethod())

        sqlText.AppendLine("select ")
        sqlText.AppendLine("	dd.id as denpyou_id, ")
        sqlText.AppendLine("	dd.denpyou_code, ")
        sqlText.AppendLine("	ddk.yotei_date, ")
        sqlText.AppendLine("	dd.account_date ")
        sqlText.AppendLine("-- 伝票 ")
        sqlText.AppendLine("from d_denpyou as dd ")
        sqlText.AppendLine("-- 伝票顧客(荷届先) ")
        sqlText.AppendLine("inner join d_denpyou_kokyaku as ddk ")
        sqlText.AppendLine("	on  dd.id = ddk.denpyou_id ")
        ' The fixed order_no values in these joins pick one particular customer row per order, and
        ' the inner join drops any order that lacks that row.
        sqlText.AppendLine("	and ddk.order_no = 19 ")
        sqlText.AppendLine("-- 伝票料金(0円伝票は除外する) ")
        sqlText.AppendLine("inner join d_denpyou_ryoukin as ddr ")
        sqlText.AppendLine("	on  dd.id = ddr.denpyou_id ")
        ' Requiring a fee row of this kind with a non-zero price also drops orders that have no
        ' such fee row at all.
        sqlText.AppendLine("	and ddr.ryoukin_kubun_id = 49 ")
        sqlText.AppendLine("	and ddr.price != 0 ")

        ' These date conditions sit in the on clause of an inner join, where they filter rows the
        ' same way a where condition would. Fixed requires account_date strictly before the target
        ' date, while ExceptFixed includes a yotei_date equal to it. Any other type value adds no
        ' date condition.
        Select Case type
            Case NonRequestedOrderTypes.Fixed                       ' 確定済み伝票
                sqlText.AppendLine("	and dd.account_date is not null ")
                sqlText.AppendLine("	and dd.account_date < @target_date ")
            Case NonRequestedOrderTypes.ExceptFixed                 ' 確定済み以外の伝票
                sqlText.AppendLine("	and ddk.yotei_date <= @target_date ")
        End Select

        ' The driverId test is repeated for the where clause, the not exists subquery and the
        ' parameters. All four must stay in step, or the text will refer to an alias or parameter
        ' that was never defined.
        If driverId.HasValue = True Then
            sqlText.AppendLine("-- 伝票ドライバーー ")
            sqlText.AppendLine("inner join d_denpyou_rider as ddd ")
            sqlText.AppendLine("	on dd.id = ddd.denpyou_id ")
            sqlText.AppendLine("	and ddd.rider_id = @rider_id ")
        Else
            sqlText.AppendLine("-- 伝票顧客(請求先) ")
            sqlText.AppendLine("inner join d_denpyou_kokyaku as dda ")
            sqlText.AppendLine("        on  dd.id = dda.denpyou_id ")
            sqlText.AppendLine("        and dda.order_no = -9999 ")
            sqlText.AppendLine("	and dda.kokyaku_code = @account_code ")
        End If

        sqlText.AppendLine("where ")
        sqlText.AppendLine("    dd.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 150) ")

        ' The two branches keep opposite sides of parent_id: the rider case accepts zero and
        ' above, the customer case zero and below. Only the customer case restricts
        ' shiharai_houhou_id.
        If driverId.HasValue = True Then
            sqlText.AppendLine("    and dd.parent_id >= 0 ")
        Else
            sqlText.AppendLine("    and dd.shiharai_houhou_id in (2, 3) ")
            sqlText.AppendLine("    and dd.parent_id <= 0 ")
        End If

        ' Status 60 splits the two types: Fixed takes only that status and ExceptFixed takes every
        ' other one. Any other type leaves the status unfiltered.
        Select Case type
            Case NonRequestedOrderTypes.Fixed                       ' 確定済み伝票
                sqlText.AppendLine("    and dd.denpyou_status = 60 ")
            Case NonRequestedOrderTypes.ExceptFixed                 ' 確定済み以外の伝票
                sqlText.AppendLine("    and dd.denpyou_status != 60 ")
        End Select

        ' An order is excluded as soon as a link row points at an invoice whose sakujo_flg is 0.
        ' Links to invoices with another flag value do not count, so those orders are reported
        ' again.
        sqlText.AppendLine("    and not exists ( ")

        If driverId.HasValue = True Then
            sqlText.AppendLine("	    -- 下払請求to伝票に存在しない伝票ID ")
            sqlText.AppendLine("	    select * ")
            sqlText.AppendLine("	    from d_seikyuu_rider_to_denpyou as dsrd ")
            sqlText.AppendLine("	        inner join d_seikyuu_rider as dsr ")
            sqlText.AppendLine("	            on dsrd.rider_seikyuu_id = dsr.id and dsr.sakujo_flg = 0 ")
            sqlText.AppendLine("	    where dd.id = dsrd.denpyou_id ")
        Else
            sqlText.AppendLine("	    -- 請求to伝票に存在しない伝票ID ")
            sqlText.AppendLine("	    select * ")
            sqlText.AppendLine("	    from d_seikyuu_to_denpyou as dsd ")
            sqlText.AppendLine("	        inner join d_seikyuu as ds ")
            sqlText.AppendLine("	            on dsd.seikyuu_id = ds.id and ds.sakujo_flg = 0 ")
            sqlText.AppendLine("	    where dd.id = dsd.denpyou_id ")

        End If

        sqlText.AppendLine("    ) ")

        sqlText.AppendLine("    and dd.sakujo_flg = 0 ")
        sqlText.AppendLine("order by dd.denpyou_code asc; ")

        ' The command is returned without a connection, and the caller runs it, as
        ' GetOrderNonRequested does.
        Dim select_cmm As New MySql.Data.MySqlClient.MySqlCommand(sqlText.ToString())

        select_cmm.Parameters.AddWithValue("@target_date", [date])

        If driverId.HasValue = True Then
            select_cmm.Parameters.AddWithValue("@rider_id", driverId)
        Else
            select_cmm.Parameters.AddWithValue("@account_code", accountCode)
        End If

        Return select_cmm
    End Function

    ''' <summary>
    ''' 請求未完了の伝票があるかどうかを検索します。
    ''' </summary>
    ''' <param name="type">検索する伝票の種類</param>
    ''' <param name="beginDate">検索対象期間開始</param>
    ''' <param name="endDate">検索対象期間終了</param>
    ''' <param name="driverId"></param>
    ''' <param name="accountCode">顧客コード</param>
    Public Shared Function GetIsExistsOrderNonRequested(ByVal type As NonRequestedOrderTypes, ByVal beginDate As Date, ByVal endDate As Date,
                                                        ByVal driverId As Integer?, ByVal accountCode As String) As MySql.Data.MySqlClient.MySqlCommand
        ' Range form of the query above, with three differences. It has no fee join, so zero-price
        ' orders are included; the date test is an inclusive between on beginDate and endDate; and
        ' rows are ordered by denpyou_id instead of denpyou_code.
        Dim sqlText As New System.Text.StringBuilder

        ' モジュール名設定
        DbModule.SetMethodAndDatabaseName(sqlText, System.Reflection.MethodBase.GetCurrentMethod())

        sqlText.AppendLine("select ")
        sqlText.AppendLine("	dd.id as denpyou_id, ")
        sqlText.AppendLine("	dd.denpyou_code, ")
        sqlText.AppendLine("	ddk.yotei_date, ")
        sqlText.AppendLine("	dd.account_date ")
        sqlText.AppendLine("-- 伝票 ")
        sqlText.AppendLine("from d_denpyou as dd ")
        sqlText.AppendLine("-- 伝票顧客(荷届先) ")
        sqlText.AppendLine("inner join d_denpyou_kokyaku as ddk ")
        sqlText.AppendLine("	on dd.id = ddk.denpyou_id ")
        sqlText.AppendLine("	and ddk.order_no = 19 ")

        ' For a type other than Fixed or ExceptFixed the range is not applied, yet @begin_date and
        ' @end_date are still added below.
        Select Case type
            Case NonRequestedOrderTypes.Fixed                       ' 確定済み伝票
                sqlText.AppendLine("	and dd.account_date between @begin_date and @end_date ")
            Case NonRequestedOrderTypes.ExceptFixed                 ' 確定済み以外の伝票
                sqlText.AppendLine("	and ddk.yotei_date between @begin_date and @end_date ")
        End Select

        If driverId.HasValue = True Then
            sqlText.AppendLine("-- 伝票ドライバーー ")
            sqlText.AppendLine("inner join d_denpyou_rider as ddr ")
            sqlText.AppendLine("	on dd.id = ddr.denpyou_id ")
            sqlText.AppendLine("	and ddr.rider_id = @rider_id ")
        Else
            sqlText.AppendLine("-- 伝票顧客(請求先) ")
            sqlText.AppendLine("inner join d_denpyou_kokyaku as dda ")
            sqlText.AppendLine("        on  dd.id = dda.denpyou_id ")
            sqlText.AppendLine("        and dda.order_no = -9999 ")
            sqlText.AppendLine("	and dda.kokyaku_code = @account_code ")
        End If

        sqlText.AppendLine("where ")
        sqlText.AppendLine("    dd.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 150) ")

        If driverId.HasValue = True Then
            sqlText.AppendLine("    and dd.parent_id >= 0 ")
        Else
            sqlText.AppendLine("    and dd.parent_id <= 0 ")
            sqlText.AppendLine("    and dd.shiharai_houhou_id in (2, 3) ")
        End If

        Select Case type
            Case NonRequestedOrderTypes.Fixed                       ' 確定済み伝票
                sqlText.AppendLine("    and dd.denpyou_status = 60 ")
            Case NonRequestedOrderTypes.ExceptFixed                 ' 確定済み以外の伝票
                sqlText.AppendLine("    and dd.denpyou_status != 60 ")
        End Select

        sqlText.AppendLine("    and not exists ( ")

        If driverId.HasValue = True Then
            sqlText.AppendLine("	    -- 下払請求to伝票に存在しない伝票ID ")
            sqlText.AppendLine("	    select * ")
            sqlText.AppendLine("	    from d_seikyuu_rider_to_denpyou as dsrd ")
            sqlText.AppendLine("	        inner join d_seikyuu_rider as dsr ")
            sqlText.AppendLine("	            on dsrd.rider_seikyuu_id = dsr.id and dsr.sakujo_flg = 0 ")
            sqlText.AppendLine("	    where dd.id = dsrd.denpyou_id ")
        Else
            sqlText.AppendLine("	    -- 請求to伝票に存在しない伝票ID ")
            sqlText.AppendLine("	    select * ")
            sqlText.AppendLine("	    from d_seikyuu_to_denpyou as dsd ")
            sqlText.AppendLine("	        inner join d_seikyuu as ds ")
            sqlText.AppendLine("	            on dsd.seikyuu_id = ds.id and ds.sakujo_flg = 0 ")
            sqlText.AppendLine("	    where dd.id = dsd.denpyou_id ")

        End If

        sqlText.AppendLine("    ) ")
        sqlText.AppendLine("    and dd.sakujo_flg = 0 ")
        sqlText.AppendLine("order by denpyou_id asc")

        Dim select_cmm As New MySql.Data.MySqlClient.MySqlCommand(sqlText.ToString())

        select_cmm.Parameters.AddWithValue("@begin_date", beginDate)
        select_cmm.Parameters.AddWithValue("@end_date", endDate)

        If driverId.HasValue = True Then
            select_cmm.Parameters.AddWithValue("@rider_id", driverId)
        Else
            select_cmm.Parameters.AddWithValue("@account_code", accountCode)
        End If

        Return select_cmm
    End Function

    ''' <summary>
    ''' 入金予定日を取得する
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetPaymentDate(ByVal billDate As DateTime,
                                          ByVal cutoffDay As Integer, ByVal paymentSite As Integer, ByVal paymentDay As Integer) As DateTime
        ' Computes the expected payment date in three steps. It finds this month's cutoff, then
        ' moves forward paymentSite months (one more when billDate is past the cutoff), then sets
        ' the day from paymentDay. The value 30 means month end for both cutoffDay and paymentDay,
        ' and paymentDay 0 means the 1st.
        Dim cutoffDateOfThis As Date

        ' 当月の〆日を算出
        If cutoffDay = 30 Then
            ' Day 0 of the next month gives DateSerial the last day of billDate's month. Month 13
            ' rolls over into January of the next year, so December works too.
            cutoffDateOfThis = DateSerial(Year(billDate), Month(billDate) + 1, 0)
        Else
            ' DateSerial rolls a cutoffDay beyond the month's length into the following month; for
            ' example, 31 in a 30-day month gives the 1st of the next month.
            cutoffDateOfThis = DateSerial(Year(billDate), Month(billDate), cutoffDay)
        End If

        Dim paymentDateByNotPaymentDay As Date                                          ' 支払日を含まない入金予定日
        Dim paymentDate As Date                                                         ' 入金予定日

        ' Only the date parts are compared, so the time in billDate cannot push it past the
        ' cutoff. Example: with cutoffDay 15 and paymentSite 1, a bill on the 20th is past the
        ' cutoff and moves two months ahead, while a bill on the 15th moves one month.
        If billDate.Date <= cutoffDateOfThis.Date Then                                  ' 請求日が当月の締日以前の場合
            ' DateAdd in months clamps the day to the target month's last day when needed, and
            ' only the year and month of this value are used below.
            paymentDateByNotPaymentDay = DateAdd("m", paymentSite, billDate)            ' 入金予定月を算出
        Else
            paymentDateByNotPaymentDay = DateAdd("m", paymentSite + 1, billDate)        ' 入金予定月を算出
        End If

        Select Case paymentDay
            Case 0      ' 1日
                paymentDate = DateSerial(Year(paymentDateByNotPaymentDay), Month(paymentDateByNotPaymentDay), 1)
            ' Example: a target month of February in a non-leap year gives the 28th; in a leap
            ' year, or in any other month, it gives the 29th.
            Case 29     ' 29日(平年の2月は28日)
                If paymentDateByNotPaymentDay.Month = 2 AndAlso System.DateTime.IsLeapYear(paymentDateByNotPaymentDay.Year) = False Then
                    paymentDate = DateSerial(Year(paymentDateByNotPaymentDay), Month(paymentDateByNotPaymentDay), 28)
                Else
                    paymentDate = DateSerial(Year(paymentDateByNotPaymentDay), Month(paymentDateByNotPaymentDay), 29)
                End If
            Case 30     ' 末日
                paymentDate = DateSerial(Year(paymentDateByNotPaymentDay), Month(paymentDateByNotPaymentDay) + 1, 0)
            ' The day goes straight to DateSerial, so a paymentDay larger than the target month's
            ' length rolls into the next month.
            Case Else   ' 指定日
                paymentDate = DateSerial(Year(paymentDateByNotPaymentDay), Month(paymentDateByNotPaymentDay), paymentDay)
        End Select

        Return paymentDate
    End Function

    ''' <summary>
    ''' 支払予定日を更新する
    ''' </summary>
    ''' <param name="db">DB</param>
    Public Shared Sub UpdatePaymentDate(ByVal db As MySqlFacade)
        ' Recalculates pay_plan_date for live invoices of live customers whose stored
        ' pay_plan_date is earlier than end_date, using end_date as the bill date. A null
        ' pay_plan_date fails the SQL comparison, so that row is not updated.
        Dim sql_str As New System.Text.StringBuilder

        ' モジュール名設定
        DbModule.SetMethodAndDatabaseName(sql_str, System.Reflection.MethodBase.GetCurrentMethod())

        sql_str.AppendLine("select  ")
        sql_str.AppendLine("	ds.id, ds.account_code, ds.end_date, ")
        ' A null cutoff, site or payment day on the customer falls back to 30, 1 and 30, which
        ' GetPaymentDate reads as month-end cutoff, a one-month site and month-end payment.
        sql_str.AppendLine("	coalesce(mk.shime_bi, 30) as shime_bi, ")
        sql_str.AppendLine("	coalesce(mk.shiharai_site, 1) as shiharai_site, ")
        sql_str.AppendLine("	coalesce(mk.shiharai_bi, 30) as shiharai_bi ")
        sql_str.AppendLine("from d_seikyuu ds ")
        sql_str.AppendLine("	inner join m_kokyaku mk ")
        sql_str.AppendLine("		on ds.account_code = mk.kokyaku_code ")
        sql_str.AppendLine("		and ds.pay_plan_date < ds.end_date ")
        sql_str.AppendLine("		and ds.sakujo_flg = 0 ")
        sql_str.AppendLine("		and mk.sakujo_flg = 0 ")

        Using invoice_dt As DataTable = db.GetDataTable(sql_str.ToString())
            ' The query is evaluated lazily, so the loop below must run before invoice_dt is
            ' disposed at the end of this Using.
            Dim invoice_all = From row As DataRow In invoice_dt
                              Select id = row.ToInt32("id"),
                                  account_code = row("account_code"),
                                  request_date = row.ToDateTime("end_date"),
                                  close_date = row.ToInt32("shime_bi"),
                                  payment_site = row.ToInt32("shiharai_site"),
                                  payment_date = row.ToInt32("shiharai_bi")

            ' The builder is cleared and reused for the update text, which is built once and
            ' shared by every row's command.
            sql_str.Length = 0
            DbModule.SetMethodAndDatabaseName(sql_str, Reflection.MethodBase.GetCurrentMethod())
            sql_str.AppendLine("update d_seikyuu ")
            sql_str.AppendLine("	set pay_plan_date = @pay_plan_date ")
            sql_str.AppendLine("where id = @id ")

            For Each dr In invoice_all
                Dim pay_plan_date = GetPaymentDate(dr.request_date, dr.close_date, dr.payment_site, dr.payment_date)

                ' Each invoice gets its own command and its own update statement through the same
                ' db; this method opens no transaction of its own.
                Using comm As New MySql.Data.MySqlClient.MySqlCommand(sql_str.ToString)
                    comm.Parameters.AddWithValue("@id", dr.id)
                    comm.Parameters.AddWithValue("@pay_plan_date", pay_plan_date)
                    db.ExecuteNonQuery(comm)
                End Using
            Next

            invoice_dt.Reset()
        End Using
    End Sub

    ''' <summary>
    ''' 請求済み期間を検証する
    ''' </summary>
    ''' <param name="accountCode">顧客データ</param>
    ''' <param name="beginDate">請求期間の開始が入る変数</param>
    ''' <returns></returns>
    Public Shared Function ValidatePeriod(ByVal accountCode As String, ByRef beginDate As Date) As Boolean
        ' Checks a proposed billing start for accountCode against the account's latest live
        ' invoice that ends on or after beginDate. It returns True when no such invoice exists or
        ' the day after its end equals beginDate. Otherwise it writes that day back into beginDate
        ' and returns False.
        Dim isValid As Boolean = False

        Dim sqlText As New System.Text.StringBuilder

        ' モジュール名設定
        DbModule.SetMethodAndDatabaseName(sqlText, System.Reflection.MethodBase.GetCurrentMethod())

        sqlText.AppendLine("select ")
        ' The database adds the day, so the scalar is already the first day after the last billed
        ' period.
        sqlText.AppendLine("	date_add( DS.end_date, INTERVAL 1 DAY ) as begin_date ")
        sqlText.AppendLine("from ")
        sqlText.AppendLine("	d_seikyuu DS ")
        sqlText.AppendLine("where ")
        sqlText.AppendLine("	DS.account_code = @account_code ")
        sqlText.AppendLine("	and DS.end_date >= @begin_date ")
        sqlText.AppendLine("	and DS.sakujo_flg = 0 ")
        sqlText.AppendLine("order by DS.end_date DESC LIMIT 1 ")

        Dim result As Object = Nothing

        Using select_cmm As New MySql.Data.MySqlClient.MySqlCommand(sqlText.ToString())
            select_cmm.Parameters.AddWithValue("account_code", accountCode)
            select_cmm.Parameters.AddWithValue("begin_date", beginDate)

            ' This method opens its own connection for this single scalar query instead of taking
            ' one from the caller.
            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                result = db.ExecuteScalar(select_cmm)
            End Using
        End Using

        If IsNull(result) = True Then
            isValid = True
        Else
            Dim resultBy = Convert.ToDateTime(result).Date

            ' Both sides are compared as dates only, so the time in beginDate plays no part here.
            If resultBy = beginDate.Date Then
                isValid = True
            Else
                beginDate = resultBy
            End If
        End If

        Return isValid
    End Function

    ''' <summary>
    ''' Reports the unrequested orders in the range as text. notes is cleared first and must not be
    ''' Nothing. Each order adds one line with its denpyou_code and, depending on type, its
    ''' account_date or yotei_date. The result is True exactly when at least one line was written.
    ''' </summary>
    Public Shared Function IsExistsOrderNonRequested(type As NonRequestedOrderTypes, startDate As Date, endDate As Date, driverId As Integer?, accountCode As String, ByRef notes As System.Text.StringBuilder) As Boolean
        Dim result = False

        Dim nonRequestedOrderList As DataTable = Nothing

        nonRequestedOrderList = GetOrderNonRequested(type, startDate, endDate, driverId, accountCode)

        Using nonRequestedOrderList

            Dim targetDate As DateTime

            notes.Length = 0

            For Each row As DataRow In nonRequestedOrderList.Rows
                Select Case type
                    Case NonRequestedOrderTypes.Fixed                       ' 確定済み伝票
                        targetDate = row.ToDateTime("account_date")
                    Case NonRequestedOrderTypes.ExceptFixed                 ' 確定済み以外の伝票
                        targetDate = row.ToDateTime("yotei_date")
                End Select

                ' The ddd format gives the abbreviated weekday name of the current thread's
                ' culture, so the text depends on that culture.
                notes.AppendLine($"伝票番号 = {row("denpyou_code")}　完了予定日時 = {targetDate:yyyy/MM/dd (ddd)}")
            Next

            result = (notes.Length <> 0)
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Single-date counterpart of the range version above, with the same notes format; it also
    ''' resets the table before the Using disposes it.
    ''' </summary>
    Public Shared Function IsExistsOrderNonRequested(type As NonRequestedOrderTypes, [date] As Date, driverId As Integer?, accountCode As String, ByRef notes As System.Text.StringBuilder) As Boolean
        Dim result = False

        Dim nonRequestedOrderList As DataTable = Nothing

        nonRequestedOrderList = GetOrderNonRequested(type, [date], driverId, accountCode)

        Using nonRequestedOrderList
            Dim targetDate As DateTime

            notes.Length = 0

            For Each row As DataRow In nonRequestedOrderList.Rows
                Select Case type
                    Case NonRequestedOrderTypes.Fixed                       ' 確定済み伝票
                        targetDate = row.ToDateTime("account_date")
                    Case NonRequestedOrderTypes.ExceptFixed                 ' 確定済み以外の伝票
                        targetDate = row.ToDateTime("yotei_date")
                End Select

                notes.AppendLine($"伝票番号 = {row("denpyou_code")}　完了予定日時 = {targetDate:yyyy/MM/dd (ddd)}")
            Next

            result = (notes.Length <> 0)

            nonRequestedOrderList.Reset()
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Opens a connection for one query and returns the filled DataTable. db is disposed here, and
    ''' the caller owns and disposes the table, as both IsExistsOrderNonRequested overloads do with
    ''' Using.
    ''' </summary>
    Private Shared Function GetOrderNonRequested(type As NonRequestedOrderTypes, startDate As Date, endDate As Date, driverId As Integer?, accountCode As String) As DataTable
        Dim result As DataTable

        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            result = db.GetDataTable(GetIsExistsOrderNonRequested(type, startDate, endDate, driverId, accountCode))
        End Using

        Return result
    End Function

    Private Shared Function GetOrderNonRequested(type As NonRequestedOrderTypes, [date] As Date, driverId As Integer?, accountCode As String) As DataTable
        Dim result As DataTable

        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            result = db.GetDataTable(GetIsExistsOrderNonRequested(type, [date], driverId, accountCode))
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Convenience overload that creates its own MySqlFacade from ConnectionInfo.ConnectionString
    ''' and disposes it once all invoices are updated.
    ''' </summary>
    Public Shared Sub UpdatePaymentDate()
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            UpdatePaymentDate(db)
        End Using
    End Sub
End Class
