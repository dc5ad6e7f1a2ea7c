' Builds MySQL commands for billing. One lists each monthly-payment slip of a customer that is not
' yet tied to a live bill, folding its price lines, addresses and parcel lines into
' newline-separated text; the other lists that customer's bills that still carry a balance. Both
' methods write SQL text into a StringBuilder, bind their inputs as parameters and return the
' command unexecuted with no connection set, so the caller must attach a connection and run it.
' GetBillDetail nests three query levels (per price row, per slip, then per slip again after
' joining its customer rows), and its text varies with two SystemInfo flags and the optional slip
' id.
Option Strict On
Option Explicit On

Imports Belmeren.Database
Imports MySql.Data.MySqlClient
Imports System.Text
Imports Belmeren.dss.Forms2

Partial Public NotInheritable Class BillSelector

    ''' <summary>
    ''' Private constructor, so the type cannot be instantiated from outside; its shown members are
    ''' Shared and are called through the class name.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' 請求処理。請求詳細情報を取得する
    ''' </summary>
    ''' <param name="beginDate">計算対象(開始)</param>
    ''' <param name="endDate">計算対象(終了)</param>
    ''' <param name="accountCode">顧客コード(実際のカラムは customer_code だが、その顧客のみ取得する場合、引数は顧客コードとする)</param>
    Public Shared Function GetBillDetail(ByVal beginDate As Date, ByVal endDate As Date, ByVal accountCode As String, Optional ByVal orderId As Integer = 0) As MySqlCommand

        Dim strSQL As New StringBuilder

        ' Receives the builder before any SQL is written, so whatever it adds comes ahead of the
        ' select keyword.
        DbModule.SetMethodAndDatabaseName(strSQL, System.Reflection.MethodBase.GetCurrentMethod)
        ' Outermost level: regroups per account and slip after joining the slip's customer rows,
        ' which repeats each slip row once per customer row; every plain column is therefore
        ' wrapped in MAX to collapse the identical copies back to one value.
        strSQL.AppendLine("select  ")
        strSQL.AppendLine("	-- 顧客を group_concat で結合するため、従来のクエリをサブクエリ化 ")
        strSQL.AppendLine("	WK.account_code, ")
        strSQL.AppendLine("	MAX(WK.account_name) as account_name, ")
        strSQL.AppendLine("	WK.denpyou_id, ")
        strSQL.AppendLine("    MAX(WK.denpyou_code)                         AS denpyou_code, ")
        strSQL.AppendLine("    MAX(WK.denpyou_shubetsu_id)                  AS denpyou_shubetsu_id, ")
        strSQL.AppendLine("    MAX(WK.account_date)                         AS account_date, ")
        strSQL.AppendLine("    MAX(WK.update_date)                          AS update_date, ")
        strSQL.AppendLine("    MAX(WK.service_date)                         AS service_date, ")
        strSQL.AppendLine("    MAX(WK.denpyou)                              AS denpyou, ")
        strSQL.AppendLine("    MAX(WK.denpyou2)                             AS denpyou2, ")
        strSQL.AppendLine("    MAX(WK.client_customer_name)                 AS client_customer_name, ")
        strSQL.AppendLine("    MAX(WK.receipt_address)                      AS receipt_address, ")
        strSQL.AppendLine("    MAX(WK.deliver_address)                      AS deliver_address, ")
        strSQL.AppendLine("    MAX(WK.receipt)                              AS receipt, ")
        strSQL.AppendLine("    MAX(WK.deliver_name)                         AS deliver_name, ")
        strSQL.AppendLine("    MAX(WK.deliver)                              AS deliver, ")
        strSQL.AppendLine("    MAX(WK.ryoukin_count)                        AS ryoukin_count, ")
        strSQL.AppendLine("    MAX(WK.ryoukin_kubun_id)                     AS ryoukin_kubun_id, ")
        strSQL.AppendLine("    MAX(WK.ryoukin_kubun)                        AS ryoukin_kubun, ")
        strSQL.AppendLine("    MAX(WK.distance)                             AS distance, ")
        strSQL.AppendLine("    MAX(WK.prices)                               AS prices, ")
        strSQL.AppendLine("    MAX(WK.sales)                                AS sales, ")
        strSQL.AppendLine("    MAX(WK.seikyuu_bikou)                        AS seikyuu_bikou, ")
        ' Inserts further select columns here, between two comma-terminated columns, so anything
        ' it appends must also end with a comma.
        GetCustomerInfoOfBillDetail(strSQL)
        ' Counts the slip's customer rows with order_no of 0 or more from the join below; type 210
        ' is forced to 1. For example, a slip with only a receipt row (0) and a delivery row (19)
        ' gives 2.
        strSQL.AppendLine("	case when MAX(WK.denpyou_shubetsu_id) = 210 then 1 else count(ddk.order_no) end as kokyaku_count, ")
        ' The three parcel columns run the same join for the slip, ordered by ddt.id with CRLF
        ' separators, so line n of name, unit price and count describe the same entry; coalesce
        ' and trim turn a slip with none into ''. A unit price of 1200 shows as \1,200.
        strSQL.AppendLine("	trim(coalesce((select group_concat(mt.takuhaibin_mei ORDER BY ddt.id separator '\r\n') from m_takuhaibin mt inner join d_denpyou_takuhaibin ddt on ddt.takuhaibin_id = mt.takuhaibin_id where ddt.denpyou_id = WK.denpyou_id), '')) as takuhaibin_mei, ")
        strSQL.AppendLine("	trim(coalesce((select group_concat(concat('\\', format(ddt.unit_price, 0)) ORDER BY ddt.id separator '\r\n') from m_takuhaibin mt inner join d_denpyou_takuhaibin ddt on ddt.takuhaibin_id = mt.takuhaibin_id where ddt.denpyou_id = WK.denpyou_id), '')) as takuhaibin_tanka, ")
        strSQL.AppendLine("	trim(coalesce((select group_concat(ddt.count ORDER BY ddt.id separator '\r\n') from m_takuhaibin mt inner join d_denpyou_takuhaibin ddt on ddt.takuhaibin_id = mt.takuhaibin_id where ddt.denpyou_id = WK.denpyou_id), '')) as takuhaibin_count ")
        strSQL.AppendLine("from  ")
        strSQL.AppendLine("( ")
        ' Middle level: one row per account and slip, turning the per-price-row rows below into
        ' CRLF-separated lists.
        strSQL.AppendLine("select ")
        strSQL.AppendLine("	WK.account_code, ")
        strSQL.AppendLine("	MAX(coalesce(WK.kokyaku_mei, '')) as account_name, ")
        strSQL.AppendLine("	WK.denpyou_id, ")
        strSQL.AppendLine("	WK.denpyou_code, ")
        strSQL.AppendLine("	WK.denpyou_shubetsu_id, ")
        strSQL.AppendLine("	WK.account_date, ")
        strSQL.AppendLine("	WK.update_date, ")
        strSQL.AppendLine("	-- 月(00..12) / 日にち(00..31)")
        ' Gives the month and day only, zero-padded, with the year dropped.
        strSQL.AppendLine("	date_format(WK.account_date, '%m/%d') as service_date, ")
        ' This flag takes precedence over IsQuaveto, in the same way at the driver columns and the
        ' driver joins further down. driver_and_number exists only when this branch is taken.
        If SystemInfo.IsVisibleDriverNameOnBillDetail = True Then
            strSQL.AppendLine("	-- 伝票番号 + 改行コード + ドライバー名 + 車番 ")
            ' Second line is the driver_and_number value built in the innermost level.
            strSQL.AppendLine("   concat(WK.denpyou_code,'\r\n', WK.driver_and_number ) as denpyou, ")
        Else
            strSQL.AppendLine("	-- 伝票番号 + 改行コード + 伝票種別名(料金パターン名) ")
            ' Quaveto mode starts the second line with the regular-service title or nothing;
            ' otherwise the title falls back to the IM4 item text for the slip type.
            If SystemInfo.IsQuaveto Then
                strSQL.AppendLine("   concat(WK.denpyou_code,'\r\n', coalesce(BT.title, ''), ")
            Else
                strSQL.AppendLine("	concat(WK.denpyou_code,'\r\n', coalesce(BT.title, IM4.value), ")
            End If
            strSQL.AppendLine("		case when WK.denpyou_shubetsu_id = 210 THEN '' ") '定期便の場合(定期便なら伝票種別ID=210)、種別名の代わりに定期便のタイトルを出力するため、空文字をセット
            strSQL.AppendLine("		else ")
            ' The parenthesised suffix uses the rate pattern name when there is no title, and is
            ' omitted when that name is blank or only leading full-width spaces; with a title it
            ' uses the IM4 text. Example: code A1, no title, item X, pattern P gives A1, CRLF,
            ' X(P); in Quaveto mode A1, CRLF, (P).
            strSQL.AppendLine("			case when coalesce(BT.title,'') = '' then ")
            strSQL.AppendLine("			    (case when trim(leading '　' from coalesce(MAX(MRK.pattern_name), '')) = '' then '' else concat( '(', coalesce(MAX(MRK.pattern_name), ''), ')' ) end) ")
            strSQL.AppendLine(" 			else  ")
            strSQL.AppendLine("			    concat( '(', coalesce(IM4.value,''), ')' ) ")
            strSQL.AppendLine("			end ")
            strSQL.AppendLine("		end ) as denpyou, ")
        End If
        strSQL.AppendLine("	-- 伝票番号 + 改行コード + 料金パターン名 or 請求備考 ")
        ' The title wins over the note, so a regular-service slip shows its title even when a note
        ' exists.
        strSQL.AppendLine("	concat(WK.denpyou_code,'\r\n', coalesce(BT.title, WK.seikyuu_bikou, '')) as denpyou2, ")
        strSQL.AppendLine("	MAX(WK.client_customer_name) as client_customer_name, ")
        strSQL.AppendLine("	MAX(WK.receipt_address) as receipt_address, ")
        strSQL.AppendLine("	MAX(WK.deliver_address) as deliver_address, ")
        strSQL.AppendLine("	-- 荷受先名 + 改行コード + 荷受先住所")
        ' MAX over the slip's price rows; every copy comes from the same customer rows, so the
        ' values are equal.
        strSQL.AppendLine("	MAX(CONCAT(WK.receipt_name,'\r\n',WK.receipt_address)) as receipt, ")
        strSQL.AppendLine("	-- 荷届先名 + 改行コード + 荷届先住所")
        strSQL.AppendLine("	MAX(CONCAT(WK.deliver_name,'\r\n',WK.deliver_address)) as deliver, ")
        strSQL.AppendLine("	MAX(WK.deliver_name) as deliver_name, ")
        ' COUNT skips NULL, so a slip whose price join matched nothing counts 0.
        strSQL.AppendLine("	COUNT(WK.ryoukin_kubun_id) as ryoukin_count, ")
        ' Ids, names, quantities and prices share the order_no ordering and the CRLF separator, so
        ' the nth line of each list belongs to the same price row.
        strSQL.AppendLine("	group_concat(FORMAT(WK.ryoukin_kubun_id, 0) ")
        strSQL.AppendLine("		order by WK.order_no ASC SEPARATOR '\r\n') as ryoukin_kubun_id, ")
        strSQL.AppendLine("	-- 料金区分名が連結された文字列（区切り文字は改行コード）")
        ' For regular-service kinds 110 and 111 the word 常駐便 in the price name is shown as 定期便; a
        ' NULL name becomes '' so it still keeps its line.
        strSQL.AppendLine("	group_concat(coalesce(case when BT.teikibin_shubetu_id in (110, 111) then replace(WK.price_name, '常駐便', '定期便') else WK.price_name end, '') ")
        strSQL.AppendLine("		order by WK.order_no ASC SEPARATOR '\r\n') as ryoukin_kubun, ")
        strSQL.AppendLine("	-- 数量が連結された文字列（区切り文字は改行コード）")
        strSQL.AppendLine("	group_concat(WK.price_count ")
        strSQL.AppendLine("		order by WK.order_no ASC SEPARATOR '\r\n') as distance, ")
        strSQL.AppendLine("	-- 料金が連結された文字列（区切り文字は改行コード）")
        ' FORMAT with 0 decimals rounds and adds thousands separators: 12345.6 becomes \12,346.
        strSQL.AppendLine("	group_concat(CONCAT('\\',FORMAT(WK.price, 0)) ")
        strSQL.AppendLine("		order by WK.order_no ASC SEPARATOR '\r\n') as prices, ")
        strSQL.AppendLine("	-- 2013/11/15 追加：料金がまったく設定されてない伝票調査用 ")
        strSQL.AppendLine("	-- inner join にすればいいと思うが、今更クエリを変えてデグりたくないためフラグを設けた ")
        ' True only when sum+avg+max is non-zero; prices 100 and 200 give 300+150+200=650, so 1.
        ' All-zero prices give 0, and all-NULL prices make the sum NULL. In both cases the outer
        ' join condition on has_price drops the slip.
        strSQL.AppendLine("	(sum(WK.price)  + avg(WK.price) + max(WK.price)) != 0 as has_price, ")
        strSQL.AppendLine("	-- 売上合計を取得 ")
        ' Only kinds below 19 plus kind 40 count as sales: rows (1, 1000), (20, 500), (40, 300)
        ' give 1300.
        strSQL.AppendLine("	sum(case when WK.ryoukin_kubun_id < 19 or WK.ryoukin_kubun_id = 40 then WK.price else 0 end) as sales, ")
        ' Not aggregated; it holds a single value per slip, either DD's note or the composed
        ' Quaveto text.
        strSQL.AppendLine("	WK.seikyuu_bikou ")
        strSQL.AppendLine("from ( ")
        ' Innermost level: one row per slip and price row, carrying the billing, client, receipt
        ' and delivery customer fields.
        strSQL.AppendLine("	select ")
        strSQL.AppendLine("		DDKA.kokyaku_code as account_code, ")
        strSQL.AppendLine("		DDKA.kokyaku_mei as kokyaku_mei, ")
        strSQL.AppendLine("		DD.id as denpyou_id, ")
        strSQL.AppendLine("		DD.denpyou_code, ")
        strSQL.AppendLine("		DD.denpyou_shubetsu_id, ")
        strSQL.AppendLine("		DD.pattern_id, ")
        strSQL.AppendLine("		DD.teikibin_id, ")
        strSQL.AppendLine("		date(DD.account_date) as account_date, ")
        strSQL.AppendLine("		DD.update_date as update_date, ")
        ' Appends 様 to the client name; with no client row, CONCAT with NULL yields NULL.
        strSQL.AppendLine("		CONCAT(DDKC.kokyaku_mei, '様') as client_customer_name, ")
        ' Type 210 blanks all receipt and delivery fields; otherwise names join name, branch and
        ' department with spaces, and addresses join parts 2 and 3 with no separator, with missing
        ' parts read as ''.
        strSQL.AppendLine("		case when DD.denpyou_shubetsu_id = 210 then ''  ")
        strSQL.AppendLine("		    else concat(coalesce(DDK0.kokyaku_mei,  ''), ' ', coalesce(DDK0.shiten_mei,  ''), ' ',coalesce(DDK0.busho_mei,  '') ) END as receipt_name, ")
        strSQL.AppendLine("		case when DD.denpyou_shubetsu_id = 210 then ''  ")
        strSQL.AppendLine("		    else concat(coalesce(DDK0.juusho2,  ''), coalesce(DDK0.juusho3,  '')) END as receipt_address, ")
        strSQL.AppendLine("		case when DD.denpyou_shubetsu_id = 210 then ''  ")
        strSQL.AppendLine("		    else concat(coalesce(DDK19.kokyaku_mei,  ''), ' ', coalesce(DDK19.shiten_mei,  ''), ' ',coalesce(DDK19.busho_mei,  '') ) END as deliver_name, ")
        strSQL.AppendLine("		case when DD.denpyou_shubetsu_id = 210 then '' ")
        strSQL.AppendLine("		    else concat(coalesce(DDK19.juusho2, ''), coalesce(DDK19.juusho3, '')) END as deliver_address, ")
        strSQL.AppendLine("		DDR.ryoukin_kubun_id, ")
        strSQL.AppendLine("		DDR.price_count, ")
        strSQL.AppendLine("		DDR.price_name, ")
        strSQL.AppendLine("		DDR.price, ")
        strSQL.AppendLine("		DDR.order_no, ")
        If SystemInfo.IsVisibleDriverNameOnBillDetail = True Then
            ' Vehicle number and the rider whose rider_order_no is 1, trimmed so that a missing
            ' one leaves no stray space.
            strSQL.AppendLine("		trim( concat( coalesce(ddn.number, ''), ' ', coalesce(mr.rider_mei, '') ) ) as driver_and_number, ")
            strSQL.AppendLine("		DD.seikyuu_bikou ")
        ElseIf SystemInfo.IsQuaveto = True Then
            ' Replaces the note with stacked lines joined by \n rather than CRLF: numbers, receipt
            ' packing as name x count (count defaulting to 1), delivery packing, then the note.
            ' Example: number N1, empty number2, receipt packing Box with count 3 and note memo
            ' give N1\nBoxx3\nmemo.
            strSQL.AppendLine("       trim( ")
            strSQL.AppendLine("           concat( ")
            strSQL.AppendLine("               case when (ddn.number  is not null && ddn.number  != '') then concat(ddn.number,  '\n') else '' end, ")
            strSQL.AppendLine("               case when (ddn.number2 is not null && ddn.number2 != '') then concat(ddn.number2, '\n') else '' end, ")
            strSQL.AppendLine("               case when (mp.packing_name is not null && mp.packing_name != '')       then concat(mp.packing_name,    'x', coalesce(ddkp.packing_count,    '1'), '\n') else '' end, ")
            strSQL.AppendLine("               case when (mp_19.packing_name is not null && mp_19.packing_name != '') then concat(mp_19.packing_name, 'x', coalesce(ddkp_19.packing_count, '1'), '\n') else '' end, ")
            strSQL.AppendLine("               coalesce( DD.seikyuu_bikou, '' ) ")
            strSQL.AppendLine("           ) ")
            strSQL.AppendLine("       ) as seikyuu_bikou ")
        Else
            strSQL.AppendLine("		DD.seikyuu_bikou ")
        End If
        strSQL.AppendLine("	-- 伝票")
        ' orderId 0 means all matching slips; any other value narrows DD to that one id, and
        ' @denpyou_id is bound only in that case.
        If orderId = 0 Then
            strSQL.AppendLine("	from d_denpyou as DD ")
        Else
            strSQL.AppendLine("	from (select * from d_denpyou where id = @denpyou_id) as DD ")
        End If
        strSQL.AppendLine()
        strSQL.AppendLine("	-- 伝票顧客(荷受先)")
        ' The receipt row (order_no 0) is required, and its ON clause also carries the slip
        ' filters: payment methods 0, 2, 3 and 11, status 60, parent_id of 0 or less, not deleted.
        strSQL.AppendLine("	inner join d_denpyou_kokyaku as DDK0 ")
        strSQL.AppendLine("		on  DD.id = DDK0.denpyou_id ")
        strSQL.AppendLine("		and DDK0.order_no = 0 ")
        strSQL.AppendLine("		and DD.shiharai_houhou_id in (0, 2, 3, 11) -- 月極に絞る")
        strSQL.AppendLine("		and DD.denpyou_status = 60 ")
        strSQL.AppendLine("	    and DD.parent_id <= 0 ")
        strSQL.AppendLine("		and DD.sakujo_flg = 0 ")
        strSQL.AppendLine("		and (  ")
        ' Listed slip types are filtered by account date between @begin_date and @end_date; type
        ' 210 gets the earlier start computed below.
        strSQL.AppendLine("			( DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) and ")
        strSQL.AppendLine("			  DD.account_date between @begin_date and @end_date ) ")
        strSQL.AppendLine("		OR  ")
        strSQL.AppendLine("			( DD.denpyou_shubetsu_id = 210 and ")
        strSQL.AppendLine("			  DD.account_date between ")
        strSQL.AppendLine()
        strSQL.AppendLine("			     -- ここでの条件は「最後の請求期間終了日」と「今回請求期間開始日」を比較し、")
        strSQL.AppendLine("			     -- 請求開始日が先であれば、それを開始日として between 検索するというもの ")
        strSQL.AppendLine("			     -- なんでこんなめんどい処理をしてるかというと、 ")
        strSQL.AppendLine("			     -- 1. 最後の請求日(例 3/31)と今回の請求開始日(例 5/1)が離れている場合、入金を取りこぼす恐れがある ")
        strSQL.AppendLine("			     -- 2. 最後の請求日(例 5/31)以前に、請求書から漏れた入金伝票(例 5/15)が存在した場合、取りこぼす恐れがある ")
        ' The start is the lesser of @begin_date and the day after the latest end_date among this
        ' account's non-deleted bills that have a d_seikyuu_detail row. With no such bill it stays
        ' @begin_date. If the last bill ended 30 days before @begin_date, the start moves back 29
        ' days. The start is never later than @begin_date.
        strSQL.AppendLine("                least( -- least は引数のうち最小値を返す ")
        strSQL.AppendLine("			         coalesce( ")
        strSQL.AppendLine("				         (select  ")
        strSQL.AppendLine("				             ADDDATE( DATE(MAX( DS.end_date ) ), INTERVAL 1 DAY ) as end_date ")
        strSQL.AppendLine("				         from  ")
        strSQL.AppendLine("				             d_seikyuu DS ")
        strSQL.AppendLine("				         where  ")
        strSQL.AppendLine("				             DS.account_code = @account_code and ")
        strSQL.AppendLine("                            -- 2015/06/02 空請求対策(空請求の場合、請求詳細テーブルが作られない) ")
        strSQL.AppendLine("                            DS.id in (select dsd.id from d_seikyuu_detail dsd where dsd.id = DS.id) and ")
        strSQL.AppendLine("				             DS.sakujo_flg = 0 ), @begin_date ), ")
        strSQL.AppendLine("				     @begin_date ")
        strSQL.AppendLine("				 ) ")
        strSQL.AppendLine("                and @end_date ) ")
        strSQL.AppendLine("		) ")
        strSQL.AppendLine()
        strSQL.AppendLine("	-- 伝票顧客(請求先)")
        ' Left join, but the WHERE on DDKA.kokyaku_code drops slips without a billing row, so it
        ' behaves as an inner join.
        strSQL.AppendLine("	left join d_denpyou_kokyaku as DDKA ")
        strSQL.AppendLine("		on  DD.id = DDKA.denpyou_id ")
        strSQL.AppendLine("		and DDKA.order_no = -9999 ")
        strSQL.AppendLine()
        strSQL.AppendLine("	-- 伝票顧客(依頼主)")
        strSQL.AppendLine("	left join d_denpyou_kokyaku as DDKC ")
        strSQL.AppendLine("		on DD.id = DDKC.denpyou_id ")
        strSQL.AppendLine("		and DDKC.order_no = -1 ")
        strSQL.AppendLine()
        strSQL.AppendLine("	-- 伝票顧客(荷届先)")
        ' Inner join, so slips without a delivery row (order_no 19) are excluded.
        strSQL.AppendLine("	inner join d_denpyou_kokyaku as DDK19 ")
        strSQL.AppendLine("		on DD.id = DDK19.denpyou_id ")
        strSQL.AppendLine("		and DDK19.order_no = 19 ")
        strSQL.AppendLine()
        ' Driver and vehicle joins appear only with the driver flag. The Quaveto packing joins
        ' match rows by slip, order_no and the same kokyaku_id as DDK0 or DDK19.
        If SystemInfo.IsVisibleDriverNameOnBillDetail = True Then
            strSQL.AppendLine("	-- ドライバー")
            strSQL.AppendLine("	left join d_denpyou_rider as ddr ")
            strSQL.AppendLine("		on DD.id = ddr.denpyou_id and ddr.rider_order_no = 1 ")
            strSQL.AppendLine("	left join m_rider as mr ")
            strSQL.AppendLine("		on mr.id = ddr.rider_id ")
            strSQL.AppendLine("	-- 車番")
            strSQL.AppendLine("	left join d_denpyou_number as ddn ")
            strSQL.AppendLine("		on DD.id = ddn.denpyou_id ")
        ElseIf SystemInfo.IsQuaveto = True Then
            strSQL.AppendLine("	-- 車番")
            strSQL.AppendLine("	left join d_denpyou_number as ddn ")
            strSQL.AppendLine("		on DD.id = ddn.denpyou_id ")
            strSQL.AppendLine("	-- 荷物(荷受先)")
            strSQL.AppendLine("	left join d_denpyou_kokyaku_packing as ddkp ")
            strSQL.AppendLine("		on DD.id = ddkp.denpyou_id and ddkp.order_no = 0 and ddkp.kokyaku_id = DDK0.kokyaku_id ")
            strSQL.AppendLine("	left join m_packing as mp ")
            strSQL.AppendLine("		on mp.packing_id = ddkp.packing_id ")
            strSQL.AppendLine("	-- 荷物(荷届先)")
            strSQL.AppendLine("	left join d_denpyou_kokyaku_packing as ddkp_19 ")
            strSQL.AppendLine("		on DD.id = ddkp_19.denpyou_id and ddkp_19.order_no = 19 and ddkp_19.kokyaku_id = DDK19.kokyaku_id ")
            strSQL.AppendLine("	left join m_packing as mp_19 ")
            strSQL.AppendLine("		on mp_19.packing_id = ddkp_19.packing_id ")
        End If
        ' Appended after the optional joins and before the WHERE, so it must fit between the join
        ' list and the where clause.
        GetPriceOfBillDetail(strSQL)
        strSQL.AppendLine("	-- 顧客コード")
        strSQL.AppendLine("	-- 請求データなし")
        strSQL.AppendLine("	where DDKA.kokyaku_code = @account_code ")
        ' Excludes slips already linked to a non-deleted bill of this account; a link to a deleted
        ' bill does not block a slip.
        strSQL.AppendLine("	and not exists ( ")
        strSQL.AppendLine("		select * from d_seikyuu_to_denpyou as DSD ")
        strSQL.AppendLine("		inner join d_seikyuu as DS ")
        strSQL.AppendLine("		on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 ")
        strSQL.AppendLine("		where DD.id = DSD.denpyou_id ")
        strSQL.AppendLine("		and DS.account_code = @account_code ")
        strSQL.AppendLine("	) ")
        strSQL.AppendLine(") as WK ")
        strSQL.AppendLine("-- 料金基本マスタ(重複データ除く) ")
        ' Distinct over both columns can still give several rows for one pattern_id when names
        ' differ, which is why the suffix reads MAX(MRK.pattern_name).
        strSQL.AppendLine("left join (select distinct pattern_id, pattern_name from m_ryoukin_kihon) as MRK ")
        strSQL.AppendLine("	on WK.pattern_id = MRK.pattern_id ")
        strSQL.AppendLine("-- アイテム(伝票種別ID) ")
        ' Item rows with id 4, keyed by sub_id equal to the slip type, supply the type name used
        ' in denpyou.
        strSQL.AppendLine("left join item as IM4 ")
        strSQL.AppendLine("	on IM4.id = 4 ")
        strSQL.AppendLine("	and WK.denpyou_shubetsu_id = IM4.sub_id ")
        strSQL.AppendLine("-- 定期便 ")
        strSQL.AppendLine("left join b_teikibin BT ")
        strSQL.AppendLine("	on BT.id = WK.teikibin_id ")
        ' In MySQL, order by null drops the implicit sort that GROUP BY may perform; the final
        ' order is set at the outer level.
        strSQL.AppendLine("group by WK.account_code, WK.denpyou_id order by null ")
        strSQL.AppendLine(") as WK ")
        ' Repeats the slip once per customer row with order_no of 0 or more, excluding client (-1)
        ' and billing (-9999); has_price gates the whole slip.
        strSQL.AppendLine("inner join d_denpyou_kokyaku as ddk ")
        strSQL.AppendLine("	on WK.denpyou_id = ddk.denpyou_id ")
        strSQL.AppendLine("	and ddk.order_no > -1 ")
        strSQL.AppendLine("	and WK.has_price ")
        strSQL.AppendLine("group by ")
        strSQL.AppendLine("	WK.account_code, ")
        strSQL.AppendLine("	WK.denpyou_id ")
        ' Orders by account date, then slip code.
        strSQL.AppendLine("order by ")
        strSQL.AppendLine("	WK.account_date asc, WK.denpyou_code asc ")

        ' Built with no connection, so the caller must set one before executing.
        Dim sqlCommand = New MySqlCommand(strSQL.ToString)
        sqlCommand.Parameters.AddWithValue("@begin_date", beginDate)
        sqlCommand.Parameters.AddWithValue("@end_date", endDate)
        sqlCommand.Parameters.AddWithValue("@account_code", accountCode)
        If orderId <> 0 Then
            sqlCommand.Parameters.AddWithValue("@denpyou_id", orderId)
        End If

        ' MySqlCommand.CommandTimeout is in seconds, so this allows ten minutes.
        sqlCommand.CommandTimeout = 600

        Return sqlCommand
    End Function

    ''' <summary>
    ''' 請求履歴を顧客毎に取得(最大10件)
    ''' </summary>
    ''' <param name="accountCode">顧客コード</param>
    Public Shared Function GetBillingHistoryAccount(ByVal accountCode As String) As MySqlCommand
        Dim strSQL = New StringBuilder

        DbModule.SetMethodAndDatabaseName(strSQL, System.Reflection.MethodBase.GetCurrentMethod)
        ' Returns non-deleted bills of the account whose detail balance is above 0, ordered
        ' ascending by submit date then end date and cut at 10, so the earliest ten come back,
        ' with the submit date formatted as yyyy/mm/dd.
        strSQL.AppendLine("select ")
        strSQL.AppendLine("   date_format(DS.submit_date, '%Y/%m/%d') as submit_date, ")
        strSQL.AppendLine("   DSD.present_charge, ")
        strSQL.AppendLine("   DSD.balance ")
        strSQL.AppendLine("from d_seikyuu DS ")
        strSQL.AppendLine("	inner join d_seikyuu_detail DSD ")
        strSQL.AppendLine("		on  DS.id = DSD.id  ")
        strSQL.AppendLine("		and DS.account_code = @account_code ")
        strSQL.AppendLine("		and DSD.balance > 0 ")
        strSQL.AppendLine("		and DS.sakujo_flg = 0 ")
        strSQL.AppendLine("order by DS.submit_date, DS.end_date ")
        strSQL.AppendLine("LIMIT 10 ")

        Dim sqlCommand = New MySqlCommand(strSQL.ToString)

        sqlCommand.Parameters.AddWithValue("account_code", accountCode)

        Return sqlCommand
    End Function
End Class
