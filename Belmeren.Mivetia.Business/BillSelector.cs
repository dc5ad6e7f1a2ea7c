/*
 * Builds MySqlCommand objects for billing work: unbilled slip details for one customer, the lines
 * of an issued bill, charge and receipt totals, bill lists and balances, customer data and new
 * bill codes. Each public method writes SQL into a fresh StringBuilder, most of them after handing
 * it and the current method to DbModule.SetMethodAndDatabaseName. It then binds parameters and
 * returns the command unexecuted, so the caller supplies the connection and runs it. SystemInfo
 * flags switch parts of the SQL, so the select list, the joins and the derived columns under one
 * flag must change together. GetBillDetail and GetBillHistoryDetail both splice in two private
 * fragment builders, which expect the aliases WK, ddk and DD and the @account_code parameter to
 * come from the calling query.
 */
namespace Belmeren.dss.Business {
    using System;
    using System.Text;
    using System.Linq;
    using System.Reflection;
    using Belmeren.Mivetia.Common;
    using Belmeren.Tools.Utilities;
    using Belmeren.Tools.Win32;
    using MySql.Data.MySqlClient;
    using Belmeren.Database;
    using Belmeren.dss.Windows;
    using System.Windows;
    using Belmeren.dss.Forms2;

    /// <summary>
    /// 先頭サブスキーマ付き(2012/09/03)
    /// 伝票明細処理クラス
    /// </summary>
    public static class BillSelector {
        #region 請求
        /// <summary>
        /// 指定顧客の請求明細を取得する
        /// 2013/12/18 伝票金額が 0 円かつ定期便単価がない伝票は検索対象外とする
        /// </summary>
        /// <param name="beginDate">開始日</param>
        /// <param name="endDate">終了日</param>
        /// <param name="accountCode">顧客コード</param>
        /// <param name="orderId">対象とする伝票ID</param>
        /// <returns>伝票明細データリーダ</returns>
        public static MySqlCommand GetBillDetail( DateTime beginDate, DateTime endDate, string accountCode, int orderId = 0 ) {
            // The query has three levels. The innermost select yields one row per price line of
            // each matching slip. The middle level groups those rows by account and slip into one
            // row whose price columns are newline-joined lists. The outer level joins
            // d_denpyou_kokyaku again so that every non-negative customer position of the slip can
            // be listed and counted. Only closed, undeleted parent slips are read, and each must
            // be billed to accountCode and not yet linked to a non-deleted bill of that account.
            StringBuilder query = new StringBuilder();
            // Called on the empty builder, so anything it adds to the text comes before the select
            // keyword.
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            // The outer level groups by account_code and denpyou_id, and the ddk join at the end
            // repeats each WK row once per customer row, so every WK column is wrapped in MAX.
            // Within one slip the repeated values are equal, so MAX just returns that value.
            query.AppendLine( "select  " );
            query.AppendLine( "	-- 顧客を group_concat で結合するため、従来のクエリをサブクエリ化 " );
            query.AppendLine( "	WK.account_code, " );
            query.AppendLine( "	MAX(WK.account_name) as account_name, " );
            query.AppendLine( "	WK.denpyou_id, " );

            query.AppendLine( "    MAX(WK.denpyou_code)                         AS denpyou_code, " );
            query.AppendLine( "    MAX(WK.denpyou_shubetsu_id)                  AS denpyou_shubetsu_id, " );
            query.AppendLine( "    MAX(WK.account_date)                         AS account_date, " );
            query.AppendLine( "    MAX(WK.update_date)                          AS update_date, " );
            query.AppendLine( "    MAX(WK.service_date)                         AS service_date, " );
            query.AppendLine( "    MAX(WK.denpyou)                              AS denpyou, " );
            query.AppendLine( "    MAX(WK.denpyou2)                             AS denpyou2, " );
            query.AppendLine( "    MAX(WK.client_customer_name)                 AS client_customer_name, " );
            query.AppendLine( "    MAX(WK.receipt_address)                      AS receipt_address, " );
            query.AppendLine( "    MAX(WK.deliver_address)                      AS deliver_address, " );
            query.AppendLine( "    MAX(WK.receipt)                              AS receipt, " );
            query.AppendLine( "    MAX(WK.deliver)                              AS deliver, " );
            query.AppendLine( "    MAX(WK.ryoukin_count)                        AS ryoukin_count, " );
            query.AppendLine( "    MAX(WK.ryoukin_kubun_id)                     AS ryoukin_kubun_id, " );
            query.AppendLine( "    MAX(WK.ryoukin_kubun)                        AS ryoukin_kubun, " );
            query.AppendLine( "    MAX(WK.distance)                             AS distance, " );
            query.AppendLine( "    MAX(WK.prices)                               AS prices, " );
            query.AppendLine( "    MAX(WK.sales)                                AS sales, " );
            query.AppendLine( "    MAX(WK.seikyuu_bikou)                        AS seikyuu_bikou, " );

            // Appends the kokyaku_mei column, which group_concats the ddk rows joined at the end
            // of this query. It must sit between the MAX columns and kokyaku_count because the
            // fragment ends with its own comma.
            GetCustomerInfoOfBillDetail( query );

            // For slip type 210 the count is forced to 1. Otherwise it counts the ddk rows that
            // passed the order_no > -1 join: a slip with customers at order_no 0 and 19 gives 2,
            // and one more row at order_no 1 makes it 3.
            query.AppendLine( "	case when MAX(WK.denpyou_shubetsu_id) = 210 then 1 else count(ddk.order_no) end as kokyaku_count " );
            query.AppendLine( "	, " );
            // Three correlated subqueries return the slip's home-delivery names, unit prices and
            // counts as CRLF-joined strings. A slip with no d_denpyou_takuhaibin rows gets NULL
            // from group_concat, which coalesce turns into an empty string. Unlike
            // GetBillHistoryDetail, these three columns are appended whatever
            // SystemInfo.UseHomeDelivery says.
            query.AppendLine( "	trim(coalesce((select group_concat(mt.takuhaibin_mei separator '\\r\\n') from m_takuhaibin mt inner join d_denpyou_takuhaibin ddt on ddt.takuhaibin_id = mt.takuhaibin_id where ddt.denpyou_id = WK.denpyou_id), '')) as takuhaibin_mei, " );
            query.AppendLine( "	trim(coalesce((select group_concat(mt.tanka separator '\\r\\n') from m_takuhaibin mt inner join d_denpyou_takuhaibin ddt on ddt.takuhaibin_id = mt.takuhaibin_id where ddt.denpyou_id = WK.denpyou_id), '')) as takuhaibin_tanka, " );
            query.AppendLine( "	trim(coalesce((select group_concat(ddt.count separator '\\r\\n') from m_takuhaibin mt inner join d_denpyou_takuhaibin ddt on ddt.takuhaibin_id = mt.takuhaibin_id where ddt.denpyou_id = WK.denpyou_id), '')) as takuhaibin_count "); 
            query.AppendLine( "from  " );
            query.AppendLine( "( " );
            // Middle level: groups the innermost rows into one row per account and slip, and joins
            // the pattern, slip-type item and regular-service tables through ids carried up from
            // the innermost level.
            query.AppendLine( "select " );
            query.AppendLine( "	WK.account_code, " );
            query.AppendLine( "	MAX(coalesce(WK.kokyaku_mei, '')) as account_name, " );
            query.AppendLine( "	WK.denpyou_id, " );
            query.AppendLine( "	WK.denpyou_code, " );
            query.AppendLine( "	WK.denpyou_shubetsu_id, " );
            query.AppendLine( "	WK.account_date, " );
            query.AppendLine( "	WK.update_date, " );
            query.AppendLine( "	-- 月(00..12) / 日にち(00..31)" );
            // service_date is text in month/day form taken from the account date, not a date
            // value, so callers cannot sort or compare it as a date.
            query.AppendLine( "	date_format(WK.account_date, '%m/%d') as service_date, " );
            // The driver flag is tested three times in this method: here to build denpyou, in the
            // innermost select to produce driver_and_number, and before the rider and number
            // joins. All three must agree, or the SQL names a column or alias that does not exist.
            if ( SystemInfo.IsVisibleDriverNameOnBillDetail ) {
                query.AppendLine( "	-- 伝票番号 + 改行コード + ドライバー名 + 車番 " );
                query.AppendLine( "   concat(WK.denpyou_code,'\\r\\n', WK.driver_and_number ) as denpyou, " );
            } else {
                query.AppendLine( "	-- 伝票番号 + 改行コード + 伝票種別名(料金パターン名) " );
                // Chooses the first part of the second line of denpyou. Under IsQuaveto it is the
                // regular-service title or nothing; otherwise it is the title, with the item 4
                // value, the slip type label, as a fallback.
                if ( SystemInfo.IsQuaveto ) {
                    query.AppendLine( "   concat(WK.denpyou_code,'\\r\\n', coalesce(BT.title, ''), " );
                } else {
                    query.AppendLine( "	concat(WK.denpyou_code,'\\r\\n', coalesce(BT.title, IM4.value), " );
                }
                // The second part is empty for type 210. Without a regular-service title it is the
                // pattern name in parentheses, unless that name is blank after leading full-width
                // spaces are stripped. With a title it is the item 4 label in parentheses.
                // Example: code A1, no title, label L and pattern P give A1, CRLF, L(P). The C#
                // text \\r\\n becomes the SQL escape that MySQL reads as CR LF.
                query.AppendLine( "		case when WK.denpyou_shubetsu_id = 210 THEN '' " );
                query.AppendLine( "		else " );
                query.AppendLine( "			case when coalesce(BT.title,'') = '' then " );
                query.AppendLine( "			    (case when trim(leading '　' from coalesce(MAX(MRK.pattern_name), '')) = '' then '' else concat( '(', coalesce(MAX(MRK.pattern_name), ''), ')' ) end) " );
                query.AppendLine( " 			else  " );
                query.AppendLine( "			    concat( '(', coalesce(IM4.value,''), ')' ) " );
                query.AppendLine( "			end " );
                query.AppendLine( "		end ) as denpyou, " );
            }
            query.AppendLine( "	-- 伝票番号 + 改行コード + 料金パターン名 or 請求備考 " );
            // denpyou2 puts the regular-service title on the second line. It falls back first to
            // the slip's billing note and then to an empty string.
            query.AppendLine( "	concat(WK.denpyou_code,'\\r\\n', coalesce(BT.title, WK.seikyuu_bikou, '')) as denpyou2, " );
            query.AppendLine( "	MAX(WK.client_customer_name) as client_customer_name, " );
            query.AppendLine( "	MAX(WK.receipt_address) as receipt_address, " );
            query.AppendLine( "	MAX(WK.deliver_address) as deliver_address, " );
            query.AppendLine( "	-- 荷受先名 + 改行コード + 荷受先住所" );
            // Every price line of a slip carries the same receipt and delivery text, so MAX only
            // collapses the repeats into one value per slip.
            query.AppendLine( "	MAX(CONCAT(WK.receipt_name,'\\r\\n',WK.receipt_address)) as receipt, " );
            query.AppendLine( "	-- 荷届先名 + 改行コード + 荷届先住所" );
            query.AppendLine( "	MAX(CONCAT(WK.deliver_name,'\\r\\n',WK.deliver_address)) as deliver, " );
            // COUNT skips NULLs, so a slip whose price left join found no rows reports 0 price
            // lines. Such a slip is dropped later anyway, because its has_price is NULL.
            query.AppendLine( "	COUNT(WK.ryoukin_kubun_id) as ryoukin_count, " );
            // The id, name, quantity and price lists all sort by the same order_no, so the n-th
            // entry of each list describes the same price line. A reader can split all four on
            // CRLF and pair them up by position.
            query.AppendLine( "	group_concat(FORMAT(WK.ryoukin_kubun_id, 0) " );
            query.AppendLine( "		order by WK.order_no ASC SEPARATOR '\\r\\n') as ryoukin_kubun_id, " );
            query.AppendLine( "	-- 料金区分名が連結された文字列（区切り文字は改行コード）" );
            // For regular services whose teikibin_shubetu_id is 110 or 111, every occurrence of
            // the first literal in the line name is replaced by the second. A NULL name becomes an
            // empty entry, because group_concat would otherwise skip it and shift this list
            // against the others.
            query.AppendLine( "	group_concat(coalesce(case when BT.teikibin_shubetu_id in (110, 111) then replace(WK.price_name, '常駐便', '定期便') else WK.price_name end, '') " );
            query.AppendLine( "		order by WK.order_no ASC SEPARATOR '\\r\\n') as ryoukin_kubun, " );
            query.AppendLine( "	-- 数量が連結された文字列（区切り文字は改行コード）" );
            query.AppendLine( "	group_concat(WK.price_count " );
            query.AppendLine( "		order by WK.order_no ASC SEPARATOR '\\r\\n') as distance, " );
            query.AppendLine( "	-- 料金が連結された文字列（区切り文字は改行コード）" );
            // Each price is prefixed with one backslash: the C# literal holds four, which become
            // two in the SQL text, and MySQL reads those as one. FORMAT with 0 decimals adds
            // thousands separators, so lines of 1000 and 250 give \1,000 CRLF \250.
            query.AppendLine( "	group_concat(CONCAT('\\\\',FORMAT(WK.price, 0)) " );
            query.AppendLine( "		order by WK.order_no ASC SEPARATOR '\\r\\n') as prices, " );
            query.AppendLine( "	-- 2013/11/15 追加：料金がまったく設定されてない伝票調査用 " );
            query.AppendLine( "	-- inner join にすればいいと思うが、今更クエリを変えてデグりたくないためフラグを設けた " );
            // has_price is NULL when the slip has no price lines, and 0 only when sum, average and
            // maximum add up to zero. Lines of 0 and 0 give 0 and drop the slip. Lines of 500 and
            // -500 give 0 + 0 + 500 = 500, so the slip is kept. The flag is tested in the outer
            // join condition.
            query.AppendLine( "	(sum(WK.price)  + avg(WK.price) + max(WK.price)) != 0 as has_price, " );
            query.AppendLine( "	-- 売上合計を取得 " );
            // Sales adds only lines whose category id is below 19 or exactly 40. Add-on rows carry
            // their fuka category 1 or 2 in this column, so they count as sales, while the receipt
            // line with id 78 does not. Example: lines (1, 3000), (40, 500) and (41, 300) give
            // 3500.
            query.AppendLine( "	sum(case when WK.ryoukin_kubun_id < 19 or WK.ryoukin_kubun_id = 40 then WK.price else 0 end) as sales, " );
            query.AppendLine( "	WK.seikyuu_bikou " );
            query.AppendLine( "from ( " );
            // Innermost level: one row per slip and price line, with the slip and customer columns
            // repeated on each row.
            query.AppendLine( "	select " );
            query.AppendLine( "		DDKA.kokyaku_code as account_code, " );
            query.AppendLine( "		DDKA.kokyaku_mei as kokyaku_mei, " );
            query.AppendLine( "		DD.id as denpyou_id, " );
            query.AppendLine( "		DD.denpyou_code, " );
            query.AppendLine( "		DD.denpyou_shubetsu_id, " );
            query.AppendLine( "		DD.pattern_id, " );
            query.AppendLine( "		DD.teikibin_id, " );
            query.AppendLine( "		date(DD.account_date) as account_date, " );
            query.AppendLine( "		DD.update_date as update_date, " );
            // The client name gets the honorific suffix appended. When the slip has no order_no -1
            // customer, the left join leaves the name NULL and CONCAT returns NULL.
            query.AppendLine( "		CONCAT(DDKC.kokyaku_mei, '様') as client_customer_name, " );
            // For slip type 210, the receipt and delivery name and address columns are empty
            // strings rather than the joined customer data.
            query.AppendLine( "		case when DD.denpyou_shubetsu_id = 210 then ''  " );
            query.AppendLine( "		    else concat(coalesce(DDK0.kokyaku_mei,  ''), ' ', coalesce(DDK0.shiten_mei,  ''), ' ',coalesce(DDK0.busho_mei,  '') ) END as receipt_name, " );
            query.AppendLine( "		case when DD.denpyou_shubetsu_id = 210 then ''  " );
            query.AppendLine( "		    else concat(coalesce(DDK0.juusho2,  ''), coalesce(DDK0.juusho3,  '')) END as receipt_address, " );
            query.AppendLine( "		case when DD.denpyou_shubetsu_id = 210 then ''  " );
            query.AppendLine( "		    else concat(coalesce(DDK19.kokyaku_mei,  ''), ' ', coalesce(DDK19.shiten_mei,  ''), ' ',coalesce(DDK19.busho_mei,  '') ) END as deliver_name, " );
            query.AppendLine( "		case when DD.denpyou_shubetsu_id = 210 then '' " );
            query.AppendLine( "		    else concat(coalesce(DDK19.juusho2, ''), coalesce(DDK19.juusho3, '')) END as deliver_address, " );
            // These DDR columns come from the price union appended by GetPriceOfBillDetail, so a
            // slip with four displayed price lines yields four rows at this level.
            query.AppendLine( "		DDR.ryoukin_kubun_id, " );
            query.AppendLine( "		DDR.price_count, " );
            query.AppendLine( "		DDR.price_name, " );
            query.AppendLine( "		DDR.price, " );
            query.AppendLine( "		DDR.order_no, " );
            // seikyuu_bikou depends on the flags. With the driver flag it is the plain note, and
            // driver_and_number is added for denpyou. Under IsQuaveto it stacks the vehicle
            // number, the second number, the receipt-side packing as name x count and the
            // delivery-side packing the same way, each followed by a newline, and then the note. A
            // missing count shows as 1. Example: number N1, packing B with count 3 and note M give
            // N1, newline, Bx3, newline, M.
            if ( SystemInfo.IsVisibleDriverNameOnBillDetail ) {
                query.AppendLine( "		trim( concat( coalesce(ddn.number, ''), ' ', coalesce(mr.rider_mei, '') ) ) as driver_and_number, " );
                query.AppendLine( "		DD.seikyuu_bikou " );
            } else if ( SystemInfo.IsQuaveto ) {
                query.AppendLine( "       trim( " );
                query.AppendLine( "           concat( " );
                query.AppendLine( "               case when (ddn.number  is not null && ddn.number  != '') then concat(ddn.number,  '\\n') else '' end, " );
                query.AppendLine( "               case when (ddn.number2 is not null && ddn.number2 != '') then concat(ddn.number2, '\\n') else '' end, " );
                query.AppendLine( "               case when (mp.packing_name is not null && mp.packing_name != '')       then concat(mp.packing_name,    'x', coalesce(ddkp.packing_count,    '1'), '\\n') else '' end, " );
                query.AppendLine( "               case when (mp_19.packing_name is not null && mp_19.packing_name != '') then concat(mp_19.packing_name, 'x', coalesce(ddkp_19.packing_count, '1'), '\\n') else '' end, " );
                query.AppendLine( "               coalesce( DD.seikyuu_bikou, '' ) " );
                query.AppendLine( "           ) " );
                query.AppendLine( "       ) as seikyuu_bikou " );
            } else { 
                query.AppendLine( "		DD.seikyuu_bikou " );
            }
            query.AppendLine( "	-- 伝票" );
            // With orderId 0 every slip is a candidate. Otherwise DD is narrowed to that one slip
            // before the joins. The @denpyou_id parameter is bound only in that case, so these two
            // checks must stay matched.
            if ( orderId == 0 ) {
                query.AppendLine( "	from d_denpyou as DD " );
            } else {
                query.AppendLine( "	from (select * from d_denpyou where id = @denpyou_id) as DD " );
            }
            query.AppendLine();
            query.AppendLine( "	-- 伝票顧客(荷受先)" );
            // Because this join is inner, its ON clause acts as the main slip filter. The slip
            // needs a receipt customer at order_no 0, a payment method of 0, 2, 3 or 11, status
            // 60, a parent_id of zero or below, no delete flag, and a date that fits the rule
            // below.
            query.AppendLine( "	inner join d_denpyou_kokyaku as DDK0 " );
            query.AppendLine( "		on  DD.id = DDK0.denpyou_id " );
            query.AppendLine( "		and DDK0.order_no = 0 " );
            query.AppendLine( "		and DD.shiharai_houhou_id in (0, 2, 3, 11) -- 月極に絞る" );
            query.AppendLine( "		and DD.denpyou_status = 60 " ); // 締め完了した伝票
            query.AppendLine( "	    and DD.parent_id <= 0 " );
            query.AppendLine( "		and DD.sakujo_flg = 0 " );
            query.AppendLine( "		and (  " );
            // Sales slip types must fall in the requested period. Type 210 uses a wider start: the
            // day after the latest end date among this account's non-deleted bills that have a
            // d_seikyuu_detail row, whenever that day is earlier than @begin_date. Example: if the
            // last such bill ends on the 20th of one month and the period starts on the 1st of the
            // next, the start becomes the 21st. A bill with no detail row does not move the start,
            // and with no such bill the start stays @begin_date.
            query.AppendLine( "			( DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) and " );
            query.AppendLine( "			  DD.account_date between @begin_date and @end_date ) " );
            query.AppendLine( "		OR  " ); 
            query.AppendLine( "			( DD.denpyou_shubetsu_id = 210 and " );
            query.AppendLine( "			  DD.account_date between " );
            query.AppendLine();
            query.AppendLine( "			     -- ここでの条件は「最後の請求期間終了日」と「今回請求期間開始日」を比較し、" );
            query.AppendLine( "			     -- 請求開始日が先であれば、それを開始日として between 検索するというもの " );
            query.AppendLine( "			     -- なんでこんなめんどい処理をしてるかというと、 " );
            query.AppendLine( "			     -- 1. 最後の請求日(例 3/31)と今回の請求開始日(例 5/1)が離れている場合、入金を取りこぼす恐れがある " );
            query.AppendLine( "			     -- 2. 最後の請求日(例 5/31)以前に、請求書から漏れた入金伝票(例 5/15)が存在した場合、取りこぼす恐れがある " );
            query.AppendLine( "                least( -- least は引数のうち最小値を返す " );
            query.AppendLine( "			         coalesce( " );
            query.AppendLine( "				         (select  " );
            query.AppendLine( "				             ADDDATE( DATE(MAX( DS.end_date ) ), INTERVAL 1 DAY ) as end_date " );
            query.AppendLine( "				         from  " );
            query.AppendLine( "				             d_seikyuu DS " );
            query.AppendLine( "				         where  " );
            query.AppendLine( "				             DS.account_code = @account_code and " );
            query.AppendLine( "                            -- 2015/06/02 空請求対策(空請求の場合、請求詳細テーブルが作られない) " );
            query.AppendLine( "                            DS.id in (select dsd.id from d_seikyuu_detail dsd where dsd.id = DS.id) and " );
            query.AppendLine( "				             DS.sakujo_flg = 0 ), @begin_date ), " );
            query.AppendLine( "				     @begin_date " );
            query.AppendLine( "				 ) " );
            query.AppendLine( "                and @end_date ) " );
            query.AppendLine( "		) " );
            query.AppendLine();
            query.AppendLine( "	-- 伝票顧客(請求先)" );
            // The billing customer is a left join, but the where clause requires DDKA.kokyaku_code
            // = @account_code. Slips without an order_no -9999 row for this account therefore
            // never appear.
            query.AppendLine( "	left join d_denpyou_kokyaku as DDKA " );
            query.AppendLine( "		on  DD.id = DDKA.denpyou_id " );
            query.AppendLine( "		and DDKA.order_no = -9999 " );
            query.AppendLine();
            query.AppendLine( "	-- 伝票顧客(依頼主)" );
            query.AppendLine( "	left join d_denpyou_kokyaku as DDKC " );
            query.AppendLine( "		on DD.id = DDKC.denpyou_id " );
            query.AppendLine( "		and DDKC.order_no = -1 " );
            query.AppendLine();
            query.AppendLine( "	-- 伝票顧客(荷届先)" );
            // Inner join: a slip without a delivery customer at order_no 19 is excluded even when
            // everything else matches.
            query.AppendLine( "	inner join d_denpyou_kokyaku as DDK19 " );
            query.AppendLine( "		on DD.id = DDK19.denpyou_id " );
            query.AppendLine( "		and DDK19.order_no = 19 " );
            query.AppendLine();
            // Joins only the rider with rider_order_no 1, plus the slip's vehicle number rows.
            // These aliases feed driver_and_number above.
            if ( SystemInfo.IsVisibleDriverNameOnBillDetail ) {
                query.AppendLine( "	-- ドライバー" );
                query.AppendLine( "	left join d_denpyou_rider as ddr " );
                query.AppendLine( "		on DD.id = ddr.denpyou_id and ddr.rider_order_no = 1 " );
                query.AppendLine( "	left join m_rider as mr " );
                query.AppendLine( "		on mr.id = ddr.rider_id " );
                query.AppendLine( "	-- 車番" );
                query.AppendLine( "	left join d_denpyou_number as ddn " );
                query.AppendLine( "		on DD.id = ddn.denpyou_id " );
            } else if ( SystemInfo.IsQuaveto ) {
                query.AppendLine( "	-- 車番" );
                query.AppendLine( "	left join d_denpyou_number as ddn " );
                query.AppendLine( "		on DD.id = ddn.denpyou_id " );
                query.AppendLine( "	-- 荷物(荷受先)" );
                query.AppendLine( "	left join d_denpyou_kokyaku_packing as ddkp " );
                query.AppendLine( "		on DD.id = ddkp.denpyou_id and ddkp.order_no = 0 and ddkp.kokyaku_id = DDK0.kokyaku_id " );
                query.AppendLine( "	left join m_packing as mp " );
                query.AppendLine( "		on mp.packing_id = ddkp.packing_id " );
                query.AppendLine( "	-- 荷物(荷届先)" );
                query.AppendLine( "	left join d_denpyou_kokyaku_packing as ddkp_19 " );
                query.AppendLine( "		on DD.id = ddkp_19.denpyou_id and ddkp_19.order_no = 19 and ddkp_19.kokyaku_id = DDK19.kokyaku_id " );
                query.AppendLine( "	left join m_packing as mp_19 " );
                query.AppendLine( "		on mp_19.packing_id = ddkp_19.packing_id " );
            }
            // Appends the left join that provides alias DDR, with one row per displayed price
            // line. The DDR columns selected above come from it, and it reads the @account_code
            // bound at the end of this method.
            GetPriceOfBillDetail( query );
            query.AppendLine( "	-- 顧客コード" );
            query.AppendLine( "	-- 請求データなし" );

            // Leaves out any slip already linked through d_seikyuu_to_denpyou to a non-deleted
            // bill of this same account. A link to a deleted bill, or to another account's bill,
            // does not block it.
            query.AppendLine( "	where DDKA.kokyaku_code = @account_code " );
            query.AppendLine( "	and not exists ( " );
            query.AppendLine( "		select * from d_seikyuu_to_denpyou as DSD " );
            query.AppendLine( "		inner join d_seikyuu as DS " );
            query.AppendLine( "		on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 " );
            query.AppendLine( "		where DD.id = DSD.denpyou_id " );
            query.AppendLine( "		and DS.account_code = @account_code " );
            query.AppendLine( "	) " );

            query.AppendLine( ") as WK " );
            query.AppendLine( "-- 料金基本マスタ(重複データ除く) " );
            // distinct collapses repeated identical pattern rows, so the join does not multiply
            // the price lines being group_concatenated.
            query.AppendLine( "left join (select distinct pattern_id, pattern_name from m_ryoukin_kihon) as MRK " );
            query.AppendLine( "	on WK.pattern_id = MRK.pattern_id " );
            query.AppendLine( "-- アイテム(伝票種別ID) " );
            // Joins the item row with id 4 whose sub_id equals the slip type; it supplies the
            // label used in denpyou.
            query.AppendLine( "left join item as IM4 " );
            query.AppendLine( "	on IM4.id = 4 " );
            query.AppendLine( "	and WK.denpyou_shubetsu_id = IM4.sub_id " );
            query.AppendLine( "-- 定期便 " );
            // Joins the regular-service row for the slip's teikibin_id. When the slip has none,
            // BT.title is NULL and the coalesce fallbacks above take over.
            query.AppendLine( "left join b_teikibin BT " );
            query.AppendLine( "	on BT.id = WK.teikibin_id " );
            // order by null asks MySQL not to sort the grouped intermediate result, since only the
            // outer order matters.
            query.AppendLine( "group by WK.account_code, WK.denpyou_id order by null " );
            query.AppendLine( ") as WK " );
            // Rejoins customers with order_no above -1, which leaves out the client (-1) and
            // billing (-9999) rows, so kokyaku_mei and kokyaku_count cover only the remaining
            // positions. The has_price test in this inner join's ON clause drops slips whose flag
            // is 0 or NULL.
            query.AppendLine( "inner join d_denpyou_kokyaku as ddk " );
            query.AppendLine( "	on WK.denpyou_id = ddk.denpyou_id " );
            query.AppendLine( "	and ddk.order_no > -1 " );
            query.AppendLine( "	and WK.has_price " ); // 2013/11/15 追加：料金がまったく設定されてない伝票調査用
            query.AppendLine( "group by " );
            query.AppendLine( "	WK.account_code, " );
            query.AppendLine( "	WK.denpyou_id " );
            // Final rows are sorted by account date and then by slip code, both ascending.
            query.AppendLine( "order by " );
            query.AppendLine( "	WK.account_date asc, WK.denpyou_code asc " );

            // @denpyou_id is bound only when orderId is non-zero, which is exactly when the
            // derived DD table refers to it.
            MySqlCommand command = new MySqlCommand( query.ToString() );
            command.Parameters.AddWithValue( "@begin_date", beginDate );
            command.Parameters.AddWithValue( "@end_date", endDate );
            command.Parameters.AddWithValue( "@account_code", accountCode );
            if ( orderId != 0 ) {
                command.Parameters.AddWithValue( "@denpyou_id", orderId );
            }

            // CommandTimeout is given in seconds, so the query may run for up to ten minutes
            // before the provider stops waiting.
            command.CommandTimeout = 600;
            return command;

        }

        /// <summary>
        /// 顧客の売掛残高を取得する
        /// </summary>
        /// <param name="accountCode">顧客コード</param>
        /// <returns>売掛残高データリーダ</returns>
        public static MySqlCommand GetBillingHistoryAccount( string accountCode ) {
            // Reads at most ten non-deleted bills of the account whose detail balance is above
            // zero, with submit_date returned as year/month/day text. Rows are sorted by submit
            // date and then end date, ascending, so LIMIT 10 keeps the ten oldest, not the newest.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select " );
            query.AppendLine( "   date_format(DS.submit_date, '%Y/%m/%d') as submit_date, " );
            query.AppendLine( "   DSD.present_charge, " );
            query.AppendLine( "   DSD.balance " );
            query.AppendLine( "from d_seikyuu DS " );
            query.AppendLine( "	inner join d_seikyuu_detail DSD " );
            query.AppendLine( "		on  DS.id = DSD.id  " );
            query.AppendLine( "		and DS.account_code = @account_code " );
            query.AppendLine( "		and DSD.balance > 0 " );
            query.AppendLine( "		and DS.sakujo_flg = 0 " );
            query.AppendLine( "order by DS.submit_date, DS.end_date " );
            query.AppendLine( "LIMIT 10 " );

            MySqlCommand command = new MySqlCommand( query.ToString() );
            command.Parameters.AddWithValue( "account_code", accountCode );
            return command;

        }

        /// <summary>
        /// 請求IDを指定し、請求明細を取得する
        /// </summary>
        /// <param name="billId">請求ID</param>
        /// <param name="accountCode">顧客コード</param>
        /// <returns>請求明細データリーダ</returns>
        public static MySqlCommand GetBillHistoryDetail( int billId, string accountCode ) {
            // A null or an empty code both raise ArgumentNullException. A code is required because
            // the price join filters lines by @account_code.
            if ( string.IsNullOrEmpty( accountCode ) ) {
                throw new ArgumentNullException( "accountCode" );
            }
            // Returns the same main columns as GetBillDetail, but the slips come from one issued
            // bill through d_seikyuu_to_denpyou instead of a date window. There are two levels
            // instead of three: the inner select groups the joined customer and price rows
            // straight into one row per billing customer and slip, and the outer level rejoins
            // d_denpyou_kokyaku to list the customers.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select  " );
            query.AppendLine( "	-- 顧客を group_concat で結合するため、従来のクエリをサブクエリ化 " );
            query.AppendLine( "	WK.account_code, " );
            query.AppendLine( "	WK.account_name, " );
            query.AppendLine( "	WK.denpyou_id, " );
            query.AppendLine( "	WK.denpyou_code, " );
            query.AppendLine( "	WK.denpyou_shubetsu_id, " );
            query.AppendLine( "	WK.account_date, " );
            query.AppendLine( "	WK.update_date, " );
            query.AppendLine( "	WK.service_date, " );
            query.AppendLine( "	WK.denpyou, " );
            query.AppendLine( "	WK.denpyou2, " );
            query.AppendLine( "	WK.client_customer_name, " );
            query.AppendLine( "	WK.receipt_address, " );
            query.AppendLine( "	WK.deliver_address, " );
            query.AppendLine( "	WK.receipt, " );
            query.AppendLine( "	WK.deliver, " );
            query.AppendLine( "	WK.ryoukin_count, " );
            query.AppendLine( "	WK.ryoukin_kubun, " );
            query.AppendLine( "	WK.distance, " );
            query.AppendLine( "	WK.prices, " );
            query.AppendLine( "	WK.sales, " );
            query.AppendLine( "	WK.seikyuu_bikou, " );

            GetCustomerInfoOfBillDetail( query );

            // Same rule as in GetBillDetail: 1 for type 210, otherwise the number of non-negative
            // customer positions.
            query.AppendLine( "	case when WK.denpyou_shubetsu_id = 210 then 1 else count(ddk.order_no) end as kokyaku_count " );
            // The leading comma sits inside the branch. When UseHomeDelivery is off, the select
            // list ends at kokyaku_count and the three home-delivery columns are absent from the
            // result, so readers must not expect them.
            if ( SystemInfo.UseHomeDelivery ) { 
                query.AppendLine( "	, " );
                query.AppendLine( "	trim(coalesce((select group_concat(mt.takuhaibin_mei separator '\\r\\n') from m_takuhaibin mt inner join d_denpyou_takuhaibin ddt on ddt.takuhaibin_id = mt.takuhaibin_id where ddt.denpyou_id = WK.denpyou_id), '')) as takuhaibin_mei, " );
                query.AppendLine( "	trim(coalesce((select group_concat(mt.tanka separator '\\r\\n') from m_takuhaibin mt inner join d_denpyou_takuhaibin ddt on ddt.takuhaibin_id = mt.takuhaibin_id where ddt.denpyou_id = WK.denpyou_id), '')) as takuhaibin_tanka, " );
                query.AppendLine( "	trim(coalesce((select group_concat(ddt.count separator '\\r\\n') from m_takuhaibin mt inner join d_denpyou_takuhaibin ddt on ddt.takuhaibin_id = mt.takuhaibin_id where ddt.denpyou_id = WK.denpyou_id), '')) as takuhaibin_count ");
            }
            query.AppendLine( "from  " );
            query.AppendLine( "( " );
            query.AppendLine( "select " );
            query.AppendLine( "	DDKA.kokyaku_code as account_code, " );
            // account_name comes from the billing customer row; coalesce turns a missing name into
            // an empty string.
            query.AppendLine( "	coalesce(MAX(DDKA.kokyaku_mei), '') as account_name, " );
            query.AppendLine( "	DD.id as denpyou_id, " );
            query.AppendLine( "	DD.denpyou_code, " );
            query.AppendLine( "	DD.denpyou_shubetsu_id, " );
            query.AppendLine( "	date(DD.account_date) as account_date, " );
            query.AppendLine( "	DD.update_date as update_date, " );
            query.AppendLine( "	-- 月(00..12) / 日にち(00..31)" );
            query.AppendLine( "	date_format(DD.account_date, '%m/%d') as service_date, " );
            // With the driver flag, denpyou puts the vehicle number and rider name on the second
            // line, trimmed of outer spaces. ddn and mr come from the joins added under the same
            // flag below.
            if ( SystemInfo.IsVisibleDriverNameOnBillDetail ) {
                query.AppendLine( "	-- 伝票番号 + 改行コード + ドライバー名 + 車番 " );
                query.AppendLine( "   trim( concat(DD.denpyou_code,'\\r\\n', coalesce(ddn.number, ''), ' ', coalesce(mr.rider_mei, '') ) ) as denpyou, " );
            } else {
                query.AppendLine( "   -- 伝票番号 + 改行コード + 伝票種別名(料金パターン名) " );
                if ( SystemInfo.IsQuaveto ) {
                    query.AppendLine( "   concat(DD.denpyou_code,'\\r\\n', coalesce(BT.title, ''), " );
                } else {
                    query.AppendLine( "   concat(DD.denpyou_code,'\\r\\n', coalesce(BT.title, IM4.value), " );
                }
                query.AppendLine( "	case when DD.denpyou_shubetsu_id = 210 THEN '' " );
                query.AppendLine( "   else " );
                query.AppendLine( "       case when coalesce(BT.title,'') = '' then  " );
                query.AppendLine( "           (case when trim(leading '　' from coalesce(MAX(MRK.pattern_name), '')) = '' then '' else concat( '(', coalesce(MAX(MRK.pattern_name), ''), ')' ) end) " );
                query.AppendLine( "       else  " );
                query.AppendLine( "           concat( '(', coalesce(IM4.value,''), ')' ) " );
                query.AppendLine( "       end " );
                query.AppendLine( "   end ) as denpyou, " );
            }
            query.AppendLine( "	-- 伝票番号 + 改行コード + 料金パターン名 or 請求備考 " );
            // The second line is the regular-service title, then the billing note, then an empty
            // string.
            query.AppendLine( "	concat(DD.denpyou_code,'\\r\\n', coalesce(BT.title, DD.seikyuu_bikou, '')) as denpyou2, " );
            // MAX is needed because this level is grouped. A slip with no client customer yields
            // NULL here.
            query.AppendLine( "	concat(MAX(DDKC.kokyaku_mei), '様') as client_customer_name, " );
            query.AppendLine( "	-- 荷受先顧客名 + 改行コード + 荷受先住所" );
            query.AppendLine( "	case when DD.denpyou_shubetsu_id = 210 THEN ''  " );
            query.AppendLine( "	    else " );
            query.AppendLine( "	    concat( " );
            query.AppendLine( "		    TRIM( concat( coalesce(MAX(DDK0.kokyaku_mei), ''),  ' ', coalesce(MAX(DDK0.shiten_mei), ''),  ' ', coalesce(MAX(DDK0.busho_mei), '') ) ), " );
            query.AppendLine( "		    '\\r\\n', " );
            query.AppendLine( "		    coalesce(MAX(DDK0.juusho2), ''), " );
            query.AppendLine( "		    coalesce(MAX(DDK0.juusho3), '')  " );
            query.AppendLine( "	    ) END as receipt, " );
            query.AppendLine( "	case when DD.denpyou_shubetsu_id = 210 then ''  " );
            query.AppendLine( "	    else concat(coalesce(MAX(DDK0.juusho2),  ''), coalesce(MAX(DDK0.juusho3),  '')) END as receipt_address, " );
            query.AppendLine( "	-- 荷届先顧客名 + 改行コード + 荷届先住所" );
            query.AppendLine( "	case when DD.denpyou_shubetsu_id = 210 THEN ''  " );
            query.AppendLine( "	    else " );
            query.AppendLine( "	    concat( " );
            query.AppendLine( "		    TRIM( concat( coalesce(MAX(DDK19.kokyaku_mei), ''), ' ', coalesce(MAX(DDK19.shiten_mei), ''), ' ', coalesce(MAX(DDK19.busho_mei), '') ) ), " );
            query.AppendLine( "		    '\\r\\n', " );
            query.AppendLine( "		    coalesce(MAX(DDK19.juusho2), ''), " );
            query.AppendLine( "		    coalesce(MAX(DDK19.juusho3), '')  " );
            query.AppendLine( "	    ) END as deliver, " );
            query.AppendLine( "	case when DD.denpyou_shubetsu_id = 210 then '' " );
            query.AppendLine( "       else concat(coalesce(MAX(DDK19.juusho2), ''), coalesce(MAX(DDK19.juusho3), '')) END as deliver_address, " );
            // Counts the price lines from the DDR join. A slip with none reports 0 and is later
            // dropped by has_price.
            query.AppendLine( "	COUNT(DDR.ryoukin_kubun_id) as ryoukin_count, " );
            query.AppendLine( "	-- 料金区分名が連結された文字列（区切り文字は改行コード）" );
            // Unlike GetBillDetail, no ryoukin_kubun_id list is produced here. Names, quantities
            // and prices share the order_no ordering, so their positions still line up.
            query.AppendLine( "	group_concat(coalesce(case when BT.teikibin_shubetu_id in (110, 111) then replace(DDR.price_name, '常駐便', '定期便') else DDR.price_name end, '') " );
            query.AppendLine( "		order by DDR.order_no ASC SEPARATOR '\\r\\n') as ryoukin_kubun, " );
            query.AppendLine( "	-- 数量が連結された文字列（区切り文字は改行コード）" );
            query.AppendLine( "	group_concat(DDR.price_count " );
            query.AppendLine( "		order by DDR.order_no ASC SEPARATOR '\\r\\n') as distance, " );
            query.AppendLine( "	-- 料金が連結された文字列（区切り文字は改行コード）" );
            query.AppendLine( "	group_concat(CONCAT('\\\\',FORMAT(DDR.price, 0)) " );
            query.AppendLine( "		order by DDR.order_no ASC SEPARATOR '\\r\\n') as prices, " );
            query.AppendLine( "	-- 2013/11/26 追加：料金がまったく設定されてない伝票調査用 " );
            query.AppendLine( "	-- inner join にすればいいと思うが、今更クエリを変えてデグりたくないためフラグを設けた " );
            // Same has_price rule as in GetBillDetail: NULL with no lines, 0 when sum, average and
            // maximum cancel out.
            query.AppendLine( "	(sum(DDR.price)  + avg(DDR.price) + max(DDR.price)) != 0 as has_price, " );
            query.AppendLine( "	-- 売上合計を取得 " );
            // Sales here include only category ids below 19; the extra id 40 that GetBillDetail
            // counts is not added.
            query.AppendLine( "	sum(case when DDR.ryoukin_kubun_id < 19 then DDR.price else 0 end) as sales, " );
            // With the driver flag the note stays plain, because the driver already appears in
            // denpyou. The IsQuaveto branch builds the same stacked text as GetBillDetail.
            if ( SystemInfo.IsVisibleDriverNameOnBillDetail ) {
                query.AppendLine( "		DD.seikyuu_bikou " );
            } else if ( SystemInfo.IsQuaveto ) {
                query.AppendLine( "       trim( " );
                query.AppendLine( "           concat( " );
                query.AppendLine( "               case when (ddn.number  is not null && ddn.number  != '') then concat(ddn.number,  '\\n') else '' end, " );
                query.AppendLine( "               case when (ddn.number2 is not null && ddn.number2 != '') then concat(ddn.number2, '\\n') else '' end, " );
                query.AppendLine( "               case when (mp.packing_name is not null && mp.packing_name != '')       then concat(mp.packing_name,    'x', coalesce(ddkp.packing_count,    '1'), '\\n') else '' end, " );
                query.AppendLine( "               case when (mp_19.packing_name is not null && mp_19.packing_name != '') then concat(mp_19.packing_name, 'x', coalesce(ddkp_19.packing_count, '1'), '\\n') else '' end, " );
                query.AppendLine( "               coalesce( DD.seikyuu_bikou, '' ) " );
                query.AppendLine( "           ) " );
                query.AppendLine( "       ) as seikyuu_bikou " );
            } else { 
                query.AppendLine( "		DD.seikyuu_bikou " );
            }
            query.AppendLine();
            // Starts from the one bill named by @seikyuu_id and follows its links to the slips.
            // There is no status, payment-method or date test here, and type 210 slips are
            // accepted directly.
            query.AppendLine( "from d_seikyuu as DS " );
            query.AppendLine( "   inner join d_seikyuu_to_denpyou as DSD " );
            query.AppendLine( "	    on  DS.id = DSD.seikyuu_id " );
            query.AppendLine( "	    and DS.id = @seikyuu_id " );
            query.AppendLine();
            query.AppendLine( "   -- 伝票 " );
            query.AppendLine( "   inner join d_denpyou as DD " );
            query.AppendLine( "	    on  DSD.denpyou_id = DD.id " );
            query.AppendLine( "	    and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150, 210) " );
            query.AppendLine( "	    and DD.parent_id <= 0 " );
            query.AppendLine( "	    and DD.sakujo_flg = 0 " );
            query.AppendLine();
            query.AppendLine( "   -- 伝票顧客(請求先) " );
            query.AppendLine( "   left join d_denpyou_kokyaku as DDKA " );
            query.AppendLine( "	    on DD.id = DDKA.denpyou_id " );
            query.AppendLine( "	    and DDKA.order_no = -9999 " );
            query.AppendLine( "   -- 伝票顧客(依頼主) " );
            query.AppendLine( "   left join d_denpyou_kokyaku as DDKC " );
            query.AppendLine( "	    on DD.id = DDKC.denpyou_id " );
            query.AppendLine( "	    and DDKC.order_no = -1 " );
            query.AppendLine( "   -- 伝票顧客(荷受先) " );
            // The receipt and delivery customers are inner joins, so a linked slip missing either
            // position is not shown.
            query.AppendLine( "   inner join d_denpyou_kokyaku as DDK0 " );
            query.AppendLine( "	    on DD.id = DDK0.denpyou_id " );
            query.AppendLine( "	    and DDK0.order_no = 0 " );
            query.AppendLine( "   -- 伝票顧客(荷届先) " );
            query.AppendLine( "   inner join d_denpyou_kokyaku as DDK19 " );
            query.AppendLine( "	    on DD.id = DDK19.denpyou_id " );
            query.AppendLine( "	    and DDK19.order_no = 19 " );
            if ( SystemInfo.IsVisibleDriverNameOnBillDetail ) {
                query.AppendLine( "	-- ドライバー" );
                query.AppendLine( "	left join d_denpyou_rider as ddr " );
                query.AppendLine( "		on DD.id = ddr.denpyou_id and ddr.rider_order_no = 1 " );
                query.AppendLine( "	left join m_rider as mr " );
                query.AppendLine( "		on mr.id = ddr.rider_id " );
                query.AppendLine( "	-- 車番" );
                query.AppendLine( "	left join d_denpyou_number as ddn " );
                query.AppendLine( "		on DD.id = ddn.denpyou_id " );
            } else if ( SystemInfo.IsQuaveto ) {
                query.AppendLine( "	-- 車番" );
                query.AppendLine( "	left join d_denpyou_number as ddn " );
                query.AppendLine( "		on DD.id = ddn.denpyou_id " );
                query.AppendLine( "	-- 荷物(荷受先)" );
                query.AppendLine( "	left join d_denpyou_kokyaku_packing as ddkp " );
                query.AppendLine( "		on DD.id = ddkp.denpyou_id and ddkp.order_no = 0 and ddkp.kokyaku_id = DDK0.kokyaku_id " );
                query.AppendLine( "	left join m_packing as mp " );
                query.AppendLine( "		on mp.packing_id = ddkp.packing_id " );
                query.AppendLine( "	-- 荷物(荷届先)" );
                query.AppendLine( "	left join d_denpyou_kokyaku_packing as ddkp_19 " );
                query.AppendLine( "		on DD.id = ddkp_19.denpyou_id and ddkp_19.order_no = 19 and ddkp_19.kokyaku_id = DDK19.kokyaku_id " );
                query.AppendLine( "	left join m_packing as mp_19 " );
                query.AppendLine( "		on mp_19.packing_id = ddkp_19.packing_id " );
            }
            // Price lines come from the shared union, which filters on @account_code. A linked
            // slip billed to another account gets no lines, so its has_price is NULL and it is
            // dropped.
            GetPriceOfBillDetail( query );
            query.AppendLine( "   -- 料金基本マスタ(重複データ除く) " );
            query.AppendLine( "   left join (select distinct pattern_id, pattern_name from m_ryoukin_kihon) as MRK " );
            query.AppendLine( "	    on DD.pattern_id = MRK.pattern_id " );
            query.AppendLine( "   -- アイテム(伝票種別ID) " );
            query.AppendLine( "   left join item as IM4 " );
            query.AppendLine( "	    on IM4.id = 4 " );
            query.AppendLine( "	    and DD.denpyou_shubetsu_id = IM4.sub_id " );
            query.AppendLine( "   -- 定期便 " );
            query.AppendLine( "   left join b_teikibin BT " );
            query.AppendLine( "	    on BT.id = DD.teikibin_id " );
            query.AppendLine( "group by DDKA.kokyaku_code, DD.id order by null");
            query.AppendLine( ") as WK " );
            // The outer level rejoins the non-negative customer positions for kokyaku_mei and
            // kokyaku_count, and keeps only slips whose has_price is true.
            query.AppendLine( "inner join d_denpyou_kokyaku as ddk " );
            query.AppendLine( "	on WK.denpyou_id = ddk.denpyou_id " );
            query.AppendLine( "	and ddk.order_no > -1 " );
            query.AppendLine( "	and WK.has_price " ); // 2013/11/16 料金がまったく設定されてない伝票の調査用
            query.AppendLine( "group by " );
            query.AppendLine( "	WK.account_code, " );
            query.AppendLine( "	WK.denpyou_id " ); // 伝票ID単位で配送先を結合したいためgroup by を伝票ID単位に変更する
            query.AppendLine( "order by " );
            query.AppendLine( "	WK.account_date asc, WK.denpyou_code asc " );
                
            // Both parameters are needed: @seikyuu_id selects the bill, and @account_code is read
            // only by the price union.
            MySqlCommand command = new MySqlCommand( query.ToString() );
            command.Parameters.AddWithValue( "@seikyuu_id", billId );
            command.Parameters.AddWithValue( "@account_code", accountCode );
            command.CommandTimeout = 600;

            return command;
        }

        /// <summary>
        /// 期間を指定し、料金の明細を取得する
        /// </summary>
        /// <param name="beginDate">開始日</param>
        /// <param name="endDate">終了日</param>
        /// <param name="accountCode">顧客コード</param>
        /// <param name="types">料金区分</param>
        /// <returns>顧客の料金り明細</returns>
        public static MySqlCommand GetBillDetailCharge( DateTime beginDate, DateTime endDate, string accountCode, GetOrderChargeTypes types ) {
            // Returns the summed price of one group of categories for the account's slips in the
            // period. The inner level selects one row per matching price line, and the outer level
            // groups by account. The result is one row, or no row at all when nothing matches,
            // never a zero row.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );
            query.AppendLine( "select " );
            query.AppendLine( "	WK.account_code, " );
            query.AppendLine( "	sum(WK.price) as price " );
            query.AppendLine( "from ( " );
            query.AppendLine( "   select " );
            query.AppendLine( "   	DD.id as denpyou_id, " );
            query.AppendLine( "   	DD.denpyou_code, " );
            query.AppendLine( "   	ddk.kokyaku_id as account_id, " );
            query.AppendLine( "   	DD.shiharai_houhou_id, " );
            query.AppendLine( "   	DDR.price, " );
            query.AppendLine( "   	ddk.kokyaku_code as account_code " );
            query.AppendLine( "   -- 伝票 " );
            query.AppendLine( "   from d_denpyou as DD " );
            query.AppendLine( "   -- 顧客マスタ " );
            // Only slips whose billing customer (order_no -9999) has this code are read. The date
            // range is placed in the same ON clause, which for an inner join filters the same as a
            // where clause.
            query.AppendLine( "   inner join d_denpyou_kokyaku as ddk " );
            query.AppendLine( "   	on DD.id = ddk.denpyou_id " );
            query.AppendLine( "   	and ddk.kokyaku_code = @account_code " );
            query.AppendLine( "   	and ddk.order_no = -9999 " );
            // For ReceiptMoney the start is widened like the type 210 rule in GetBillDetail: the
            // earlier of @begin_date and the day after the latest non-deleted bill that has a
            // detail row. Every other type uses the plain period.
            if ( types == GetOrderChargeTypes.ReceiptMoney ) {
                query.AppendLine( "   	and DD.account_date between " );
                query.AppendLine();
                query.AppendLine( "   		-- ここでの条件は「最後の請求期間終了日」と「今回請求期間開始日」を比較し、" );
                query.AppendLine( "   		-- 請求開始日が先であれば、それを開始日として between 検索するというもの " );
                query.AppendLine( "   		-- なんでこんなめんどい処理をしてるかというと、 " );
                query.AppendLine( "   		-- 1. 最後の請求日(例 3/31)と今回の請求開始日(例 5/1)が離れている場合、入金を取りこぼす恐れがある " );
                query.AppendLine( "   		-- 2. 最後の請求日(例 5/31)以前に、請求書から漏れた入金伝票(例 5/15)が存在した場合、取りこぼす恐れがある " );
                query.AppendLine( "          least( -- least は引数のうち最小値を返す " );
                query.AppendLine( "   		    coalesce( " );
                query.AppendLine( "   		        (select  " );
                query.AppendLine( "   		            ADDDATE( DATE(MAX( DS.end_date ) ), INTERVAL 1 DAY ) as end_date " );
                query.AppendLine( "   		        from  " );
                query.AppendLine( "   		            d_seikyuu DS " );
                query.AppendLine( "   		        where " );
                query.AppendLine( "   		            DS.account_code = @account_code and " );
                query.AppendLine( "                      -- 2015/06/02 空請求対策(空請求の場合、請求詳細テーブルが作られない) " );
                query.AppendLine( "                      DS.id in (select dsd.id from d_seikyuu_detail dsd where dsd.id = DS.id) and " );
                query.AppendLine( "   		            DS.sakujo_flg = 0 ), @begin_date ), " );
                query.AppendLine( "   		        @begin_date " );
                query.AppendLine( "   		) " );
                query.AppendLine( "          and @end_date " );
                query.AppendLine();
            } else {
                query.AppendLine( "   	and DD.account_date between @begin_date and @end_date " );
            }
            query.AppendLine( "   -- 伝票料金 " );
            query.AppendLine( "   inner join d_denpyou_ryoukin as DDR " );
            query.AppendLine( "   	on DD.id = DDR.denpyou_id " );
            // The price categories summed depend on UseReceiptAdjustment. With it on, receipts are
            // 71, 72, 73, 75 and 76, and adjustment is 74 and 77. With it off, receipts take the
            // whole range 71 to 77, and adjustment appends and 0, a join condition that is never
            // true, so Adjustment then returns no row. Charge reads 49 and Discount reads 81 in
            // both modes.
            if( SystemInfo.UseReceiptAdjustment ) { 
                switch( types ) {
                case GetOrderChargeTypes.Charge:
                    query.AppendLine( "   	-- 合計料金 " );
                    query.AppendLine( "   	and DDR.ryoukin_kubun_id = 49 " );
                    break;
                case GetOrderChargeTypes.ReceiptMoney:
                    query.AppendLine( "   	-- 入金 " );
                    query.AppendLine( "   	and DDR.ryoukin_kubun_id in (71, 72, 73, 75, 76) " );
                    break;
                case GetOrderChargeTypes.Adjustment:
                    query.AppendLine( "   	-- 調整額 " );
                    query.AppendLine( "   	and DDR.ryoukin_kubun_id in (74, 77) " );
                    break;
                case GetOrderChargeTypes.Discount:
                    query.AppendLine( "   	-- 出精値引額 " );
                    query.AppendLine( "   	and DDR.ryoukin_kubun_id = 81 " );
                    break;
                }
            } else {
                switch( types ) {
                case GetOrderChargeTypes.Charge:
                    query.AppendLine( "   	-- 合計料金 " );
                    query.AppendLine( "   	and DDR.ryoukin_kubun_id = 49 " );
                    break;
                case GetOrderChargeTypes.ReceiptMoney:
                    query.AppendLine( "   	-- 入金 " );
                    query.AppendLine( "   	and DDR.ryoukin_kubun_id between 71 and 77 " );
                    break;
                case GetOrderChargeTypes.Adjustment:
                    query.AppendLine( "   	-- 調整額 " );
                    query.AppendLine( "   	and 0 " );
                    break;
                case GetOrderChargeTypes.Discount:
                    query.AppendLine( "   	-- 出精値引額 " );
                    query.AppendLine( "   	and DDR.ryoukin_kubun_id = 81 " );
                    break;
                }
            }
            
            query.AppendLine( "where DD.parent_id <= 0 and DD.sakujo_flg = 0 " );
            // Slip types per request: Charge reads the sales types, ReceiptMoney and Adjustment
            // read type 210, and Discount reads type 200. Every type also requires status 60.
            switch( types ) {
            case GetOrderChargeTypes.Charge:
                query.AppendLine( "   -- 合計料金 " );
                query.AppendLine( "   and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) " );
                break;
            case GetOrderChargeTypes.ReceiptMoney:
            case GetOrderChargeTypes.Adjustment:
                query.AppendLine( "   -- 入金, 調整額 " );
                query.AppendLine( "   and DD.denpyou_shubetsu_id = 210 " );
                break;
            case GetOrderChargeTypes.Discount:
                query.AppendLine( "   -- 出精値引額 " );
                query.AppendLine( "   and DD.denpyou_shubetsu_id = 200 " );
                break;
            }
            query.AppendLine( "   and DD.denpyou_status = 60 " );
            // Only Charge is limited to payment methods 2 and 3.
            if ( types == GetOrderChargeTypes.Charge ) {
                query.AppendLine( "   -- 合計料金 " );
                query.AppendLine( "   and DD.shiharai_houhou_id in (2, 3) " );
            }
            // Discount slips are summed even when already billed. All other types skip slips
            // linked to any non-deleted bill of any account, which is wider than the same-account
            // test in GetBillDetail.
            if( types != GetOrderChargeTypes.Discount ) { 
                query.AppendLine( "   -- 請求to伝票に存在しない伝票ID " );
                query.AppendLine( "   and not exists ( " );
                query.AppendLine( "   	select * from d_seikyuu_to_denpyou as DSD " );
                query.AppendLine( "   	inner join d_seikyuu as DS " );
                query.AppendLine( "   	on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 " );
                query.AppendLine( "   	where DD.id = DSD.denpyou_id " );
                query.AppendLine( "   ) " );
            }
            query.AppendLine( ") as WK " );
            query.AppendLine( "group by WK.account_code " );

            MySqlCommand command = new MySqlCommand( query.ToString() );
            // Convert.ToDateTime on a DateTime returns the same value, so the bound dates equal
            // the arguments.
            command.Parameters.AddWithValue( "@begin_date", Convert.ToDateTime( beginDate ) );
            command.Parameters.AddWithValue( "@end_date", Convert.ToDateTime( endDate ) );
            command.Parameters.AddWithValue( "@account_code", accountCode );

            return command;
        }

        /// <summary>
        /// オーバーロード：debugログ出力用
        /// </summary>
        /// <param name="beginDate">開始日</param>
        /// <param name="endDate">終了日</param>
        /// <param name="accountCode">顧客コード</param>
        /// <returns>顧客の料金り明細</returns>
        public static MySqlCommand GetBillDetailCharge( DateTime beginDate, DateTime endDate, string accountCode ) {
            // Uses Charge as the charge type: the sum of the category 49 lines of unbilled sales
            // slips.
            return GetBillDetailCharge( beginDate, endDate, accountCode, GetOrderChargeTypes.Charge );
        }

        /// <summary>
        /// 法人の利用明細データ一覧を取得する
        /// </summary>
        /// <param name="companyCode">法人コード</param>
        /// <param name="beginDate">開始日</param>
        /// <param name="endDate">終了日</param>
        /// <returns>科目明細データリーダ</returns>
        public static MySqlCommand GetBillingCompanyTotal( string companyCode, DateTime? beginDate, DateTime? endDate ) {
            // Lists every customer of the company code that has at least one non-deleted bill with
            // a detail row, together with the sum of present_charge over those bills. The optional
            // dates filter on the bill end date; with both null, every bill counts.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select " );
            query.AppendLine( "	mk.kokyaku_code as kokyaku_code, " );
            // The display name joins name, branch and department with spaces; a missing branch or
            // department becomes an empty string.
            query.AppendLine( "	concat( max(mk.kokyaku_mei), ' ', " );
            query.AppendLine( "		coalesce( max(mk.shiten_mei), '' ) , ' ', " );
            query.AppendLine( "		coalesce( max(mk.busho_mei), '' ) " );
            query.AppendLine( "	) as kokyaku_mei , " );
            query.AppendLine( "	sum( dsd.present_charge ) as present_charge " );
            query.AppendLine();
            query.AppendLine( "from " );
            query.AppendLine( "	m_kokyaku mk " );
            query.AppendLine( "	inner join d_seikyuu ds " );
            query.AppendLine( "		on  mk.kaisha_code = @kaisha_code and mk.kokyaku_code = ds.account_code and ds.sakujo_flg = 0 " );
            query.AppendLine( "	inner join d_seikyuu_detail dsd " );
            query.AppendLine( "		on  ds.id = dsd.id " );
            // Each bound is added only when given, and the matching parameter is bound only under
            // the same test at the end, so the two checks must stay together. The end bound is
            // passed through DateEnd() before binding.
            if ( beginDate.HasValue ) {
                query.AppendLine( "		and ds.end_date >= @begin_date " );
            }
            if ( endDate.HasValue ) {
                query.AppendLine( "		and ds.end_date <= @end_date " );
            }
            query.AppendLine();
            query.AppendLine( "group by kokyaku_code,  kokyaku_mei " );
            query.AppendLine( "order by kokyaku_code " );

            MySqlCommand command = new MySqlCommand( query.ToString() );
            command.Parameters.AddWithValue( "kaisha_code", companyCode );
            if ( beginDate.HasValue ) {
                command.Parameters.AddWithValue( "begin_date", beginDate );
            }
            if ( endDate.HasValue ) {
                command.Parameters.AddWithValue( "end_date", endDate.Value.DateEnd() );
            }

            return command;
        }

        /// <summary>
        /// 未使用(30日以上全ての請求書一覧取得の名残り)
        /// </summary>
        /// <returns>請求明細一覧</returns>
        public static MySqlCommand GetBillingDetail() {
            // Selects every column of every d_seikyuu_detail row, with no filter and no parameter.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select " );
            query.AppendLine( "   d.* " );
            query.AppendLine( "from " );
            query.AppendLine( "	d_seikyuu_detail d; " );

            return new MySqlCommand( query.ToString() );
        }

        /// <summary>
        /// 指定した顧客の売掛残高履歴を取得する
        /// </summary>
        /// <param name="accountCode">顧客コード</param>
        /// <param name="endDate">終了日</param>
        /// <returns>売掛残高履歴のデータリーダ</returns>
        public static MySqlCommand GetBillingHistoryEndDate( string accountCode, DateTime? endDate ) {
            // Returns all detail columns plus the submit date for the account's bills whose end
            // date is on or after endDate, oldest submission first. No sakujo_flg test is applied,
            // so deleted bills are included.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select d.*,  a.submit_date from  " );
            query.AppendLine( "	d_seikyuu_detail d " );
            query.AppendLine( "	inner join d_seikyuu a " );
            query.AppendLine( "		on a.id = d.id " );
            query.AppendLine( "where a.account_code = @account_code " );
            query.AppendLine( "and (a.end_date >= @end_date) " );
            query.AppendLine();
            query.AppendLine( "order by a.submit_date; " );

            MySqlCommand command = new MySqlCommand( query.ToString() );
            command.Parameters.AddWithValue( "account_code", accountCode );
            command.Parameters.AddWithValue( "end_date", endDate );

            return command;
        }

        /// <summary>
        /// 請求未納リストを取得する
        /// </summary>
        /// <param name="submitBeginDate">指定開始日</param>
        /// <param name="submitEndDate">指定終了日</param>
        /// <param name="billBeginDate">指定開始日</param>
        /// <param name="billEndDate">指定終了日</param>
        /// <param name="accountCode">顧客コード</param>
        /// <param name="cutoffDay">締め日</param>
        /// <param name="billCode">請求コード</param>
        /// <returns>請求未納リスト</returns>
        public static MySqlCommand GetBillHistoryList( 
            DateTime? submitBeginDate, DateTime? submitEndDate, DateTime? billBeginDate, DateTime? billEndDate, 
            string accountCode, int cutoffDay, string billCode ) {
            // Returns one row per bill, grouped by DS.id, with header and detail columns plus
            // category sums from the bill's linked slips. Each category is a separate left join on
            // d_denpyou_ryoukin, so a bill without linked slips still appears with zeros.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select " );
            query.AppendLine( "	DS.id as seikyuu_id, " );
            query.AppendLine( "	DS.seikyuu_code, " );
            query.AppendLine( "   MK.id as kokyaku_id, " );
            query.AppendLine( "	DS.account_code, " );
            query.AppendLine( "   0 as is_registed, " );
            query.AppendLine( "	coalesce(MK.kokyaku_mei, '') as account_name, " );
            query.AppendLine( "	trim(concat(coalesce(MK.shiten_mei, ''), ' ', coalesce(MK.busho_mei, ''))) as account_branch, " );
            query.AppendLine( "	trim(concat(coalesce(MK.kokyaku_mei, ''), ' ', coalesce(MK.shiten_mei, ''), ' ', coalesce(MK.busho_mei, ''))) as account_fullname, " );
            query.AppendLine( "	MK.shime_bi, " );
            query.AppendLine( "	MK.shiharai_bi, " );
            query.AppendLine( "	MK.shiharai_site, " );
            query.AppendLine( "	DS.submit_date, " );
            query.AppendLine( "	DS.begin_date, " );
            query.AppendLine( "	DS.end_date, " );
            query.AppendLine( "	DS.pay_plan_date, " );
            query.AppendLine( "	DSD.previous_balance, " );
            query.AppendLine( "	DSD.previous_receipt, " );
            query.AppendLine( "	DSD.previous_adjustment, " );
            query.AppendLine( "	DSD.carry_over, " );
            query.AppendLine( "	DSD.present_charge, " );
            query.AppendLine( "	DSD.present_balance, " );
            // The sales and advance subtotals sum the category 19 and 29 lines; coalesce gives 0
            // when no linked slip has one.
            query.AppendLine( "	coalesce(SUM(DDR19.price), 0) as price_sales_subtotal, " );
            query.AppendLine( "	coalesce(SUM(DDR29.price), 0) as price_advance_subtotal, " );
            // Tax prefers the stored DSD.tax, falls back to the sum of the category 41 lines, and
            // then to 0.
            query.AppendLine( "	coalesce(DSD.tax, SUM(DDR41.price), 0) as price_salestax, " );
            query.AppendLine( "	coalesce(SUM(DDR42.price) * -1, 0) as price_discount, " );
            // Each receipt column adds two categories and flips the sign. Example: category 71
            // lines of -10000 and category 76 lines of -2000 give receipt_transfer 12000. Each
            // price is coalesced before summing, so one missing category does not null the pair.
            query.AppendLine( "	(SUM(coalesce(DDR71.price, 0)) + SUM(coalesce(DDR76.price, 0))) * -1 as receipt_transfer, " );
            query.AppendLine( "	(SUM(coalesce(DDR73.price, 0)) + SUM(coalesce(DDR75.price, 0))) * -1 as receipt_cash, " );
            query.AppendLine( "	(SUM(coalesce(DDR72.price, 0)) + SUM(coalesce(DDR74.price, 0))) * -1 as receipt_adjustment, " );
            query.AppendLine( "	coalesce(SUM(DDR77.price) * -1, 0) as receipt_other, " );
            query.AppendLine( "	coalesce(SUM(DDR78.price) * -1, 0) as receipt_total, " );
            // discount_rate averages the unit_size of the category 81 lines, while
            // price_bestdiscount sums their prices and negates the sum.
            query.AppendLine( "   coalesce(AVG(DDR81.unit_size), 0) as discount_rate, " );
            query.AppendLine( "	coalesce(SUM(DDR81.price) * -1, 0) as price_bestdiscount, " );
            // price_charge_no_tax adds the sales, advance and discount sums without tax. Example:
            // 50000 + 2000 + (-1000) = 51000.
            query.AppendLine( "	coalesce(SUM(DDR19.price), 0) + coalesce(SUM(DDR29.price), 0) + coalesce(SUM(DDR42.price), 0) as price_charge_no_tax " );
            query.AppendLine( "-- 請求詳細");
            query.AppendLine( "from d_seikyuu as DS " );
            query.AppendLine( "inner join d_seikyuu_detail as DSD " );
            query.AppendLine( "	on DS.id = DSD.id " );
            // Each optional filter is added to the detail join only when its argument is set. For
            // the bill end date, both bounds give between, one bound gives a single comparison,
            // and none gives no test.
            if ( !string.IsNullOrEmpty( billCode ) ) {
                query.AppendLine( "	and DS.seikyuu_code = @seikyuu_code " );
            }
            if ( !String.IsNullOrEmpty( accountCode ) ) {
                query.AppendLine( "	and DS.account_code = @account_code " );
            }
            if ( submitBeginDate.HasValue ) {
                query.AppendLine( "	and DS.submit_date >= @submit_begin_date " );
            }
            if ( submitEndDate.HasValue ) {
                query.AppendLine( "	and DS.submit_date <= @submit_end_date " );
            }
            if ( billBeginDate.HasValue && billEndDate.HasValue ) {
                query.AppendLine( "	and DS.end_date between @seikyuu_begin_date and @seikyuu_end_date " );
            } else if ( billBeginDate.HasValue ) {
                query.AppendLine( "	and @seikyuu_begin_date <= DS.end_date " );
            } else if ( billEndDate.HasValue ) {
                query.AppendLine( "	and @seikyuu_end_date >= DS.end_date " );
            }
            query.AppendLine( "	and DS.sakujo_flg = 0 " );
            query.AppendLine( "-- 顧客マスタ" );
            query.AppendLine( "inner join m_kokyaku as MK " );
            query.AppendLine( "	on MK.kokyaku_code = DS.account_code " );
            // A cutoffDay of -1 means no closing-day filter.
            if ( cutoffDay != -1 ) {
                query.AppendLine( "	and MK.shime_bi = @closingDay " );
            }
            query.AppendLine( "-- 請求to伝票" );
            query.AppendLine( "left join d_seikyuu_to_denpyou as DSTD " );
            query.AppendLine( "	on DS.id = DSTD.seikyuu_id " );
            query.AppendLine( "-- 伝票" );
            // Only linked slips whose billing customer row points at this customer's id contribute
            // prices. Slips linked to the bill but billed to another customer id add nothing.
            query.AppendLine( "left join d_denpyou_kokyaku ddk  " );
            query.AppendLine( "	on DSTD.denpyou_id = ddk.denpyou_id " );
            query.AppendLine( "	and ddk.kokyaku_id = MK.id " );
            query.AppendLine( "	and ddk.order_no = -9999 " );
            query.AppendLine( "-- 伝票料金 [19]売上小計(非課税)" );
            query.AppendLine( "left join d_denpyou_ryoukin as DDR19 " );
            query.AppendLine( "	on ddk.denpyou_id = DDR19.denpyou_id " );
            query.AppendLine( "	and DDR19.ryoukin_kubun_id = 19 " );
            query.AppendLine( "-- 伝票料金 [29]立替小計(非課税)" );
            query.AppendLine( "left join d_denpyou_ryoukin as DDR29 " );
            query.AppendLine( "	on ddk.denpyou_id = DDR29.denpyou_id " );
            query.AppendLine( "	and DDR29.ryoukin_kubun_id = 29 " );
            query.AppendLine( "-- 伝票料金 [41]消費税" );
            query.AppendLine( "left join d_denpyou_ryoukin as DDR41 " );
            query.AppendLine( "	on ddk.denpyou_id = DDR41.denpyou_id " );
            query.AppendLine( "	and DDR41.ryoukin_kubun_id = 41 " );
            query.AppendLine( "-- 伝票料金 [42]値引" );
            query.AppendLine( "left join d_denpyou_ryoukin as DDR42 " );
            query.AppendLine( "	on ddk.denpyou_id = DDR42.denpyou_id " );
            query.AppendLine( "	and DDR42.ryoukin_kubun_id = 42 " );
            query.AppendLine( "-- 伝票料金 [71][76]入金：振込" );
            query.AppendLine( "left join d_denpyou_ryoukin as DDR71 " );
            query.AppendLine( "	on ddk.denpyou_id = DDR71.denpyou_id " );
            query.AppendLine( "	and DDR71.ryoukin_kubun_id = 71 " );
            query.AppendLine( "left join d_denpyou_ryoukin as DDR76 " );
            query.AppendLine( "	on ddk.denpyou_id = DDR76.denpyou_id " );
            query.AppendLine( "	and DDR76.ryoukin_kubun_id = 76 " );
            query.AppendLine( "-- 伝票料金 [73][75]入金：現金" );
            query.AppendLine( "left join d_denpyou_ryoukin as DDR73 " );
            query.AppendLine( "	on ddk.denpyou_id = DDR73.denpyou_id " );
            query.AppendLine( "	and DDR73.ryoukin_kubun_id = 73 " );
            query.AppendLine( "left join d_denpyou_ryoukin as DDR75 " );
            query.AppendLine( "	on ddk.denpyou_id = DDR75.denpyou_id " );
            query.AppendLine( "	and DDR75.ryoukin_kubun_id = 75 " );
            query.AppendLine( "-- 伝票料金 [72][74]入金：調整" );
            query.AppendLine( "left join d_denpyou_ryoukin as DDR72 " );
            query.AppendLine( "	on ddk.denpyou_id = DDR72.denpyou_id " );
            query.AppendLine( "	and DDR72.ryoukin_kubun_id = 72 " );
            query.AppendLine( "left join d_denpyou_ryoukin as DDR74 " );
            query.AppendLine( "	on ddk.denpyou_id = DDR74.denpyou_id " );
            query.AppendLine( "	and DDR74.ryoukin_kubun_id = 74 " );
            query.AppendLine( "-- 伝票料金 [77]入金：その他" );
            query.AppendLine( "left join d_denpyou_ryoukin as DDR77 " );
            query.AppendLine( "	on ddk.denpyou_id = DDR77.denpyou_id " );
            query.AppendLine( "	and DDR77.ryoukin_kubun_id = 77 " );
            query.AppendLine( "-- 伝票料金 [78]入金：合計" );
            query.AppendLine( "left join d_denpyou_ryoukin as DDR78 " );
            query.AppendLine( "	on ddk.denpyou_id = DDR78.denpyou_id " );
            query.AppendLine( "	and DDR78.ryoukin_kubun_id = 78 " );
            query.AppendLine( "-- 伝票料金 [81]出精値引" );
            query.AppendLine( "left join d_denpyou_ryoukin as DDR81 " );
            query.AppendLine( "	on ddk.denpyou_id = DDR81.denpyou_id " );
            query.AppendLine( "	and DDR81.ryoukin_kubun_id = 81 " );
            query.AppendLine( "GROUP BY" );
            query.AppendLine( "	DS.id " );
            query.AppendLine( "ORDER BY" );
            query.AppendLine( "	DS.account_code, DS.end_date DESC " );

            // Parameters are bound even when the SQL has no clause for them; only the ones with a
            // matching clause take effect. The timeout below is again ten minutes, given in
            // seconds.
            MySqlCommand command = new MySqlCommand( query.ToString() );
            command.Parameters.AddWithValue( "submit_begin_date", submitBeginDate );
            command.Parameters.AddWithValue( "submit_end_date", submitEndDate );
            // The begin bound is cut to midnight with Date, and the end bound goes through
            // DateEnd(). Each is bound only when it has a value.
            if ( billBeginDate.HasValue ) {
                command.Parameters.AddWithValue( "@seikyuu_begin_date", billBeginDate.Value.Date );
            }
            if ( billEndDate.HasValue ) {
                command.Parameters.AddWithValue( "@seikyuu_end_date", billEndDate.Value.DateEnd() );
            }
            command.Parameters.AddWithValue( "@account_code", accountCode );
            command.Parameters.AddWithValue( "@closingDay", cutoffDay );
            command.Parameters.AddWithValue( "@seikyuu_code", billCode );

            command.CommandTimeout = 600;

            return command;
        }

        /// <summary>
        /// 請求未納リストのクエリを取得する。
        /// </summary>
        /// <param name="submitBeginDate">指定開始日</param>
        /// <param name="submitEndDate">指定終了日</param>
        /// <param name="billBeginDate">指定開始日</param>
        /// <param name="billEndDate">指定終了日</param>
        /// <param name="accountCode">顧客コード</param>
        /// <param name="cutoffDay">締め日</param>
        /// <param name="billCode">請求コード</param>
        /// <returns>請求未納リスト</returns>
        public static MySqlCommand GetBillHistoryListEx( 
            DateTime? submitBeginDate, DateTime? submitEndDate, DateTime? billBeginDate, DateTime? billEndDate, 
            string accountCode, int cutoffDay, string billCode ) {
            // Passes every argument unchanged to GetBillHistoryList, so both methods return the
            // same SQL.
            return BillSelector.GetBillHistoryList( submitBeginDate, submitEndDate, billBeginDate, billEndDate, accountCode, cutoffDay, billCode );
        }
        #endregion

        #region 請求書処理

        /// <summary>
        /// 請求IDを取得する
        /// </summary>
        /// <param name="accountCd">顧客コード</param>
        /// <returns>請求IDのデータリーダ</returns>
        public static MySqlCommand GetBillId( string accountCd ) {
            // Takes MAX(id) over the account's bills, deleted ones included. An aggregate without
            // group by always returns exactly one row, so an account with no bills gives one NULL
            // value rather than no row.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select " );
            query.AppendLine( "	MAX(id)" );
            query.AppendLine( "from d_seikyuu " );
            query.AppendLine( "where account_code = @account_code " );
            query.AppendLine( "LIMIT 1" );

            MySqlCommand command =  new MySqlCommand( query.ToString() );
            command.Parameters.AddWithValue( "account_code", accountCd );

            return command;
        }

        /// <summary>
        /// 指定した提出日・締日以降の請求を取得する
        /// </summary>
        /// <param name="accountCode">顧客コード</param>
        /// <param name="submitDate">提出日</param>
        /// <param name="endDate">締日</param>
        /// <returns>請求データリーダ</returns>
        public static MySqlCommand GetBillsAfterSubmitDate( string accountCode, DateTime submitDate, DateTime endDate ) {
            // Both tests compare dates with the time part removed, so a bill submitted later on
            // the same day as submitDate still matches. Deleted bills are left out, and rows come
            // in bill code order.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select " );
            query.AppendLine( "	* " );
            query.AppendLine( "from d_seikyuu " );
            query.AppendLine( "where account_code = @account_code " );
            query.AppendLine( "   and date(submit_date) >= date(@submit_date) " );
            query.AppendLine( "   and date(end_date) >= date(@end_date) " );
            query.AppendLine( "   and sakujo_flg = 0 " );
            query.AppendLine( "order by seikyuu_code " );

            MySqlCommand command = new MySqlCommand( query.ToString() );
            command.Parameters.AddWithValue( "@account_code", accountCode );
            command.Parameters.AddWithValue( "@submit_date", submitDate );
            command.Parameters.AddWithValue( "@end_date", endDate );

            return command;
        }

        /// <summary>
        /// 社内請求データを取得する
        /// </summary>
        /// <param name="beginDate">開始日</param>
        /// <param name="endDate">締日</param>
        /// <param name="cutoffDay">終了限</param>
        /// <param name="beginCode">開始日</param>
        /// <param name="endCode">終了日</param>
        /// <param name="hasSales">売上有り</param>
        /// <param name="hasBalance">残高有り</param>
        /// <param name="hasReceipt">入金有り</param>
        /// <returns>請求データリーダ</returns>
        public static MySqlCommand GetBillStatementsList( DateTime beginDate, DateTime endDate, byte cutoffDay, 
            string beginCode, string endCode, bool hasSales, bool hasBalance, bool hasReceipt ) {
            // Builds one row per customer for the statement list. A union of customer codes,
            // chosen by the three flags, decides who appears. Unbilled sales lines, unbilled
            // receipts, the latest bill balance and the payment method label are then left joined,
            // and customers whose receipt, total and balance are all zero are removed.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "/* 13/11/05 入金・今回金額・残高オールゼロの請求が検索されないよう、以下サブクエリ化した */ " );
            query.AppendLine( "/* 23/07/21 実行計画に基づき全体のサブクエリ化から HAVING句を使うよう変更した。 */ " );
            
            query.AppendLine( "select " );
            query.AppendLine( "        mk.id as kokyaku_id, " );
            query.AppendLine( "        mk.kokyaku_code, " );
            query.AppendLine( "        coalesce(mk.kokyaku_mei,       '') as kokyaku_mei, " );
            query.AppendLine( "        coalesce(mk.shiten_mei,        '') as shiten_mei, " );
            query.AppendLine( "        coalesce(mk.busho_mei,         '') as busho_mei, " );
            query.AppendLine( "        coalesce(mk.tantousha_mei,     '') as tantousha_mei, " );
            query.AppendLine( "        coalesce(mk.eigyou_tantou_mei, '') as eigyou_tantou_mei, " );
            query.AppendLine( "        0 as is_registed, " );
            query.AppendLine( "        mk.shime_bi, " );
            query.AppendLine( "        mk.shiharai_bi, " );
            query.AppendLine( "        mk.shiharai_site, " );
            query.AppendLine( "        mk.shiharai_houhou_id, " );
            query.AppendLine( "        coalesce( item17.value, '' ) as shiharai_houhou, " );
            // receipt negates the unbilled receipt total, while balance adds that same total,
            // unnegated, to the last bill's present balance. Example: a last balance of 50000 and
            // receipts of -20000 give receipt 20000 and balance 30000.
            query.AppendLine( "        coalesce( WK3.price, 0 ) * -1 as receipt, " );
            // WK2 has one row per unbilled sales slip, so grouping by customer sums them. WK3 and
            // DS each have one row per customer, which keeps those sums from being multiplied.
            query.AppendLine( "        coalesce( sum( WK2.sales ), 0 ) as sum_sales, " );
            query.AppendLine( "        coalesce( sum( WK2.advance ), 0 ) as sum_advance, " );
            query.AppendLine( "        coalesce( sum( WK2.discount ), 0 ) as sum_discount, " );
            query.AppendLine( "        coalesce( sum( WK2.sales ), 0 ) + coalesce( sum( WK2.advance ), 0 ) + coalesce( sum( WK2.discount ), 0 ) as sum_total, " );
            query.AppendLine( "        coalesce( DS.balance, 0 ) + coalesce( WK3.price, 0 ) as balance, " );
            // submited is true when any non-deleted bill of the customer ends inside the period.
            query.AppendLine( "        exists (select * from d_seikyuu as ds " );
            query.AppendLine( "            where ds.account_code = mk.kokyaku_code " );
            query.AppendLine( "                  and ds.end_date between @begin_date and @end_date " );
            query.AppendLine( "                  and ds.sakujo_flg = 0) as submited " );
            query.AppendLine( "-- 顧客マスタ " );
            query.AppendLine( "from " );
            query.AppendLine( "        m_kokyaku as mk " );
            query.AppendLine( "        inner join " );
            query.AppendLine( "                ( " );
            // The -1 seed gives every optional branch a UNION distinct to attach to, and keeps the
            // derived table valid when all three flags are false; the set then holds only the
            // seed.
            query.AppendLine( "                select -1 as kokyaku_code " );

            // hasSales adds each customer that is the billing customer of an unbilled, closed
            // sales slip in the period, with payment method 2 or 3 and a non-zero category 49
            // line.
            if ( hasSales ) {
                query.AppendLine( "                UNION distinct " );
                query.AppendLine( "                select " );
                query.AppendLine( "                    ddk.kokyaku_code " );
                query.AppendLine( "                from d_denpyou as DD " );
                query.AppendLine( "                inner join d_denpyou_kokyaku as ddk " );
                // The parent and delete checks sit in the join condition; for an inner join this
                // filters the same as a where clause.
                query.AppendLine( "                    on ddk.denpyou_id = DD.id and ddk.order_no = -9999  " );
                query.AppendLine( "                    and DD.parent_id <= 0 and DD.sakujo_flg = 0  " );
                query.AppendLine( "                inner join d_denpyou_ryoukin ddr " );
                query.AppendLine( "                    on DD.id = ddr.denpyou_id and ddr.ryoukin_kubun_id = 49 and ddr.price != 0  " );
                query.AppendLine( "                where DD.account_date between @begin_date and @end_date  " );
                query.AppendLine( "                    and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150)  " );
                query.AppendLine( "                    and DD.denpyou_status = 60  " );
                query.AppendLine( "                    and DD.shiharai_houhou_id in (2, 3)  " );
                query.AppendLine( "                    and not exists ( " );
                query.AppendLine( "                        select * from d_seikyuu_to_denpyou as DSD  " );
                query.AppendLine( "                            inner join d_seikyuu as DS on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0  " );
                query.AppendLine( "                            where DD.id = DSD.denpyou_id  " );
                query.AppendLine( "                    )  " );
                // Customer code range: both codes give between, one code gives a single
                // comparison, and neither gives no test. Every subquery repeats this pattern, and
                // @begin_code and @end_code are bound in every case.
                if ( !String.IsNullOrEmpty( beginCode ) && !String.IsNullOrEmpty( endCode ) ) {
                    query.AppendLine( "                    and ddk.kokyaku_code between @begin_code and @end_code " );
                } else if ( !String.IsNullOrEmpty( endCode ) ) {
                    query.AppendLine( "                    and ddk.kokyaku_code <= @end_code " );
                }else if (!String.IsNullOrEmpty( beginCode ) ) {
                    query.AppendLine( "                    and ddk.kokyaku_code >= @begin_code " );
                }
            }

            // Adds customers in the code range that have a bill, with a detail row, whose end date
            // equals their latest end date in DSMAX.
            if ( hasBalance ) {
                query.AppendLine( "                UNION distinct " );
                query.AppendLine( "                select " );
                query.AppendLine( "                        MK.kokyaku_code " );
                query.AppendLine( "                from m_kokyaku as MK " );
                query.AppendLine( "                   inner Join d_seikyuu as DS on DS.account_code = MK.kokyaku_code " );
                if ( !String.IsNullOrEmpty( beginCode ) && !String.IsNullOrEmpty( endCode ) ) {
                    query.AppendLine( "                        and MK.kokyaku_code between @begin_code and @end_code " );
                }else if (!String.IsNullOrEmpty(endCode)) {
                    query.AppendLine( "                        and MK.kokyaku_code <= @end_code " );
                } else if (!String.IsNullOrEmpty(beginCode)) {
                    query.AppendLine( "                        and MK.kokyaku_code >= @begin_code " );
                }
                query.AppendLine( "                inner join d_seikyuu_detail as DSD on DS.id = DSD.id " );
                // DSMAX keeps only each customer's latest bill by end date among bills that have
                // a detail row, deleted bills included. A customer is listed for having a balance
                // by that bill. The balance amount is not checked here.
                query.AppendLine( "                inner join ( " );
                query.AppendLine( "                        select " );
                query.AppendLine( "                                DS.account_code, MAX( DS.end_date ) as end_date " );
                query.AppendLine( "                        from d_seikyuu DS " );
                query.AppendLine( "                        where exists (select * from d_seikyuu_detail as DSD2 where DSD2.id = DS.id) " );
                query.AppendLine( "                        group by DS.account_code order by null");
                query.AppendLine( "                    ) as DSMAX " );
                query.AppendLine( "                on DS.account_code = DSMAX.account_code and DS.end_date = DSMAX.end_date " );
            }

            // hasReceipt adds the billing customers of closed type 210 slips with payment method
            // 11 in the period. This branch does not check whether the slip is already billed.
            if ( hasReceipt ) {
                query.AppendLine( "                UNION distinct " );
                query.AppendLine( "                select " );
                query.AppendLine( "                    ddk.kokyaku_code " );
                query.AppendLine( "                from d_denpyou as DD " );
                query.AppendLine( "                inner join d_denpyou_kokyaku as ddk " );
                query.AppendLine( "                    on ddk.denpyou_id = DD.id " );
                query.AppendLine( "                    and DD.account_date between @begin_date and @end_date " );
                query.AppendLine( "                    and ddk.order_no = -9999 " );
                query.AppendLine( "                    and DD.denpyou_shubetsu_id = 210 " ); //2010/10/14 - 210(現金入金)を入金検索の対象とする
                query.AppendLine( "                    and DD.denpyou_status = 60 " );
                query.AppendLine( "                    and DD.shiharai_houhou_id =11 " );
                query.AppendLine( "\t                 and DD.parent_id <= 0 " ); // 親伝票であること(論理削除伝票は除く)
                query.AppendLine( "                    and DD.sakujo_flg = 0 " );
                if ( !String.IsNullOrEmpty( beginCode ) && !String.IsNullOrEmpty( endCode ) ) {
                    query.AppendLine( "                        and ddk.kokyaku_code between @begin_code and @end_code " );
                } else if ( !String.IsNullOrEmpty( endCode ) ) {
                    query.AppendLine( "                        and ddk.kokyaku_code <= @end_code " );
                } else if ( !String.IsNullOrEmpty( beginCode ) ) {
                    query.AppendLine( "                        and ddk.kokyaku_code >= @begin_code " );
                }
            }

            query.AppendLine( "        ) as WK  " );
            query.AppendLine( "                on mk.kokyaku_code = WK.kokyaku_code " );
            query.AppendLine();
            // WK2 holds one row per unbilled, closed sales slip in the period, with its category
            // 19, 29 and 42 prices, each 0 when absent.
            query.AppendLine( "        left join ( " );
            query.AppendLine( "          \tselect " );
            query.AppendLine( "          \t\tddk.kokyaku_code, " );
            query.AppendLine( "          \t\tcoalesce(DDR19.price, 0) as sales, " );
            query.AppendLine( "          \t\tcoalesce(DDR29.price, 0) as advance, " );
            query.AppendLine( "          \t\tcoalesce(DDR42.price, 0) as discount " );
            query.AppendLine( "          \tfrom d_denpyou as DD " );
            query.AppendLine( "          \tinner join d_denpyou_kokyaku as ddk " );
            query.AppendLine( "          \t\ton  DD.account_date between @begin_date and @end_date " );
            query.AppendLine( "          \t\tand DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) " ); // 売上伝票
            query.AppendLine( "          \t\tand DD.denpyou_status = 60 " ); // 締め完了した伝票
            query.AppendLine( "          \t\tand DD.shiharai_houhou_id in (2, 3) " );
            query.AppendLine( "          \t\tand DD.parent_id <= 0 " ); // 親伝票であること(論理削除伝票は除く)
            query.AppendLine( "          \t\tand DD.sakujo_flg = 0 " ); // 削除伝票は除く
            query.AppendLine( "          \t\tand not exists ( " ); // 未請求伝票だけ
            query.AppendLine( "          \t\t\tselect * from d_seikyuu_to_denpyou as DSD " );
            query.AppendLine( "          \t\t\t\t\tinner join d_seikyuu as DS on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 " );
            query.AppendLine( "          \t\t\twhere DD.id = DSD.denpyou_id  " );
            query.AppendLine( "          \t\t)  " );
            query.AppendLine( "          \t\tand ddk.denpyou_id = DD.id " );
            query.AppendLine( "          \t\tand ddk.order_no = -9999 " );
            if ( !String.IsNullOrEmpty( beginCode ) && !String.IsNullOrEmpty( endCode ) ) {
                query.AppendLine( "               and ddk.kokyaku_code between @begin_code and @end_code " );
            } else if ( !String.IsNullOrEmpty( endCode ) ) {
                query.AppendLine( "               and ddk.kokyaku_code <= @end_code " );
            } else if ( !String.IsNullOrEmpty( beginCode ) ) {
                query.AppendLine( "               and ddk.kokyaku_code >= @begin_code " );
            }
            // Each category is a separate left join, so a slip lacking one still appears, with 0
            // for that column through coalesce.
            query.AppendLine( "          \tleft join d_denpyou_ryoukin DDR19 on DD.id = DDR19.denpyou_id and DDR19.ryoukin_kubun_id = 19 " );
            query.AppendLine( "          \tleft join d_denpyou_ryoukin DDR29 on DD.id = DDR29.denpyou_id and DDR29.ryoukin_kubun_id = 29 " );
            query.AppendLine( "          \tleft join d_denpyou_ryoukin DDR42 on DD.id = DDR42.denpyou_id and DDR42.ryoukin_kubun_id = 42 " );
            query.AppendLine( "        ) as WK2 " );
            query.AppendLine( "                on WK.kokyaku_code = WK2.kokyaku_code " );
            query.AppendLine();
            //まだ請求してない入金を集計
            query.AppendLine( "        left join ( " );
            // WK3 sums category 78 per customer over unbilled type 210 slips. It finds the
            // customer through DD.account_id rather than d_denpyou_kokyaku, and its start date is
            // widened per customer by the correlated latest-bill date, as in GetBillDetail.
            query.AppendLine( "            select " );
            query.AppendLine( "                MK.kokyaku_code, " );
            query.AppendLine( "                coalesce(sum(DDR.price), 0) as price " );
            query.AppendLine( "            from d_denpyou as DD " );
            query.AppendLine( "            inner join m_kokyaku as MK on DD.account_id = MK.id " );
            query.AppendLine( "            left join d_denpyou_ryoukin DDR " );
            query.AppendLine( "                    on DD.id = DDR.denpyou_id and DDR.ryoukin_kubun_id = 78 " );
            query.AppendLine( "            where DD.account_date between " );
            query.AppendLine( "                least( " );
            query.AppendLine( "                    coalesce(( " );
            query.AppendLine( "                        select ADDDATE(DATE(MAX(DS.end_date)), INTERVAL 1 DAY)  " );
            query.AppendLine( "                        from d_seikyuu DS  " );
            query.AppendLine( "                        where DS.account_code = MK.kokyaku_code  " );
            query.AppendLine( "                            and DS.id in (select dsd.id from d_seikyuu_detail dsd where dsd.id = DS.id)  " );
            query.AppendLine( "                            and DS.sakujo_flg = 0  " );
            query.AppendLine( "                    ), @begin_date), @begin_date " );
            query.AppendLine( "                ) and @end_date  " );
            query.AppendLine( "                and DD.denpyou_shubetsu_id = 210 " ); // 現金入金
            query.AppendLine( "                and DD.denpyou_status = 60 " );
            query.AppendLine( "                and DD.shiharai_houhou_id = 11 " ); // 現金払い
            query.AppendLine( "                and DD.parent_id <= 0 " ); // 親伝票であること(論理削除伝票は除く)
            query.AppendLine( "                and DD.sakujo_flg = 0 " ); // 削除伝票は除く
            query.AppendLine( "                and not exists ( " );
            query.AppendLine( "                    select * from d_seikyuu_to_denpyou as DSD " );
            query.AppendLine( "                        inner join d_seikyuu as DS on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 " );
            query.AppendLine( "                        where DD.id = DSD.denpyou_id " );
            query.AppendLine( "                ) " );
            if ( !String.IsNullOrEmpty( beginCode ) && !String.IsNullOrEmpty( endCode ) ) {
                query.AppendLine( "               and MK.kokyaku_code between @begin_code and @end_code " );
            } else if ( !String.IsNullOrEmpty( endCode ) ) {
                query.AppendLine( "               and MK.kokyaku_code <= @end_code " );
            } else if ( !String.IsNullOrEmpty( beginCode ) ) {
                query.AppendLine( "               and MK.kokyaku_code >= @begin_code " );
            }
            query.AppendLine( "            group by MK.kokyaku_code order by null" );
            query.AppendLine( "        ) as WK3 " );
            query.AppendLine( "                on WK.kokyaku_code = WK3.kokyaku_code " );
            query.AppendLine();
            //最終請求を取る
            query.AppendLine( "        left join ( " );
            // This is a self anti-join. A bill row is kept when no other non-deleted bill of the
            // same customer has a later end date, nor the same end date and a higher id, so each
            // customer gets the latest balance once.
            query.AppendLine( "               select  " );
            query.AppendLine( "               	\t\tds1.account_code,  " );
            query.AppendLine( "               	\t\tds1.present_balance as balance,  " );
            query.AppendLine( "               	\t\tds1.end_date as last_submit  " );
            query.AppendLine( "               from  " );
            // Example of the anti-join: two bills with ids 7 and 9 that end on the same day leave
            // only id 9, because id 7 finds a partner with the same end date and a higher id.
            query.AppendLine( "               	\t\t\t(select ds.id, ds.account_code, ds.end_date, dsd.present_balance from d_seikyuu ds inner join d_seikyuu_detail dsd on ds.id = dsd.id and ds.sakujo_flg = 0) as ds1 " );
            query.AppendLine( "               left join  " );
            query.AppendLine( "               	\t\t\t(select ds.id, ds.account_code, ds.end_date, dsd.present_balance from d_seikyuu ds inner join d_seikyuu_detail dsd on ds.id = dsd.id and ds.sakujo_flg = 0) as ds2  " );
            query.AppendLine( "               	\t\t\ton ds1.account_code = ds2.account_code and (ds1.end_date < ds2.end_date or (ds1.end_date = ds2.end_date and ds1.id < ds2.id)) " );
            query.AppendLine( "               where ds2.present_balance is null " );
            query.AppendLine( "        ) as DS " );
            query.AppendLine( "                on DS.account_code = mk.kokyaku_code " );
            // item17 supplies the payment method label; a customer without a matching item row
            // gets an empty string through coalesce.
            query.AppendLine( "        left join item item17 " );
            query.AppendLine( "               on item17.id = 17 and mk.shiharai_houhou_id = item17.sub_id " );
            // A cutoffDay of 0 means every closing day. @cutoff_date is bound under the same test.
            if ( cutoffDay != 0 ) { 
                query.AppendLine( "where mk.shime_bi = @cutoff_date " );
            }
            query.AppendLine( "/* 入金・請求・残高がすべてゼロの請求を除外する(論理OR演算) */ " );
            // MySQL lets HAVING use select aliases, so the test reads the computed receipt,
            // sum_total and balance. A customer with 0, 0 and 0 is dropped; any single non-zero
            // value keeps the customer.
            query.AppendLine( "group by mk.kokyaku_code having (receipt <> 0 OR sum_total <> 0 OR balance <> 0) " );
            query.AppendLine( "order by mk.kokyaku_code; " );
            
            MySqlCommand command = new MySqlCommand( query.ToString() );
            command.Parameters.AddWithValue( "@begin_date", beginDate );
            command.Parameters.AddWithValue( "@end_date", endDate );
            if ( cutoffDay != 0 ) {
                command.Parameters.AddWithValue( "@cutoff_date", cutoffDay );
            }
            // The code parameters are bound even when empty; the SQL refers to them only when a
            // range clause was added.
            command.Parameters.AddWithValue( "@begin_code", beginCode );
            command.Parameters.AddWithValue( "@end_code", endCode );

            return command;
        }

        /// <summary>
        /// 一時テーブルを作成する
        /// </summary>
        /// <returns>一時テーブルを作成コマンド</returns>
        public static MySqlCommand GetCreateTemporalyTable() {
            // Returns a two-statement batch that drops and recreates the session temporary table
            // temp_ds. The table holds one row per account: its latest non-deleted bill with a
            // detail row, by end date and then id. No DbModule call is made here.
            StringBuilder query = new StringBuilder();

            // Dropping first lets the batch run again on the same connection without failing on an
            // existing table. A MySQL temporary table lives only in its session, so any query that
            // reads it must use the same connection.
            query.AppendLine( "drop temporary table if exists temp_ds; " );
            query.AppendLine();
            // The key covers account_code, balance and last_submit.
            query.AppendLine( "create temporary table temp_ds (key denpyou_id_idx(account_code, balance, last_submit)) engine = InnoDB as " );
            query.AppendLine( "select " );
            query.AppendLine( "	ds1.account_code,   " );
            query.AppendLine( "	ds1.present_balance as balance,   " );
            query.AppendLine( "	ds1.end_date as last_submit   " );
            query.AppendLine( "from   " );
            query.AppendLine( "	(select ds.id, ds.account_code, ds.end_date, dsd.present_balance from d_seikyuu ds inner join d_seikyuu_detail dsd on ds.id = dsd.id and ds.sakujo_flg = 0) as ds1  " );
            query.AppendLine( "left join   " );
            query.AppendLine( "	(select ds.id, ds.account_code, ds.end_date, dsd.present_balance from d_seikyuu ds inner join d_seikyuu_detail dsd on ds.id = dsd.id and ds.sakujo_flg = 0) as ds2  " );
            query.AppendLine( "	on ds1.account_code = ds2.account_code and (ds1.end_date < ds2.end_date or (ds1.end_date = ds2.end_date and ds1.id < ds2.id))  " );
            query.AppendLine( "where ds2.present_balance is null; " );

            return new MySqlCommand( query.ToString() );
        }

        /// <summary>
        /// 一時テーブルを作成する
        /// </summary>
        /// <param name="beginDate">開始日</param>
        /// <param name="endDate">終了日</param>
        /// <param name="cutoffDay">締日</param>
        /// <param name="beginCode">開始日</param>
        /// <param name="endCode">終了日</param>
        /// <param name="hasSales">売上有り</param>
        /// <param name="hasBalance">残高有り</param>
        /// <param name="hasReceipt">入金有り</param>
        /// <returns>一時テーブルを作成コマンド</returns>
        public static MySqlCommand GetCreateTemporalyTable( DateTime beginDate, DateTime endDate, byte cutoffDay,
            string beginCode, string endCode, bool hasSales, bool hasBalance, bool hasReceipt ) {
            // Materializes the same four derived tables that GetBillStatementsList builds inline.
            // temp_ds is the latest-bill table, WK1 the candidate customer codes, WK2 the unbilled
            // sales lines and WK3 the unbilled receipt totals. All four are dropped first so the
            // batch can run again on one connection.
            StringBuilder query = new StringBuilder();

            query.AppendLine( "drop temporary table if exists temp_ds; " );
            query.AppendLine( "drop temporary table if exists WK1; " );
            query.AppendLine( "drop temporary table if exists WK2; " );
            query.AppendLine( "drop temporary table if exists WK3; " );
            query.AppendLine();
            
            query.AppendLine( "create temporary table temp_ds (key denpyou_id_idx(account_code, balance, last_submit)) engine = InnoDB as " );
            query.AppendLine( "select " );
            query.AppendLine( "	ds1.account_code,   " );
            query.AppendLine( "	ds1.present_balance as balance,   " );
            query.AppendLine( "	ds1.end_date as last_submit   " );
            query.AppendLine( "from   " );
            query.AppendLine( "	(select ds.id, ds.account_code, ds.end_date, dsd.present_balance from d_seikyuu ds inner join d_seikyuu_detail dsd on ds.id = dsd.id and ds.sakujo_flg = 0) as ds1  " );
            query.AppendLine( "left join   " );
            query.AppendLine( "	(select ds.id, ds.account_code, ds.end_date, dsd.present_balance from d_seikyuu ds inner join d_seikyuu_detail dsd on ds.id = dsd.id and ds.sakujo_flg = 0) as ds2  " );
            query.AppendLine( "	on ds1.account_code = ds2.account_code and (ds1.end_date < ds2.end_date or (ds1.end_date = ds2.end_date and ds1.id < ds2.id))  " );
            query.AppendLine( "where ds2.present_balance is null; " );

            // WK1 starts with the -1 seed so the optional UNION branches below always have a
            // select to attach to. With all flags false it holds only that row.
            query.AppendLine( "create temporary table WK1 (key denpyou_id_idx(kokyaku_code)) engine = InnoDB as " );
            query.AppendLine( "                select -1 as kokyaku_code " );

            if ( hasSales ) {
                query.AppendLine( "                UNION distinct " );
                query.AppendLine( "                select " );
                query.AppendLine( "                    ddk.kokyaku_code " );
                query.AppendLine( "                from d_denpyou as DD " );
                query.AppendLine( "                inner join d_denpyou_kokyaku as ddk " );
                query.AppendLine( "                    on ddk.denpyou_id = DD.id and ddk.order_no = -9999  " );
                query.AppendLine( "                    and DD.parent_id <= 0 and DD.sakujo_flg = 0  " );
                query.AppendLine( "                inner join d_denpyou_ryoukin ddr " );
                query.AppendLine( "                    on DD.id = ddr.denpyou_id and ddr.ryoukin_kubun_id = 49 and ddr.price != 0  " );
                query.AppendLine( "                where DD.account_date between @begin_date and @end_date  " );
                query.AppendLine( "                    and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150)  " );
                query.AppendLine( "                    and DD.denpyou_status = 60  " );
                query.AppendLine( "                    and DD.shiharai_houhou_id in (2, 3)  " );
                query.AppendLine( "                    and not exists ( " );
                query.AppendLine( "                        select * from d_seikyuu_to_denpyou as DSD  " );
                query.AppendLine( "                            inner join d_seikyuu as DS on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0  " );
                query.AppendLine( "                            where DD.id = DSD.denpyou_id  " );
                query.AppendLine( "                    )  " );
                if ( !String.IsNullOrEmpty( beginCode ) && !String.IsNullOrEmpty( endCode ) ) {
                    query.AppendLine( "                    and ddk.kokyaku_code between @begin_code and @end_code " );
                } else if ( !String.IsNullOrEmpty( endCode ) ) {
                    query.AppendLine( "                    and ddk.kokyaku_code <= @end_code " );
                }else if (!String.IsNullOrEmpty( beginCode ) ) {
                    query.AppendLine( "                    and ddk.kokyaku_code >= @begin_code " );
                }
            }

            if ( hasBalance ) {
                query.AppendLine( "                UNION distinct " );
                query.AppendLine( "                select " );
                query.AppendLine( "                        MK.kokyaku_code " );
                query.AppendLine( "                from m_kokyaku as MK " );
                query.AppendLine( "                   inner Join d_seikyuu as DS on DS.account_code = MK.kokyaku_code " );
                if ( !String.IsNullOrEmpty( beginCode ) && !String.IsNullOrEmpty( endCode ) ) {
                    query.AppendLine( "                        and MK.kokyaku_code between @begin_code and @end_code " );
                }else if (!String.IsNullOrEmpty(endCode)) {
                    query.AppendLine( "                        and MK.kokyaku_code <= @end_code " );
                } else if (!String.IsNullOrEmpty(beginCode)) {
                    query.AppendLine( "                        and MK.kokyaku_code >= @begin_code " );
                }
                query.AppendLine( "                inner join d_seikyuu_detail as DSD on DS.id = DSD.id " );
                query.AppendLine( "                inner join ( " );
                query.AppendLine( "                        select " );
                query.AppendLine( "                                DS.account_code, MAX( DS.end_date ) as end_date " );
                query.AppendLine( "                        from d_seikyuu DS " );
                query.AppendLine( "                        where exists (select * from d_seikyuu_detail as DSD2 where DSD2.id = DS.id) " );
                query.AppendLine( "                        group by DS.account_code order by null");
                query.AppendLine( "                    ) as DSMAX " );
                query.AppendLine( "                on DS.account_code = DSMAX.account_code and DS.end_date = DSMAX.end_date " );
            }

            if ( hasReceipt ) {
                query.AppendLine( "                UNION distinct " );
                query.AppendLine( "                select " );
                query.AppendLine( "                    ddk.kokyaku_code " );
                query.AppendLine( "                from d_denpyou as DD " );
                query.AppendLine( "                inner join d_denpyou_kokyaku as ddk " );
                query.AppendLine( "                    on ddk.denpyou_id = DD.id " );
                query.AppendLine( "                    and DD.account_date between @begin_date and @end_date " );
                query.AppendLine( "                    and ddk.order_no = -9999 " );
                query.AppendLine( "                    and DD.denpyou_shubetsu_id = 210 " ); //2010/10/14 - 210(現金入金)を入金検索の対象とする
                query.AppendLine( "                    and DD.denpyou_status = 60 " );
                query.AppendLine( "                    and DD.shiharai_houhou_id =11 " );
                query.AppendLine( "\t                 and DD.parent_id <= 0 " ); // 親伝票であること(論理削除伝票は除く)
                query.AppendLine( "                    and DD.sakujo_flg = 0 " );
                if ( !String.IsNullOrEmpty( beginCode ) && !String.IsNullOrEmpty( endCode ) ) {
                    query.AppendLine( "                        and ddk.kokyaku_code between @begin_code and @end_code " );
                } else if ( !String.IsNullOrEmpty( endCode ) ) {
                    query.AppendLine( "                        and ddk.kokyaku_code <= @end_code " );
                } else if ( !String.IsNullOrEmpty( beginCode ) ) {
                    query.AppendLine( "                        and ddk.kokyaku_code >= @begin_code " );
                }
            }
            // Ends the WK1 statement after whichever optional branches were appended.
            query.AppendLine( "; " );

            // WK2 matches the WK2 subquery of GetBillStatementsList: one row per unbilled, closed
            // sales slip, with its category 19, 29 and 42 prices.
            query.AppendLine( "create temporary table WK2 (key denpyou_id_idx(kokyaku_code, sales, advance, discount)) engine = InnoDB as " );
            query.AppendLine( "          \tselect " );
            query.AppendLine( "          \t\tddk.kokyaku_code, " );
            query.AppendLine( "          \t\tcoalesce(DDR19.price, 0) as sales, " );
            query.AppendLine( "          \t\tcoalesce(DDR29.price, 0) as advance, " );
            query.AppendLine( "          \t\tcoalesce(DDR42.price, 0) as discount " );
            query.AppendLine( "          \tfrom d_denpyou as DD " );
            query.AppendLine( "          \tinner join d_denpyou_kokyaku as ddk " );
            query.AppendLine( "          \t\ton  DD.account_date between @begin_date and @end_date " );
            query.AppendLine( "          \t\tand DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) " ); // 売上伝票
            query.AppendLine( "          \t\tand DD.denpyou_status = 60 " ); // 締め完了した伝票
            query.AppendLine( "          \t\tand DD.shiharai_houhou_id in (2, 3) " );
            query.AppendLine( "          \t\tand DD.parent_id <= 0 " ); // 親伝票であること(論理削除伝票は除く)
            query.AppendLine( "          \t\tand DD.sakujo_flg = 0 " ); // 削除伝票は除く
            query.AppendLine( "          \t\tand not exists ( " ); // 未請求伝票だけ
            query.AppendLine( "          \t\t\tselect * from d_seikyuu_to_denpyou as DSD " );
            query.AppendLine( "          \t\t\t\t\tinner join d_seikyuu as DS on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 " );
            query.AppendLine( "          \t\t\twhere DD.id = DSD.denpyou_id  " );
            query.AppendLine( "          \t\t)  " );
            query.AppendLine( "          \t\tand ddk.denpyou_id = DD.id " );
            query.AppendLine( "          \t\tand ddk.order_no = -9999 " );
            if ( !String.IsNullOrEmpty( beginCode ) && !String.IsNullOrEmpty( endCode ) ) {
                query.AppendLine( "               and ddk.kokyaku_code between @begin_code and @end_code " );
            } else if ( !String.IsNullOrEmpty( endCode ) ) {
                query.AppendLine( "               and ddk.kokyaku_code <= @end_code " );
            } else if ( !String.IsNullOrEmpty( beginCode ) ) {
                query.AppendLine( "               and ddk.kokyaku_code >= @begin_code " );
            }
            query.AppendLine( "          \tleft join d_denpyou_ryoukin DDR19 " );
            query.AppendLine( "          \t\ton DD.id = DDR19.denpyou_id and DDR19.ryoukin_kubun_id = 19 " );
            query.AppendLine( "          \tleft join d_denpyou_ryoukin DDR29 " );
            query.AppendLine( "          \t\ton DD.id = DDR29.denpyou_id and DDR29.ryoukin_kubun_id = 29 " );
            query.AppendLine( "          \tleft join d_denpyou_ryoukin DDR42 " );
            query.AppendLine( "          \t\ton DD.id = DDR42.denpyou_id and DDR42.ryoukin_kubun_id = 42; " );
            
            //まだ請求してない入金を集計
            query.AppendLine( "create temporary table WK3 (key denpyou_id_idx(kokyaku_code, price)) engine = InnoDB as " );
            // WK3 matches the unbilled-receipt subquery: category 78 totals per customer, with the
            // start moved back to the day after that customer's latest bill whenever that day is
            // earlier than @begin_date.
            query.AppendLine( "            select " );
            query.AppendLine( "                MK.kokyaku_code, " );
            query.AppendLine( "                coalesce(sum(DDR.price), 0) as price " );
            query.AppendLine( "            from d_denpyou as DD " );
            query.AppendLine( "            inner join m_kokyaku as MK on DD.account_id = MK.id " );
            query.AppendLine( "            left join d_denpyou_ryoukin DDR " );
            query.AppendLine( "                    on DD.id = DDR.denpyou_id and DDR.ryoukin_kubun_id = 78 " );
            query.AppendLine( "            where DD.account_date between " );
            query.AppendLine( "                least( " );
            query.AppendLine( "                    coalesce(( " );
            query.AppendLine( "                        select ADDDATE( DATE(MAX( DS.end_date ) ), INTERVAL 1 DAY ) as end_date " );
            query.AppendLine( "                        from d_seikyuu DS " );
            query.AppendLine( "                        where DS.account_code = MK.kokyaku_code and " );
            query.AppendLine( "                            DS.id in (select dsd.id from d_seikyuu_detail dsd where dsd.id = DS.id) and " );
            query.AppendLine( "                            DS.sakujo_flg = 0 ), @begin_date), @begin_date " );
            query.AppendLine( "                ) and @end_date " );
            query.AppendLine( "                and DD.denpyou_shubetsu_id = 210 " ); // 現金入金
            query.AppendLine( "                and DD.denpyou_status = 60 " );
            query.AppendLine( "                and DD.shiharai_houhou_id = 11 " ); // 現金払い
            query.AppendLine( "                and DD.parent_id <= 0 " ); // 親伝票であること(論理削除伝票は除く)
            query.AppendLine( "                and DD.sakujo_flg = 0 " ); // 削除伝票は除く
            query.AppendLine( "                and not exists ( " );
            query.AppendLine( "                    select * from d_seikyuu_to_denpyou as DSD " );
            query.AppendLine( "                        inner join d_seikyuu as DS on DSD.seikyuu_id = DS.id and DS.sakujo_flg = 0 " );
            query.AppendLine( "                        where DD.id = DSD.denpyou_id " );
            query.AppendLine( "                ) " );
            if ( !String.IsNullOrEmpty( beginCode ) && !String.IsNullOrEmpty( endCode ) ) {
                query.AppendLine( "               and MK.kokyaku_code between @begin_code and @end_code " );
            } else if ( !String.IsNullOrEmpty( endCode ) ) {
                query.AppendLine( "               and MK.kokyaku_code <= @end_code " );
            } else if ( !String.IsNullOrEmpty( beginCode ) ) {
                query.AppendLine( "               and MK.kokyaku_code >= @begin_code " );
            }
            query.AppendLine( "            group by MK.kokyaku_code order by null; " );

            // All statements in the batch share these parameters.
            MySqlCommand command = new MySqlCommand( query.ToString() );
            command.Parameters.AddWithValue( "@begin_date", beginDate );
            command.Parameters.AddWithValue( "@end_date", endDate );
            if ( cutoffDay != 0 ) {
                command.Parameters.AddWithValue( "@cutoff_date", cutoffDay );
            }
            command.Parameters.AddWithValue( "@begin_code", beginCode );
            command.Parameters.AddWithValue( "@end_code", endCode );

            return command;
        }

        /// <summary>
        /// 顧客コードで顧客情報を取得する
        /// </summary>
        /// <returns>顧客情報データリーダ</returns>
        public static MySqlCommand GetCustomer( string customerCode ) {
            // Reads one customer by code. NULL text becomes an empty string and NULL ids become
            // zero, and the result adds the first phone number and three item labels. begin_date
            // and end_date are not coalesced and can be NULL. An unknown code yields no row.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select " );
            query.AppendLine( "	coalesce(mk.id, 0) as id, " );
            query.AppendLine( "	coalesce(mk.kokyaku_code, '') as kokyaku_code, " );
            query.AppendLine( "	coalesce(mk.kaisha_code, '') as kaisha_code, " );
            query.AppendLine( "	coalesce(mk.kokyaku_mei, '') as kokyaku_mei, " );
            query.AppendLine( "	coalesce(mk.kokyaku_mei_kana, '') as kokyaku_mei_kana, " );
            query.AppendLine( "	coalesce(mk.shiten_mei, '') as shiten_mei, " );
            query.AppendLine( "	coalesce(mk.busho_mei, '') as busho_mei, " );
            query.AppendLine( "	coalesce(mk.tantousha_mei, '') as tantousha_mei, " );
            query.AppendLine( "	coalesce(mk.yuubin_bangou, '') as yuubin_bangou, " );
            query.AppendLine( "	coalesce(mk.juusho1_id, 0) as juusho1_id, " );
            query.AppendLine( "	coalesce(itm24.value, '') as prefecture_name, " );
            query.AppendLine( "	coalesce(mk.juusho2, '') as address2, " );
            query.AppendLine( "	coalesce(mk.juusho3, '') as address3, " );
            query.AppendLine( "	coalesce(mkt.tel, '') as tel, " );
            query.AppendLine( "	coalesce(mk.fax, '') as fax, " );
            query.AppendLine( "	coalesce(mk.eigyou_tantou_mei, '') as eigyou_tantou_mei, " );
            query.AppendLine( "	coalesce(mk.bikou, '') as bikou, " );
            query.AppendLine( "	coalesce(mk.memo, '') as memo, " );
            query.AppendLine( "	coalesce(mk.shiharai_houhou_id, 0) as method_of_payment_id, " );
            query.AppendLine( "	coalesce(itm17.value, '') as method_of_payment, " );
            query.AppendLine( "	coalesce(mk.shime_bi, 0) as closing_day, " );
            query.AppendLine( "	coalesce(mk.shiharai_bi, 0) as payment_day, " );
            query.AppendLine( "	coalesce(mk.shiharai_site, 0) as payment_site, " );
            query.AppendLine( "	coalesce(mk.furikomi_id, 0) as furikomi_id, " );
            query.AppendLine( "	coalesce(itm30.value, '') as furikomi_name, " );
            query.AppendLine( "	mk.begin_date, " );
            query.AppendLine( "	mk.end_date " );
            query.AppendLine( "from m_kokyaku as mk " );
            // Only the phone row with kokyaku_tel_id 1 is joined; without one, tel is an empty
            // string.
            query.AppendLine( "LEFT OUTER JOIN m_kokyaku_tel as mkt " );
            query.AppendLine( "	on mkt.kokyaku_code = mk.kokyaku_code " );
            query.AppendLine( "	and mkt.kokyaku_tel_id = 1 " );
            query.AppendLine( "LEFT OUTER JOIN item as itm17 " );
            // The item ids for payment way, prefecture and transfer are bound from ItemDef.ItemId
            // instead of being written into the SQL.
            query.AppendLine( "	on itm17.id = @payway " );
            query.AppendLine( "	and itm17.sub_id = mk.shiharai_houhou_id " );
            query.AppendLine( "LEFT OUTER JOIN item as itm24 " );
            query.AppendLine( "	on itm24.id = @prefecture " );
            query.AppendLine( "	and itm24.sub_id = mk.juusho1_id " );
            query.AppendLine( "LEFT OUTER JOIN item as itm30 " );
            query.AppendLine( "	on itm30.id = @transfer " );
            query.AppendLine( "	and itm30.sub_id = mk.furikomi_id " );
            query.AppendLine( "where " );
            query.AppendLine( "	mk.kokyaku_code = @customer_code" );

            MySqlCommand command = new MySqlCommand( query.ToString() );
            command.Parameters.AddWithValue( "payway", ItemDef.ItemId.PayWay );
            command.Parameters.AddWithValue( "prefecture", ItemDef.ItemId.Prefecture );
            command.Parameters.AddWithValue( "transfer", ItemDef.ItemId.Transfer );
            command.Parameters.AddWithValue( "customer_code", customerCode );

            return command;
        }

        /// <summary>
        /// 顧客で請求業務が行われているかどうかを取得する
        /// </summary>
        /// <param name="customerCode">顧客コード</param>
        /// <returns>業務状況取得コマンド</returns>
        public static MySqlCommand GetCustomerHasBilling( string customerCode ) {
            // Counts all of the customer's bills, deleted ones included; a result of 0 means none
            // exist.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select " );
            query.AppendLine( "   COUNT(*) " );
            query.AppendLine( "from " );
            query.AppendLine( "   d_seikyuu " );
            query.AppendLine( "where account_code = @account_code " );

            MySqlCommand command = new MySqlCommand( query.ToString() );
            command.Parameters.AddWithValue( "account_code", customerCode );

            return command;
        }

        /// <summary>
        /// 請求明細の顧客情報取得クエリの取得
        /// ^^ 11/26 refactor: sub-method from billdetail
        /// </summary>
        /// <param name="sql"></param>
        private static void GetCustomerInfoOfBillDetail( StringBuilder sql ) {
            // Appends the kokyaku_mei column. The caller must be inside a grouped select whose
            // FROM has WK with denpyou_shubetsu_id and a joined ddk alias, and must add another
            // column after it, because the fragment ends with a comma. For type 210 the column is
            // empty.
            sql.AppendLine( "   case when MAX(WK.denpyou_shubetsu_id) = 210 then " );
            sql.AppendLine( "       '' " );
            sql.AppendLine( "   else " );
            // Each ddk row gives the trimmed name, branch and department, then CRLF, then the
            // trimmed addresses. The outer trim strips CRLF pairs from both ends, so a row whose
            // name and address are both empty becomes an empty string. Rows are joined with CRLF
            // in order_no order.
            sql.AppendLine( "	    group_concat( trim( both '\\r\\n' from " );
            sql.AppendLine( "           concat( " );
            sql.AppendLine( "               trim( concat( coalesce(ddk.kokyaku_mei, ''), ' ', coalesce(ddk.shiten_mei, ''), ' ', coalesce(ddk.busho_mei, '') ) ), " );
            sql.AppendLine( "               '\\r\\n', " );
            sql.AppendLine( "               /* 社名と住所の区別が判りにくいのでインデント考慮したが、違和感あるとのことで、とりあえずコメントアウトして保留 */ " );
            sql.AppendLine( "               trim( concat( /* if(concat(ddk.juusho2, ddk.juusho3) = '', '', '　'), */ coalesce(ddk.juusho2, ''), ' ', coalesce(ddk.juusho3, '') ) ) " );
            sql.AppendLine( "           ) " );
            sql.AppendLine( "       ) " );
            sql.AppendLine( "       order by ddk.order_no ASC SEPARATOR '\\r\\n') " );
            sql.AppendLine( "   end as kokyaku_mei, " );
        }

        /// <summary>
        /// 請求明細の料金情報取得クエリの取得
        /// ^^ 11/26 refactor: sub-method from BillSelector.GetBillDetail()
        /// </summary>
        /// <param name="sql"></param>
        private static void GetPriceOfBillDetail( StringBuilder sql ) {
            //2023/12/15 付加料金の詳細も請求明細に表示できるよう
            sql.AppendLine( "   -- 付加料金の詳細も請求明細に表示できるよう、サブクエリを UNION で結合する " );
            // Appends a left join named DDR on DD.id, so the caller's FROM must define DD. The
            // joined table is a union of five sources with the same six columns, each limited to
            // slips whose billing customer has @account_code, so that parameter must be bound.
            // Every source skips zero amounts.
            sql.AppendLine( "	left join (");
            sql.AppendLine();
            sql.AppendLine( "	    -- 伝票料金(基本料金) 2023/9/13 基本料金が付加料金の下に表示されるのを抑止した " );
            sql.AppendLine( "	    select  " );
            sql.AppendLine( "		    DDR.denpyou_id, " );
            sql.AppendLine( "		    DDR.ryoukin_kubun_id as ryoukin_kubun_id, " );
            sql.AppendLine( "		    '基本料金' as price_name, " );
            // order_no places the lines. The base charge gets -2, and regular items whose item
            // order_no is 17 or 18 get -1. Other regular items and receipts get item order_no +
            // 100, taxable add-ons get their own fuka id, and non-taxable add-ons get that id +
            // 10000. Example: item order 5 becomes 105, and fuka id 3 becomes 3 or 10003.
            sql.AppendLine( "		    -2 as order_no, " );
            // if() treats a unit_size of 0 or NULL as false and shows an empty quantity; 1500
            // shows as 1,500.
            sql.AppendLine( "		    if( DDR.unit_size, format( DDR.unit_size, 0 ), '') as price_count, " );
            sql.AppendLine( "		    coalesce(DDR.price, 0) as price " );
            sql.AppendLine( "	    from d_denpyou_ryoukin as DDR " );
            sql.AppendLine( "		    -- 2013/12/18 合計0円伝票が表示されないよう追加した " );
            // Base and regular lines are kept only for slips whose category 49 line is non-zero,
            // so a slip totalling 0 shows none of them. Add-on and receipt lines do not go through
            // this join.
            sql.AppendLine( "		    inner join d_denpyou_ryoukin as ddr49 " );
            sql.AppendLine( "			    on DDR.denpyou_id = ddr49.denpyou_id and ddr49.ryoukin_kubun_id = 49 and ddr49.price != 0 " );
            sql.AppendLine( "           inner join d_denpyou_kokyaku as ddka " );
            sql.AppendLine( "               on ddr49.denpyou_id = ddka.denpyou_id and ddka.order_no = -9999 and ddka.kokyaku_code = @account_code " );
            sql.AppendLine( "		where " );
            // Base line: category 1 with a non-zero price, shown under a fixed label instead of
            // the item name.
            sql.AppendLine( "           DDR.ryoukin_kubun_id = 1 and DDR.price != 0 " );
            sql.AppendLine();
            sql.AppendLine( "   union all " );
            sql.AppendLine( "	    -- 付加料金(課税) " );
            sql.AppendLine( "	    select  " );
            sql.AppendLine( "		    ddf.denpyou_id,  " );
            sql.AppendLine( "		    ddf.fuka_ryoukin_kubun_id as ryoukin_kubun_id, " );
            sql.AppendLine( "		    ddf.ryoukin_shubetsu_mei as price_name, " );
            sql.AppendLine( "		    ddf.denpyou_ryoukin_fuka_id as order_no, " );
            sql.AppendLine( "		    coalesce(format(ddf.suuryou, 0), '') as price_count, " );
            sql.AppendLine( "		    ddf.kingaku as price " );
            sql.AppendLine( "	    from d_denpyou_ryoukin_fuka as ddf " );
            sql.AppendLine( "           inner join d_denpyou_kokyaku as ddka " );
            sql.AppendLine( "               on ddf.denpyou_id = ddka.denpyou_id and ddka.order_no = -9999 and ddka.kokyaku_code = @account_code " );
            sql.AppendLine( "		where " );
            // Add-ons with fuka category 1. The fuka category id is carried in ryoukin_kubun_id,
            // which the callers test in their sales sums.
            sql.AppendLine( "		    ddf.fuka_ryoukin_kubun_id = 1 and ddf.kingaku != 0 " );
            sql.AppendLine();
            sql.AppendLine( "   union all " );
            sql.AppendLine( "	    -- 伝票料金(通常料金) " );
            sql.AppendLine( "	    select  " );
            sql.AppendLine( "		    DDR.denpyou_id, " );
            sql.AppendLine( "		    DDR.ryoukin_kubun_id as ryoukin_kubun_id, " );
            sql.AppendLine( "		    i.value as price_name, " );
            // Regular lines take their name and their order from item id 14.
            sql.AppendLine( "		    case when i.order_no in (17, 18) then -1 else i.order_no + 100 end as order_no, " );
            sql.AppendLine( "		    if( DDR.unit_size, format( DDR.unit_size, 0 ), '') as price_count, " );
            sql.AppendLine( "		    coalesce(DDR.price, 0) as price " );
            sql.AppendLine( "	    from d_denpyou_ryoukin as DDR " );
            sql.AppendLine( "		    inner join item as i on i.id = 14 and DDR.ryoukin_kubun_id = i.sub_id " );
            sql.AppendLine( "		    -- 2013/12/18 合計0円伝票が表示されないよう追加した " );
            sql.AppendLine( "		    inner join d_denpyou_ryoukin as ddr49 " );
            sql.AppendLine( "			    on DDR.denpyou_id = ddr49.denpyou_id and ddr49.ryoukin_kubun_id = 49 and ddr49.price != 0 " );
            sql.AppendLine( "           inner join d_denpyou_kokyaku as ddka " );
            sql.AppendLine( "               on ddr49.denpyou_id = ddka.denpyou_id and ddka.order_no = -9999 and ddka.kokyaku_code = @account_code " );
            sql.AppendLine( "		where " );
            // Keeps categories below 49, except 1, which the base line handles, and 9, 19, 25, 29
            // and 41, which never appear as separate lines.
            sql.AppendLine( "	        DDR.ryoukin_kubun_id < 49 and DDR.ryoukin_kubun_id not in (1, 9, 19, 25, 29, 41, 49) and DDR.price != 0 " );
            sql.AppendLine();
            sql.AppendLine( "   union all " );
            sql.AppendLine( "	    -- 付加料金(非課税) " );
            sql.AppendLine( "	    select  " );
            sql.AppendLine( "		    ddf.denpyou_id, " );
            sql.AppendLine( "		    ddf.fuka_ryoukin_kubun_id as ryoukin_kubun_id, " );
            sql.AppendLine( "		    ddf.ryoukin_shubetsu_mei as price_name, " );
            sql.AppendLine( "		    ddf.denpyou_ryoukin_fuka_id + 10000 as order_no, " );
            sql.AppendLine( "		    coalesce(format(ddf.suuryou, 0), '') as price_count, " );
            sql.AppendLine( "		    ddf.kingaku as price " );
            sql.AppendLine( "	    from d_denpyou_ryoukin_fuka as ddf " );
            sql.AppendLine( "           inner join d_denpyou_kokyaku as ddka " );
            sql.AppendLine( "               on ddf.denpyou_id = ddka.denpyou_id and ddka.order_no = -9999 and ddka.kokyaku_code = @account_code " );
            sql.AppendLine( "		where " );
            // Add-ons with fuka category 2; the +10000 order places them after the taxable ones.
            sql.AppendLine( "		    ddf.fuka_ryoukin_kubun_id = 2 and ddf.kingaku != 0 " );
            sql.AppendLine();
            sql.AppendLine( "   union all " );
            sql.AppendLine( "	    -- 伝票料金(入金) " );
            sql.AppendLine( "	    select  " );
            sql.AppendLine( "		    DDR.denpyou_id, " );
            sql.AppendLine( "		    DDR.ryoukin_kubun_id, " );
            sql.AppendLine( "		    i.value as price_name, " );
            sql.AppendLine( "		    i.order_no + 100 as order_no, " );
            sql.AppendLine( "		    '' as price_count, " );
            // Receipt lines take category 78 and show its absolute value: a price of -12000
            // becomes 12000. The cast to signed comes before abs.
            sql.AppendLine( "		    abs(cast(coalesce(DDR.price, 0) as signed)) price " );
            sql.AppendLine( "	    from d_denpyou_ryoukin as DDR " );
            sql.AppendLine( "		    inner join item as i " );
            sql.AppendLine( "			    on DDR.ryoukin_kubun_id = i.sub_id and i.id = 14 " );
            sql.AppendLine( "           inner join d_denpyou_kokyaku as ddka " );
            sql.AppendLine( "               on DDR.denpyou_id = ddka.denpyou_id and ddka.order_no = -9999 and ddka.kokyaku_code = @account_code " );
            sql.AppendLine( "	    where " );
            sql.AppendLine( "	        DDR.ryoukin_kubun_id = 78 and DDR.price != 0 " );
            sql.AppendLine();
            sql.AppendLine( "	) as DDR " );
            sql.AppendLine( "		on DD.id = DDR.denpyou_id " );
            sql.AppendLine();
        }
        #endregion

        /// <summary>
        /// 本日締めされた請求があるかどうか
        /// </summary>
        /// <param name="accountCode">顧客コード</param>
        /// <param name="date">日付</param>
        /// <returns>本日締められた請求かどうかのデータリーダ</returns>
        public static MySqlCommand GetFinishedTodayBill( string accountCode, DateTime date ) {
            // Counts the account's non-deleted bills whose end date falls on the same calendar day
            // as date; the time parts on both sides are ignored.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select " );
            query.AppendLine( "	count(id) " );
            query.AppendLine( "from d_seikyuu " );
            query.AppendLine( "where " );
            query.AppendLine( "    account_code = @account_code " );
            query.AppendLine( "    and date(end_date) = date(@date) " );
            query.AppendLine( "    and sakujo_flg = 0; " );


            MySqlCommand command = new MySqlCommand( query.ToString() );
            command.Parameters.AddWithValue( "account_code", accountCode );
            command.Parameters.AddWithValue( "date", date );

            return command;
        }

        /// <summary>
        /// 新請求コードを取得する
        /// </summary>
        /// <param name="endDate">終了日</param>
        /// <returns>新請求コード取得コマンド</returns>
        public static MySqlCommand GetNewSeikyuuCode( DateTime endDate ) {
            // Builds the next bill code from the end date as yymmdd, a hyphen, and the number of
            // bills already ending that day plus one, left-padded with zeros to four digits.
            // Example: with two bills ending that day the suffix is 0003. The count includes
            // deleted bills.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select " );
            query.AppendLine( "	CONCAT( " );
            query.AppendLine( "		date_format(?target_date, '%y%m%d'), " );
            query.AppendLine( "		'-', " );
            query.AppendLine( "		LPAD( " );
            query.AppendLine( "			CAST( " );
            query.AppendLine( "				(select COUNT(id) + 1 from d_seikyuu where DATEDIFF(end_date, @target_date) = 0) " );
            query.AppendLine( "			as CHAR), 4, '0') " );
            query.AppendLine( "	) as seikyuu_code; " );

            MySqlCommand command = new MySqlCommand( query.ToString() );
            command.Parameters.AddWithValue( "target_date", endDate );
            return command;
        }

        /// <summary>
        /// 売掛請求始めに伴う未請求情報を取得する
        /// </summary>
        /// <param name="accountCode">顧客コード</param>
        /// <returns>未請求情報</returns>
        public static MySqlCommand GetNonRequested( string accountCode ) {
            // Sums the total-price lines (PriceTypes.Total) of the account's slips in status
            // SlipStatus.DefinitionComplete that are paid by monthly charge or monthly collect.
            // The result is one row, or none when nothing qualifies.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select c.kokyaku_code, SUM( r.price ) as price " );
            query.AppendLine( "from d_denpyou d " );
            query.AppendLine( "	inner join d_denpyou_ryoukin r " );
            query.AppendLine( "		on  d.id = r.denpyou_id " );
            query.AppendLine( "       and r.ryoukin_kubun_id = @ryoukin_kubun " );
            query.AppendLine( "		and d.denpyou_status = @denpyou_status " );
            query.AppendLine( "       and d.shiharai_houhou_id in (@monthly_charge, @monthly_collect) " );
            // A slip is left out once it appears on any non-deleted bill of this account. Only
            // parent slips (parent_id zero or below) are summed.
            query.AppendLine( "		and NOT d.id in  " );
            query.AppendLine( "		    ( select distinct d.id " );
            query.AppendLine( "			  from d_denpyou d " );
            query.AppendLine( "				inner join d_seikyuu_to_denpyou dsd " );
            query.AppendLine( "				    on d.id = dsd.denpyou_id " );
            query.AppendLine( "				inner join d_seikyuu s " );
            query.AppendLine( "				    on  s.account_code = @account_code " );
            query.AppendLine( "					and dsd.seikyuu_id = s.id " );
            query.AppendLine( "	                and d.parent_id <= 0 " ); // 親伝票であること(論理削除伝票は除く)
            query.AppendLine( "					and s.sakujo_flg = 0 " );
            query.AppendLine( "		    ) " );
            query.AppendLine( "		and d.sakujo_flg = 0 " );
            query.AppendLine( "		and d.parent_id <= 0 " );
            query.AppendLine( "	inner join d_denpyou_kokyaku c " );
            query.AppendLine( "		on  c.denpyou_id = d.id " );
            query.AppendLine( "		and c.kokyaku_code = @account_code " );
            query.AppendLine( "		and c.order_no = -9999 " );
            query.AppendLine( "group by c.kokyaku_code; " );

            MySqlCommand command = new MySqlCommand( query.ToString() );
            command.Parameters.AddWithValue( "ryoukin_kubun", PriceTypes.Total );
            command.Parameters.AddWithValue( "denpyou_status", SlipStatus.DefinitionComplete );
            command.Parameters.AddWithValue( "monthly_charge", PaymentWay.MonthlyCharge );
            command.Parameters.AddWithValue( "monthly_collect", PaymentWay.MonthlyCollect );
            command.Parameters.AddWithValue( "account_code", accountCode );

            return command;
        }

        /// <summary>
        /// 運送料金を取得する
        /// </summary>
        /// <param name="types">料金区分</param>
        /// <param name="beginDate">開始日時</param>
        /// <param name="endDate">終了日時</param>
        /// <param name="accountCode">顧客コード</param>
        /// <returns>運賃のデータリーダ</returns>
        public static MySqlCommand GetOrderChargeNonRequested( GetOrderChargeTypes types, DateTime beginDate, DateTime endDate, string accountCode ) {
            // Only reorders the arguments for GetBillDetailCharge; the charge type picks both the
            // categories and the slip types.
            return BillSelector.GetBillDetailCharge( beginDate, endDate, accountCode, types );
        }

        /// <summary>
        /// 受入、日付、伝票番号を指定して入金履歴検索用クエリハンドルを取得して返します。
        /// </summary>
        /// <param name="beginDate">受入日検索開始日</param>
        /// <param name="endDate">受入日検索終了日</param>
        /// <param name="beginBillNo">伝票番号検索開始時の文字列 </param>
        /// <param name="endBillNo">伝票番号検索終了時の文字列</param>
        /// <returns>入金管理入金履歴検索用クエリコマンド</returns>
        public static MySqlCommand GetPaymentHistorySummary( DateTime beginDate, DateTime endDate, string beginBillNo, string endBillNo, string beginCustomerCode, string endCustomerCode, int OrderType ) {
            // Lists receipt slips (SlipTypes.Receipt) in the period, one row per price line except
            // the category 78 line, with the payment way label from item 14 and the amount sign
            // flipped. Customers whose juusho1_id has no item 24 row are left out by the inner
            // join.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select " );
            query.AppendLine( "    DD.id as receipt_id, " );
            query.AppendLine( "    DD.account_date as Payment_Date, " );
            query.AppendLine( "    MK.id as customer_id, " );
            query.AppendLine( "    MK.kokyaku_code, " );
            query.AppendLine( "    MK.kokyaku_mei, " );
            query.AppendLine( "    concat( " );
            query.AppendLine( "        MK.shiten_mei, " );
            query.AppendLine( "        MK.busho_mei " );
            query.AppendLine( "    ) as shiten_mei, " );
            query.AppendLine( "    DD.denpyou_code, " );
            // Removes the prefix text from the payment way label.
            query.AppendLine( "    Replace(payment_way.value,'入金_','') as payment_way, " );
            query.AppendLine( "    DDR.bill_date, " );
            // A stored -5000 is shown as 5000.
            query.AppendLine( "    DDR.price * -1 as PaymentPrice, " );
            query.AppendLine( "    DDR.bill_no, " );
            query.AppendLine( "    DD.denpyou_bikou " );
            query.AppendLine( " from " );
            query.AppendLine( "    d_denpyou DD " );
            query.AppendLine( "    inner join m_kokyaku MK on MK.id = DD.account_id and DD.parent_id <= 0 and DD.sakujo_flg = 0 " );
            query.AppendLine( "    inner join d_denpyou_ryoukin DDR on DDR.denpyou_id = DD.id and DDR.ryoukin_kubun_id<>78 " );
            query.AppendLine( "    inner join item Juusho1 on Juusho1.sub_id = MK.juusho1_id and Juusho1.id = 24 " );
            query.AppendLine( "    inner join item payment_way on payment_way.sub_id = DDR.ryoukin_kubun_id and payment_way.id=14 " );
            query.AppendLine( "    where " );
            // Every optional clause ends in and, and the fixed tests after them close the chain,
            // so any subset of the filters still gives valid SQL.
            query.AppendLine( "        DD.account_date >= @begin_date and" );
            query.AppendLine( "        DD.account_date <= @end_date and" );
            if ( !string.IsNullOrEmpty( beginBillNo ) ) {
                query.AppendLine( "        DD.denpyou_code >= @beginBillNo and" );
            }
            if ( !string.IsNullOrEmpty( endBillNo ) ) {
                query.AppendLine( "        DD.denpyou_code <= @endBillNo and" );
            }
            if ( !string.IsNullOrEmpty( beginCustomerCode ) ) {
                query.AppendLine( "        MK.kokyaku_code >= @beginCustomerCode and" );
            }
            if ( !string.IsNullOrEmpty( endCustomerCode ) ) {
                query.AppendLine( "        MK.kokyaku_code <= @endCustomerCode and" );
            }
            query.AppendLine( "        DD.denpyou_shubetsu_id = @customer_type and" );
            query.AppendLine( "        DD.parent_id <= 0 and " );                       // 親伝票であること(論理削除伝票は除く)
            query.AppendLine( "        DD.sakujo_flg=0" );

            // OrderType 1 sorts by customer code. Types 2 and 3 sort by kana name descending, then
            // by slip code or by date. Type 4 sorts by slip code descending, and anything else by
            // date descending. payment_way.order_no breaks ties in every case.
            switch( OrderType ) {
            case 1:
                query.AppendLine( "        Order By MK.kokyaku_code, DD.denpyou_code desc, payment_way.order_no" );
                break;
            case 2:
                query.AppendLine( "        Order By MK.kokyaku_mei_kana desc,DD.denpyou_code desc, payment_way.order_no" );
                break;
            case 3:
                query.AppendLine( "        Order By MK.kokyaku_mei_kana desc,DD.account_date desc, payment_way.order_no" );
                break;
            case 4:
                query.AppendLine( "        Order By DD.denpyou_code desc, payment_way.order_no" );
                break;
            default:
                query.AppendLine( "        Order By DD.account_date desc, MK.kokyaku_code, payment_way.order_no" );
                break;
            }
            

            MySqlCommand command = new MySqlCommand( query.ToString() );

            // Optional parameters are bound even when null or empty; only the clauses added above
            // refer to them.
            command.Parameters.AddWithValue( "@customer_type", SlipTypes.Receipt );
            command.Parameters.AddWithValue( "@begin_date", beginDate );
            command.Parameters.AddWithValue( "@end_date", endDate );
            command.Parameters.AddWithValue( "@beginBillNo", beginBillNo );
            command.Parameters.AddWithValue( "@endBillNo", endBillNo );
            command.Parameters.AddWithValue( "@beginCustomerCode", beginCustomerCode );
            command.Parameters.AddWithValue( "@endCustomerCode", endCustomerCode );
            
            return command;
        }

        /// <summary>
        /// 取得済みの請求明細の直近情報を取得する
        /// </summary>
        /// <param name="date">日付</param>
        /// <param name="accountCode">顧客コード</param>
        /// <returns>請求データリーダ</returns>
        public static MySqlCommand GetPreviousBillDetail( DateTime? date, string accountCode ) {
            // With a date, returns every non-deleted bill of the account that ends on or after
            // that day, oldest first. Without a date, returns only the latest bill by end date.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select " );
            query.AppendLine( "	DS.id as seikyuu_id, " );
            query.AppendLine( "	DS.seikyuu_code, " );
            query.AppendLine( "	DS.account_code, " );
            query.AppendLine( "	DS.submit_date, " );
            query.AppendLine( "	DS.begin_date, " );
            query.AppendLine( "	DS.end_date, " );
            query.AppendLine( "	DS.pay_plan_date, " );
            query.AppendLine( "	DSD.previous_balance, " );
            query.AppendLine( "	DSD.previous_receipt, " );
            query.AppendLine( "	DSD.previous_adjustment, " );
            query.AppendLine( "	DSD.carry_over, " );
            query.AppendLine( "	DSD.present_charge, " );
            query.AppendLine( "	DSD.present_balance " );
            query.AppendLine( "from d_seikyuu DS " );
            query.AppendLine( "inner join d_seikyuu_detail as DSD " );
            query.AppendLine( "	on DS.id = DSD.id " );
            query.AppendLine( "where DS.sakujo_flg = 0 " );
            query.AppendLine( "and DS.account_code = @account_code " );
            if ( date.HasValue ) {
                query.AppendLine( "and DS.end_date >= @target_date " );
                query.AppendLine( "order by DS.end_date ASC " );
            } else {
                query.AppendLine("order by DS.end_date DESC ");
                query.AppendLine( "LIMIT 1 " );
            }

            MySqlCommand command = new MySqlCommand( query.ToString() );
            if ( date.HasValue ) {
                // date.Value.Date drops the time, so bills ending later on that same day still
                // match.
                command.Parameters.AddWithValue( "@target_date", date.Value.Date );
            }
            command.Parameters.AddWithValue( "@account_code", accountCode );

            return command;
        }

        /// <summary>
        /// 指定した顧客の請求に被らない開始日を取得する
        /// </summary>
        /// <param name="accountCode">顧客コード</param>
        /// <param name="beginDate">開始日</param>
        /// <returns>顧客の期間をバリデートするデータリーダ</returns>
        public static MySqlCommand GetValidatePriodQuery( string accountCode, DateTime beginDate ) {
            // Finds the latest non-deleted bill that ends before beginDate and returns the day
            // after its end date, which is the earliest start that does not overlap it. Example:
            // bills ending on the 10th and the 20th, with beginDate on the 25th, give the 21st. No
            // row comes back when no bill ends earlier.
            StringBuilder query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select " );
            query.AppendLine( "	date_add( DS.end_date, INTERVAL 1 day ) as begin_date " );
            query.AppendLine( "from " );
            query.AppendLine( "	d_seikyuu DS " );
            query.AppendLine( "where " );
            query.AppendLine( "	DS.account_code = @account_code " );
            query.AppendLine( "	and DS.end_date < @begin_date " );
            query.AppendLine( "	and DS.sakujo_flg = 0 " );
            query.AppendLine( "order by DS.end_date desc limit 1; " );

            MySqlCommand command = new MySqlCommand( query.ToString() );
            command.Parameters.AddWithValue( "@account_code", accountCode );
            command.Parameters.AddWithValue( "@begin_date", beginDate );

            return command;
        }
    }
}
