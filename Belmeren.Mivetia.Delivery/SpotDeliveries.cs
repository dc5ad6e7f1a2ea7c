/*
 * Loads the spot delivery list for dispatch from MySQL in one multi-statement batch. The batch
 * first collects target slip ids into a MEMORY temporary table and copies it twice. It then
 * selects each target slip joined with its chosen driver, requester, pickup and delivery
 * customers, item lookups, cancel fees, seeking-car data, pattern color and an aggregated
 * stop-over text. The C# side runs the batch with a 180-second timeout and the @minute parameter,
 * maps each row to a SpotDelivery, applies custom-option flags and colors, and returns the rows
 * sorted by status, receipt schedule, registration date and elapsed minutes.
 */
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Text;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Delivery
{
    public sealed class SpotDeliveries
    {
        /// <summary>
        /// A new collection is built on every call; if the query returns no rows, the result is an
        /// empty collection.
        /// </summary>
        public static ObservableCollection<SpotDelivery> Create()
        {
            var result = new ObservableCollection<SpotDelivery>();

            StringBuilder st = new StringBuilder();
            // DbModule receives the builder and the current method before any SQL is appended, so
            // whatever it writes comes ahead of the statements below.
            DbModule.SetMethodAndDatabaseName(st, System.Reflection.MethodBase.GetCurrentMethod());

            // 一時テーブルの再作成（念のため）
            st.AppendLine("/* 一時テーブルを削除 */ ");
            // MySQL temporary tables belong to the session, so dropping them first keeps the
            // CREATE statements from failing on a session that still holds them.
            st.AppendLine("DROP TEMPORARY TABLE IF EXISTS tmp_tgt_denpyou_dd; ");
            st.AppendLine("DROP TEMPORARY TABLE IF EXISTS tmp_tgt_denpyou_pick; ");
            st.AppendLine("DROP TEMPORARY TABLE IF EXISTS tmp_tgt_denpyou_spt; ");
            st.AppendLine();
            st.AppendLine("/* 一時テーブルを作成 */ ");
            // The MEMORY engine keeps the id list in RAM; only ids are stored, and every column is
            // joined in later from d_denpyou.
            st.AppendLine("CREATE TEMPORARY TABLE tmp_tgt_denpyou_dd ( ");
            st.AppendLine("	id INT NOT NULL ");
            st.AppendLine(") ENGINE=MEMORY ");
            st.AppendLine("AS ");
            st.AppendLine("SELECT DD0.id ");
            st.AppendLine("FROM d_denpyou DD0 ");
            st.AppendLine("INNER JOIN d_denpyou_kokyaku DDK19 ON ");
            st.AppendLine("	DDK19.denpyou_id = DD0.id AND DDK19.order_no = 19 ");
            // First branch: slips at status 50 or higher whose order_no 19 row was completed
            // between the start of yesterday and the last second of today. With CURDATE() = D, the
            // range is D-1 00:00:00 to D 23:59:59.
            st.AppendLine("	AND DDK19.kanryou_date BETWEEN ADDDATE(CURDATE(), -1) AND ADDDATE(ADDDATE(CURDATE(), 1), INTERVAL -1 SECOND) ");
            // These four filters are repeated in both branches; only the status test and the date
            // window differ.
            st.AppendLine("WHERE DD0.denpyou_status >= 50 ");
            st.AppendLine("	AND DD0.denpyou_shubetsu_id <= 111 ");
            st.AppendLine("	AND DD0.parent_id >= 0 ");
            st.AppendLine("	AND DD0.sakujo_flg = 0 ");
            // The status tests are disjoint (>= 50 versus < 50), so no slip can be selected by
            // both branches even though UNION ALL does not remove duplicates.
            st.AppendLine("UNION ALL ");
            st.AppendLine("SELECT DD0.id ");
            st.AppendLine("FROM d_denpyou DD0 ");
            st.AppendLine("INNER JOIN d_denpyou_kokyaku DDK19 on  ");
            st.AppendLine("	DDK19.denpyou_id = DD0.id AND DDK19.order_no = 19 ");
            // Second branch: slips below status 50 whose order_no 19 row is scheduled from 45 days
            // before today up to two months after the start of tomorrow.
            st.AppendLine("	AND DDK19.yotei_date BETWEEN ADDDATE(CURDATE(), -45) AND ADDDATE(ADDDATE(CURDATE(), 1), INTERVAL 2 MONTH) ");
            st.AppendLine("WHERE DD0.denpyou_status < 50 ");
            st.AppendLine("	AND DD0.denpyou_shubetsu_id <= 111 ");
            st.AppendLine("	AND DD0.parent_id >= 0 ");
            st.AppendLine("	AND DD0.sakujo_flg = 0; ");
            st.AppendLine();
            st.AppendLine("/* 同一クエリ内で一時テーブルを複数個所で参照したいが、複数回オープンできないため、コピー作成 */ ");
            // The pick copy is read only by the driver subquery and the spt copy only by the
            // stop-over subquery, so the main FROM and both subqueries each open a different
            // table.
            st.AppendLine("CREATE TEMPORARY TABLE tmp_tgt_denpyou_pick ENGINE=MEMORY AS SELECT id FROM tmp_tgt_denpyou_dd; ");
            st.AppendLine("CREATE TEMPORARY TABLE tmp_tgt_denpyou_spt  ENGINE=MEMORY AS SELECT id FROM tmp_tgt_denpyou_dd; ");
            st.AppendLine();
            st.AppendLine("/* 配車データの抽出 */ ");
            st.AppendLine("SELECT ");
            st.AppendLine("    -- 伝票情報 ");
            st.AppendLine("    DD.id AS denpyou_id, ");
            st.AppendLine("    DD.denpyou_code, ");
            st.AppendLine("    DD.denpyou_shubetsu_id, ");
            st.AppendLine("    DD.pattern_id, ");
            st.AppendLine("    COALESCE(MRK.pattern_name, '') AS pattern_name, ");
            st.AppendLine("    CASE ");
            // Type 100 shows the pattern name. Other types show the route title plus the item 4
            // text in parentheses, with ')' removed and '便(' replaced by '便・'. For example, the
            // value 'A便(B)' becomes 'A便・B', which gives 'title (A便・B)'.
            st.AppendLine("        WHEN DD.denpyou_shubetsu_id = 100 THEN MRK.pattern_name ");
            st.AppendLine("        ELSE CONCAT( ");
            st.AppendLine("            CONCAT(COALESCE(BT.title, ''), ' ('), ");
            st.AppendLine("            REPLACE(REPLACE(COALESCE(ITM4.value, ''), ')', ''), '便(', '便・'), ");
            st.AppendLine("            ')' ");
            st.AppendLine("        ) ");
            st.AppendLine("    END AS denpyou_shubetsu_name, ");
            st.AppendLine("    COALESCE(mpc.color, '') AS back_color, ");
            st.AppendLine("    DD.denpyou_status, ");
            st.AppendLine("    DD.cancel_flg, ");
            st.AppendLine("    COALESCE(ddn.number, '') AS car_number, ");
            st.AppendLine("    CASE ");
            // At status 15 the second car column carries the seeking-car vehicle class instead of
            // the registered number2.
            st.AppendLine("        WHEN DD.denpyou_status = 15 THEN COALESCE(ddsc.vehicle_class, '') ");
            st.AppendLine("        ELSE COALESCE(ddn.number2, '') ");
            st.AppendLine("    END AS car_number2, ");
            st.AppendLine("    DD.denpyou_bikou, ");
            // Zero dates are turned into NULL here, because the C# mapping reads these columns
            // with IsNull and casts to DateTime, which cannot hold a zero date.
            st.AppendLine("    CASE WHEN CAST(DD.touroku_date AS CHAR) = '0000-00-00 00:00:00' THEN NULL ELSE DD.touroku_date END AS touroku_date, ");
            st.AppendLine("    CASE WHEN CAST(DD.update_date AS CHAR) = '0000-00-00 00:00:00' THEN NULL ELSE DD.update_date END AS update_date, ");
            st.AppendLine("    DD.custom_option, ");
            st.AppendLine("    COALESCE(ddcancel.cancel_price, 0) AS cancel_price, ");
            // Minutes elapsed since the status began, falling back to the registration date when
            // the begin date is missing or zero. For example, a begin time of 10:00 with NOW() at
            // 10:45 gives 45. The value becomes Course.
            st.AppendLine("    TIMESTAMPDIFF( ");
            st.AppendLine("        MINUTE, ");
            st.AppendLine("        CASE ");
            st.AppendLine("            WHEN DDR.denpyou_status_begin_date IS NULL ");
            st.AppendLine("                 OR CAST(DDR.denpyou_status_begin_date AS CHAR) = '0000-00-00 00:00:00' ");
            st.AppendLine("                THEN DD.touroku_date ");
            st.AppendLine("            ELSE DDR.denpyou_status_begin_date ");
            st.AppendLine("        END, ");
            st.AppendLine("        NOW() ");
            st.AppendLine("    ) AS passage_time, ");
            st.AppendLine("    CASE ");
            st.AppendLine("        WHEN DD.touroku_date IS NULL ");
            st.AppendLine("             OR CAST(DD.touroku_date AS CHAR) = '0000-00-00 00:00:00' THEN '' ");
            st.AppendLine("        ELSE DATE_FORMAT(DD.touroku_date, '%m/%d %H:%i') ");
            st.AppendLine("    END AS entry, ");
            // When the payment method has no item 17 match, a fixed default label is used instead
            // of an empty string.
            st.AppendLine("    COALESCE(ITM17.value, '現金') AS pay_type, ");
            st.AppendLine("    COALESCE(ITM3.value, '') AS denpyou_status_name, ");
            st.AppendLine();
            st.AppendLine("    -- ドライバー関連 ");
            st.AppendLine("    CASE WHEN CAST(DDR.delivery_date AS CHAR) = '0000-00-00 00:00:00' THEN NULL ELSE DDR.delivery_date END AS delivery_date, ");
            st.AppendLine("    CASE WHEN CAST(DDR.denpyou_status_begin_date AS CHAR) = '0000-00-00 00:00:00' THEN NULL ELSE DDR.denpyou_status_begin_date END AS denpyou_status_begin_date, ");
            st.AppendLine("    CASE WHEN CAST(DDR.delivery_status_begin_date AS CHAR) = '0000-00-00 00:00:00' THEN NULL ELSE DDR.delivery_status_begin_date END AS delivery_status_begin_date, ");
            st.AppendLine("    COALESCE(DDR.rider_id, 0) AS driver_id, ");
            st.AppendLine("    COALESCE(MR.rider_code, '') AS driver_code, ");
            st.AppendLine("    COALESCE(MR.rider_mei, '') AS driver_name, ");
            st.AppendLine("    COALESCE(MR.cellular_tel, '') AS driver_phone, ");
            st.AppendLine("    COALESCE(MR.tel, '') AS driver_tel, ");
            st.AppendLine("    COALESCE(MR.fax, '') AS driver_fax, ");
            st.AppendLine("    CASE ");
            // Up to status 15 the price comes from the seeking-car data; above that, it is the
            // driver's agreed value.
            st.AppendLine("        WHEN DD.denpyou_status <= 15 THEN COALESCE(ddsc.seeking_price, 0) ");
            st.AppendLine("        ELSE COALESCE(DDR.agreed_value, 0) ");
            st.AppendLine("    END AS agreed_value, ");
            st.AppendLine();
            st.AppendLine("    -- 依頼主 ");
            st.AppendLine("    COALESCE(DDKC.kokyaku_mei, '') AS cliant_name, ");
            st.AppendLine("    COALESCE(MK.shuuryou_houkoku_umu_flg, 0) AS is_shuuryou_houkoku, ");
            st.AppendLine();
            st.AppendLine("    -- 荷受先（order_no=0） ");
            st.AppendLine("    COALESCE(DDK0.kokyaku_id, 0) AS receipt_id, ");
            st.AppendLine("    COALESCE(DDK0.kokyaku_mei, '') AS receipt_name, ");
            st.AppendLine("    CONCAT(COALESCE(ITM24s.value, ''), COALESCE(DDK0.juusho2, '')) AS receipt_address, ");
            st.AppendLine("    CASE ");
            st.AppendLine("        WHEN DDK0.yotei_date IS NULL OR CAST(DDK0.yotei_date AS CHAR) = '0000-00-00 00:00:00' ");
            // When the pickup has no real schedule, it is estimated as registration time plus
            // @minute. For example, a registration at 09:00 with @minute = 30 gives 09:30.
            st.AppendLine("            THEN DATE_ADD(DD.touroku_date, INTERVAL @minute MINUTE) ");
            st.AppendLine("        ELSE DDK0.yotei_date ");
            st.AppendLine("    END AS receipt_yotei_date, ");
            st.AppendLine("    RV00.value AS receipt_reserve, ");
            // RV00.sub_id equals DDK0.reserve_flg through the join, so this adds reserve_flg
            // minutes to the pickup schedule and is NULL when no item 40 row matches.
            st.AppendLine("    DATE_ADD(DDK0.yotei_date, INTERVAL RV00.sub_id MINUTE) AS h_yotei_sitei, ");
            st.AppendLine("    CASE WHEN CAST(DDK0.kanryou_date AS CHAR) = '0000-00-00 00:00:00' THEN NULL ELSE DDK0.kanryou_date END AS receipt_kanryou_date, ");
            st.AppendLine();
            st.AppendLine("    -- 荷届先（order_no=19）※DDE から取得 ");
            st.AppendLine("    COALESCE(DDE.kokyaku_id, 0)  AS deliver_id, ");
            st.AppendLine("    COALESCE(DDE.kokyaku_mei, '') AS deliver_name, ");
            st.AppendLine("    CONCAT(COALESCE(ITM24e.value, ''), COALESCE(DDE.juusho2, '')) AS deliver_address, ");
            st.AppendLine("    CASE WHEN CAST(DDE.yotei_date AS CHAR) = '0000-00-00 00:00:00' THEN NULL ELSE DDE.yotei_date END AS deliver_yotei_date, ");
            st.AppendLine("    RV19.value AS deliver_reserve, ");
            st.AppendLine("    DATE_ADD(DDE.yotei_date, INTERVAL RV19.sub_id MINUTE) AS deliver_yotei_sitei, ");
            st.AppendLine("    CASE WHEN CAST(DDE.kanryou_date AS CHAR) = '0000-00-00 00:00:00' THEN NULL ELSE DDE.kanryou_date END AS deliver_kanryou_date, ");
            // The result is empty when the delivery has no completion date. Otherwise it joins the
            // completion date, receiver, the item 15 text with '性' appended and the item 21 text,
            // separated by spaces.
            st.AppendLine("    IF ( ");
            st.AppendLine("        IFNULL(DDE.kanryou_date, '') = '', ");
            st.AppendLine("        '', ");
            st.AppendLine("        CONCAT( ");
            st.AppendLine("            CAST(DDE.kanryou_date AS CHAR), ' ', ");
            st.AppendLine("            IFNULL(DDE.receipt_person, ''), ' ', ");
            st.AppendLine("            IFNULL(CONCAT(ITM20.value, '性'), ''), ' ', ");
            st.AppendLine("            IFNULL(ITM21.value, '') ");
            st.AppendLine("        ) ");
            st.AppendLine("    ) AS deliver_kanryou_info, ");
            st.AppendLine();
            st.AppendLine("    -- 立寄情報（集約） ");
            st.AppendLine("    COALESCE(SPT.spotat_count, 0) AS spotat_count, ");
            st.AppendLine("    COALESCE(SPT.spotat_list, '') AS spotat_list ");
            st.AppendLine();
            // The temporary id list decides which slips appear; every join after the slip itself
            // is LEFT, so a slip with no driver or customer rows still returns with default
            // values.
            st.AppendLine("FROM tmp_tgt_denpyou_dd TGT ");
            st.AppendLine("INNER JOIN d_denpyou DD ON DD.id = TGT.id ");
            st.AppendLine();
            st.AppendLine("/* ▼ 担当ドライバー（対象伝票のみで最小 rider_order_no を1件選抜。タイブレークは rider_id） */ ");
            st.AppendLine("LEFT JOIN ( ");
            st.AppendLine("    SELECT ");
            st.AppendLine("        x.denpyou_id, ");
            // When several riders share the lowest order number, the smallest rider_id wins. For
            // example, order 1 held by riders 7 and 3 picks rider 3.
            st.AppendLine("        MIN(x.rider_id) AS rider_id ");
            st.AppendLine("    FROM d_denpyou_rider x ");
            st.AppendLine("    INNER JOIN ( ");
            st.AppendLine("        SELECT ");
            st.AppendLine("            r.denpyou_id, ");
            // A NULL order number is treated as the Int32 maximum, so numbered riders always win
            // over unnumbered ones. Riders at status 45 are excluded from the ranking.
            st.AppendLine("            MIN(COALESCE(r.rider_order_no, 2147483647)) AS min_rider_order_no ");
            st.AppendLine("        FROM d_denpyou_rider r ");
            st.AppendLine("        INNER JOIN tmp_tgt_denpyou_pick TGT2 ");
            st.AppendLine("            ON TGT2.id = r.denpyou_id ");
            st.AppendLine("        WHERE r.rider_status <> 45 OR r.rider_status IS NULL ");
            st.AppendLine("        GROUP BY r.denpyou_id ");
            st.AppendLine("    ) m ");
            st.AppendLine("        ON m.denpyou_id = x.denpyou_id ");
            st.AppendLine("       AND COALESCE(x.rider_order_no, 2147483647) = m.min_rider_order_no ");
            st.AppendLine("    WHERE x.rider_status <> 45 OR x.rider_status IS NULL ");
            st.AppendLine("    GROUP BY x.denpyou_id ");
            st.AppendLine(") pick ");
            st.AppendLine("    ON DD.id = pick.denpyou_id ");
            st.AppendLine();
            // This joins back to the selected rider's own row with the same status 45 exclusion,
            // so the driver columns come from that rider only.
            st.AppendLine("LEFT JOIN d_denpyou_rider DDR ");
            st.AppendLine("    ON DDR.denpyou_id = pick.denpyou_id ");
            st.AppendLine("   AND DDR.rider_id = pick.rider_id ");
            st.AppendLine("   AND (DDR.rider_status <> 45 OR DDR.rider_status IS NULL) ");
            st.AppendLine("/* ドライバーマスタ */ ");
            st.AppendLine("LEFT JOIN m_rider MR ");
            st.AppendLine("    ON DDR.rider_id = MR.id ");
            st.AppendLine();
            st.AppendLine("/* 依頼主（order_no=-1） */ ");
            st.AppendLine("LEFT JOIN d_denpyou_kokyaku AS DDKC ");
            // order_no -1 marks the requester, 0 the pickup, 19 the delivery, and 1 to 18 the
            // stop-overs used further below.
            st.AppendLine("    ON DD.id = DDKC.denpyou_id AND DDKC.order_no = -1 ");
            st.AppendLine("LEFT JOIN m_kokyaku AS MK ");
            st.AppendLine("    ON DDKC.kokyaku_id = MK.id ");
            st.AppendLine();
            st.AppendLine("/* 荷受先（order_no=0） */ ");
            st.AppendLine("LEFT JOIN d_denpyou_kokyaku AS DDK0 ");
            st.AppendLine("    ON DD.id = DDK0.denpyou_id AND DDK0.order_no = 0 ");
            // The item table is a lookup keyed by group id and sub_id. Group 40 supplies the
            // reserve label and group 24 the address prefix that is placed before juusho2.
            st.AppendLine("LEFT JOIN item RV00  ON RV00.id  = 40 AND RV00.sub_id  = DDK0.reserve_flg ");
            st.AppendLine("LEFT JOIN item ITM24s ON ITM24s.id = 24 AND DDK0.juusho1_id = ITM24s.sub_id ");
            st.AppendLine();
            st.AppendLine("/* 荷届先（order_no=19）値供給 */ ");
            st.AppendLine("LEFT JOIN d_denpyou_kokyaku AS DDE ");
            st.AppendLine("    ON DD.id = DDE.denpyou_id AND DDE.order_no = 19 ");
            st.AppendLine("LEFT JOIN item RV19   ON RV19.id   = 40 AND RV19.sub_id   = DDE.reserve_flg ");
            st.AppendLine("LEFT JOIN item ITM24e ON ITM24e.id = 24 AND DDE.juusho1_id = ITM24e.sub_id ");
            st.AppendLine("LEFT JOIN item ITM20  ON ITM20.id  = 15 AND DDE.sex_id     = ITM20.sub_id ");
            st.AppendLine("LEFT JOIN item ITM21  ON ITM21.id  = 19 AND DDE.sign_id    = ITM21.sub_id ");
            st.AppendLine();
            st.AppendLine("/* キャンセル料金：事前集約 */ ");
            st.AppendLine("LEFT JOIN ( ");
            // Only fee kind 11 with a non-zero price is summed. The C# side sets IsCanceld from a
            // non-zero total, so amounts that cancel each other out to 0 count as not cancelled.
            st.AppendLine("    SELECT denpyou_id, SUM(price) AS cancel_price ");
            st.AppendLine("    FROM d_denpyou_ryoukin ");
            st.AppendLine("    WHERE ryoukin_kubun_id = 11 AND price <> 0 ");
            st.AppendLine("    GROUP BY denpyou_id ");
            st.AppendLine(") AS ddcancel ");
            st.AppendLine("    ON DD.id = ddcancel.denpyou_id ");
            st.AppendLine();
            st.AppendLine("/* 求車下払：事前1行化 */ ");
            st.AppendLine("LEFT JOIN ( ");
            st.AppendLine("    SELECT denpyou_id, ");
            // MAX is applied to each column separately, so the price and the vehicle class can
            // come from different non-deleted rows of the same slip.
            st.AppendLine("           MAX(seeking_price) AS seeking_price, ");
            st.AppendLine("           MAX(vehicle_class) AS vehicle_class ");
            st.AppendLine("    FROM d_denpyou_seeking_car ");
            st.AppendLine("    WHERE is_deleted = 0 ");
            st.AppendLine("    GROUP BY denpyou_id ");
            st.AppendLine(") AS ddsc ");
            st.AppendLine("    ON DD.id = ddsc.denpyou_id ");
            st.AppendLine();
            st.AppendLine("/* アイテム（伝票状態・種別・支払方法） */ ");
            st.AppendLine("LEFT JOIN item ITM3  ON ITM3.id  = 3  AND DD.denpyou_status      = ITM3.sub_id ");
            st.AppendLine("LEFT JOIN item ITM4  ON ITM4.id  = 4  AND DD.denpyou_shubetsu_id = ITM4.sub_id ");
            st.AppendLine("LEFT JOIN item ITM17 ON ITM17.id = 17 AND DD.shiharai_houhou_id  = ITM17.sub_id ");
            st.AppendLine();
            st.AppendLine("/* 定期便 */ ");
            st.AppendLine("LEFT JOIN b_teikibin AS BT ");
            st.AppendLine("    ON DD.teikibin_id = BT.id ");
            st.AppendLine();
            st.AppendLine("/* 車両番号：1:1（denpyou_id がPK） */ ");
            st.AppendLine("LEFT JOIN d_denpyou_number AS ddn ");
            st.AppendLine("    ON DD.id = ddn.denpyou_id ");
            st.AppendLine();
            st.AppendLine("/* 料金基本：pattern_id を1行化 */ ");
            st.AppendLine("LEFT JOIN ( ");
            // Collapsing to one name per pattern_id keeps this join from multiplying slip rows;
            // the color is then looked up by that pattern_id.
            st.AppendLine("    SELECT pattern_id, MIN(pattern_name) AS pattern_name ");
            st.AppendLine("    FROM m_ryoukin_kihon ");
            st.AppendLine("    GROUP BY pattern_id ");
            st.AppendLine(") AS MRK ");
            st.AppendLine("    ON DD.pattern_id = MRK.pattern_id ");
            st.AppendLine("LEFT JOIN m_pattern_color AS mpc ");
            st.AppendLine("    ON mpc.pattern_id = MRK.pattern_id ");
            st.AppendLine();
            st.AppendLine("/* 立寄情報は対象伝票のみ集約 */ ");
            st.AppendLine("LEFT JOIN ( ");
            st.AppendLine("  SELECT ");
            st.AppendLine("      t.denpyou_id, ");
            // Counts distinct stop-over positions among order_no 1 to 18.
            st.AppendLine("      COUNT(DISTINCT t.order_no) AS spotat_count, ");
            st.AppendLine("      SUBSTRING( ");
            st.AppendLine("          GROUP_CONCAT( ");
            st.AppendLine("              TRIM( ");
            st.AppendLine("                  CONCAT( ");
            // Each line starts with a two-digit position, so order_no 3 becomes '03. '.
            st.AppendLine("                      LPAD(t.order_no, 2, '0'), '. ', ");
            // When juusho2 is empty, only the item 24 prefix is shown; otherwise juusho2 is shown
            // alone. A missing prefix makes CONCAT return NULL, which IFNULL turns into an empty
            // string.
            st.AppendLine("                      IFNULL(IF(t.juusho2 = '', CONCAT(i24.value, t.juusho2), t.juusho2), ''), ");
            st.AppendLine("                      '   ', ");
            // CONCAT returns NULL when the date is NULL, so COALESCE drops the whole '予定:[...]'
            // part instead of printing empty brackets; the completion part below works the same
            // way.
            st.AppendLine("                      COALESCE(CONCAT('予定:[', DATE_FORMAT(t.yotei_date, '%m/%d %H:%i'), '] '), ''), ");
            st.AppendLine("                      COALESCE(i40.value, ''), ' ', ");
            st.AppendLine("                      COALESCE(CONCAT('完了:[', DATE_FORMAT(t.kanryou_date, '%m/%d %H:%i'), '] '), ''), ' ', ");
            st.AppendLine("                      IFNULL(t.receipt_person, ''), ' ', ");
            st.AppendLine("                      IFNULL(CONCAT(i15.value, '性'), ''), ' ', ");
            st.AppendLine("                      IFNULL(i19.value, '') ");
            st.AppendLine("                  ) ");
            st.AppendLine("              ) ");
            // Lines are joined with a newline in order_no order.
            st.AppendLine("              ORDER BY t.order_no SEPARATOR '\n' ");
            st.AppendLine("          ), ");
            // The text is cut to at most 1000 characters, after any truncation by the server's
            // group_concat_max_len.
            st.AppendLine("          1, 1000 ");
            st.AppendLine("      ) AS spotat_list ");
            st.AppendLine("  FROM d_denpyou_kokyaku t ");
            st.AppendLine("  INNER JOIN tmp_tgt_denpyou_spt TGT3 ");
            st.AppendLine("    ON TGT3.id = t.denpyou_id ");
            st.AppendLine("  LEFT JOIN item i24 ");
            st.AppendLine("    ON i24.id = 24 AND i24.sub_id = t.juusho1_id ");
            st.AppendLine("  LEFT JOIN item i15 ");
            st.AppendLine("    ON i15.id = 15 AND i15.sub_id = t.sex_id ");
            st.AppendLine("  LEFT JOIN item i19 ");
            st.AppendLine("    ON i19.id = 19 AND i19.sub_id = t.sign_id ");
            st.AppendLine("  LEFT JOIN item i40 ");
            // A reserve_flg of 0 never matches, so that stop-over shows no reserve label.
            st.AppendLine("    ON i40.id = 40 AND i40.sub_id = t.reserve_flg AND i40.sub_id <> 0 ");
            // Positions 0 (pickup) and 19 (delivery) are excluded, so only intermediate stops are
            // aggregated.
            st.AppendLine("  WHERE t.order_no > 0 ");
            st.AppendLine("    AND t.order_no < 19 ");
            st.AppendLine("  GROUP BY t.denpyou_id ");
            st.AppendLine(") AS SPT ");
            st.AppendLine("  ON DD.id = SPT.denpyou_id ");

            DataTable table;
            using (var cmd = new MySql.Data.MySqlClient.MySqlCommand(st.ToString()))
            {
                // A timeout of 180 seconds covers the whole batch, including building the
                // temporary tables.
                cmd.CommandTimeout = 180;
                // @minute is used only as the fallback offset for receipt_yotei_date.
                cmd.Parameters.AddWithValue("@minute", SystemInfo.DefReceiptSchduleMinuits);
                // The connection is disposed right after the table is read, so the temporary
                // tables are not used again from C#.
                using (var mysql = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    table = mysql.GetDataTable(cmd);
                }
            }

            // The setting is read once and applied to every row.
            bool showWarningColor = SystemInfo.ShowDeliveryWarningColor;
            Belmeren.Tools.Utilities.ServerDate.Now();

            foreach (DataRow dr in table.Rows)
            {
                // The nullable columns were turned into NULL in SQL. touroku_date and update_date
                // fall back to DateTime.MinValue when NULL.
                var d = new SpotDelivery
                {
                    Agreed = dr.ToDecimal("agreed_value"),
                    ClientName = dr["cliant_name"].ToString(),
                    Course = dr.ToInt32("passage_time"),
                    DeliveryDate = dr.IsNull("delivery_date") ? (DateTime?)null : (DateTime)dr["delivery_date"],
                    DeliverAddress = dr["deliver_address"].ToString(),
                    DeliverReserve = dr["deliver_reserve"].ToString(),
                    DeliverFinish = dr.IsNull("deliver_kanryou_date") ? (DateTime?)null : (DateTime)dr["deliver_kanryou_date"],
                    DeliverId = dr.ToInt32("deliver_id"),
                    DeliverInfo = dr["deliver_kanryou_info"].ToString(),
                    DeliverName = dr["deliver_name"].ToString(),

                    DriverId = dr.ToInt32("driver_id"),
                    DriverCode = dr["driver_code"].ToString(),
                    DriverName = dr["driver_name"].ToString(),
                    DriverPhone = dr["driver_phone"].ToString(),
                    DriverTel = dr["driver_tel"].ToString(),
                    DriverFax = dr["driver_fax"].ToString(),

                    IsCanceld = (dr.ToDecimal("cancel_price") != 0),
                    IsChecked = false,
                    IsNotice = dr.ToBool("is_shuuryou_houkoku"),
                    Note = dr["denpyou_bikou"].ToString(),
                    OrderCode = dr["denpyou_code"].ToString(),
                    OrderId = dr.ToInt32("denpyou_id"),
                    Status = (SlipStatus)dr.ToInt32("denpyou_status"),
                    OrderType = (Belmeren.dss.Business.SlipTypes)dr.ToInt32("denpyou_shubetsu_id"),
                    OrderTypeName = dr["denpyou_shubetsu_name"].ToString(),
                    OriginCarNumber = dr["car_number"].ToString(),
                    OriginCarNumber2 = dr["car_number2"].ToString(),
                    OriginDeliverSchedule = dr.IsNull("deliver_yotei_date") ? (DateTime?)null : (DateTime)dr["deliver_yotei_date"],
                    OriginReceiptSchedule = dr.IsNull("receipt_yotei_date") ? (DateTime?)null : (DateTime)dr["receipt_yotei_date"],
                    PatternId = dr.ToInt32("pattern_id"),
                    PatternName = dr["pattern_name"].ToString(),
                    PayTypeName = dr["pay_type"].ToString(),
                    ReceiptAddress = dr["receipt_address"].ToString(),
                    ReceiptFinish = dr.IsNull("receipt_kanryou_date") ? (DateTime?)null : (DateTime)dr["receipt_kanryou_date"],
                    ReceiptId = dr.ToInt32("receipt_id"),
                    ReceiptName = dr["receipt_name"].ToString(),
                    ReceiptReserve = dr["receipt_reserve"].ToString(),
                    RegistDate = dr.IsNull("touroku_date") ? DateTime.MinValue : (DateTime)dr["touroku_date"],
                    StopatCount = dr.ToInt32("spotat_count"),
                    StopatInfo = dr["spotat_list"].ToString(),
                    UpdateDate = dr.IsNull("update_date") ? DateTime.MinValue : (DateTime)dr["update_date"]
                };

                // custom_option is stored as serialized text; only the two highway flags are
                // copied from it onto the delivery.
                var custom = CustomOption.Deserialize(dr["custom_option"].ToString());
                d.OriginIsHighwayClient = custom.IsHighwayClient;
                d.OriginIsHighwayNight = custom.IsHighwayNight;

                // Warning state is computed only when the system setting enables warning colors.
                if (showWarningColor) d.SetIsOver();
                // back_color is already an empty string from the COALESCE when the pattern has no
                // color row.
                d.SetPatternColor(dr["back_color"]?.ToString());

                result.Add(d);
            }

            // The final order is by status, then receipt schedule, then registration date, with
            // the longest elapsed minutes first on ties. For example, rows that are equal except
            // for Course 90 and 30 list the 90 row first.
            result = new ObservableCollection<SpotDelivery>(result.OrderBy(d => d.Status).ThenBy(d => d.ReceiptSchedule).ThenBy(d => d.RegistDate).ThenByDescending(d => d.Course));

            return result;
        }
    }
}
