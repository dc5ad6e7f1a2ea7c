' Builds unexecuted, parameterised MySqlCommand objects for billing: the per-slip detail lines of
' one bill, the charge, receipt, adjustment or discount total of a customer's slips in a date
' range, per-customer totals of a company's bills, and the raw bill-detail table. Each method
' writes SQL into a StringBuilder and reads the SystemInfo flags while building, so the flag
' values at call time decide which columns and joins appear. GetBillHistoryDetail also hands the
' same builder to GetCustomerInfoOfBillDetail and GetPriceOfBillDetail, which append text at fixed
' points, so the order of those calls matters. The caller supplies the connection and executes the
' command.
Option Strict On
Option Explicit On

Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities


Partial Public NotInheritable Class BillSelector


    ''' <summary>
    ''' 伝票詳細を取得します
    ''' </summary>
    ''' <param name="billId">請求ID</param>
    ''' <param name="accountCode">請求先顧客コード</param>
    ''' <returns>コマンド</returns>
    Public Shared Function GetBillHistoryDetail(billId As Integer, accountCode As String) As MySqlCommand
        ' IsNullOrEmpty makes an empty string fail the same way as Nothing, so both raise
        ' ArgumentNullException before any SQL is built.
        If String.IsNullOrEmpty(accountCode) = True Then Throw New ArgumentNullException("accountCode")

        Dim sbSql As New StringBuilder()

        ' Called before any SQL text is appended, so whatever it writes comes ahead of the select
        ' statement.
        DbModule.SetMethodAndDatabaseName(sbSql, System.Reflection.MethodBase.GetCurrentMethod())

        sbSql.AppendLine("select  ")
        sbSql.AppendLine("	-- 顧客を group_concat で結合するため、従来のクエリをサブクエリ化 ")
        sbSql.AppendLine("	WK.account_code, ")
        sbSql.AppendLine("	WK.account_name, ")
        sbSql.AppendLine("	WK.denpyou_id, ")
        sbSql.AppendLine("	WK.denpyou_code, ")
        sbSql.AppendLine("	WK.denpyou_shubetsu_id, ")
        sbSql.AppendLine("	WK.account_date, ")
        sbSql.AppendLine("	WK.update_date, ")
        sbSql.AppendLine("	WK.service_date, ")
        sbSql.AppendLine("	WK.denpyou, ")
        sbSql.AppendLine("	WK.denpyou2, ")
        sbSql.AppendLine("	WK.client_customer_name, ")
        sbSql.AppendLine("	WK.receipt_address, ")
        sbSql.AppendLine("	WK.deliver_address, ")
        sbSql.AppendLine("	WK.deliver_name, ")
        sbSql.AppendLine("	WK.receipt, ")
        sbSql.AppendLine("	WK.deliver, ")
        sbSql.AppendLine("	WK.ryoukin_count, ")
        sbSql.AppendLine("	WK.ryoukin_kubun, ")
        sbSql.AppendLine("	WK.distance, ")
        sbSql.AppendLine("	WK.prices, ")
        sbSql.AppendLine("	WK.sales, ")
        sbSql.AppendLine("	WK.seikyuu_bikou, ")

        ' Text appended here lands between the comma that ends seikyuu_bikou and the kokyaku_count
        ' column, so it must be zero or more select-list columns, each ending with a comma.
        GetCustomerInfoOfBillDetail(sbSql)

        ' Each WK row is joined below to every customer row of the slip with order_no above -1,
        ' and this counts those rows. For example, rows 0, 5 and 19 give 3, while a type 210 slip
        ' is fixed at 1.
        sbSql.AppendLine("	case when WK.denpyou_shubetsu_id = 210 then 1 else count(ddk.order_no) end as kokyaku_count, ")

        ' The three correlated subqueries order by ddt.id, so the nth line of name, unit price and
        ' count refer to the same row. A slip with no such rows gets '' instead of NULL. In SQL,
        ' '\r\n' is CR LF and '\\' is a single backslash.
        sbSql.AppendLine("	trim(coalesce((select group_concat(mt.takuhaibin_mei ORDER BY ddt.id separator '\r\n') from m_takuhaibin mt inner join d_denpyou_takuhaibin ddt on ddt.takuhaibin_id = mt.takuhaibin_id where ddt.denpyou_id = WK.denpyou_id), '')) as takuhaibin_mei, ")
        ' FORMAT(x, 0) rounds to whole units and adds thousands separators, so 1234.5 becomes
        ' '1,235'.
        sbSql.AppendLine("	trim(coalesce((select group_concat(concat('\\', format(ddt.unit_price, 0)) ORDER BY ddt.id separator '\r\n') from m_takuhaibin mt inner join d_denpyou_takuhaibin ddt on ddt.takuhaibin_id = mt.takuhaibin_id where ddt.denpyou_id = WK.denpyou_id), '')) as takuhaibin_tanka, ")
        sbSql.AppendLine("	trim(coalesce((select group_concat(ddt.count ORDER BY ddt.id separator '\r\n') from m_takuhaibin mt inner join d_denpyou_takuhaibin ddt on ddt.takuhaibin_id = mt.takuhaibin_id where ddt.denpyou_id = WK.denpyou_id), '')) as takuhaibin_count ")

        sbSql.AppendLine("from  ")
        ' WK has one row per billing-customer code and slip, so the columns from the many-row
        ' joins are combined with MAX, COUNT, SUM or group_concat.
        sbSql.AppendLine("( ")
        sbSql.AppendLine("select ")
        sbSql.AppendLine("	DDKA.kokyaku_code as account_code, ")
        sbSql.AppendLine("	coalesce(MAX(DDKA.kokyaku_mei), '') as account_name, ")
        sbSql.AppendLine("	DD.id as denpyou_id, ")
        sbSql.AppendLine("	DD.denpyou_code, ")
        sbSql.AppendLine("	DD.denpyou_shubetsu_id, ")
        sbSql.AppendLine("	date(DD.account_date) as account_date, ")
        sbSql.AppendLine("	DD.update_date as update_date, ")
        sbSql.AppendLine("	-- 月(00..12) / 日にち(00..31)")
        ' Month 3, day 5 becomes '03/05'.
        sbSql.AppendLine("	date_format(DD.account_date, '%m/%d') as service_date, ")

        ' This branch reads ddn and mr, which are joined only by the matching branch of the same
        ' flag further down. The two branches must change together, or the query names an
        ' undefined alias.
        If SystemInfo.IsVisibleDriverNameOnBillDetail = True Then
            sbSql.AppendLine("	-- 伝票番号 + 改行コード + ドライバー名 + 車番 ")
            sbSql.AppendLine("   trim( concat(DD.denpyou_code,'\r\n', coalesce(ddn.number, ''), ' ', coalesce(mr.rider_mei, '') ) ) as denpyou, ")
        Else
            sbSql.AppendLine("   -- 伝票番号 + 改行コード + 伝票種別名(料金パターン名) ")
            ' The two variants differ only when the slip has no regular-service title. This one
            ' leaves the text after the line break empty, while the other falls back to the item
            ' value for the slip type.
            If SystemInfo.IsQuaveto = True Then
                sbSql.AppendLine("   concat(DD.denpyou_code,'\r\n', coalesce(BT.title, ''), ")
            Else
                sbSql.AppendLine("   concat(DD.denpyou_code,'\r\n', coalesce(BT.title, IM4.value), ")
            End If
            ' The suffix is empty for type 210. With no title, it is the pattern name in
            ' parentheses, or nothing if that name is blank after leading full-width spaces are
            ' stripped. With a title, it is the item value in parentheses. Example: no title and
            ' pattern 'A' gives code, CRLF, item value, '(A)'.
            sbSql.AppendLine("	case when DD.denpyou_shubetsu_id = 210 THEN '' ")
            sbSql.AppendLine("   else ")
            sbSql.AppendLine("       case when coalesce(BT.title,'') = '' then  ")
            sbSql.AppendLine("           (case when trim(leading '　' from coalesce(MAX(MRK.pattern_name), '')) = '' then '' else concat( '(', coalesce(MAX(MRK.pattern_name), ''), ')' ) end) ")
            sbSql.AppendLine("       else  ")
            sbSql.AppendLine("           concat( '(', coalesce(IM4.value,''), ')' ) ")
            sbSql.AppendLine("       end ")
            sbSql.AppendLine("   end ) as denpyou, ")
        End If

        sbSql.AppendLine("	-- 伝票番号 + 改行コード + 料金パターン名 or 請求備考 ")
        ' The text after the line break falls back from the title to the billing remark, then to
        ' ''.
        sbSql.AppendLine("	concat(DD.denpyou_code,'\r\n', coalesce(BT.title, DD.seikyuu_bikou, '')) as denpyou2, ")
        ' The requester join is a left join, so a slip without that row gets NULL here: MySQL
        ' concat returns NULL when any argument is NULL.
        sbSql.AppendLine("	concat(MAX(DDKC.kokyaku_mei), '様') as client_customer_name, ")
        sbSql.AppendLine("	-- 荷受先顧客名 + 改行コード + 荷受先住所")
        sbSql.AppendLine("	case when DD.denpyou_shubetsu_id = 210 THEN ''  ")
        sbSql.AppendLine("	    else ")
        sbSql.AppendLine("	    concat( ")
        sbSql.AppendLine("		    TRIM( concat( coalesce(MAX(DDK0.kokyaku_mei), ''),  ' ', coalesce(MAX(DDK0.shiten_mei), ''),  ' ', coalesce(MAX(DDK0.busho_mei), '') ) ), ")
        sbSql.AppendLine("		    '\r\n', ")
        sbSql.AppendLine("		    coalesce(MAX(DDK0.juusho2), ''), ")
        sbSql.AppendLine("		    coalesce(MAX(DDK0.juusho3), '')  ")
        sbSql.AppendLine("	    ) END as receipt, ")
        sbSql.AppendLine("	case when DD.denpyou_shubetsu_id = 210 then ''  ")
        sbSql.AppendLine("	    else concat(coalesce(MAX(DDK0.juusho2),  ''), coalesce(MAX(DDK0.juusho3),  '')) END as receipt_address, ")
        sbSql.AppendLine("	-- 荷届先顧客名 + 改行コード + 荷届先住所")
        sbSql.AppendLine("	case when DD.denpyou_shubetsu_id = 210 THEN ''  ")
        sbSql.AppendLine("	    else ")
        sbSql.AppendLine("	    concat( ")
        sbSql.AppendLine("		    TRIM( concat( coalesce(MAX(DDK19.kokyaku_mei), ''), ' ', coalesce(MAX(DDK19.shiten_mei), ''), ' ', coalesce(MAX(DDK19.busho_mei), '') ) ), ")
        sbSql.AppendLine("		    '\r\n', ")
        sbSql.AppendLine("		    coalesce(MAX(DDK19.juusho2), ''), ")
        sbSql.AppendLine("		    coalesce(MAX(DDK19.juusho3), '')  ")
        sbSql.AppendLine("	    ) END as deliver, ")
        sbSql.AppendLine("	case when DD.denpyou_shubetsu_id = 210 then '' ")
        sbSql.AppendLine("       else concat(coalesce(MAX(DDK19.juusho2), ''), coalesce(MAX(DDK19.juusho3), '')) END as deliver_address, ")
        sbSql.AppendLine("	case when DD.denpyou_shubetsu_id = 210 then '' else coalesce(MAX(DDK19.kokyaku_mei), '') end as deliver_name, ")
        ' COUNT skips NULL ids, so a slip with no price rows counts 0.
        sbSql.AppendLine("	COUNT(DDR.ryoukin_kubun_id) as ryoukin_count, ")
        sbSql.AppendLine("	-- 料金区分名が連結された文字列（区切り文字は改行コード）")
        ' For titles with teikibin_shubetu_id 110 or 111, '常駐便' in each price name is replaced by
        ' '定期便'. ryoukin_kubun, distance and prices all sort by DDR.order_no, so their lines line
        ' up; a different order in one would misalign the printed columns.
        sbSql.AppendLine("	group_concat(coalesce(case when BT.teikibin_shubetu_id in (110, 111) then replace(DDR.price_name, '常駐便', '定期便') else DDR.price_name end, '') ")
        sbSql.AppendLine("		order by DDR.order_no ASC SEPARATOR '\r\n') as ryoukin_kubun, ")
        sbSql.AppendLine("	-- 数量が連結された文字列（区切り文字は改行コード）")
        sbSql.AppendLine("	group_concat(DDR.price_count ")
        sbSql.AppendLine("		order by DDR.order_no ASC SEPARATOR '\r\n') as distance, ")
        sbSql.AppendLine("	-- 料金が連結された文字列（区切り文字は改行コード）")
        sbSql.AppendLine("	group_concat(CONCAT('\\',FORMAT(DDR.price, 0)) ")
        sbSql.AppendLine("		order by DDR.order_no ASC SEPARATOR '\r\n') as prices, ")
        sbSql.AppendLine("	-- 2013/11/26 追加：料金がまったく設定されてない伝票調査用 ")
        sbSql.AppendLine("	-- inner join にすればいいと思うが、今更クエリを変えてデグりたくないためフラグを設けた ")
        ' With prices 0 and 0, the flag is 0+0+0 = 0. With no price rows, SUM gives NULL. Either
        ' way, the outer join condition on WK.has_price is not true and the slip is dropped.
        sbSql.AppendLine("	(sum(DDR.price)  + avg(DDR.price) + max(DDR.price)) != 0 as has_price, ")
        sbSql.AppendLine("	-- 売上合計を取得 ")
        ' Only price rows with a kubun id below 19 count. Rows (kubun 1: 1000), (kubun 5: 200),
        ' (kubun 19: 1200) give 1200.
        sbSql.AppendLine("	sum(case when DDR.ryoukin_kubun_id < 19 then DDR.price else 0 end) as sales, ")

        ' The remark column has three forms. In the Quaveto form, the vehicle numbers, the packing
        ' name with its count (defaulting to '1') for receipt and delivery, and then the stored
        ' remark are joined by LF alone, not by the CRLF the other columns use.
        If SystemInfo.IsVisibleDriverNameOnBillDetail = True Then
            sbSql.AppendLine("		DD.seikyuu_bikou ")
        ElseIf SystemInfo.IsQuaveto = True Then
            sbSql.AppendLine("       trim( ")
            sbSql.AppendLine("           concat( ")
            sbSql.AppendLine("               case when (ddn.number  is not null && ddn.number  != '') then concat(ddn.number,  '\n') else '' end, ")
            sbSql.AppendLine("               case when (ddn.number2 is not null && ddn.number2 != '') then concat(ddn.number2, '\n') else '' end, ")
            sbSql.AppendLine("               case when (mp.packing_name is not null && mp.packing_name != '')       then concat(mp.packing_name,    'x', coalesce(ddkp.packing_count,    '1'), '\n') else '' end, ")
            sbSql.AppendLine("               case when (mp_19.packing_name is not null && mp_19.packing_name != '') then concat(mp_19.packing_name, 'x', coalesce(ddkp_19.packing_count, '1'), '\n') else '' end, ")
            sbSql.AppendLine("               coalesce( DD.seikyuu_bikou, '' ) ")
            sbSql.AppendLine("           ) ")
            sbSql.AppendLine("       ) as seikyuu_bikou ")
        Else
            sbSql.AppendLine("		DD.seikyuu_bikou ")
        End If
        ' The blank line keeps the last select column apart from the from keyword in the built
        ' text.
        sbSql.AppendLine()

        ' Putting the bill id in the join condition means only slips linked to this one bill enter
        ' the query.
        sbSql.AppendLine("from d_seikyuu as DS ")
        sbSql.AppendLine("   inner join d_seikyuu_to_denpyou as DSD ")
        sbSql.AppendLine("	    on  DS.id = DSD.seikyuu_id ")
        sbSql.AppendLine("	    and DS.id = @seikyuu_id ")
        sbSql.AppendLine()
        sbSql.AppendLine("   -- 伝票 ")
        sbSql.AppendLine("   inner join d_denpyou as DD ")
        sbSql.AppendLine("	    on  DSD.denpyou_id = DD.id ")
        ' Only listed slip types that are not deleted and have parent_id of zero or less are kept.
        sbSql.AppendLine("	    and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150, 210) ")
        sbSql.AppendLine("	    and DD.parent_id <= 0 ")
        sbSql.AppendLine("	    and DD.sakujo_flg = 0 ")
        sbSql.AppendLine()
        sbSql.AppendLine("   -- 伝票顧客(請求先) ")
        ' The billing-customer and requester rows are left joins, so a slip may lack them. The
        ' receipt (0) and delivery (19) rows below are inner joins, so a slip missing either one
        ' is dropped entirely.
        sbSql.AppendLine("   left join d_denpyou_kokyaku as DDKA ")
        sbSql.AppendLine("	    on DD.id = DDKA.denpyou_id ")
        sbSql.AppendLine("	    and DDKA.order_no = -9999 ")
        sbSql.AppendLine("   -- 伝票顧客(依頼主) ")
        sbSql.AppendLine("   left join d_denpyou_kokyaku as DDKC ")
        sbSql.AppendLine("	    on DD.id = DDKC.denpyou_id ")
        sbSql.AppendLine("	    and DDKC.order_no = -1 ")
        sbSql.AppendLine("   -- 伝票顧客(荷受先) ")
        sbSql.AppendLine("   inner join d_denpyou_kokyaku as DDK0 ")
        sbSql.AppendLine("	    on DD.id = DDK0.denpyou_id ")
        sbSql.AppendLine("	    and DDK0.order_no = 0 ")
        sbSql.AppendLine("   -- 伝票顧客(荷届先) ")
        sbSql.AppendLine("   inner join d_denpyou_kokyaku as DDK19 ")
        sbSql.AppendLine("	    on DD.id = DDK19.denpyou_id ")
        sbSql.AppendLine("	    and DDK19.order_no = 19 ")

        ' These joins must match the select-list branches above under the same flag order:
        ' driver-name first, then Quaveto. In the remaining case the select list references none
        ' of these aliases, so nothing is joined.
        If SystemInfo.IsVisibleDriverNameOnBillDetail = True Then
            sbSql.AppendLine("	-- ドライバー")
            sbSql.AppendLine("	left join d_denpyou_rider as ddr ")
            sbSql.AppendLine("		on DD.id = ddr.denpyou_id and ddr.rider_order_no = 1 ")
            sbSql.AppendLine("	left join m_rider as mr ")
            sbSql.AppendLine("		on mr.id = ddr.rider_id ")
            sbSql.AppendLine("	-- 車番")
            sbSql.AppendLine("	left join d_denpyou_number as ddn ")
            sbSql.AppendLine("		on DD.id = ddn.denpyou_id ")
        ElseIf SystemInfo.IsQuaveto = True Then
            sbSql.AppendLine("	-- 車番")
            sbSql.AppendLine("	left join d_denpyou_number as ddn ")
            sbSql.AppendLine("		on DD.id = ddn.denpyou_id ")
            sbSql.AppendLine("	-- 荷物(荷受先)")
            sbSql.AppendLine("	left join d_denpyou_kokyaku_packing as ddkp ")
            ' Packing rows are tied to the same customer and order_no as the receipt (0) or
            ' delivery (19) row, so each side shows only its own packing.
            sbSql.AppendLine("		on DD.id = ddkp.denpyou_id and ddkp.order_no = 0 and ddkp.kokyaku_id = DDK0.kokyaku_id ")
            sbSql.AppendLine("	left join m_packing as mp ")
            sbSql.AppendLine("		on mp.packing_id = ddkp.packing_id ")
            sbSql.AppendLine("	-- 荷物(荷届先)")
            sbSql.AppendLine("	left join d_denpyou_kokyaku_packing as ddkp_19 ")
            sbSql.AppendLine("		on DD.id = ddkp_19.denpyou_id and ddkp_19.order_no = 19 and ddkp_19.kokyaku_id = DDK19.kokyaku_id ")
            sbSql.AppendLine("	left join m_packing as mp_19 ")
            sbSql.AppendLine("		on mp_19.packing_id = ddkp_19.packing_id ")
        End If

        ' Text appended here sits in the FROM list after the optional joins, so it must be
        ' complete join clauses. The DDR alias used throughout the select list is not joined in
        ' this method's own text.
        GetPriceOfBillDetail(sbSql)

        sbSql.AppendLine("   -- 料金基本マスタ(重複データ除く) ")
        ' distinct collapses repeated pattern rows so that the join does not multiply price rows,
        ' which would inflate COUNT and SUM.
        sbSql.AppendLine("   left join (select distinct pattern_id, pattern_name from m_ryoukin_kihon) as MRK ")
        sbSql.AppendLine("	    on DD.pattern_id = MRK.pattern_id ")
        sbSql.AppendLine("   -- アイテム(伝票種別ID) ")
        ' Item rows with id 4 are keyed to the slip type through sub_id. They supply the fallback
        ' label used in the denpyou column.
        sbSql.AppendLine("   left join item as IM4 ")
        sbSql.AppendLine("	    on IM4.id = 4 ")
        sbSql.AppendLine("	    and DD.denpyou_shubetsu_id = IM4.sub_id ")
        sbSql.AppendLine("   -- 定期便 ")
        sbSql.AppendLine("   left join b_teikibin BT ")
        sbSql.AppendLine("	    on BT.id = DD.teikibin_id ")
        ' order by null tells MySQL not to sort the grouped rows here, because the outer query
        ' sets the final order.
        sbSql.AppendLine("group by DDKA.kokyaku_code, DD.id order by null")
        sbSql.AppendLine(") as WK ")
        ' This join fans each WK row out once per customer row with order_no of 0 or more, only so
        ' that kokyaku_count can count them. WK.has_price in the same condition removes slips
        ' without prices.
        sbSql.AppendLine("inner join d_denpyou_kokyaku as ddk ")
        sbSql.AppendLine("	on WK.denpyou_id = ddk.denpyou_id ")
        sbSql.AppendLine("	and ddk.order_no > -1 ")
        sbSql.AppendLine("	and WK.has_price ")
        ' Grouping again by the WK key collapses the fan-out back to one row per slip.
        sbSql.AppendLine("group by ")
        sbSql.AppendLine("	WK.account_code, ")
        sbSql.AppendLine("	WK.denpyou_id ")
        sbSql.AppendLine("order by ")
        sbSql.AppendLine("	WK.account_date asc, WK.denpyou_code asc ")

        Dim result As New MySqlCommand(sbSql.ToString())
        ' This is the only value the built SQL reads, as the bill id in the first join.
        result.Parameters.AddWithValue("@seikyuu_id", billId)
        result.Parameters.AddWithValue("@account_code", accountCode)

        ' The timeout is 600 seconds, well above the library default, because of the nested
        ' grouping and correlated subqueries.
        result.CommandTimeout = 600

        Return result
    End Function

    ''' <summary>
    ''' 伝票料金見出し行を取得します
    ''' </summary>
    Public Shared Function GetBillDetailCharge(beginDate As Date, endDate As Date, accountCode As String, types As GetOrderChargeTypes) As MySqlCommand
        ' Sums one kind of price for the billing customer's slips in a date range. types chooses
        ' the price kubun, the slip type and whether slips already on a bill are excluded.
        Dim sbSql As New StringBuilder()

        DbModule.SetMethodAndDatabaseName(sbSql, System.Reflection.MethodBase.GetCurrentMethod())

        sbSql.AppendLine("select ")
        sbSql.AppendLine("	WK.account_code, ")
        sbSql.AppendLine("	sum(WK.price) as price ")
        sbSql.AppendLine("from ( ")
        sbSql.AppendLine("   select ")
        sbSql.AppendLine("   	DD.id as denpyou_id, ")
        sbSql.AppendLine("   	DD.denpyou_code, ")
        sbSql.AppendLine("   	ddk.kokyaku_id as account_id, ")
        sbSql.AppendLine("   	DD.shiharai_houhou_id, ")
        sbSql.AppendLine("   	DDR.price, ")
        sbSql.AppendLine("   	ddk.kokyaku_code as account_code ")
        sbSql.AppendLine("   -- 伝票 ")
        sbSql.AppendLine("   from d_denpyou as DD ")
        sbSql.AppendLine("   -- 顧客マスタ ")
        sbSql.AppendLine("   inner join d_denpyou_kokyaku as ddk ")
        sbSql.AppendLine("   	on DD.id = ddk.denpyou_id ")
        ' Only the billing-customer row (-9999) of each slip is matched, so each slip joins at
        ' most once for a given code.
        sbSql.AppendLine("   	and ddk.kokyaku_code = @account_code ")
        sbSql.AppendLine("   	and ddk.order_no = -9999 ")

        ' For receipts, the start of the range is the earlier of @begin_date and the day after the
        ' latest end date of the customer's bills. If no bill qualifies, the subquery is NULL and
        ' coalesce turns the expression into least(@begin_date, @begin_date).
        If types = GetOrderChargeTypes.ReceiptMoney Then
            sbSql.AppendLine("   	and DD.account_date between ")
            sbSql.AppendLine()
            sbSql.AppendLine("   		-- ここでの条件は「最後の請求期間終了日」と「今回請求期間開始日」を比較し、")
            sbSql.AppendLine("   		-- 請求開始日が先であれば、それを開始日として between 検索するというもの ")
            sbSql.AppendLine("   		-- なんでこんなめんどい処理をしてるかというと、 ")
            sbSql.AppendLine("   		-- 1. 最後の請求日(例 3/31)と今回の請求開始日(例 5/1)が離れている場合、入金を取りこぼす恐れがある ")
            sbSql.AppendLine("   		-- 2. 最後の請求日(例 5/31)以前に、請求書から漏れた入金伝票(例 5/15)が存在した場合、取りこぼす恐れがある ")
            sbSql.AppendLine("          least( -- least は引数のうち最小値を返す ")
            sbSql.AppendLine("   		    coalesce( ")
            sbSql.AppendLine("   		        (select  ")
            ' DATE() drops the time before one day is added, so the range starts at midnight of
            ' the following day.
            sbSql.AppendLine("   		            ADDDATE( DATE(MAX( DS.end_date ) ), INTERVAL 1 DAY ) as end_date ")
            sbSql.AppendLine("   		        from  ")
            sbSql.AppendLine("   		            d_seikyuu DS ")
            sbSql.AppendLine("   		        where ")
            sbSql.AppendLine("   		            DS.account_code = @account_code and ")
            sbSql.AppendLine("                      -- 2015/06/02 空請求対策(空請求の場合、請求詳細テーブルが作られない) ")
            ' Only bills with a detail row count as the previous bill.
            sbSql.AppendLine("                      DS.id in (select dsd.id from d_seikyuu_detail dsd where dsd.id = DS.id) and ")
            sbSql.AppendLine("   		            DS.sakujo_flg = 0 ), @begin_date ), ")
            sbSql.AppendLine("   		        @begin_date ")
            sbSql.AppendLine("   		) ")
            sbSql.AppendLine("          and @end_date ")
            sbSql.AppendLine()
        Else
            sbSql.AppendLine("   	and DD.account_date between @begin_date and @end_date ")
        End If

        sbSql.AppendLine("   -- 伝票料金 ")
        sbSql.AppendLine("   inner join d_denpyou_ryoukin as DDR ")
        sbSql.AppendLine("   	on DD.id = DDR.denpyou_id ")


        ' With UseReceiptAdjustment, kubun 74 and 77 are left out of receipts and reported as
        ' adjustments instead. Without it, receipts cover 71 through 77 and the adjustment
        ' condition is 'and 0', which never matches, so the adjustment query returns no row.
        If SystemInfo.UseReceiptAdjustment = True Then
            Select Case types
                Case GetOrderChargeTypes.Charge
                    sbSql.AppendLine("   	-- 合計料金 ")
                    sbSql.AppendLine("   	and DDR.ryoukin_kubun_id = 49 ")
                Case GetOrderChargeTypes.ReceiptMoney
                    sbSql.AppendLine("   	-- 入金 ")
                    sbSql.AppendLine("   	and DDR.ryoukin_kubun_id in (71, 72, 73, 75, 76) ")
                Case GetOrderChargeTypes.Adjustment
                    sbSql.AppendLine("   	-- 調整額 ")
                    sbSql.AppendLine("   	and DDR.ryoukin_kubun_id in (74, 77) ")
                Case GetOrderChargeTypes.Discount
                    sbSql.AppendLine("   	-- 出精値引額 ")
                    sbSql.AppendLine("   	and DDR.ryoukin_kubun_id = 81 ")
            End Select
        Else
            Select Case types
                Case GetOrderChargeTypes.Charge
                    sbSql.AppendLine("   	-- 合計料金 ")
                    sbSql.AppendLine("   	and DDR.ryoukin_kubun_id = 49 ")
                Case GetOrderChargeTypes.ReceiptMoney
                    sbSql.AppendLine("   	-- 入金 ")
                    sbSql.AppendLine("   	and DDR.ryoukin_kubun_id between 71 and 77 ")
                Case GetOrderChargeTypes.Adjustment
                    sbSql.AppendLine("   	-- 調整額 ")
                    sbSql.AppendLine("   	and 0 ")
                Case GetOrderChargeTypes.Discount
                    sbSql.AppendLine("   	-- 出精値引額 ")
                    sbSql.AppendLine("   	and DDR.ryoukin_kubun_id = 81 ")
            End Select
        End If

        ' Every type shares this filter: no parent (parent_id of zero or less) and not deleted.
        sbSql.AppendLine("where DD.parent_id <= 0 and DD.sakujo_flg = 0 ")
        Select Case types
            Case GetOrderChargeTypes.Charge
                sbSql.AppendLine("   -- 合計料金 ")
                sbSql.AppendLine("   and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) ")
            Case GetOrderChargeTypes.ReceiptMoney, GetOrderChargeTypes.Adjustment
                sbSql.AppendLine("   -- 入金, 調整額 ")
                sbSql.AppendLine("   and DD.denpyou_shubetsu_id = 210 ")
            Case GetOrderChargeTypes.Discount
                sbSql.AppendLine("   -- 出精値引額 ")
                sbSql.AppendLine("   and DD.denpyou_shubetsu_id = 200 ")
        End Select

        ' All four types require status 60.
        sbSql.AppendLine("   and DD.denpyou_status = 60 ")

        ' Only the charge total is limited to payment methods 2 and 3.
        Select Case types
            Case GetOrderChargeTypes.Charge
                sbSql.AppendLine("   -- 合計料金 ")
                sbSql.AppendLine("   and DD.shiharai_houhou_id in (2, 3) ")
        End Select

        ' Every type except discount skips slips already linked to a bill that is not deleted. A
        ' slip linked only to a deleted bill counts again.
        Select Case types
            Case GetOrderChargeTypes.Discount
                ' 出精値引は紐づけされてても表示する
            Case Else
                sbSql.AppendLine("   -- 請求to伝票に存在しない伝票ID ")
                sbSql.AppendLine("   and not exists ( ")
                sbSql.AppendLine("   	select * from d_seikyuu_to_denpyou as DSD ")
                sbSql.AppendLine("   	inner join d_seikyuu as DS ")
                sbSql.AppendLine("   	on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 ")
                sbSql.AppendLine("   	where DD.id = DSD.denpyou_id ")
                sbSql.AppendLine("   ) ")
        End Select


        sbSql.AppendLine(") as WK ")
        ' Every inner row carries the same @account_code, so the result is one row, or none when
        ' nothing matches.
        sbSql.AppendLine("group by WK.account_code ")

        Dim result As New MySqlCommand(sbSql.ToString())

        ' beginDate and endDate are already Date values, so Convert.ToDateTime returns them
        ' unchanged. BETWEEN includes both bounds.
        result.Parameters.AddWithValue("@begin_date", Convert.ToDateTime(beginDate))
        result.Parameters.AddWithValue("@end_date", Convert.ToDateTime(endDate))
        result.Parameters.AddWithValue("@account_code", accountCode)

        Return result

    End Function

    ''' <summary>
    ''' Totals the price rows with kubun 19, 29 and 42 over unbilled slips of the charge types. Each
    ''' left join adds NULL when a slip lacks that kubun, and coalesce turns it into 0. Unlike the
    ''' other methods, no method or database header is written first.
    ''' </summary>
    Public Shared Function GetBillDetailCharge(beginDate As Date, endDate As Date, accountCode As String) As MySqlCommand

        Dim sbSql As New StringBuilder()

        sbSql.AppendLine("select ")
        sbSql.AppendLine("   	sum(coalesce(ddr19.price, 0)) as sales, ")
        sbSql.AppendLine("   	sum(coalesce(ddr29.price, 0)) as advance, ")
        sbSql.AppendLine("   	sum(coalesce(ddr42.price, 0)) as discount ")
        sbSql.AppendLine("   -- 伝票  ")
        sbSql.AppendLine("   from d_denpyou as dd ")
        sbSql.AppendLine("   -- 顧客マスタ ")
        sbSql.AppendLine("   inner join d_denpyou_kokyaku as ddk ")
        sbSql.AppendLine("   	on dd.id = ddk.denpyou_id ")
        ' Because this is an inner join, placing the date filter in the join condition filters the
        ' same way a where clause would.
        sbSql.AppendLine("   	and dd.account_date between @begin_date and @end_date ")
        sbSql.AppendLine("   	and ddk.kokyaku_code = @account_code ")
        sbSql.AppendLine("   	and ddk.order_no = -9999 ")
        sbSql.AppendLine("   -- 伝票料金(売上合計) ")
        sbSql.AppendLine("   left join d_denpyou_ryoukin as ddr19 ")
        sbSql.AppendLine("   	on dd.id = ddr19.denpyou_id and ddr19.ryoukin_kubun_id = 19 ")
        sbSql.AppendLine("   -- 伝票料金(立替合計) ")
        sbSql.AppendLine("   left join d_denpyou_ryoukin as ddr29 ")
        sbSql.AppendLine("   	on dd.id = ddr29.denpyou_id and ddr29.ryoukin_kubun_id = 29 ")
        sbSql.AppendLine("   -- 伝票料金(値引) ")
        sbSql.AppendLine("   left join d_denpyou_ryoukin as ddr42 ")
        sbSql.AppendLine("   	on dd.id = ddr42.denpyou_id and ddr42.ryoukin_kubun_id = 42 ")
        sbSql.AppendLine("where dd.parent_id <= 0 and dd.sakujo_flg = 0 ")
        sbSql.AppendLine("   -- 合計料金 ")
        sbSql.AppendLine("   and dd.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) ")
        sbSql.AppendLine("   and dd.denpyou_status = 60 ")
        sbSql.AppendLine("   -- 合計料金 ")
        sbSql.AppendLine("   and dd.shiharai_houhou_id in (2, 3) ")
        sbSql.AppendLine("   -- 請求to伝票に存在しない伝票ID ")
        sbSql.AppendLine("   and not exists ( ")
        sbSql.AppendLine("   	select * from d_seikyuu_to_denpyou as dsd ")
        sbSql.AppendLine("   	inner join d_seikyuu as ds ")
        sbSql.AppendLine("   	on dsd.seikyuu_id = ds.id and ds.sakujo_flg = 0 ")
        sbSql.AppendLine("   	where dd.id = dsd.denpyou_id ")
        sbSql.AppendLine("   ) ")
        ' Grouping by the single matched code gives at most one row.
        sbSql.AppendLine("group by ddk.kokyaku_code; ")

        Dim result As New MySqlCommand(sbSql.ToString())

        result.Parameters.AddWithValue("@begin_date", Convert.ToDateTime(beginDate))
        result.Parameters.AddWithValue("@end_date", Convert.ToDateTime(endDate))
        result.Parameters.AddWithValue("@account_code", accountCode)

        Return result

    End Function

    ''' <summary>
    ''' Sums present_charge from bill details per customer of one company, optionally limited by
    ''' bill end date. Bills marked deleted are excluded.
    ''' </summary>
    Public Shared Function GetBillingCompanyTotal(companyCode As String, beginDate As Date?, endDate As Date?) As MySqlCommand

        Dim sbSql As New StringBuilder()

        DbModule.SetMethodAndDatabaseName(sbSql, System.Reflection.MethodBase.GetCurrentMethod())

        sbSql.AppendLine("select ")
        sbSql.AppendLine("	mk.kokyaku_code as kokyaku_code, ")
        sbSql.AppendLine("	concat( max(mk.kokyaku_mei), ' ', ")
        sbSql.AppendLine("		coalesce( max(mk.shiten_mei), '' ) , ' ', ")
        sbSql.AppendLine("		coalesce( max(mk.busho_mei), '' ) ")
        sbSql.AppendLine("	) as kokyaku_mei , ")
        sbSql.AppendLine("	sum( dsd.present_charge ) as present_charge ")
        sbSql.AppendLine()
        sbSql.AppendLine("from ")
        sbSql.AppendLine("	m_kokyaku mk ")
        sbSql.AppendLine("	inner join d_seikyuu ds ")
        ' The company filter sits in the first join, so customers of other companies never reach
        ' the sum.
        sbSql.AppendLine("		on  mk.kaisha_code = @kaisha_code and mk.kokyaku_code = ds.account_code and ds.sakujo_flg = 0 ")
        sbSql.AppendLine("	inner join d_seikyuu_detail dsd ")
        sbSql.AppendLine("		on  ds.id = dsd.id ")
        ' Each bound is added to both the SQL text and the parameters only when it has a value.
        ' These two places must stay in step, or the command names a parameter that is never
        ' supplied.
        If beginDate.HasValue = True Then
            sbSql.AppendLine("		and ds.end_date >= @begin_date ")
        End If
        If endDate.HasValue = True Then
            sbSql.AppendLine("		and ds.end_date <= @end_date ")
        End If
        sbSql.AppendLine()
        sbSql.AppendLine("group by kokyaku_code,  kokyaku_mei ")
        sbSql.AppendLine("order by kokyaku_code ")

        Dim result As New MySqlCommand(sbSql.ToString)

        result.Parameters.AddWithValue("kaisha_code", companyCode)

        If beginDate.HasValue = True Then
            result.Parameters.AddWithValue("begin_date", beginDate)
        End If
        If endDate.HasValue = True Then
            ' The upper bound is passed through DateEnd, while begin_date is passed as given.
            result.Parameters.AddWithValue("end_date", endDate.DateEnd)
        End If

        Return result

    End Function

    ''' <summary>
    ''' Returns every column of every row in d_seikyuu_detail, with no filter and no parameters.
    ''' </summary>
    Public Shared Function GetBillingDetail() As MySqlCommand

        Dim sbSql As New StringBuilder()

        DbModule.SetMethodAndDatabaseName(sbSql, System.Reflection.MethodBase.GetCurrentMethod())

        sbSql.AppendLine("select ")
        sbSql.AppendLine("   d.* ")
        sbSql.AppendLine("from ")
        sbSql.AppendLine("	d_seikyuu_detail d; ")

        Dim result As New MySqlCommand(sbSql.ToString)

        Return result
    End Function

End Class
