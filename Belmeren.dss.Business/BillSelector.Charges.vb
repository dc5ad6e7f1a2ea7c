' Builds parameterized MySQL commands for billing: the open slip charges of one customer in a date
' range, a payment history listing, the previous bill details, and the day a new billing period
' should start. A further helper appends a reusable join fragment that lists each slip's price
' lines for a bill detail. Each public function writes its SQL into a StringBuilder, wraps it in a
' MySqlCommand with no connection, binds the parameters and returns it for the caller to run. The
' functions share no state, so they can be called in any order.
Option Strict On

Imports Belmeren.Database
Imports Belmeren.dss.BusinessLogic.FrequentlyUsed.FrequentlyUsedHelper
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Utilities.Log
Imports System.Reflection
Imports System.Text

Partial Public NotInheritable Class BillSelector
    ''' <summary>
    ''' 未確定の伝票料金情報を取得します。
    ''' </summary>
    ''' <param name="types">取得したい料金の種類</param>
    ''' <param name="beginDate">請求書発行開始年月日</param>
    ''' <param name="endDate">請求書発行終了年月日</param>
    ''' <param name="accountCode">顧客コード</param>
    ''' <returns>SQL情報</returns>
    Public Shared Function GetOrderChargeNonRequested(types As GetOrderChargeTypes, beginDate As Date, endDate As Date, accountCode As String) As MySql.Data.MySqlClient.MySqlCommand
        ' Returns one row per slip fee line for the customer, filtered by which kind of amount
        ' `types` asks for, and leaves out slips already linked to a non-deleted bill (except
        ' discounts). The same SQL skeleton is reused, and only the fee-kind and slip-type filters
        ' switch on `types` and on SystemInfo.UseReceiptAdjustment.
        Dim sql As New StringBuilder

        ' Called before any SQL is appended, so whatever it writes to the builder comes ahead of
        ' the select.
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("select ")
        sql.AppendLine("	DD.id as denpyou_id, ")
        sql.AppendLine("	DD.denpyou_code, ")
        sql.AppendLine("	ddk.kokyaku_id as account_id, ")
        sql.AppendLine("	DD.shiharai_houhou_id, ")
        sql.AppendLine("	DDR.price, ")
        sql.AppendLine("	ddk.kokyaku_code as account_code ")
        ' Every SQL fragment goes through AppendLine, because a `--` comment runs to the end of
        ' the line; appending without the newline would turn the following SQL into part of the
        ' comment.
        sql.AppendLine("-- 伝票 ")
        sql.AppendLine("from d_denpyou as DD ")
        sql.AppendLine("-- 顧客マスタ ")
        sql.AppendLine("inner join d_denpyou_kokyaku as ddk ")
        sql.AppendLine("	on DD.id = ddk.denpyou_id ")
        ' The customer and date conditions sit in the inner join's ON clause, so they filter slips
        ' just as a WHERE condition would.
        sql.AppendLine("	and ddk.kokyaku_code = @account_code ")
        sql.AppendLine("	and ddk.order_no = -9999 ")

        ' For receipts, the lower bound is the earlier of beginDate and the day after the latest
        ' non-deleted bill's end date, falling back to beginDate when no such bill exists.
        ' Example: latest bill ended on day 10 and beginDate is day 20, so the range starts on day
        ' 11. If that bill ended on day 25, least(day 26, day 20) keeps day 20.
        If (types = GetOrderChargeTypes.ReceiptMoney) Then
            ' 日付条件判定を行う場合
            sql.AppendLine("	and DD.account_date between ")
            sql.AppendLine()
            sql.AppendLine("		-- ここでの条件は「最後の請求期間終了日」と「今回請求期間開始日」を比較し、")
            sql.AppendLine("		-- 請求開始日が先であれば、それを開始日として between 検索するというもの ")
            sql.AppendLine("		-- なんでこんなめんどい処理をしてるかというと、 ")
            sql.AppendLine("		-- 1. 最後の請求日(例 3/31)と今回の請求開始日(例 5/1)が離れている場合、入金を取りこぼす恐れがある ")
            sql.AppendLine("		-- 2. 最後の請求日(例 5/31)以前に、請求書から漏れた入金伝票(例 5/15)が存在した場合、取りこぼす恐れがある ")
            sql.AppendLine("       least( -- least は引数のうち最小値を返す ")
            sql.AppendLine("		    coalesce( ")
            sql.AppendLine("		        (select  ")
            sql.AppendLine("		            ADDDATE( DATE(MAX( DS.end_date ) ), INTERVAL 1 DAY ) as end_date ")
            sql.AppendLine("		        from  ")
            sql.AppendLine("		            d_seikyuu DS ")
            sql.AppendLine("		        where ")
            sql.AppendLine("		            DS.account_code = @account_code and ")
            sql.AppendLine("                   -- 2015/06/02 空請求対策(空請求の場合、請求詳細テーブルが作られない) ")
            ' Only bills that have a row in d_seikyuu_detail count toward the latest end date, so
            ' a bill without detail rows does not move the lower bound.
            sql.AppendLine("                   DS.id in (select dsd.id from d_seikyuu_detail dsd where dsd.id = DS.id) and ")
            sql.AppendLine("		            DS.sakujo_flg = 0 ), @begin_date ), ")
            sql.AppendLine("		        @begin_date ")
            sql.AppendLine("		) ")
            sql.AppendLine("       and @end_date ")
            sql.AppendLine()
        Else
            ' Charge, Adjustment and Discount use the requested range exactly as given.
            sql.AppendLine("	and DD.account_date between @begin_date and @end_date ")
        End If

        sql.AppendLine("-- 伝票料金 ")
        sql.AppendLine("inner join d_denpyou_ryoukin as DDR ")
        sql.AppendLine("	on DD.id = DDR.denpyou_id ")


        ' With the setting on, receipts (71, 72, 73, 75, 76) and adjustments (74, 77) are fetched
        ' separately. With it off, receipts take the whole 71–77 range and the adjustment query is
        ' made to return nothing.
        If SystemInfo.UseReceiptAdjustment Then
            ' 入金/調整額を別々で取得する場合
            Select Case types
                Case GetOrderChargeTypes.Charge
                    sql.AppendLine("	-- 合計料金 ")
                    sql.AppendLine("	and DDR.ryoukin_kubun_id = 49 ")

                Case GetOrderChargeTypes.ReceiptMoney
                    sql.AppendLine("	-- 入金 ")
                    sql.AppendLine("	and DDR.ryoukin_kubun_id in (71, 72, 73, 75, 76) ")

                Case GetOrderChargeTypes.Adjustment
                    sql.AppendLine("	-- 調整額 ")
                    sql.AppendLine("	and DDR.ryoukin_kubun_id in (74, 77) ")

                Case GetOrderChargeTypes.Discount
                    sql.AppendLine("	-- 出精値引額 ")
                    sql.AppendLine("	and DDR.ryoukin_kubun_id = 81 ")
            End Select

        Else
            ' 入金/調整額を同じで扱う場合
            Select Case types
                Case GetOrderChargeTypes.Charge
                    sql.AppendLine("	-- 合計料金 ")
                    sql.AppendLine("	and DDR.ryoukin_kubun_id = 49 ")

                Case GetOrderChargeTypes.ReceiptMoney
                    sql.AppendLine("	-- 入金 ")
                    ' This range includes kinds 74 and 77, which the other branch treats as
                    ' adjustments, so in this mode adjustments are counted inside the receipt
                    ' amount.
                    sql.AppendLine("	and DDR.ryoukin_kubun_id between 71 and 77 ")

                Case GetOrderChargeTypes.Adjustment
                    sql.AppendLine("	-- 調整額 ")
                    ' `and 0` is always false in MySQL, so the inner join matches no fee rows and
                    ' an Adjustment query returns an empty result in this mode.
                    sql.AppendLine("	and 0 ")

                Case GetOrderChargeTypes.Discount
                    sql.AppendLine("	-- 出精値引額 ")
                    sql.AppendLine("	and DDR.ryoukin_kubun_id = 81 ")

            End Select
        End If

        ' Only top-level slips (parent_id zero or negative) that are not deleted are considered.
        sql.AppendLine("where DD.parent_id <= 0 and DD.sakujo_flg = 0 ")
        Select Case types
            Case GetOrderChargeTypes.Charge
                sql.AppendLine("-- 合計料金 ")
                sql.AppendLine("and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) ")

            ' Receipt and adjustment amounts come from the same slip type. They are told apart
            ' only by the fee-kind filter added above.
            Case GetOrderChargeTypes.ReceiptMoney, GetOrderChargeTypes.Adjustment
                sql.AppendLine("-- 入金, 調整額 ")
                sql.AppendLine("and DD.denpyou_shubetsu_id = 210 ")

            Case GetOrderChargeTypes.Discount
                sql.AppendLine("-- 出精値引額 ")
                sql.AppendLine("and DD.denpyou_shubetsu_id = 200 ")

        End Select

        ' The status value and, for charges, the payment-method values are fixed filters. Changing
        ' them changes which slips count as billable.
        sql.AppendLine("and DD.denpyou_status = 60 ")
        If types = GetOrderChargeTypes.Charge Then
            sql.AppendLine("-- 合計料金 ")
            sql.AppendLine("and DD.shiharai_houhou_id in (2, 3) ")
        End If

        '13/12/27 追加
        '出精値引きはやってほしくない
        If types <> GetOrderChargeTypes.Discount Then
            ' This excludes slips already linked to a non-deleted bill, so the result holds only
            ' slips not yet billed. Discount queries skip it, so discount slips are returned even
            ' when already linked.
            sql.AppendLine("-- 請求to伝票に存在しない伝票ID ")
            sql.AppendLine("and not exists ( ")
            sql.AppendLine("	select * from d_seikyuu_to_denpyou as DSD ")
            sql.AppendLine("	inner join d_seikyuu as DS ")
            sql.AppendLine("	on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 ")
            sql.AppendLine("	where DD.id = DSD.denpyou_id ")
            sql.AppendLine(") ")
        End If

        ' The command has no connection. The caller must attach one before executing it.
        Dim cm As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)

        ' beginDate and endDate are already Date values, so Convert.ToDateTime returns them
        ' unchanged.
        cm.Parameters.AddWithValue("@begin_date", Convert.ToDateTime(beginDate))
        cm.Parameters.AddWithValue("@end_date", Convert.ToDateTime(endDate))
        cm.Parameters.AddWithValue("@account_code", accountCode)


        Return cm
    End Function

    ''' <summary>
    ''' Lists receipt-slip payment lines with customer and payment-method details, filtered by date
    ''' and optional slip-code and customer-code ranges, ordered by the OrderType value.
    ''' </summary>
    Public Shared Function GetPaymentHistorySummary(beginDate As Date, endDate As Date, beginBillNo As String, endBillNo As String, beginCustomerCode As String, endCustomerCode As String, OrderType As Integer) As MySql.Data.MySqlClient.MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("select ")
        sql.AppendLine("    DD.id as receipt_id, ")
        sql.AppendLine("    DD.account_date as Payment_Date, ")
        sql.AppendLine("    MK.id as customer_id, ")
        sql.AppendLine("    MK.kokyaku_code, ")
        sql.AppendLine("    MK.kokyaku_mei, ")
        sql.AppendLine("    concat( ")
        sql.AppendLine("        MK.shiten_mei, ")
        sql.AppendLine("        MK.busho_mei ")
        sql.AppendLine("    ) as shiten_mei, ")
        sql.AppendLine("    DD.denpyou_code, ")
        ' The label comes from the item rows with id 14, whose sub_id matches the fee kind. The
        ' `入金_` prefix is removed for display.
        sql.AppendLine("    Replace(payment_way.value,'入金_','') as payment_way, ")
        sql.AppendLine("    DDR.bill_date, ")
        ' The stored price is negated so payments show with the opposite sign to how they are
        ' stored.
        sql.AppendLine("    DDR.price * -1 as PaymentPrice, ")
        sql.AppendLine("    DDR.bill_no, ")
        sql.AppendLine("    DD.denpyou_bikou ")
        sql.AppendLine(" from ")
        sql.AppendLine("    d_denpyou DD ")
        sql.AppendLine("    inner join m_kokyaku MK on MK.id = DD.account_id and DD.parent_id <= 0 and DD.sakujo_flg = 0 ")
        ' Fee kind 78 is excluded here. GetPriceOfBillDetail lists that same kind under its
        ' receipt branch.
        sql.AppendLine("    inner join d_denpyou_ryoukin DDR on DDR.denpyou_id = DD.id and DDR.ryoukin_kubun_id<>78 ")
        ' This join selects no columns but drops any customer whose juusho1_id has no matching
        ' item row with id 24.
        sql.AppendLine("    inner join item Juusho1 on Juusho1.sub_id = MK.juusho1_id and Juusho1.id = 24 ")
        sql.AppendLine("    inner join item payment_way on payment_way.sub_id = DDR.ryoukin_kubun_id and payment_way.id=14 ")
        sql.AppendLine("    where ")
        ' Every optional condition ends with `and`, and the fixed conditions end the clause
        ' without one, so any combination of optional filters still forms valid SQL.
        sql.AppendLine("        DD.account_date >= @begin_date and")
        sql.AppendLine("        DD.account_date <= @end_date and")
        ' An empty string turns a bound off. The code bounds are compared as strings, so their
        ' order is the column's collation order, not numeric order.
        If beginBillNo <> "" Then
            sql.AppendLine("        DD.denpyou_code >= @beginBillNo and")
        End If
        If endBillNo <> "" Then
            sql.AppendLine("        DD.denpyou_code <= @endBillNo and")
        End If
        If beginCustomerCode <> "" Then
            sql.AppendLine("        MK.kokyaku_code >= @beginCustomerCode and")
        End If
        If endCustomerCode <> "" Then
            sql.AppendLine("        MK.kokyaku_code <= @endCustomerCode and")
        End If

        sql.AppendLine("        DD.denpyou_shubetsu_id = @customer_type and")
        sql.AppendLine("        DD.parent_id <= 0 and ")
        sql.AppendLine("        DD.sakujo_flg=0")

        ' OrderType 1–4 pick the documented sort orders. Any other value, including 0, falls back
        ' to date descending then customer code.
        Select Case OrderType
            Case 1
                sql.AppendLine("        Order By MK.kokyaku_code, DD.denpyou_code desc, payment_way.order_no")
            Case 2
                sql.AppendLine("        Order By MK.kokyaku_mei_kana desc,DD.denpyou_code desc, payment_way.order_no")
            Case 3
                sql.AppendLine("        Order By MK.kokyaku_mei_kana desc,DD.account_date desc, payment_way.order_no")
            Case 4
                sql.AppendLine("        Order By DD.denpyou_code desc, payment_way.order_no")
            Case Else
                sql.AppendLine("        Order By DD.account_date desc, MK.kokyaku_code, payment_way.order_no")
        End Select

        Dim cm As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)

        ' All four range parameters are bound even when their conditions were left out of the SQL.
        ' @customer_type restricts the listing to the SlipTypes.Receipt slip type.
        cm.Parameters.AddWithValue("@customer_type", SlipTypes.Receipt)
        cm.Parameters.AddWithValue("@begin_date", beginDate)
        cm.Parameters.AddWithValue("@end_date", endDate)
        cm.Parameters.AddWithValue("@beginBillNo", beginBillNo)
        cm.Parameters.AddWithValue("@endBillNo", endBillNo)
        cm.Parameters.AddWithValue("@beginCustomerCode", beginCustomerCode)
        cm.Parameters.AddWithValue("@endCustomerCode", endCustomerCode)

        Return cm
    End Function

    ''' <summary>
    ''' With a date, returns every non-deleted bill of the customer ending on or after that date,
    ''' oldest first. Without one, returns only the latest bill. Bills without a d_seikyuu_detail
    ''' row are skipped by the inner join.
    ''' </summary>
    Public Shared Function GetPreviousBillDetail([date] As Date?, accountCode As String) As MySql.Data.MySqlClient.MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("select ")
        sql.AppendLine("	DS.id as seikyuu_id, ")
        sql.AppendLine("	DS.seikyuu_code, ")
        sql.AppendLine("	DS.account_code, ")
        sql.AppendLine("	DS.submit_date, ")
        sql.AppendLine("	DS.begin_date, ")
        sql.AppendLine("	DS.end_date, ")
        sql.AppendLine("	DS.pay_plan_date, ")
        sql.AppendLine("	DSD.previous_balance, ")
        sql.AppendLine("	DSD.previous_receipt, ")
        sql.AppendLine("	DSD.previous_adjustment, ")
        sql.AppendLine("	DSD.carry_over, ")
        sql.AppendLine("	DSD.present_charge, ")
        sql.AppendLine("	DSD.present_balance ")
        sql.AppendLine("from d_seikyuu DS ")
        sql.AppendLine("inner join d_seikyuu_detail as DSD ")
        sql.AppendLine("	on DS.id = DSD.id ")
        sql.AppendLine("where DS.sakujo_flg = 0 ")
        sql.AppendLine("and DS.account_code = @account_code ")

        ' The filter and the parameter binding check the same HasValue condition, so @target_date
        ' is bound exactly when the SQL uses it.
        If [date].HasValue Then
            sql.AppendLine("and DS.end_date >= @target_date ")
            sql.AppendLine("order by DS.end_date ASC ")
        Else
            sql.AppendLine("order by DS.end_date DESC ")
            sql.AppendLine("LIMIT 1 ")
        End If


        Dim cm As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)

        If [date].HasValue Then
            cm.Parameters.AddWithValue("@target_date", DateTimeExtension.Date([date]))

        End If

        cm.Parameters.AddWithValue("@account_code", accountCode)


        Return cm
    End Function

    ''' <summary>
    ''' 請求明細上に表示する値段を取得するスクリプトの一部を付与する。対象の項目で複数行が発生する場合、UNION で結合している。
    ''' </summary>
    ''' <param name="sql"></param>
    ''' <remarks></remarks>
    Private Shared Sub GetPriceOfBillDetail(sql As StringBuilder)
        ' Appends a left join to a derived table aliased DDR, joined on DD.id. The enclosing query
        ' must therefore define alias DD and bind @account_code, and must not use DDR as another
        ' alias. A slip with several price lines yields one row per line, and a slip with none
        ' still appears with null price columns.
        sql.AppendLine("   -- 付加料金の詳細も請求明細に表示できるよう、サブクエリを UNION で結合する ")
        sql.AppendLine("	left join (")
        sql.AppendLine()
        sql.AppendLine("	    -- 伝票料金(基本料金) 2023/9/13 基本料金が付加料金の下に表示されるのを抑止した ")
        sql.AppendLine("	    select  ")
        sql.AppendLine("		    DDR.denpyou_id, ")
        sql.AppendLine("		    DDR.ryoukin_kubun_id as ryoukin_kubun_id, ")
        sql.AppendLine("		    '基本料金' as price_name, ")
        ' Each branch places its rows in its own order_no band: base fee -2, taxed extra fees
        ' their own id, regular fees -1 or item order + 100, untaxed extra fees id + 10000,
        ' receipts item order + 100. Changing an offset changes where that kind sorts among the
        ' others.
        sql.AppendLine("		    -2 as order_no, ")
        sql.AppendLine("		    if( DDR.unit_size, format( DDR.unit_size, 0 ), '') as price_count, ")
        sql.AppendLine("		    coalesce(DDR.price, 0) as price ")
        sql.AppendLine("	    from d_denpyou_ryoukin as DDR ")
        sql.AppendLine("		    -- 2013/12/18 合計0円伝票が表示されないよう追加した ")
        sql.AppendLine("		    inner join d_denpyou_ryoukin as ddr49 ")
        ' The base-fee and regular-fee branches require the slip's kind-49 row to be non-zero, so
        ' slips totalling zero show no such lines. The extra-fee and receipt branches have no such
        ' check.
        sql.AppendLine("			    on DDR.denpyou_id = ddr49.denpyou_id and ddr49.ryoukin_kubun_id = 49 and ddr49.price != 0 ")
        sql.AppendLine("           inner join d_denpyou_kokyaku as ddka ")
        sql.AppendLine("               on ddr49.denpyou_id = ddka.denpyou_id and ddka.order_no = -9999 and ddka.kokyaku_code = @account_code ")
        sql.AppendLine("		where ")
        sql.AppendLine("           DDR.ryoukin_kubun_id = 1 and DDR.price != 0 ")
        sql.AppendLine()
        sql.AppendLine("   union all ")
        sql.AppendLine("	    -- 付加料金(課税) ")
        sql.AppendLine("	    select  ")
        sql.AppendLine("		    ddf.denpyou_id,  ")
        sql.AppendLine("		    ddf.fuka_ryoukin_kubun_id as ryoukin_kubun_id, ")
        sql.AppendLine("		    ddf.ryoukin_shubetsu_mei as price_name, ")
        sql.AppendLine("		    ddf.denpyou_ryoukin_fuka_id as order_no, ")
        sql.AppendLine("		    coalesce(format(ddf.suuryou, 0), '') as price_count, ")
        sql.AppendLine("		    ddf.kingaku as price ")
        sql.AppendLine("	    from d_denpyou_ryoukin_fuka as ddf ")
        sql.AppendLine("           inner join d_denpyou_kokyaku as ddka ")
        sql.AppendLine("               on ddf.denpyou_id = ddka.denpyou_id and ddka.order_no = -9999 and ddka.kokyaku_code = @account_code ")
        sql.AppendLine("		where ")
        sql.AppendLine("		    ddf.fuka_ryoukin_kubun_id = 1 and ddf.kingaku != 0 ")
        sql.AppendLine()
        sql.AppendLine("   union all ")
        sql.AppendLine("	    -- 伝票料金(通常料金) ")
        sql.AppendLine("	    select  ")
        sql.AppendLine("		    DDR.denpyou_id, ")
        sql.AppendLine("		    DDR.ryoukin_kubun_id as ryoukin_kubun_id, ")
        sql.AppendLine("		    i.value as price_name, ")
        ' Items whose order_no is 17 or 18 are pulled to -1, just after the base fee. Others are
        ' shifted by 100.
        sql.AppendLine("		    case when i.order_no in (17, 18) then -1 else i.order_no + 100 end as order_no, ")
        sql.AppendLine("		    if( DDR.unit_size, format( DDR.unit_size, 0 ), '') as price_count, ")
        sql.AppendLine("		    coalesce(DDR.price, 0) as price ")
        sql.AppendLine("	    from d_denpyou_ryoukin as DDR ")
        sql.AppendLine("		    inner join item as i on i.id = 14 and DDR.ryoukin_kubun_id = i.sub_id ")
        sql.AppendLine("		    -- 2013/12/18 合計0円伝票が表示されないよう追加した ")
        sql.AppendLine("		    inner join d_denpyou_ryoukin as ddr49 ")
        sql.AppendLine("			    on DDR.denpyou_id = ddr49.denpyou_id and ddr49.ryoukin_kubun_id = 49 and ddr49.price != 0 ")
        sql.AppendLine("           inner join d_denpyou_kokyaku as ddka ")
        sql.AppendLine("               on ddr49.denpyou_id = ddka.denpyou_id and ddka.order_no = -9999 and ddka.kokyaku_code = @account_code ")
        sql.AppendLine("		where ")
        sql.AppendLine("	        -- [19]売上小計(非課税)・[29]立替小計(非課税)・[41]消費税・[49]合計金額 （および付加料金）以外 ")
        ' Besides the kinds named in the comment, kind 1 (already covered by the base-fee branch),
        ' 9 and 25 are excluded, and so is every kind from 49 up.
        sql.AppendLine("           DDR.ryoukin_kubun_id < 49 and DDR.ryoukin_kubun_id not in (1, 9, 19, 25, 29, 41, 49) and DDR.price != 0 ")
        sql.AppendLine()
        sql.AppendLine("   union all ")
        sql.AppendLine("	    -- 付加料金(非課税) ")
        sql.AppendLine("	    select  ")
        sql.AppendLine("		    ddf.denpyou_id, ")
        sql.AppendLine("		    ddf.fuka_ryoukin_kubun_id as ryoukin_kubun_id, ")
        sql.AppendLine("		    ddf.ryoukin_shubetsu_mei as price_name, ")
        ' Adding 10000 places untaxed extra fees after the regular fees, assuming item order
        ' values stay below that range.
        sql.AppendLine("		    ddf.denpyou_ryoukin_fuka_id + 10000 as order_no, ")
        sql.AppendLine("		    coalesce(format(ddf.suuryou, 0), '') as price_count, ")
        sql.AppendLine("		    ddf.kingaku as price ")
        sql.AppendLine("	    from d_denpyou_ryoukin_fuka as ddf ")
        sql.AppendLine("           inner join d_denpyou_kokyaku as ddka ")
        sql.AppendLine("               on ddf.denpyou_id = ddka.denpyou_id and ddka.order_no = -9999 and ddka.kokyaku_code = @account_code ")
        sql.AppendLine("		where ")
        sql.AppendLine("		    ddf.fuka_ryoukin_kubun_id = 2 and ddf.kingaku != 0 ")
        sql.AppendLine()
        sql.AppendLine("   union all ")
        sql.AppendLine("	    -- 伝票料金(入金) ")
        sql.AppendLine("	    select  ")
        sql.AppendLine("		    DDR.denpyou_id, ")
        sql.AppendLine("		    DDR.ryoukin_kubun_id, ")
        sql.AppendLine("		    i.value as price_name, ")
        sql.AppendLine("		    i.order_no + 100 as order_no, ")
        sql.AppendLine("		    '' as price_count, ")
        ' The price is cast to signed before abs, so a stored negative receipt is shown as a
        ' positive amount.
        sql.AppendLine("		    abs(cast(coalesce(DDR.price, 0) as signed)) price ")
        sql.AppendLine("	    from d_denpyou_ryoukin as DDR ")
        sql.AppendLine("		    inner join item as i ")
        sql.AppendLine("			    on DDR.ryoukin_kubun_id = i.sub_id and i.id = 14 ")
        sql.AppendLine("           inner join d_denpyou_kokyaku as ddka ")
        sql.AppendLine("               on DDR.denpyou_id = ddka.denpyou_id and ddka.order_no = -9999 and ddka.kokyaku_code = @account_code ")
        sql.AppendLine("	    where ")
        sql.AppendLine("	        DDR.ryoukin_kubun_id = 78 and DDR.price != 0 ")
        sql.AppendLine()
        ' The derived table reuses the alias DDR, so after this join DDR in the enclosing query
        ' refers to these unioned rows.
        sql.AppendLine("	) as DDR ")
        sql.AppendLine("		on DD.id = DDR.denpyou_id ")
        sql.AppendLine()
    End Sub

    ''' <summary>
    ''' 最も近い前回請求情報を取得するSQLコマンドを取得する
    ''' </summary>
    ''' <param name="accountCode">顧客コード</param>
    ''' <param name="beginDate">請求対象年月</param>
    ''' <returns></returns>
    ''' <remarks>作成日:2021/12/24</remarks>
    Public Shared Function GetValidatePriodQuery(accountCode As String, beginDate As Date) As MySql.Data.MySqlClient.MySqlCommand
        ' Returns the day after the end date of the latest non-deleted bill that ended strictly
        ' before beginDate, or no row if there is none. Example: bills ending on days 10 and 25
        ' with beginDate day 20 give day 11. Unlike the receipt lower bound in
        ' GetOrderChargeNonRequested, bills without detail rows are not excluded here.
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("select ")
        sql.AppendLine("	date_add( DS.end_date, INTERVAL 1 day ) as begin_date ")
        sql.AppendLine("from ")
        sql.AppendLine("	d_seikyuu DS ")
        sql.AppendLine("where ")
        sql.AppendLine("	DS.account_code = @account_code ")
        ' The strict `<` ignores a bill ending on beginDate itself.
        sql.AppendLine("	and DS.end_date < @begin_date ")
        sql.AppendLine("	and DS.sakujo_flg = 0 ")
        sql.AppendLine("order by DS.end_date desc limit 1; ")

        Dim cm As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
        cm.Parameters.AddWithValue("@account_code", accountCode)
        cm.Parameters.AddWithValue("@begin_date", beginDate)
        Return cm
    End Function

End Class
