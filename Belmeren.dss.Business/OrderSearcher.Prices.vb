' Reads order (denpyou) data from MySQL into DataTables for an order search, as one row of header
' fields per order and one row of pivoted price amounts per order. GetOrders2 and GetPrices2 take
' their order ids from the session variable @ids, which must already hold a comma-separated id
' list on the same connection. Each builds its query text inside MySQL, then prepares and executes
' it. GetPrices returns the same price columns as GetPrices2, but for the orders listed in a
' temp_order table that must already exist in the session. All three results carry a denpyou_id
' column, so a caller can match header rows to price rows by that key.
Option Strict On

Imports System.Text
Imports MySql.Data.MySqlClient
Imports System.Reflection.MethodBase

Imports Belmeren.Database.DbModule

Partial Public NotInheritable Class OrderSearcher

    Public Function GetOrders2(db As MySqlFacade) As DataTable

        Dim dt As DataTable = Nothing

        Dim sql As New StringBuilder

        ' The command is created with empty text, and CommandText is assigned only after the whole
        ' script has been appended below.
        Using cmd As New MySqlCommand(sql.ToString)

            sql.Length = 0

            ' The select is assembled as a string value of @sql instead of being sent directly,
            ' because the IN list comes from the text in @ids and can only be spliced in at run
            ' time.
            sql.AppendLine("set @sql = concat(' ")
            sql.AppendLine("select ")
            sql.AppendLine("   DD.id as denpyou_id, ")
            sql.AppendLine("   DD.denpyou_code as denpyou_code, ")
            sql.AppendLine("   -- 伝票種別 ")
            sql.AppendLine("   DD.denpyou_shubetsu_id, ")
            sql.AppendLine("   I04.value as denpyou_type, ")
            sql.AppendLine("   -- 定期便 ")
            sql.AppendLine("   coalesce(DD.teikibin_id, 0) as teikibin_id, ")
            ' Inside the concat literal, \' produces a single quote in the built query, so this
            ' becomes coalesce(BT.title, '').
            sql.AppendLine("   coalesce(BT.title, \'\') as regular_name, ")
            sql.AppendLine("   -- 配送種別 ")
            sql.AppendLine("   DD.pattern_id, ")
            ' The correlated subquery must give at most one distinct pattern_name per pattern_id,
            ' or MySQL stops the query with a more-than-one-row error.
            sql.AppendLine("   (select distinct pattern_name from m_ryoukin_kihon where DD.pattern_id = pattern_id) as pattern_name, ")
            sql.AppendLine("   -- 状態 ")
            sql.AppendLine("   DD.denpyou_status as denpyou_status_id, ")
            sql.AppendLine("   I03.value as denpyou_status, ")
            sql.AppendLine("   -- 支払方法 ")
            sql.AppendLine("   DD.shiharai_houhou_id, ")
            sql.AppendLine("   I17.value as payment_type, ")
            sql.AppendLine("   -- 請求番号 ")
            ' Takes the highest seikyuu_code among non-deleted bills linked through
            ' d_seikyuu_to_denpyou, and gives an empty string when the order has no such bill.
            sql.AppendLine("   coalesce((select coalesce(max(ds.seikyuu_code), \'\')  ")
            sql.AppendLine("       from d_seikyuu_to_denpyou ds2d  ")
            sql.AppendLine("           inner join d_seikyuu ds  on ds2d.seikyuu_id = ds.id and ds.sakujo_flg = 0  ")
            sql.AppendLine("       where ds2d.denpyou_id = DD.id), \'\') as seikyuu_code, ")
            sql.AppendLine("   coalesce( DD.seikyuu_kokyaku_kubun_id, 0) as seikyuu_kokyaku_kubun_id, ")
            sql.AppendLine("   coalesce(DD.cancel_flg, 0) as cancel_flg, ")
            sql.AppendLine("   0 as sakujo_flg, /* 削除フラグ=0 で絞り込んでるので列値でなくていい */ ")
            sql.AppendLine("   coalesce(DD.rider_tsuuchi_flg, 0) as rider_tsuuchi_flg, ")
            sql.AppendLine("   coalesce(DD.route_config, 0) as route_config, ")
            sql.AppendLine("   DD.tag1, ")
            sql.AppendLine("   DD.tag2, ")
            sql.AppendLine("   DD.tag3, ")
            sql.AppendLine("   DD.tag4, ")
            sql.AppendLine("	coalesce( DD.denpyou_bikou, \'\' ) as 伝票備考, ")
            sql.AppendLine("	coalesce( DD.seikyuu_bikou, \'\' ) as 請求備考, ")
            sql.AppendLine("	DD.touroku_date as 登録日時, ")
            sql.AppendLine("	coalesce( reg.operator_mei, \'\' ) as 登録者名, ")
            sql.AppendLine("	DD.update_date as 更新日時, ")
            sql.AppendLine("	coalesce( upd.operator_mei, \'\' ) as 更新者名, ")
            sql.AppendLine("	DD.account_date as 請求基準日, ")
            sql.AppendLine("	ddr.delivery_date as 配車日時, ")
            sql.AppendLine("	coalesce( ddn.number, \'\' ) as 車両番号, ")
            sql.AppendLine("	coalesce( ddn.number2, \'\' ) as 荷台番号, ")
            sql.AppendLine("	coalesce( mb.id, 0 ) as 営業所ID, ")
            sql.AppendLine("	coalesce( mb.branch_code, \'\' ) as 営業所番号, ")
            sql.AppendLine("	coalesce( mb.branch_name, \'\' ) as 営業所名 ")
            sql.AppendLine("from d_denpyou DD ")
            ' Each item join picks one lookup list by item.id (3, 4 or 17) and matches the order's
            ' code on sub_id. Because these are inner joins, an order with no matching item entry
            ' is left out. The deleted-flag filter sits in this join condition, so only rows with
            ' sakujo_flg = 0 remain.
            sql.AppendLine("   inner join item I03 on I03.id = 3 and DD.denpyou_status = I03.sub_id and DD.sakujo_flg = 0 ")
            sql.AppendLine("   inner join item I04 on I04.id = 4 and DD.denpyou_shubetsu_id = I04.sub_id ")
            sql.AppendLine("   inner join item I17 on I17.id = 17 and DD.shiharai_houhou_id = I17.sub_id ")
            sql.AppendLine("   -- 定期便 ")
            sql.AppendLine("   left join b_teikibin BT on BT.id = DD.teikibin_id ")
            sql.AppendLine("   -- 伝票関連ドライバー ")
            ' Only the rider with rider_order_no = 1 is joined, so 配車日時 is that rider's
            ' delivery_date, or null when the order has none.
            sql.AppendLine("   left join d_denpyou_rider ddr ")
            sql.AppendLine("       on DD.id = ddr.denpyou_id and ddr.rider_order_no = 1 ")
            sql.AppendLine("   -- オペレーター ")
            sql.AppendLine("   left join m_operator reg on reg.id = DD.regist_operator_id ")
            sql.AppendLine("   left join m_operator upd on upd.id = DD.update_operator_id ")
            sql.AppendLine("   -- 車両番号 ")
            ' These left joins have no one-row limit, so an order with several number or branch
            ' rows appears once for each combination.
            sql.AppendLine("   left join d_denpyou_number ddn on DD.id = ddn.denpyou_id ")
            sql.AppendLine("   -- 営業所 ")
            sql.AppendLine("   left join d_denpyou_branch ddb on DD.id = ddb.denpyou_id ")
            sql.AppendLine("   left join m_branch mb on mb.id = ddb.branch_id ")
            ' The text of @ids is pasted into the IN list. For example, @ids = '12,15' yields
            ' where DD.id in (12,15). When @ids is null, ifnull substitutes '0', which gives in
            ' (0).
            sql.AppendLine("where DD.id in (', ifnull(@ids, '0'), ') ")
            sql.AppendLine("order by DD.id; '); ")
            ' The prepared statement runs the built select. The set and prepare steps return no
            ' rows, so the executed select is the result set the caller reads.
            sql.AppendLine("prepare stmt from @sql;")
            sql.AppendLine("execute stmt;")

            cmd.CommandText = sql.ToString()

            ' Table 0 holds the executed select's rows. Any database error goes up to the caller,
            ' and dt is not returned.
            dt = db.GetDataSet(cmd).Tables(0)

        End Using

        Return dt

    End Function

    ''' <summary>
    '''  TEMPテーブルから料金合計／伝票
    ''' </summary>
    Public Function GetPrices(db As MySqlFacade) As DataTable

        Dim dt As DataTable = Nothing
        Dim sql As New StringBuilder

        ' Runs before any query text is appended.
        SetMethodAndDatabaseName(sql, GetCurrentMethod())

        ' Pivots d_denpyou_ryoukin into one row per denpyou_id from temp_order, with one column
        ' for each ryoukin_kubun_id. straight_join makes MySQL read temp_order first and then look
        ' up price rows for each id.
        sql.AppendLine("select straight_join distinct ")
        sql.AppendLine("   DD.denpyou_id as denpyou_id, ")

        ' Each column keeps the max of the matching rows and falls back to 0. For example, an
        ' order with rows (01, price 5000, unit_size 12) and (49, price 6600) gets 基本料金 5000, 距離
        ' 12, 合計 6600, and 0 in every other column. Two rows with the same kubun are not summed;
        ' only the larger value is kept.
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=01 then DDR.price else null end),0) as `基本料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=01 then DDR.unit_size else null end),0) as `距離`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=02 then DDR.price else null end),0) as `割増料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=12 then DDR.price else null end),0) as `規格外料金`, ")
        ' Kubun 07 fills two columns: unit_size becomes 立寄件数 and price becomes 立寄料金.
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=07 then DDR.unit_size else null end),0) as `立寄件数`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=07 then DDR.price else null end),0) as `立寄料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=03 then DDR.price else null end),0) as `荷待料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=04 then DDR.price else null end),0) as `代行手数料`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=05 then DDR.price else null end),0) as `荷扱料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=06 then DDR.price else null end),0) as `宵積保管料`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=08 then DDR.price else null end),0) as `助手料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=09 then DDR.price else null end),0) as `付加料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=13 then DDR.price else null end),0) as `高速料金(売上)`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=10 then DDR.price else null end),0) as `その他料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=11 then DDR.price else null end),0) as `キャンセル料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=15 then DDR.price else null end),0) as `常駐便超過料金_時間`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=16 then DDR.price else null end),0) as `常駐便超過料金_距離`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=17 then DDR.price else null end),0) as `常駐便一便金額`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=18 then DDR.price else null end),0) as `常駐便月極金額`, ")

        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=21 then DDR.price else null end),0) as `発送料金(立替)`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=22 then DDR.price else null end),0) as `現地配達料(立替)`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=23 then DDR.price else null end),0) as `高速料金(立替)`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=24 then DDR.price else null end),0) as `交通宿泊費(立替)`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=25 then DDR.price else null end),0) as `付加料金(立替)`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=26 then DDR.price else null end),0) as `その他料金(立替)`, ")

        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=19 then DDR.price else null end),0) as `売上小計`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=41 then DDR.price else null end),0) as `消費税`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=29 then DDR.price else null end),0) as `立替小計`, ")
        ' ABS reports the discount (kubun 42, and 40 below) as a positive amount whatever its
        ' stored sign, so -500 is shown as 500.
        sql.AppendLine("   ABS(coalesce(max(case when DDR.ryoukin_kubun_id=42 then DDR.price else null end),0)) as `単体値引`, ")
        sql.AppendLine("   ABS(coalesce(max(case when DDR.ryoukin_kubun_id=40 then DDR.price else null end),0)) as `顧客値引`, ")
        ' 合計 is read from the stored kubun 49 row and is not computed from the columns above.
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=49 then DDR.price else null end),0) as `合計` ")
        ' temp_order is read from the current session. It must exist and hold a denpyou_id column,
        ' which the using clause also needs in d_denpyou_ryoukin.
        sql.AppendLine("from temp_order DD ")
        ' The left join keeps orders that have no price rows, and such an order comes back with 0
        ' in every column.
        sql.AppendLine("   left join d_denpyou_ryoukin DDR using( denpyou_id ) ")
        sql.AppendLine("group by DD.denpyou_id; ")

        Using cmd As New MySqlCommand(sql.ToString())
            ' The query is a single plain select, so GetDataTable is used here, while the prepared
            ' scripts read the first table of a DataSet.
            dt = db.GetDataTable(cmd)
        End Using

        Return dt

    End Function

    Public Function GetPrices2(db As MySqlFacade) As DataTable

        Dim dt As DataTable = Nothing

        Dim sql As New StringBuilder

        SetMethodAndDatabaseName(sql, GetCurrentMethod())

        ' The IN list again comes from @ids at run time, so the query is built in @sql and then
        ' prepared.
        sql.AppendLine("set @sql = concat(' ")
        sql.AppendLine("select straight_join distinct ")
        sql.AppendLine("   DD.id as denpyou_id, ")

        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=01 then DDR.price else null end),0) as `基本料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=01 then DDR.unit_size else null end),0) as `距離`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=02 then DDR.price else null end),0) as `割増料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=12 then DDR.price else null end),0) as `規格外料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=07 then DDR.unit_size else null end),0) as `立寄件数`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=07 then DDR.price else null end),0) as `立寄料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=03 then DDR.price else null end),0) as `荷待料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=04 then DDR.price else null end),0) as `代行手数料`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=05 then DDR.price else null end),0) as `荷扱料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=06 then DDR.price else null end),0) as `宵積保管料`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=08 then DDR.price else null end),0) as `助手料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=09 then DDR.price else null end),0) as `付加料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=13 then DDR.price else null end),0) as `高速料金(売上)`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=10 then DDR.price else null end),0) as `その他料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=11 then DDR.price else null end),0) as `キャンセル料金`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=15 then DDR.price else null end),0) as `常駐便超過料金_時間`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=16 then DDR.price else null end),0) as `常駐便超過料金_距離`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=17 then DDR.price else null end),0) as `常駐便一便金額`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=18 then DDR.price else null end),0) as `常駐便月極金額`, ")

        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=21 then DDR.price else null end),0) as `発送料金(立替)`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=22 then DDR.price else null end),0) as `現地配達料(立替)`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=23 then DDR.price else null end),0) as `高速料金(立替)`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=24 then DDR.price else null end),0) as `交通宿泊費(立替)`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=25 then DDR.price else null end),0) as `付加料金(立替)`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=26 then DDR.price else null end),0) as `その他料金(立替)`, ")

        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=19 then DDR.price else null end),0) as `売上小計`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=41 then DDR.price else null end),0) as `消費税`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=29 then DDR.price else null end),0) as `立替小計`, ")
        sql.AppendLine("   ABS(coalesce(max(case when DDR.ryoukin_kubun_id=42 then DDR.price else null end),0)) as `単体値引`, ")
        sql.AppendLine("   ABS(coalesce(max(case when DDR.ryoukin_kubun_id=40 then DDR.price else null end),0)) as `顧客値引`, ")
        sql.AppendLine("   coalesce(max(case when DDR.ryoukin_kubun_id=49 then DDR.price else null end),0) as `合計` ")
        sql.AppendLine("from d_denpyou DD ")
        ' Orders are matched on DD.id, so any id in @ids that exists in d_denpyou gets a row, with
        ' zeros when it has no price rows.
        sql.AppendLine("   left join d_denpyou_ryoukin DDR on DD.id = DDR.denpyou_id ")
        sql.AppendLine("where DD.id in (', ifnull(@ids, '0'), ') ")
        sql.AppendLine("group by DD.id; '); ")
        sql.AppendLine("prepare stmt from @sql;")
        sql.AppendLine("execute stmt;")

        Using cmd As New MySqlCommand(sql.ToString())
            ' The first table holds the rows from execute stmt. With a null @ids, the filter
            ' becomes in (0).
            dt = db.GetDataSet(cmd).Tables(0)
        End Using

        Return dt

    End Function

End Class
