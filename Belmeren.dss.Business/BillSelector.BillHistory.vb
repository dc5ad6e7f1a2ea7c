' Builds parameterised MySqlCommand objects for reading billing history; the caller executes them.
' Each method starts a StringBuilder, passes it to DbModule.SetMethodAndDatabaseName with the
' current method before any SQL is appended, then appends the query, binds values by name and
' returns the command. Billing headers (d_seikyuu) are joined to their details (d_seikyuu_detail)
' on a shared id. The two history-list methods also join the customer master and per-category slip
' charges, then collapse them to one row per bill. No state is shared between calls, so the
' methods can be used in any order.
Option Strict On

Imports Belmeren.Database
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Tools.Utilities

Partial Public NotInheritable Class BillSelector
    ''' <summary>
    ''' Returns every detail row, plus its header's submit_date, for one account whose bill end_date
    ''' is on or after endDate (equal dates match), ordered oldest submission first.
    ''' </summary>
    Public Shared Function GetBillingHistoryEndDate(ByVal accountCode As String, ByVal endDate As Nullable(Of Date)) As MySqlCommand

        Dim stbSQL As New StringBuilder

        ' The builder goes to SetMethodAndDatabaseName before the SELECT is appended, so anything
        ' it writes comes ahead of the query text; every method here keeps this order.
        Call DbModule.SetMethodAndDatabaseName(stbSQL, System.Reflection.MethodBase.GetCurrentMethod())
        stbSQL.AppendLine("select d.*,  a.submit_date from  ")
        stbSQL.AppendLine("	d_seikyuu_detail d ")
        stbSQL.AppendLine("	inner join d_seikyuu a ")
        stbSQL.AppendLine("		on a.id = d.id ")
        stbSQL.AppendLine("where a.account_code = @account_code ")
        stbSQL.AppendLine("and (a.end_date >= @end_date) ")
        stbSQL.AppendLine()
        stbSQL.AppendLine("order by a.submit_date; ")

        Dim sqlc As New MySqlCommand(stbSQL.ToString)
        ' These two names omit the @ prefix that the SQL text uses, while the later methods bind
        ' with it; MySQL Connector/NET matches a parameter to its placeholder either way.
        Call sqlc.Parameters.AddWithValue("account_code", accountCode)
        Call sqlc.Parameters.AddWithValue("end_date", endDate)

        Return sqlc

    End Function

    ''' <summary>
    ''' 請求履歴SQL
    ''' </summary>
    ''' <param name="submitBeginDate">発行日の開始日付</param>
    ''' <param name="submitEndDate">発行日の終了日付</param>
    ''' <param name="billBeginDate">請求日（開始予定日）の開始日付</param>
    ''' <param name="billEndDate">請求日（開始予定日）の終了日付</param>
    ''' <param name="accountCode">契約NO</param>
    ''' <param name="cutoffDay">締め日</param>
    ''' <param name="billCode">請求NO</param>
    Public Shared Function GetBillHistoryList(ByVal submitBeginDate As DateTime?, ByVal submitEndDate As DateTime?, ByVal billBeginDate As DateTime?, ByVal billEndDate As DateTime?, ByVal accountCode As String, ByVal cutoffDay As Integer, ByVal billCode As String) As MySqlCommand

        ' Each optional filter below is appended only when its argument is set. For a String, VB
        ' treats Nothing as equal to "", so Nothing also skips the account-code and bill-code
        ' filters.
        Dim stbSQL As New StringBuilder

        Call DbModule.SetMethodAndDatabaseName(stbSQL, System.Reflection.MethodBase.GetCurrentMethod())
        stbSQL.AppendLine("select ")
        stbSQL.AppendLine("	DS.id as seikyuu_id, ")
        stbSQL.AppendLine("	DS.seikyuu_code, ")
        stbSQL.AppendLine("   MK.id as kokyaku_id, ")
        stbSQL.AppendLine("	DS.account_code, ")
        ' is_registed is a constant 0 on every row, not read from any table.
        stbSQL.AppendLine("   0 as is_registed, ")
        stbSQL.AppendLine("	coalesce(MK.kokyaku_mei, '') as account_name, ")
        ' Missing branch or department names become '' before concatenation, and TRIM removes the
        ' separator left over. For example, branch 'Osaka' with a NULL department gives 'Osaka '
        ' and then 'Osaka'.
        stbSQL.AppendLine("	trim(concat(coalesce(MK.shiten_mei, ''), ' ', coalesce(MK.busho_mei, ''))) as account_branch, ")
        stbSQL.AppendLine("	trim(concat(coalesce(MK.kokyaku_mei, ''), ' ', coalesce(MK.shiten_mei, ''), ' ', coalesce(MK.busho_mei, ''))) as account_fullname, ")
        stbSQL.AppendLine("	MK.shime_bi, ")
        stbSQL.AppendLine("	MK.shiharai_bi, ")
        stbSQL.AppendLine("	MK.shiharai_site, ")
        stbSQL.AppendLine("	DS.submit_date, ")
        stbSQL.AppendLine("	DS.begin_date, ")
        stbSQL.AppendLine("	DS.end_date, ")
        stbSQL.AppendLine("	DS.pay_plan_date, ")
        stbSQL.AppendLine("	DSD.previous_balance, ")
        stbSQL.AppendLine("	DSD.previous_receipt, ")
        stbSQL.AppendLine("	DSD.previous_adjustment, ")
        stbSQL.AppendLine("	DSD.carry_over, ")
        stbSQL.AppendLine("	DSD.present_charge, ")
        stbSQL.AppendLine("	DSD.present_balance, ")
        stbSQL.AppendLine("	coalesce(SUM(DDR19.price), 0) as price_sales_subtotal, ")
        stbSQL.AppendLine("	coalesce(SUM(DDR29.price), 0) as price_advance_subtotal, ")
        ' Tax prefers the stored detail value and falls back to the summed category-41 charges
        ' only when DSD.tax is NULL. It is 0 when both are missing.
        stbSQL.AppendLine("	coalesce(DSD.tax, SUM(DDR41.price), 0) as price_salestax, ")
        stbSQL.AppendLine("	coalesce(SUM(DDR42.price) * -1, 0) as price_discount, ")
        ' Receipt columns are negated, so stored negative receipts are reported as positive. For
        ' example, a transfer of -10000 with a fee of -440 gives receipt_transfer 10440. Here each
        ' price is coalesced before summing, so the column is 0 rather than NULL when the bill has
        ' no such rows.
        stbSQL.AppendLine("	(SUM(coalesce(DDR71.price, 0)) + SUM(coalesce(DDR76.price, 0))) * -1 as receipt_transfer, ") '[71]振込、[76]振込手数料
        stbSQL.AppendLine("	(SUM(coalesce(DDR73.price, 0)) + SUM(coalesce(DDR75.price, 0))) * -1 as receipt_cash, ") '[73]現金、[75]現金手数料
        stbSQL.AppendLine("	(SUM(coalesce(DDR72.price, 0)) + SUM(coalesce(DDR74.price, 0))) * -1 as receipt_adjustment, ") '[72]調整金額、[74]調整手数料
        stbSQL.AppendLine("	coalesce(SUM(DDR77.price) * -1, 0) as receipt_other, ")
        stbSQL.AppendLine("	coalesce(SUM(DDR78.price) * -1, 0) as receipt_total, ")
        ' The discount rate is an average over the category-81 rows, so several rows with
        ' different unit_size values report their mean rather than any single rate.
        stbSQL.AppendLine("   coalesce(AVG(DDR81.unit_size), 0) as discount_rate, ")  '出精値引率は伝票料金の単価に登録されている
        stbSQL.AppendLine("	coalesce(SUM(DDR81.price) * -1, 0) as price_bestdiscount, ")
        ' This total adds the raw category-42 sum without the sign flip applied to price_discount.
        ' A stored discount of -2000 with sales of 100000 and advances of 5000 gives 103000 here,
        ' while price_discount shows 2000.
        stbSQL.AppendLine("	coalesce(SUM(DDR19.price), 0) + coalesce(SUM(DDR29.price), 0) + coalesce(SUM(DDR42.price), 0) as price_charge_no_tax ")
        stbSQL.AppendLine("-- 請求詳細")
        stbSQL.AppendLine("from d_seikyuu as DS ")
        stbSQL.AppendLine("-- 請求")
        stbSQL.AppendLine("inner join d_seikyuu_detail as DSD ")
        stbSQL.AppendLine("	on DS.id = DSD.id ")

        ' The bill code, account code and date filters are attached to the inner join's ON clause.
        ' For an inner join this keeps or drops rows exactly as a WHERE clause would.
        If billCode <> "" Then
            stbSQL.AppendLine("	and DS.seikyuu_code = @seikyuu_code ")
        End If

        If accountCode <> "" Then
            stbSQL.AppendLine("	and DS.account_code = @account_code ")
        End If

        If submitBeginDate.HasValue Then
            stbSQL.AppendLine("	and DS.submit_date >= @submit_begin_date ")
        End If

        If submitEndDate.HasValue Then
            stbSQL.AppendLine("	and DS.submit_date <= @submit_end_date ")
        End If

        ' 請求日（開始予定日）
        If billBeginDate.HasValue AndAlso billEndDate.HasValue Then
            stbSQL.AppendLine("	and DS.end_date between @seikyuu_begin_date and @seikyuu_end_date ")
        ElseIf billBeginDate.HasValue Then
            stbSQL.AppendLine("	and @seikyuu_begin_date <= DS.end_date ")
        ElseIf billEndDate.HasValue Then
            stbSQL.AppendLine("	and @seikyuu_end_date >= DS.end_date ")
        End If

        ' The logical-delete flag is always applied, so bills with sakujo_flg other than 0 never
        ' appear.
        stbSQL.AppendLine("	and DS.sakujo_flg = 0 ")

        stbSQL.AppendLine("-- 顧客マスタ")
        stbSQL.AppendLine("inner join m_kokyaku as MK ")
        stbSQL.AppendLine("	on MK.kokyaku_code = DS.account_code ")
        ' A cutoffDay of -1 means no closing-day filter; any other value must equal the customer's
        ' shime_bi.
        If cutoffDay <> -1 Then
            stbSQL.AppendLine("	and MK.shime_bi = @closingDay ")
        End If

        stbSQL.AppendLine("-- 請求to伝票")
        ' The slip joins are LEFT joins, so a bill with no linked slips still returns one row,
        ' with every charge sum falling back to 0 through its COALESCE.
        stbSQL.AppendLine("left join d_seikyuu_to_denpyou as DSTD ")
        stbSQL.AppendLine("	on DS.id = DSTD.seikyuu_id ")

        stbSQL.AppendLine("-- 伝票")
        stbSQL.AppendLine("left join d_denpyou_kokyaku ddk  ")
        stbSQL.AppendLine("	on DSTD.denpyou_id = ddk.denpyou_id ")
        stbSQL.AppendLine("	and ddk.kokyaku_id = MK.id ")
        ' Only customer-slip rows whose order_no is -9999 feed the charge joins; other rows for
        ' the same slip and customer are ignored.
        stbSQL.AppendLine("	and ddk.order_no = -9999 ")

        stbSQL.AppendLine("-- 伝票料金 [19]売上小計(非課税)")
        ' Each charge category gets its own alias of d_seikyuu_ryoukin keyed on ryoukin_kubun_id,
        ' and all of them join the same slip. Each SUM therefore equals the plain category total
        ' only when a slip has at most one row per joined category, because several matches
        ' multiply the joined rows.
        stbSQL.AppendLine("left join d_denpyou_ryoukin as DDR19 ")
        stbSQL.AppendLine("	on ddk.denpyou_id = DDR19.denpyou_id ")
        stbSQL.AppendLine("	and DDR19.ryoukin_kubun_id = 19 ")
        stbSQL.AppendLine("-- 伝票料金 [29]立替小計(非課税)")
        stbSQL.AppendLine("left join d_denpyou_ryoukin as DDR29 ")
        stbSQL.AppendLine("	on ddk.denpyou_id = DDR29.denpyou_id ")
        stbSQL.AppendLine("	and DDR29.ryoukin_kubun_id = 29 ")
        stbSQL.AppendLine("-- 伝票料金 [41]消費税")
        stbSQL.AppendLine("left join d_denpyou_ryoukin as DDR41 ")
        stbSQL.AppendLine("	on ddk.denpyou_id = DDR41.denpyou_id ")
        stbSQL.AppendLine("	and DDR41.ryoukin_kubun_id = 41 ")
        stbSQL.AppendLine("-- 伝票料金 [42]値引")
        stbSQL.AppendLine("left join d_denpyou_ryoukin as DDR42 ")
        stbSQL.AppendLine("	on ddk.denpyou_id = DDR42.denpyou_id ")
        stbSQL.AppendLine("	and DDR42.ryoukin_kubun_id = 42 ")
        stbSQL.AppendLine("-- 伝票料金 [71][76]入金：振込")
        stbSQL.AppendLine("left join d_denpyou_ryoukin as DDR71 ")
        stbSQL.AppendLine("	on ddk.denpyou_id = DDR71.denpyou_id ")
        stbSQL.AppendLine("	and DDR71.ryoukin_kubun_id = 71 ")
        stbSQL.AppendLine("left join d_denpyou_ryoukin as DDR76 ")
        stbSQL.AppendLine("	on ddk.denpyou_id = DDR76.denpyou_id ")
        stbSQL.AppendLine("	and DDR76.ryoukin_kubun_id = 76 ")
        stbSQL.AppendLine("-- 伝票料金 [73][75]入金：現金")
        stbSQL.AppendLine("left join d_denpyou_ryoukin as DDR73 ")
        stbSQL.AppendLine("	on ddk.denpyou_id = DDR73.denpyou_id ")
        stbSQL.AppendLine("	and DDR73.ryoukin_kubun_id = 73 ")
        stbSQL.AppendLine("left join d_denpyou_ryoukin as DDR75 ")
        stbSQL.AppendLine("	on ddk.denpyou_id = DDR75.denpyou_id ")
        stbSQL.AppendLine("	and DDR75.ryoukin_kubun_id = 75 ")
        stbSQL.AppendLine("-- 伝票料金 [72][74]入金：調整")
        stbSQL.AppendLine("left join d_denpyou_ryoukin as DDR72 ")
        stbSQL.AppendLine("	on ddk.denpyou_id = DDR72.denpyou_id ")
        stbSQL.AppendLine("	and DDR72.ryoukin_kubun_id = 72 ")
        stbSQL.AppendLine("left join d_denpyou_ryoukin as DDR74 ")
        stbSQL.AppendLine("	on ddk.denpyou_id = DDR74.denpyou_id ")
        stbSQL.AppendLine("	and DDR74.ryoukin_kubun_id = 74 ")
        stbSQL.AppendLine("-- 伝票料金 [77]入金：その他")
        stbSQL.AppendLine("left join d_denpyou_ryoukin as DDR77 ")
        stbSQL.AppendLine("	on ddk.denpyou_id = DDR77.denpyou_id ")
        stbSQL.AppendLine("	and DDR77.ryoukin_kubun_id = 77 ")
        stbSQL.AppendLine("-- 伝票料金 [78]入金：合計")
        stbSQL.AppendLine("left join d_denpyou_ryoukin as DDR78 ")
        stbSQL.AppendLine("	on ddk.denpyou_id = DDR78.denpyou_id ")
        stbSQL.AppendLine("	and DDR78.ryoukin_kubun_id = 78 ")
        stbSQL.AppendLine("-- 伝票料金 [81]出精値引")
        stbSQL.AppendLine("left join d_denpyou_ryoukin as DDR81 ")
        stbSQL.AppendLine("	on ddk.denpyou_id = DDR81.denpyou_id ")
        stbSQL.AppendLine("	and DDR81.ryoukin_kubun_id = 81 ")

        stbSQL.AppendLine("GROUP BY")
        ' Rows are grouped by the bill id alone, giving one output row per bill. The
        ' non-aggregated header, detail and customer columns are taken from that group.
        stbSQL.AppendLine("	DS.id ")
        stbSQL.AppendLine("ORDER BY")
        ' Bills are listed by account, with the most recent end date first within each account.
        stbSQL.AppendLine("	DS.account_code, DS.end_date DESC ")

        Dim sqlc As New MySqlCommand(stbSQL.ToString)
        ' The submit-date values are always bound, even when null and not referenced by the SQL.
        ' The bill-date values are bound only under the same HasValue tests that added their
        ' placeholders.
        sqlc.Parameters.AddWithValue("submit_begin_date", submitBeginDate)
        sqlc.Parameters.AddWithValue("submit_end_date", submitEndDate)
        If billBeginDate.HasValue Then
            ' Both bill-date bounds are passed through DateTimeExtension.Date and DateEnd rather
            ' than bound as given.
            sqlc.Parameters.AddWithValue("@seikyuu_begin_date", DateTimeExtension.Date(billBeginDate))
        End If

        If billEndDate.HasValue Then
            sqlc.Parameters.AddWithValue("@seikyuu_end_date", DateTimeExtension.DateEnd(billEndDate))
        End If

        sqlc.Parameters.AddWithValue("@account_code", accountCode)
        ' closingDay and seikyuu_code are bound unconditionally; when their filters were not
        ' appended, the values are simply unused.
        sqlc.Parameters.AddWithValue("@closingDay", cutoffDay)
        sqlc.Parameters.AddWithValue("@seikyuu_code", billCode)
        ' 10 * 60 seconds gives this command a ten-minute timeout.
        sqlc.CommandTimeout = 10 * 60


        Return sqlc

    End Function

    ''' <summary>
    ''' 請求履歴SQL take2
    ''' </summary>
    ''' <param name="submitBeginDate">発行日の開始日付</param>
    ''' <param name="submitEndDate">発行日の終了日付</param>
    ''' <param name="billBeginDate">請求日（開始予定日）の開始日付</param>
    ''' <param name="billEndDate">請求日（開始予定日）の終了日付</param>
    ''' <param name="accountCode">契約NO</param>
    ''' <param name="cutoffDay">締め日</param>
    ''' <param name="billCode">請求NO</param>
    Public Shared Function GetBillHistoryListEx(ByVal submitBeginDate As DateTime?, ByVal submitEndDate As DateTime?, ByVal billBeginDate As DateTime?, ByVal billEndDate As DateTime?, ByVal accountCode As String, ByVal cutoffDay As Integer, ByVal billCode As String) As MySqlCommand

        ' This method returns the same columns, filters, bindings and ordering as
        ' GetBillHistoryList.
        Dim stbSQL As New StringBuilder

        Call DbModule.SetMethodAndDatabaseName(stbSQL, System.Reflection.MethodBase.GetCurrentMethod())
        stbSQL.AppendLine("SELECT ")
        stbSQL.AppendLine("	DS.id AS seikyuu_id, ")
        stbSQL.AppendLine("	DS.seikyuu_code, ")
        stbSQL.AppendLine("	MK.id AS kokyaku_id, ")
        stbSQL.AppendLine("	DS.account_code, ")
        stbSQL.AppendLine("	0 AS is_registed, ")
        stbSQL.AppendLine("	COALESCE(MK.kokyaku_mei, '') AS account_name, ")
        stbSQL.AppendLine("	TRIM(CONCAT(COALESCE(MK.shiten_mei, ''), ' ', COALESCE(MK.busho_mei, ''))) AS account_branch, ")
        stbSQL.AppendLine("	TRIM(CONCAT(COALESCE(MK.kokyaku_mei, ''), ' ', COALESCE(MK.shiten_mei, ''), ' ', COALESCE(MK.busho_mei, ''))) AS	account_fullname, ")
        stbSQL.AppendLine("	MK.shime_bi, ")
        stbSQL.AppendLine("	MK.shiharai_bi, ")
        stbSQL.AppendLine("	MK.shiharai_site, ")
        stbSQL.AppendLine("	DS.submit_date, ")
        stbSQL.AppendLine("	DS.begin_date, ")
        stbSQL.AppendLine("	DS.end_date, ")
        stbSQL.AppendLine("	DS.pay_plan_date, ")
        stbSQL.AppendLine("	DSD.previous_balance, ")
        stbSQL.AppendLine("	DSD.previous_receipt, ")
        stbSQL.AppendLine("	DSD.previous_adjustment, ")
        stbSQL.AppendLine("	DSD.carry_over, ")
        stbSQL.AppendLine("	DSD.present_charge, ")
        stbSQL.AppendLine("	DSD.present_balance, ")
        stbSQL.AppendLine("	COALESCE(SUM(DDR19.price), 0) AS price_sales_subtotal, ")
        stbSQL.AppendLine("	COALESCE(SUM(DDR29.price), 0) AS price_advance_subtotal, ")
        stbSQL.AppendLine("	COALESCE(DSD.tax, SUM(DDR41.price), 0) AS price_salestax, ")
        stbSQL.AppendLine("	COALESCE(SUM(DDR42.price) * -1, 0) AS price_discount, ")
        stbSQL.AppendLine("	(SUM(COALESCE(DDR71.price, 0)) + SUM(COALESCE(DDR76.price, 0))) * -1 AS receipt_transfer, ")
        stbSQL.AppendLine("	(SUM(COALESCE(DDR73.price, 0)) + SUM(COALESCE(DDR75.price, 0))) * -1 AS receipt_cash, ")
        stbSQL.AppendLine("	(SUM(COALESCE(DDR72.price, 0)) + SUM(COALESCE(DDR74.price, 0))) * -1 AS receipt_adjustment, ")
        stbSQL.AppendLine("	COALESCE(SUM(DDR77.price) * -1, 0) AS receipt_other, ")
        stbSQL.AppendLine("	COALESCE(SUM(DDR78.price) * -1, 0) AS receipt_total, ")
        stbSQL.AppendLine("	COALESCE(AVG(DDR81.unit_size), 0) AS discount_rate, ")
        stbSQL.AppendLine("	COALESCE(SUM(DDR81.price) * -1, 0) AS price_bestdiscount, ")
        stbSQL.AppendLine("	COALESCE(SUM(DDR19.price), 0) + COALESCE(SUM(DDR29.price), 0) + COALESCE(SUM(DDR42.price), 0) AS price_charge_no_tax ")
        stbSQL.AppendLine("FROM d_seikyuu AS DS ")
        stbSQL.AppendLine("INNER JOIN d_seikyuu_detail AS DSD ")
        stbSQL.AppendLine("	ON DS.id = DSD.id ")

        If billCode <> "" Then
            stbSQL.AppendLine("	and DS.seikyuu_code = @seikyuu_code ")
        End If

        If accountCode <> "" Then
            stbSQL.AppendLine("	and DS.account_code = @account_code ")
        End If

        If submitBeginDate.HasValue Then
            stbSQL.AppendLine("	and DS.submit_date >= @submit_begin_date ")
        End If

        If submitEndDate.HasValue Then
            stbSQL.AppendLine("	and DS.submit_date <= @submit_end_date ")
        End If

        ' 請求日（開始予定日）
        If billBeginDate.HasValue AndAlso billEndDate.HasValue Then
            stbSQL.AppendLine("	and DS.end_date between @seikyuu_begin_date and @seikyuu_end_date ")
        ElseIf billBeginDate.HasValue Then
            stbSQL.AppendLine("	and @seikyuu_begin_date <= DS.end_date ")
        ElseIf billEndDate.HasValue Then
            stbSQL.AppendLine("	and @seikyuu_end_date >= DS.end_date ")
        End If

        stbSQL.AppendLine("	AND DS.sakujo_flg = 0 ")
        stbSQL.AppendLine("INNER JOIN m_kokyaku AS MK ")
        stbSQL.AppendLine("	ON MK.kokyaku_code = DS.account_code ")
        If cutoffDay <> -1 Then
            stbSQL.AppendLine("	and MK.shime_bi = @closingDay ")
        End If
        stbSQL.AppendLine("LEFT JOIN d_seikyuu_to_denpyou AS DSTD ")
        stbSQL.AppendLine("	ON DS.id = DSTD.seikyuu_id ")
        stbSQL.AppendLine("LEFT JOIN d_denpyou_kokyaku AS ddk  ")
        stbSQL.AppendLine("	ON DSTD.denpyou_id = ddk.denpyou_id ")
        stbSQL.AppendLine("	AND ddk.kokyaku_id = MK.id ")
        stbSQL.AppendLine("	AND ddk.order_no = -9999 ")
        stbSQL.AppendLine("LEFT JOIN d_denpyou_ryoukin AS DDR19 ON ddk.denpyou_id = DDR19.denpyou_id AND DDR19.ryoukin_kubun_id = 19 ")
        stbSQL.AppendLine("LEFT JOIN d_denpyou_ryoukin AS DDR29 ON ddk.denpyou_id = DDR29.denpyou_id AND DDR29.ryoukin_kubun_id = 29 ")
        stbSQL.AppendLine("LEFT JOIN d_denpyou_ryoukin AS DDR41 ON ddk.denpyou_id = DDR41.denpyou_id AND DDR41.ryoukin_kubun_id = 41 ")
        stbSQL.AppendLine("LEFT JOIN d_denpyou_ryoukin AS DDR42 ON ddk.denpyou_id = DDR42.denpyou_id AND DDR42.ryoukin_kubun_id = 42 ")
        stbSQL.AppendLine("LEFT JOIN d_denpyou_ryoukin AS DDR71 ON ddk.denpyou_id = DDR71.denpyou_id AND DDR71.ryoukin_kubun_id = 71 ")
        stbSQL.AppendLine("LEFT JOIN d_denpyou_ryoukin AS DDR76 ON ddk.denpyou_id = DDR76.denpyou_id AND DDR76.ryoukin_kubun_id = 76 ")
        stbSQL.AppendLine("LEFT JOIN d_denpyou_ryoukin AS DDR73 ON ddk.denpyou_id = DDR73.denpyou_id AND DDR73.ryoukin_kubun_id = 73 ")
        stbSQL.AppendLine("LEFT JOIN d_denpyou_ryoukin AS DDR75 ON ddk.denpyou_id = DDR75.denpyou_id AND DDR75.ryoukin_kubun_id = 75 ")
        stbSQL.AppendLine("LEFT JOIN d_denpyou_ryoukin AS DDR72 ON ddk.denpyou_id = DDR72.denpyou_id AND DDR72.ryoukin_kubun_id = 72 ")
        stbSQL.AppendLine("LEFT JOIN d_denpyou_ryoukin AS DDR74 ON ddk.denpyou_id = DDR74.denpyou_id AND DDR74.ryoukin_kubun_id = 74 ")
        stbSQL.AppendLine("LEFT JOIN d_denpyou_ryoukin AS DDR77 ON ddk.denpyou_id = DDR77.denpyou_id AND DDR77.ryoukin_kubun_id = 77 ")
        stbSQL.AppendLine("LEFT JOIN d_denpyou_ryoukin AS DDR78 ON ddk.denpyou_id = DDR78.denpyou_id AND DDR78.ryoukin_kubun_id = 78 ")
        stbSQL.AppendLine("LEFT JOIN d_denpyou_ryoukin AS DDR81 ON ddk.denpyou_id = DDR81.denpyou_id AND DDR81.ryoukin_kubun_id = 81 ")
        ' Unlike GetBillHistoryList, every non-aggregated column read here is listed, including
        ' DSD.tax used inside COALESCE. Each group is still one bill, so the row count matches the
        ' shorter GROUP BY.
        stbSQL.AppendLine("GROUP BY ")
        stbSQL.AppendLine("	DS.id, DS.seikyuu_code, DS.account_code, ")
        stbSQL.AppendLine("	MK.id, MK.kokyaku_mei, MK.shiten_mei, MK.busho_mei, MK.shime_bi, MK.shiharai_bi, MK.shiharai_site, ")
        stbSQL.AppendLine("	DS.submit_date, DS.begin_date, DS.end_date, DS.pay_plan_date, ")
        stbSQL.AppendLine("	DSD.previous_balance, DSD.previous_receipt, DSD.previous_adjustment, ")
        stbSQL.AppendLine("	DSD.carry_over, DSD.present_charge, DSD.present_balance, DSD.tax ")
        stbSQL.AppendLine("ORDER BY ")
        stbSQL.AppendLine("	DS.account_code, DS.end_date DESC; ")

        Dim sqlc As New MySqlCommand(stbSQL.ToString)
        sqlc.Parameters.AddWithValue("submit_begin_date", submitBeginDate)
        sqlc.Parameters.AddWithValue("submit_end_date", submitEndDate)
        If billBeginDate.HasValue Then
            sqlc.Parameters.AddWithValue("@seikyuu_begin_date", DateTimeExtension.Date(billBeginDate))
        End If

        If billEndDate.HasValue Then
            sqlc.Parameters.AddWithValue("@seikyuu_end_date", DateTimeExtension.DateEnd(billEndDate))
        End If

        sqlc.Parameters.AddWithValue("@account_code", accountCode)
        sqlc.Parameters.AddWithValue("@closingDay", cutoffDay)
        sqlc.Parameters.AddWithValue("@seikyuu_code", billCode)
        sqlc.CommandTimeout = 10 * 60


        Return sqlc

    End Function
    ''' <summary>
    ''' 顧客を指定して、最新のBill Idを返す
    ''' </summary>
    Public Shared Function GetBillId(ByVal accountCd As String) As MySqlCommand

        ' Returns the highest d_seikyuu id for one account, counting deleted and non-deleted rows
        ' alike.
        Dim stbSQL As New StringBuilder

        Call DbModule.SetMethodAndDatabaseName(stbSQL, System.Reflection.MethodBase.GetCurrentMethod())
        stbSQL.AppendLine("select ")
        ' MAX is an aggregate, so the query yields exactly one row, with a NULL value when the
        ' account has no bills. LIMIT 1 therefore never removes a row.
        stbSQL.AppendLine("	MAX(id)")
        stbSQL.AppendLine("from d_seikyuu ")
        stbSQL.AppendLine("where account_code = @account_code ")
        stbSQL.AppendLine("LIMIT 1")

        Dim sqlc As New MySqlCommand(stbSQL.ToString)
        Call sqlc.Parameters.AddWithValue("account_code", accountCd)

        Return sqlc

    End Function

    ''' <summary>
    ''' Returns non-deleted bills for an account that were submitted on or after submitDate and end
    ''' on or after endDate, ordered by bill code.
    ''' </summary>
    Public Shared Function GetBillsAfterSubmitDate(ByVal accountCode As String, ByVal submitDate As DateTime, ByVal endDate As DateTime) As MySqlCommand

        Dim stbSQL As New StringBuilder

        Call DbModule.SetMethodAndDatabaseName(stbSQL, System.Reflection.MethodBase.GetCurrentMethod())
        stbSQL.AppendLine("select ")
        stbSQL.AppendLine("	* ")
        stbSQL.AppendLine("from d_seikyuu ")
        stbSQL.AppendLine("where account_code = @account_code ")
        ' DATE() strips the time from both sides, so comparisons are by calendar day. A bill
        ' submitted at 09:00 matches a submitDate of 15:30 on the same day, which a plain >= on
        ' the full timestamps would exclude.
        stbSQL.AppendLine("   and date(submit_date) >= date(@submit_date) ")
        stbSQL.AppendLine("   and date(end_date) >= date(@end_date) ")
        stbSQL.AppendLine("   and sakujo_flg = 0 ")
        stbSQL.AppendLine("order by seikyuu_code ")

        Dim sqlc As New MySqlCommand(stbSQL.ToString)
        ' All three parameters are non-nullable, so every placeholder always receives a value.
        sqlc.Parameters.AddWithValue("@account_code", accountCode)
        sqlc.Parameters.AddWithValue("@submit_date", submitDate)
        sqlc.Parameters.AddWithValue("@end_date", endDate)

        Return sqlc

    End Function

End Class
