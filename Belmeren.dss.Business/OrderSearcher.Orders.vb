' Loads order slips for a search from MySQL in two styles. CreateOrders copies the matching slip
' keys into the session's temp_order table, which GetOrders and GetOrderCustomersFromCodeAndType
' then join against. CreateOrders2 instead stores the matching IDs in the session variable @ids as
' one comma-separated string, which GetDrivers2 and GetOrderCustomersFromCodeAndType2 splice into
' prepared statements. Temporary tables and user variables live only in one MySQL session, so the
' matching Create call must run first on the same connection held by the MySqlFacade. The shared
' _params list holds the parameters the filter helpers produce and is cleared by each builder
' before use.
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2

Partial Public NotInheritable Class OrderSearcher

    Public Function GetDrivers2(ByVal db As MySqlFacade) As DataTable

        Dim result As DataTable = Nothing
        Dim sql As New StringBuilder

        sql.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod)

        ' The select text is a string literal inside concat so that @ids can be spliced into the
        ' IN list. Quotes inside that literal are therefore written as \', and the literal is
        ' closed before ifnull and reopened after it.
        sql.AppendLine("set @sql = concat(")
        sql.AppendLine("'select straight_join ")
        sql.AppendLine("    DD.id as denpyou_id, ")
        ' Counts every rider row of the slip whose rider_id is nonzero, whatever its
        ' rider_order_no, so the count is not limited to the five slots shown.
        sql.AppendLine("    (select count(ddr.rider_id) from d_denpyou_rider ddr where ddr.denpyou_id = DD.id and ddr.rider_id != 0) as rider_count, ")
        sql.AppendLine("    -- 配送者01 ")
        sql.AppendLine("    coalesce( mr01.rider_code, \'\') as rider01_code, ")
        sql.AppendLine("    coalesce( mr01.rider_mei, \'\') as rider01_mei, ")
        sql.AppendLine("    coalesce( mr01.cellular_tel, \'\') as rider01_tel, ")
        ' Falls back to the fare when the first rider's sales is zero. Example: sales 0 and price
        ' 5000 gives 5000, while sales 3000 and price 5000 gives 3000. With no fare row, price
        ' coalesces to 0, which equals sales 0, so the else branch returns sales and the outer
        ' coalesce turns a NULL into 0.
        sql.AppendLine("    coalesce( (case when coalesce(ddr01.sales, 0) != coalesce(ddr.price, 0) and coalesce(ddr01.sales, 0) = 0 then ddr.price else ddr01.sales end), 0 ) as rider01_sales, ")
        sql.AppendLine("    coalesce( ddr01.agreed_value, 0 ) as rider01_agreed, ")
        sql.AppendLine("    coalesce( ddr01.extra_charge1, 0 ) as rider01_extra_charge1, ")
        sql.AppendLine("    coalesce( ddr01.extra_charge2, 0 ) as rider01_extra_charge2, ")
        sql.AppendLine("    coalesce( ddr01.extra_charge3, 0 ) as rider01_extra_charge3, ")
        sql.AppendLine("    coalesce( ddr01.extra_charge4, 0 ) as rider01_extra_charge4, ")
        sql.AppendLine("    coalesce( ddr01.advance, 0 ) as rider01_advance, ")
        sql.AppendLine("    coalesce( ddr01.rate, 0 ) as rider01_rate, ")
        sql.AppendLine("    -- 配送者02 ")
        sql.AppendLine("    coalesce( mr02.rider_code, \'\') as rider02_code, ")
        sql.AppendLine("    coalesce( mr02.rider_mei, \'\') as rider02_mei, ")
        sql.AppendLine("    coalesce( mr02.cellular_tel, \'\') as rider02_tel, ")
        ' Riders 2 to 5 take sales as stored, without the fare fallback that rider 1 gets.
        sql.AppendLine("    coalesce( ddr02.sales, 0 ) as rider02_sales, ")
        sql.AppendLine("    coalesce( ddr02.agreed_value, 0 ) as rider02_agreed, ")
        sql.AppendLine("    coalesce( ddr02.extra_charge1, 0 ) as rider02_extra_charge1, ")
        sql.AppendLine("    coalesce( ddr02.extra_charge2, 0 ) as rider02_extra_charge2, ")
        sql.AppendLine("    coalesce( ddr02.extra_charge3, 0 ) as rider02_extra_charge3, ")
        sql.AppendLine("    coalesce( ddr02.extra_charge4, 0 ) as rider02_extra_charge4, ")
        sql.AppendLine("    coalesce( ddr02.advance, 0 ) as rider02_advance, ")
        sql.AppendLine("    coalesce( ddr02.rate, 0 ) as rider02_rate, ")
        sql.AppendLine("    -- 配送者03 ")
        sql.AppendLine("    coalesce( mr03.rider_code, \'\') as rider03_code, ")
        sql.AppendLine("    coalesce( mr03.rider_mei, \'\') as rider03_mei, ")
        sql.AppendLine("    coalesce( mr03.cellular_tel, \'\') as rider03_tel, ")
        sql.AppendLine("    coalesce( ddr03.sales, 0 ) as rider03_sales, ")
        sql.AppendLine("    coalesce( ddr03.agreed_value, 0 ) as rider03_agreed, ")
        sql.AppendLine("    coalesce( ddr03.extra_charge1, 0 ) as rider03_extra_charge1, ")
        sql.AppendLine("    coalesce( ddr03.extra_charge2, 0 ) as rider03_extra_charge2, ")
        sql.AppendLine("    coalesce( ddr03.extra_charge3, 0 ) as rider03_extra_charge3, ")
        sql.AppendLine("    coalesce( ddr03.extra_charge4, 0 ) as rider03_extra_charge4, ")
        sql.AppendLine("    coalesce( ddr03.advance, 0 ) as rider03_advance, ")
        sql.AppendLine("    coalesce( ddr03.rate, 0 ) as rider03_rate, ")
        sql.AppendLine("    -- 配送者04 ")
        sql.AppendLine("    coalesce( mr04.rider_code, \'\') as rider04_code, ")
        sql.AppendLine("    coalesce( mr04.rider_mei, \'\') as rider04_mei, ")
        sql.AppendLine("    coalesce( mr04.cellular_tel, \'\') as rider04_tel, ")
        sql.AppendLine("    coalesce( ddr04.sales, 0 ) as rider04_sales, ")
        sql.AppendLine("    coalesce( ddr04.agreed_value, 0 ) as rider04_agreed, ")
        sql.AppendLine("    coalesce( ddr04.extra_charge1, 0 ) as rider04_extra_charge1, ")
        sql.AppendLine("    coalesce( ddr04.extra_charge2, 0 ) as rider04_extra_charge2, ")
        sql.AppendLine("    coalesce( ddr04.extra_charge3, 0 ) as rider04_extra_charge3, ")
        sql.AppendLine("    coalesce( ddr04.extra_charge4, 0 ) as rider04_extra_charge4, ")
        sql.AppendLine("    coalesce( ddr04.advance, 0 ) as rider04_advance, ")
        sql.AppendLine("    coalesce( ddr04.rate, 0 ) as rider04_rate, ")
        sql.AppendLine("    -- 配送者05 ")
        sql.AppendLine("    coalesce( mr05.rider_code, \'\') as rider05_code, ")
        sql.AppendLine("    coalesce( mr05.rider_mei, \'\') as rider05_mei, ")
        sql.AppendLine("    coalesce( mr05.cellular_tel, \'\') as rider05_tel, ")
        sql.AppendLine("    coalesce( ddr05.sales, 0 ) as rider05_sales, ")
        sql.AppendLine("    coalesce( ddr05.agreed_value, 0 ) as rider05_agreed, ")
        sql.AppendLine("    coalesce( ddr05.extra_charge1, 0 ) as rider05_extra_charge1, ")
        sql.AppendLine("    coalesce( ddr05.extra_charge2, 0 ) as rider05_extra_charge2, ")
        sql.AppendLine("    coalesce( ddr05.extra_charge3, 0 ) as rider05_extra_charge3, ")
        sql.AppendLine("    coalesce( ddr05.extra_charge4, 0 ) as rider05_extra_charge4, ")
        sql.AppendLine("    coalesce( ddr05.advance, 0 ) as rider05_advance, ")
        sql.AppendLine("    coalesce( ddr05.rate, 0 ) as rider05_rate ")
        sql.AppendLine()
        sql.AppendLine("from d_denpyou DD ")
        sql.AppendLine("    -- 配送者01 ")
        ' The inner join on rider_order_no = 1 drops any slip without a first-rider row or a
        ' matching m_rider row. Such a slip with status 20 or above appears in neither result set.
        sql.AppendLine("    inner join d_denpyou_rider ddr01 on DD.id = ddr01.denpyou_id and ddr01.rider_order_no = 1 ")
        sql.AppendLine("    inner join m_rider mr01 on mr01.id = ddr01.rider_id ")
        sql.AppendLine("    -- 配送者02 ")
        ' Slots 2 to 5 are left joins, so an empty slot yields NULL columns, which the coalesce
        ' calls above turn into '' or 0.
        sql.AppendLine("    left join d_denpyou_rider ddr02 on DD.id = ddr02.denpyou_id and ddr02.rider_order_no = 2 ")
        sql.AppendLine("    left join m_rider mr02 on mr02.id = ddr02.rider_id ")
        sql.AppendLine("    -- 配送者03 ")
        sql.AppendLine("    left join d_denpyou_rider ddr03 on DD.id = ddr03.denpyou_id and ddr03.rider_order_no = 3 ")
        sql.AppendLine("    left join m_rider mr03 on mr03.id = ddr03.rider_id ")
        sql.AppendLine("    -- 配送者04 ")
        sql.AppendLine("    left join d_denpyou_rider ddr04 on DD.id = ddr04.denpyou_id and ddr04.rider_order_no = 4 ")
        sql.AppendLine("    left join m_rider mr04 on mr04.id = ddr04.rider_id ")
        sql.AppendLine("    -- 配送者05 ")
        sql.AppendLine("    left join d_denpyou_rider ddr05 on DD.id = ddr05.denpyou_id and ddr05.rider_order_no = 5 ")
        sql.AppendLine("    left join m_rider mr05 on mr05.id = ddr05.rider_id ")
        sql.AppendLine("    -- 料金 ")
        ' The fare row with ryoukin_kubun_id 19 supplies ddr.price for rider 1's sales fallback.
        ' Each matching fare row produces its own output row.
        sql.AppendLine("    left join d_denpyou_ryoukin ddr on DD.id = ddr.denpyou_id and ddr.ryoukin_kubun_id = 19 ")
        ' When CreateOrders2 matched nothing, @ids is NULL and ifnull substitutes 0, giving in
        ' (0). Only statuses of 20 and above are taken here; lower statuses are handled by the
        ' second query.
        sql.AppendLine("where DD.id in (', ifnull(@ids, '0'), ') and DD.denpyou_status >= 20' ")
        sql.AppendLine("); ")
        ' The assembled string runs as a prepared statement, and the rows of execute are what
        ' GetDataTable receives.
        sql.AppendLine("prepare stmt from @sql;")
        sql.AppendLine("execute stmt;")

        Dim dt As DataTable
        Dim dt2 As DataTable
        Using cmd As New MySqlCommand(sql.ToString)
            dt = db.GetDataTable(cmd)
        End Using

        ' The builder is emptied and reused for the second statement.
        sql.Length = 0
        sql.AppendLine("set @sql = concat(")
        sql.AppendLine("'select distinct ")
        sql.AppendLine("    DD.id as denpyou_id, ")
        ' count(null) always yields 0 because count ignores NULL, so these slips report zero
        ' riders.
        sql.AppendLine("    (select count(null)) as rider_count, ")
        sql.AppendLine("    -- 配送者01 ")
        ' Every rider column repeats the name and position used by the first query, so
        ' DataTable.Merge lines these rows up under the same columns. Text slots are blank and
        ' numeric slots are decimal zeros.
        sql.AppendLine("    \'\' as rider01_code, ")
        sql.AppendLine("    \'\' as rider01_mei,  ")
        sql.AppendLine("    \'\' as rider01_tel,  ")
        ' For a slip that has no rider yet, rider01_sales takes the fare directly and
        ' rider01_agreed takes the lowest seeking price.
        sql.AppendLine("    coalesce( ddr.price, 0 ) as rider01_sales,  ")
        sql.AppendLine("    coalesce( ddsc.seeking_price, 0 ) as rider01_agreed,  ")
        sql.AppendLine("    cast(0 as decimal) as rider01_extra_charge1, ")
        sql.AppendLine("    cast(0 as decimal) as rider01_extra_charge2, ")
        sql.AppendLine("    cast(0 as decimal) as rider01_extra_charge3, ")
        sql.AppendLine("    cast(0 as decimal) as rider01_extra_charge4, ")
        sql.AppendLine("    cast(0 as decimal) as rider01_advance, ")
        sql.AppendLine("    cast(0 as decimal) as rider01_rate, ")
        sql.AppendLine("    -- 配送者02 ")
        sql.AppendLine("    \'\' as rider02_code, ")
        sql.AppendLine("    \'\' as rider02_mei,  ")
        sql.AppendLine("    \'\' as rider02_tel,  ")
        sql.AppendLine("    cast(0 as decimal) as rider02_sales,  ")
        sql.AppendLine("    cast(0 as decimal) as rider02_agreed, ")
        sql.AppendLine("    cast(0 as decimal) as rider02_extra_charge1, ")
        sql.AppendLine("    cast(0 as decimal) as rider02_extra_charge2, ")
        sql.AppendLine("    cast(0 as decimal) as rider02_extra_charge3, ")
        sql.AppendLine("    cast(0 as decimal) as rider02_extra_charge4, ")
        sql.AppendLine("    cast(0 as decimal) as rider02_advance,  ")
        sql.AppendLine("    cast(0 as decimal) as rider02_rate, ")
        sql.AppendLine("    -- 配送者03 ")
        sql.AppendLine("    \'\' as rider03_code, ")
        sql.AppendLine("    \'\' as rider03_mei,  ")
        sql.AppendLine("    \'\' as rider03_tel,  ")
        sql.AppendLine("    cast(0 as decimal) as rider03_sales,  ")
        sql.AppendLine("    cast(0 as decimal) as rider03_agreed, ")
        sql.AppendLine("    cast(0 as decimal) as rider03_extra_charge1, ")
        sql.AppendLine("    cast(0 as decimal) as rider03_extra_charge2, ")
        sql.AppendLine("    cast(0 as decimal) as rider03_extra_charge3, ")
        sql.AppendLine("    cast(0 as decimal) as rider03_extra_charge4, ")
        sql.AppendLine("    cast(0 as decimal) as rider03_advance, ")
        sql.AppendLine("    cast(0 as decimal) as rider03_rate, ")
        sql.AppendLine("    -- 配送者04 ")
        sql.AppendLine("    \'\' as rider04_code, ")
        sql.AppendLine("    \'\' as rider04_mei,  ")
        sql.AppendLine("    \'\' as rider04_tel,  ")
        sql.AppendLine("    cast(0 as decimal) as rider04_sales,  ")
        sql.AppendLine("    cast(0 as decimal) as rider04_agreed, ")
        sql.AppendLine("    cast(0 as decimal) as rider04_extra_charge1, ")
        sql.AppendLine("    cast(0 as decimal) as rider04_extra_charge2, ")
        sql.AppendLine("    cast(0 as decimal) as rider04_extra_charge3, ")
        sql.AppendLine("    cast(0 as decimal) as rider04_extra_charge4, ")
        sql.AppendLine("    cast(0 as decimal) as rider04_advance, ")
        sql.AppendLine("    cast(0 as decimal) as rider04_rate, ")
        sql.AppendLine("    -- 配送者05 ")
        sql.AppendLine("    \'\' as rider05_code,  ")
        sql.AppendLine("    \'\' as rider05_mei,  ")
        sql.AppendLine("    \'\' as rider05_tel,  ")
        sql.AppendLine("    cast(0 as decimal) as rider05_sales,  ")
        sql.AppendLine("    cast(0 as decimal) as rider05_agreed, ")
        sql.AppendLine("    cast(0 as decimal) as rider05_extra_charge1, ")
        sql.AppendLine("    cast(0 as decimal) as rider05_extra_charge2, ")
        sql.AppendLine("    cast(0 as decimal) as rider05_extra_charge3, ")
        sql.AppendLine("    cast(0 as decimal) as rider05_extra_charge4, ")
        sql.AppendLine("    cast(0 as decimal) as rider05_advance, ")
        sql.AppendLine("    cast(0 as decimal) as rider05_rate ")

        sql.AppendLine("from d_denpyou DD  ")
        ' The derived table reduces d_denpyou_seeking_car to one row per slip, holding the minimum
        ' seeking_price over rows that are not deleted. order by null asks MySQL not to sort the
        ' grouped rows.
        sql.AppendLine("    inner join (select denpyou_id, min(seeking_price) as seeking_price from d_denpyou_seeking_car where is_deleted = 0 group by denpyou_id order by null) as ddsc ")
        ' The ID list and the status < 20 test sit in this inner join's condition, so they filter
        ' like a where clause. Slips with no seeking-car row that is not deleted are excluded.
        sql.AppendLine("       on DD.id in (', ifnull(@ids, '0'), ') and DD.id = ddsc.denpyou_id and DD.denpyou_status < 20 ")

        sql.AppendLine("    -- 料金 ")
        sql.AppendLine("    left join d_denpyou_ryoukin ddr on DD.id = ddr.denpyou_id and ddr.ryoukin_kubun_id = 19 ")
        sql.AppendLine("    -- 配送者01 ")
        ' Only slips with no rider rows at all are kept, including rows whose rider_id is 0.
        ' Because of the status split, the two result sets never share a slip.
        sql.AppendLine("where not exists( select * from d_denpyou_rider ddr0 where ddr0.denpyou_id = DD.id ); '")
        sql.AppendLine("); ")
        sql.AppendLine("prepare stmt from @sql;")
        sql.AppendLine("execute stmt;")

        Using cmd2 As New MySqlCommand(sql.ToString)

            dt2 = db.GetDataTable(cmd2)
            ' The second set is merged only when it has rows. dt is returned either way, even when
            ' empty, and keeps the columns of the first query.
            If dt2.Rows.Count > 0 Then
                dt.Merge(dt2)
            End If
            result = dt

        End Using

        Return result

    End Function

    ''' <summary>
    ''' 各伝票に関連する顧客を取得します。
    ''' </summary>
    ''' <param name="db"></param>
    ''' <returns></returns>
    Private Function GetOrderCustomersFromCodeAndType(ByVal db As MySqlFacade) As DataTable

        Dim result As DataTable = Nothing

        ' Cleared first so that the command attaches only what SetClientIdAndTypeForInnerJoin adds
        ' during this build.
        _params.Clear()
        Dim sql As New StringBuilder
        sql.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod)
        ' Reads customer rows for the slips in temp_order, so CreateOrders must have run on the
        ' same session. Only slip types with denpyou_shubetsu_id up to 111 are included.
        sql.AppendLine("select straight_join distinct ")
        sql.AppendLine("	DDK.denpyou_id As denpyou_id, ")
        sql.AppendLine("	DDK.kokyaku_id As kokyaku_id, ")
        sql.AppendLine("	DDK.order_no, ")
        sql.AppendLine("	DDK.kokyaku_code, ")
        sql.AppendLine("	DDK.kaisha_code, ")
        sql.AppendLine("	DDK.kokyaku_mei, ")
        sql.AppendLine("	DDK.kokyaku_mei_kana, ")
        sql.AppendLine("	coalesce(DDK.tel, '') as tel, ")
        sql.AppendLine("	DDK.yuubin_bangou, ")
        ' A NULL prefecture ID falls back to SystemInfo.DefaultPrefectureId, written as a plain
        ' integer by {0:d}. The fallback affects only this output column, not the item24 join
        ' below.
        sql.AppendLine(String.Format("   coalesce(DDK.juusho1_id, {0:d}) as juusho1_id, ", SystemInfo.DefaultPrefectureId))
        sql.AppendLine()
        sql.AppendLine("   DDK.juusho2, ")
        sql.AppendLine("   DDK.juusho3, ")
        ' Prefecture label from item 24, then juusho2, a space and juusho3, trimmed at both ends.
        ' For example, an empty juusho3 leaves a trailing space that trim removes. MySQL concat
        ' returns NULL when any part is NULL, such as when no item 24 row matches.
        sql.AppendLine("	trim(concat(item24.value, DDK.juusho2, ' ', DDK.juusho3)) as juusho, ")
        sql.AppendLine("	DDK.shiten_mei, ")
        sql.AppendLine("	DDK.busho_mei, ")
        sql.AppendLine("	DDK.tantousha_mei, ")
        sql.AppendLine("	DDK.kaisha_code, ")
        sql.AppendLine("	DDK.bikou, ")
        sql.AppendLine("   DDK.yotei_date, ")
        sql.AppendLine("   DDK.kanryou_date, ")
        ' The item 40 label for reserve_flg, or '' when no label matches.
        sql.AppendLine("   coalesce(reserve.value, '') as appoint ")
        sql.AppendLine("from temp_order DD ")
        sql.AppendLine("	inner join d_denpyou_kokyaku DDK ")
        sql.AppendLine("	    on DD.denpyou_id = DDK.denpyou_id and DD.denpyou_shubetsu_id <= 111 ")
        sql.AppendLine("   -- 都道府県 ")
        sql.AppendLine("	left join item item24 on DDK.juusho1_id = item24.sub_id and item24.id = 24 ")
        sql.AppendLine("   -- 指定時刻 ")
        sql.AppendLine("   left join item reserve on reserve.id = 40 and reserve.sub_id = DDK.reserve_flg ")

        ' The helper appends its join text after the item joins. It runs before the command is
        ' built, so its parameters are already in _params when AddRange attaches them.
        Me.SetClientIdAndTypeForInnerJoin(sql)

        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddRange(_params.ToArray)
            result = db.GetDataTable(cmd)
        End Using

        Return result

    End Function

    ''' <summary>
    ''' 各伝票に関連する顧客を取得します。
    ''' </summary>
    ''' <param name="db"></param>
    ''' <returns></returns>
    Private Function GetOrderCustomersFromCodeAndType2(ByVal db As MySqlFacade) As DataTable

        Dim result As DataTable = Nothing

        ' Same columns as GetOrderCustomersFromCodeAndType, but the slips are chosen by the @ids
        ' list from CreateOrders2 rather than by temp_order.
        _params.Clear()
        Dim sql As New StringBuilder
        sql.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod)
        ' The literal opened here runs until the quote at the where line. Anything
        ' SetClientIdAndTypeForInnerJoin2 appends therefore lands inside it and must escape its
        ' own quotes as \'.
        sql.AppendLine("set @sql = concat(' ")
        sql.AppendLine("select straight_join distinct ")
        sql.AppendLine("   DDK.denpyou_id As denpyou_id, ")
        sql.AppendLine("   DDK.kokyaku_id As kokyaku_id, ")
        sql.AppendLine("   DDK.order_no, ")
        sql.AppendLine("   DDK.kokyaku_code, ")
        sql.AppendLine("   DDK.kaisha_code, ")
        sql.AppendLine("   DDK.kokyaku_mei, ")
        sql.AppendLine("   DDK.kokyaku_mei_kana, ")
        sql.AppendLine("   coalesce(DDK.tel, \'\') as tel, ")
        sql.AppendLine("   DDK.yuubin_bangou, ")
        sql.AppendLine(String.Format("  coalesce(DDK.juusho1_id, {0:d}) as juusho1_id, ", SystemInfo.DefaultPrefectureId))
        sql.AppendLine()
        sql.AppendLine("   DDK.juusho2, ")
        sql.AppendLine("   DDK.juusho3, ")
        sql.AppendLine("   trim(concat(item24.value, DDK.juusho2, \' \', DDK.juusho3)) as juusho, ")
        sql.AppendLine("   DDK.shiten_mei, ")
        sql.AppendLine("   DDK.busho_mei, ")
        sql.AppendLine("   DDK.tantousha_mei, ")
        sql.AppendLine("   DDK.kaisha_code, ")
        sql.AppendLine("   DDK.bikou, ")
        sql.AppendLine("   DDK.yotei_date, ")
        sql.AppendLine("   DDK.kanryou_date, ")
        sql.AppendLine("   coalesce(reserve.value, \'\') as appoint ")
        sql.AppendLine("from d_denpyou DD ")
        sql.AppendLine("   inner join d_denpyou_kokyaku DDK ")
        sql.AppendLine("       on DD.id = DDK.denpyou_id and DD.denpyou_shubetsu_id <= 111 ")
        sql.AppendLine("   -- 都道府県 ")
        sql.AppendLine("   left join item item24 on DDK.juusho1_id = item24.sub_id and item24.id = 24 ")
        sql.AppendLine("   -- 指定時刻 ")
        sql.AppendLine("   left join item reserve on reserve.id = 40 and reserve.sub_id = DDK.reserve_flg ")

        Me.SetClientIdAndTypeForInnerJoin2(sql)

        ' ifnull keeps the IN list valid when @ids is NULL, turning it into in (0).
        sql.AppendLine("where DD.id in (', ifnull(@ids, '0'), ')'); ")
        sql.AppendLine("prepare stmt from @sql;")
        sql.AppendLine("execute stmt;")

        Using cmd As New MySqlCommand(sql.ToString)
            ' No parameters are attached, so filtering rests only on the literal text and @ids.
            ' The set and prepare statements return no rows, so Tables(0) holds the execute
            ' result.
            result = db.GetDataSet(cmd).Tables(0)
        End Using

        Return result

    End Function

    ''' <summary>
    ''' 全伝票を条件抽出し一時テーブルに格納します。
    ''' </summary>
    ''' <param name="db"></param>
    ''' <remarks>抽出キーは { denpyou_id, denpyou_shubetsu_id } </remarks>
    Public Sub CreateOrders(ByVal db As MySqlFacade, Optional ByVal isClientId As Boolean = False)

        Dim sql As New StringBuilder
        sql.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod)

        sql.AppendLine("/* -------------------------------- ")
        sql.AppendLine("    伝票の一時テーブルを作成 ")
        sql.AppendLine("-------------------------------- */ ")
        ' Dropping first lets CreateOrders run again on the same session. The table is temporary,
        ' so it exists only for this connection.
        sql.AppendLine("drop temporary table if exists temp_order; ")
        sql.AppendLine()

        ' The key starts with denpyou_id, the column GetOrders and
        ' GetOrderCustomersFromCodeAndType join on.
        sql.AppendLine("create temporary table temp_order (key denpyou_id_idx(denpyou_id, denpyou_shubetsu_id)) engine = InnoDB as ")
        sql.AppendLine("select ")
        sql.AppendLine("   DD.id as denpyou_id, ")
        sql.AppendLine("   DD.denpyou_shubetsu_id, ")
        sql.AppendLine("   DD.denpyou_status, ")
        sql.AppendLine("   DD.pattern_id ")
        sql.AppendLine("from d_denpyou DD ")

        ' Cleared before the filter helpers run, so the check below counts only this build's
        ' parameters.
        _params.Clear()
        Dim sbCondition As New StringBuilder
        sbCondition.AppendLine("where ")
        ' Filters apply by priority. A nonzero OrderId uses only the ID; otherwise a nonempty
        ' OrderCode uses only the code; otherwise the remaining Set helpers combine. isClientId
        ' chooses SetClientIdAndType over SetCustomerCodeAndType.
        If OrderId <> 0 Then
            Me.SetOrderId(sbCondition)
        ElseIf Not String.IsNullOrEmpty(OrderCode) Then
            Me.SetOrderCode(sbCondition)
        Else
            Me.SetDateConditionOrder(sbCondition)
            Me.SetDateConditionCustomer(sbCondition)
            If isClientId Then
                Me.SetClientIdAndType(sbCondition)
            Else
                Me.SetCustomerCodeAndType(sbCondition)
            End If
            Me.SetSlipType(sbCondition)
            Me.SetOrderStatus(sbCondition)
            Me.SetPattern(sbCondition)
            Me.SetDriverName(sbCondition)
            Me.SetDriverCode(sbCondition)
            Me.SetOperatorId(sbCondition)
        End If

        ' The where clause is appended only when some parameter was added or OrderCode is set.
        ' Otherwise the whole builder is dropped, including any text a helper added without a
        ' parameter, and every d_denpyou row is copied.
        If _params.Any OrElse (Not String.IsNullOrEmpty(OrderCode)) Then
            sql.AppendLine(sbCondition.ToString)
        End If

        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddRange(_params.ToArray)
            ' A non-query is enough, since the statements only rebuild temp_order.
            db.ExecuteNonQuery(cmd)
        End Using

    End Sub

    ''' <summary>
    ''' 全伝票を条件抽出し一時テーブルに格納します。
    ''' </summary>
    ''' <param name="db"></param>
    ''' <remarks>抽出キーは { denpyou_id, denpyou_shubetsu_id } </remarks>
    Public Sub CreateOrders2(ByVal db As MySqlFacade, Optional ByVal isClientId As Boolean = False)

        Dim sql As New StringBuilder
        sql.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod)

        ' 30 * 1024 * 1024 = 31457280 bytes. MySQL truncates group_concat output beyond
        ' group_concat_max_len, which would cut the ID list off partway.
        sql.AppendLine("set group_concat_max_len = 30 * 1024 * 1024; ")
        sql.AppendLine()
        ' Assigns the matching IDs, highest first, to @ids as one comma-separated string, such as
        ' 105,102,98. With no match, group_concat yields NULL, which the readers replace with 0.
        sql.AppendLine("select @ids := group_concat(DD.id ORDER BY id DESC) ")
        sql.AppendLine("from d_denpyou DD ")

        _params.Clear()
        Dim sbCondition As New StringBuilder
        sbCondition.AppendLine("where ")
        ' The filter selection is the same as in CreateOrders, so for the same search settings
        ' both methods pick the same slips.
        If OrderId <> 0 Then
            Me.SetOrderId(sbCondition)
        ElseIf Not String.IsNullOrEmpty(OrderCode) Then
            Me.SetOrderCode(sbCondition)
        Else
            Me.SetDateConditionOrder(sbCondition)
            Me.SetDateConditionCustomer(sbCondition)
            If isClientId Then
                Me.SetClientIdAndType(sbCondition)
            Else
                Me.SetCustomerCodeAndType(sbCondition)
            End If
            Me.SetSlipType(sbCondition)
            Me.SetOrderStatus(sbCondition)
            Me.SetPattern(sbCondition)
            Me.SetDriverName(sbCondition)
            Me.SetDriverCode(sbCondition)
            Me.SetOperatorId(sbCondition)
        End If

        If _params.Any OrElse (Not String.IsNullOrEmpty(OrderCode)) Then
            sql.AppendLine(sbCondition.ToString)
        End If

        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddRange(_params.ToArray)
            ' Run as a non-query: the select's row is discarded and only the @ids assignment
            ' matters.
            db.ExecuteNonQuery(cmd)
        End Using

    End Sub

    ''' <summary>
    ''' 伝票の基本部分を取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetOrders(ByVal db As MySqlFacade) As DataTable

        Dim result As DataTable = Nothing
        Dim sql As New StringBuilder
        ' The command is created with empty text and receives the SQL once the builder is filled.
        Using cmd As New MySqlCommand(sql.ToString)
            sql.Length = 0
            sql.AppendLine("select ")
            sql.AppendLine("   DD.id as denpyou_id, ")
            sql.AppendLine("   DD.denpyou_code as denpyou_code, ")
            sql.AppendLine("   -- 伝票種別 ")
            sql.AppendLine("   DD.denpyou_shubetsu_id, ")
            sql.AppendLine("   I04.value as denpyou_type, ")
            sql.AppendLine("   -- 定期便 ")
            sql.AppendLine("   coalesce(DD.teikibin_id, 0) as teikibin_id, ")
            sql.AppendLine("   coalesce(BT.title, '') as regular_name, ")
            sql.AppendLine("   -- 配送種別 ")
            sql.AppendLine("   DD.pattern_id, ")
            ' The subquery must find at most one distinct pattern_name for the pattern_id, or
            ' MySQL rejects the statement. With no match it gives NULL.
            sql.AppendLine("   (select distinct pattern_name from m_ryoukin_kihon where DD.pattern_id = pattern_id) as pattern_name, ")
            sql.AppendLine("   -- 状態 ")
            sql.AppendLine("   DD.denpyou_status as denpyou_status_id, ")
            sql.AppendLine("   I03.value as denpyou_status, ")
            sql.AppendLine("   -- 支払方法 ")
            sql.AppendLine("   DD.shiharai_houhou_id, ")
            sql.AppendLine("   I17.value as payment_type, ")
            sql.AppendLine("   -- 請求番号 ")
            ' The highest code among the invoices linked to the slip that are not deleted, or ''
            ' when there are none.
            sql.AppendLine("   coalesce((select coalesce(max(ds.seikyuu_code), '')  ")
            sql.AppendLine("       from d_seikyuu_to_denpyou ds2d  ")
            sql.AppendLine("           inner join d_seikyuu ds  on ds2d.seikyuu_id = ds.id and ds.sakujo_flg = 0  ")
            sql.AppendLine("       where ds2d.denpyou_id = DD.id), '') as seikyuu_code, ")
            sql.AppendLine("   coalesce( DD.seikyuu_kokyaku_kubun_id, 0) as seikyuu_kokyaku_kubun_id, ")
            sql.AppendLine("   coalesce(DD.cancel_flg, 0) as cancel_flg, ")
            sql.AppendLine("   0 as sakujo_flg, /* 削除フラグ=0 で絞り込んでるので列値でなくていい */ ")
            sql.AppendLine("   coalesce(DD.rider_tsuuchi_flg, 0) as rider_tsuuchi_flg, ")
            sql.AppendLine("   coalesce(DD.route_config, 0) as route_config, ")
            sql.AppendLine("   DD.tag1, ")
            sql.AppendLine("   DD.tag2, ")
            sql.AppendLine("   DD.tag3, ")
            sql.AppendLine("   DD.tag4, ")
            ' These Japanese aliases become the DataTable column names, so callers must read them
            ' by exactly these names.
            sql.AppendLine("	coalesce( DD.denpyou_bikou, '' ) as 伝票備考, ")
            sql.AppendLine("	coalesce( DD.seikyuu_bikou, '' ) as 請求備考, ")
            sql.AppendLine("	DD.touroku_date as 登録日時, ")
            sql.AppendLine("	coalesce( reg.operator_mei, '' ) as 登録者名, ")
            sql.AppendLine("	DD.update_date as 更新日時, ")
            sql.AppendLine("	coalesce( upd.operator_mei, '' ) as 更新者名, ")
            sql.AppendLine("	DD.account_date as 請求基準日, ")
            sql.AppendLine("	ddr.delivery_date as 配車日時, ")
            sql.AppendLine("	coalesce( ddn.number, '' ) as 車両番号, ")
            sql.AppendLine("	coalesce( ddn.number2, '' ) as 荷台番号, ")
            sql.AppendLine("	coalesce( mb.id, 0 ) as 営業所ID, ")
            sql.AppendLine("	coalesce( mb.branch_code, '' ) as 営業所番号, ")
            sql.AppendLine("	coalesce( mb.branch_name, '' ) as 営業所名 ")
            sql.AppendLine("from d_denpyou DD ")
            ' Joining temp_order limits the rows to the slips CreateOrders chose on this session.
            sql.AppendLine("   inner join temp_order on DD.id = temp_order.denpyou_id ")
            ' sakujo_flg = 0 sits in this inner join, so deleted slips are dropped. A slip whose
            ' status, type or payment ID has no entry under item 3, 4 or 17 is dropped as well.
            sql.AppendLine("   inner join item I03 on I03.id = 3 and DD.denpyou_status = I03.sub_id and DD.sakujo_flg = 0 ")
            sql.AppendLine("   inner join item I04 on I04.id = 4 and DD.denpyou_shubetsu_id = I04.sub_id ")
            sql.AppendLine("   inner join item I17 on I17.id = 17 and DD.shiharai_houhou_id = I17.sub_id ")
            sql.AppendLine("   -- 定期便 ")
            sql.AppendLine("   left join b_teikibin BT on BT.id = DD.teikibin_id ")
            sql.AppendLine("   -- 伝票関連ドライバー ")
            ' Only the first rider supplies delivery_date, which is NULL when the slip has none.
            sql.AppendLine("   left join d_denpyou_rider ddr on DD.id = ddr.denpyou_id and ddr.rider_order_no = 1 ")
            sql.AppendLine("   -- オペレーター ")
            sql.AppendLine("   left join m_operator reg on reg.id = DD.regist_operator_id ")
            sql.AppendLine("   left join m_operator upd on upd.id = DD.update_operator_id ")
            sql.AppendLine("   -- 車両番号 ")
            ' Each matching number or branch row yields its own output row, so a slip appears once
            ' only while it has at most one of each.
            sql.AppendLine("   left join d_denpyou_number ddn on DD.id = ddn.denpyou_id ")
            sql.AppendLine("   -- 営業所 ")
            sql.AppendLine("   left join d_denpyou_branch ddb on DD.id = ddb.denpyou_id ")
            sql.AppendLine("   left join m_branch mb on mb.id = ddb.branch_id ")
            ' IDs come out in ascending order, the reverse of the @ids list.
            sql.AppendLine("order by DD.id; ")
            cmd.CommandText = sql.ToString
            result = db.GetDataTable(cmd)
        End Using
        Return result
    End Function

End Class
