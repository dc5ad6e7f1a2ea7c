' Loads customer rows and rider rows for a set of orders chosen earlier on the same database
' session. Each method builds MySQL text in a StringBuilder and runs it through MySqlFacade.
' GetCustomers and GetDrivers read order ids from the session table temp_order, so that table has
' to be filled on the connection db uses before they are called. GetCustomers2 instead reads a
' comma-separated id list from the session variable @ids. All three return a DataTable whose
' column names come from the SQL aliases, with many nulls replaced by empty strings or zeros.
Imports System.Text
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports MySql.Data.MySqlClient

Partial Public NotInheritable Class OrderSearcher

#Region "注文検索"
    ''' <summary>注文検索</summary>
    Public Function GetCustomers(db As MySqlFacade) As DataTable
        Dim dt As DataTable = Nothing
        Dim sql As New StringBuilder()
        ' Runs before any query text is appended, so whatever it writes into sql comes ahead of
        ' the select.
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        ' 顧客テーブルとの結合を省き、割引額を追加
        ' 都道府県マスタを結合し、区切りなしの住所を返す
        sql.AppendLine("-- 2015/09/18 顧客テーブルとの結合を排除し STRAIGHT_JOIN ヒントを設けたバージョン ")
        sql.AppendLine("select ")
        sql.AppendLine("   DDK.denpyou_id as denpyou_id,  ")
        ' The output falls back to 0 for a null kokyaku_id, but the inner join to m_kokyaku below
        ' drops rows whose kokyaku_id is null or has no master row.
        sql.AppendLine("   coalesce(DDK.kokyaku_id, 0) as kokyaku_id,  ")
        sql.AppendLine("   DDK.order_no,  ")
        sql.AppendLine("   DDK.kokyaku_code,  ")
        sql.AppendLine("   coalesce(mk.kaisha_code, '') as kaisha_code,  ")
        sql.AppendLine("   DDK.kokyaku_mei,  ")
        sql.AppendLine("   DDK.kokyaku_mei_kana,  ")
        sql.AppendLine("   coalesce(DDK.tel, '') as tel,  ")
        sql.AppendLine("   DDK.yuubin_bangou,  ")
        ' The default prefecture id is written into the SQL text as a literal, not a parameter.
        ' Only this output column is defaulted. The i_pref join below still uses the raw
        ' juusho1_id, so a null id gives the default id here but no prefecture name in juusho.
        sql.AppendLine($"   coalesce(DDK.juusho1_id, {SystemInfo.DefaultPrefectureId}) as juusho1_id,  ")
        sql.AppendLine("   DDK.juusho2,  ")
        sql.AppendLine("   DDK.juusho3,  ")
        ' The prefecture name and juusho2 are joined with no separator, and one space goes before
        ' juusho3. TRIM strips surrounding spaces, so an empty juusho3 leaves no trailing space.
        sql.AppendLine("   TRIM(CONCAT(i_pref.value, DDK.juusho2, ' ', DDK.juusho3)) as juusho,  ")
        sql.AppendLine("   DDK.shiten_mei,  ")
        sql.AppendLine("   DDK.busho_mei,  ")
        sql.AppendLine("   coalesce(DDK.tantousha_mei, '') as tantousha_mei,  ")
        sql.AppendLine("   DDK.bikou,  ")
        ' Defaults when the customer master column is null: kakutei_flg 0, shime_bi and
        ' shiharai_bi 30, shiharai_site 1.
        sql.AppendLine("   coalesce(mk.kakutei_flg, 0) as kakutei_flg,   ")
        sql.AppendLine("   coalesce(mk.shime_bi, 30) as shime_bi,   ")
        sql.AppendLine("   coalesce(mk.shiharai_bi, 30) as shiharai_bi,   ")
        sql.AppendLine("   coalesce(mk.shiharai_site, 1) as shiharai_site,  ")
        ' Discount kind id 2 labels the row 割引額. Any other id, including a null from an unmatched
        ' MKWA row, labels it 割引率, and the rate and amount below then default to 0.
        sql.AppendLine("   case when MKWA.waribiki_shiyou_kubun_id = 2 THEN '割引額' else '割引率' END as waribiki_type,  ")
        sql.AppendLine("   coalesce(MKWA.waribiki_ritsu, 0) as waribiki_ritsu,  ")
        sql.AppendLine("   coalesce(MKWA.waribiki_gaku, 0) as waribiki_gaku,  ")
        sql.AppendLine("   DDK.yotei_date,  ")
        sql.AppendLine("   DDK.kanryou_date,  ")
        sql.AppendLine("   coalesce(reserve.value, '') as appoint,  ")
        sql.AppendLine("   DDK.receipt_person,  ")
        sql.AppendLine("   coalesce(i_sex.value,'') as sex,  ")
        sql.AppendLine("   coalesce(i_sign.value,'') as sign  ")
        ' The derived table limits d_denpyou_kokyaku to orders listed in temp_order before any
        ' join runs.
        sql.AppendLine("from (select * from d_denpyou_kokyaku ddk where ddk.denpyou_id in (select denpyou_id from temp_order)) DDK ")
        sql.AppendLine("   inner join m_kokyaku mk on mk.id = DDK.kokyaku_id  ")
        ' DD matches only when order_no is -9999. For every other row DD.pattern_id is null, so
        ' the discount join on the next line finds nothing; a row with order_no 1 comes back as
        ' 割引率 with both discount values 0.
        sql.AppendLine("   left join d_denpyou DD on DDK.denpyou_id = DD.id and DDK.order_no = -9999 ")
        sql.AppendLine("   left join m_kokyaku_waribiki MKWA on DDK.kokyaku_id = MKWA.kokyaku_id and MKWA.pattern_id = DD.pattern_id ")
        sql.AppendLine("	 -- 性別  ")
        ' Each item join picks a lookup group by fixed id and matches sub_id to the order's code.
        ' A missing entry becomes an empty string in the select, except for i_pref, whose value
        ' only feeds juusho.
        sql.AppendLine("   left join item i_sex on i_sex.id = 15 and i_sex.sub_id = DDK.sex_id   ")
        sql.AppendLine("	 -- サイン  ")
        sql.AppendLine("   left join item i_sign on i_sign.id = 19 and i_sign.sub_id = DDK.sign_id  ")
        sql.AppendLine("	 -- 都道府県  ")
        sql.AppendLine("   left join item i_pref on i_pref.id = 24 and i_pref.sub_id = DDK.juusho1_id  ")
        sql.AppendLine("   -- 指定時刻  ")
        sql.AppendLine("   left join item reserve on reserve.id = 40 and reserve.sub_id = DDK.reserve_flg ")
        ' The command has no parameters; every value is already part of the text.
        Using cmd As New MySqlCommand(sql.ToString())
            dt = db.GetDataTable(cmd)
        End Using

        Return dt
    End Function

    ''' <summary>配車から戻って(order_no = -9999の情報を引く)
    '''          来た時のバージョン</summary>
    Public Function GetCustomers2(db As MySqlFacade) As DataTable
        Dim dt As DataTable = Nothing
        Dim sql As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        ' 顧客テーブルとの結合を省き、割引額を追加
        ' 都道府県マスタを結合し、区切りなしの住所を返す
        sql.AppendLine("-- 2015/09/18 顧客テーブルとの結合を排除し STRAIGHT_JOIN ヒントを設けたバージョン ")
        ' The whole select is built as a MySQL string assigned to @sql, so its inner quotes are
        ' backslash-escaped. It is run below as a prepared statement, which lets the id list in
        ' @ids become part of the statement text.
        sql.AppendLine("set @sql = concat(' ")
        sql.AppendLine("select ")
        sql.AppendLine("   DDK.denpyou_id as denpyou_id,  ")
        sql.AppendLine("   coalesce(DDK.kokyaku_id, 0) as kokyaku_id,  ")
        sql.AppendLine("   DDK.order_no,  ")
        sql.AppendLine("   DDK.kokyaku_code,  ")
        sql.AppendLine("   coalesce(mk.kaisha_code, \'\') as kaisha_code,  ")
        sql.AppendLine("   DDK.kokyaku_mei,  ")
        sql.AppendLine("   DDK.kokyaku_mei_kana,  ")
        sql.AppendLine("   coalesce(DDK.tel, \'\') as tel,  ")
        sql.AppendLine("   DDK.yuubin_bangou,  ")
        sql.AppendLine($"   coalesce(DDK.juusho1_id, {SystemInfo.DefaultPrefectureId}) as juusho1_id,  ")
        sql.AppendLine("   DDK.juusho2,  ")
        sql.AppendLine("   DDK.juusho3,  ")
        sql.AppendLine("   TRIM(CONCAT(i_pref.value, DDK.juusho2, \' \', DDK.juusho3)) as juusho,  ")
        sql.AppendLine("   DDK.shiten_mei,  ")
        sql.AppendLine("   DDK.busho_mei,  ")
        sql.AppendLine("   coalesce(DDK.tantousha_mei, \'\') as tantousha_mei,  ")
        sql.AppendLine("   DDK.bikou,  ")
        sql.AppendLine("   coalesce(mk.kakutei_flg, 0) as kakutei_flg, ")
        sql.AppendLine("   coalesce(mk.shime_bi, 30) as shime_bi, ")
        sql.AppendLine("   coalesce(mk.shiharai_bi, 30) as shiharai_bi, ")
        sql.AppendLine("   coalesce(mk.shiharai_site, 1) as shiharai_site, ")
        sql.AppendLine("   case when MKWA.waribiki_shiyou_kubun_id = 2 THEN \'割引額\' else \'割引率\' end as waribiki_type, ")
        sql.AppendLine("   coalesce(MKWA.waribiki_ritsu, 0) as waribiki_ritsu,  ")
        sql.AppendLine("   coalesce(MKWA.waribiki_gaku, 0) as waribiki_gaku,  ")
        sql.AppendLine("   DDK.yotei_date, ")
        sql.AppendLine("   DDK.kanryou_date, ")
        sql.AppendLine("   coalesce(reserve.value, \'\') as appoint, ")
        sql.AppendLine("   DDK.receipt_person,  ")
        sql.AppendLine("   coalesce(i_sex.value, \'\') as sex,  ")
        sql.AppendLine("   coalesce(i_sign.value, \'\') as sign  ")
        ' The session variable @ids is pasted as-is inside in (...), so it has to hold a
        ' comma-separated id list: 12,15 yields in (12,15). When @ids is unset, ifnull substitutes
        ' 0 and the query asks for denpyou_id 0.
        sql.AppendLine("from (select * from d_denpyou_kokyaku where denpyou_id in (', ifnull(@ids, '0'), ')) DDK ")
        sql.AppendLine("   inner join m_kokyaku mk on mk.id = DDK.kokyaku_id ")
        sql.AppendLine("   left join d_denpyou DD on DDK.denpyou_id = DD.id and DDK.order_no = -9999 ")
        ' Unlike GetCustomers, the order_no = -9999 condition is repeated on the discount join, so
        ' the discount columns are filled only for rows with that order_no.
        sql.AppendLine("   left join m_kokyaku_waribiki MKWA on DDK.kokyaku_id = MKWA.kokyaku_id and MKWA.pattern_id = DD.pattern_id and DDK.order_no = -9999 ")
        sql.AppendLine("	 -- 性別  ")
        sql.AppendLine("   left join item i_sex on i_sex.id = 15 and i_sex.sub_id = DDK.sex_id ")
        sql.AppendLine("	 -- サイン  ")
        sql.AppendLine("   left join item i_sign on i_sign.id = 19 and i_sign.sub_id = DDK.sign_id ")
        sql.AppendLine("	 -- 都道府県  ")
        sql.AppendLine("   left join item i_pref on i_pref.id = 24 and i_pref.sub_id = DDK.juusho1_id ")
        sql.AppendLine("   -- 指定時刻  ")
        sql.AppendLine("   left join item reserve on reserve.id = 40 and reserve.sub_id = DDK.reserve_flg ")
        ' Closes the concat and ends the set statement that assigns @sql.
        sql.AppendLine("'); ")

        ' prepare and execute must run in the same batch and session as the set above, because
        ' @sql is a session variable.
        sql.AppendLine("prepare stmt from @sql;")
        sql.AppendLine("execute stmt;")

        Using cmd As New MySqlCommand(sql.ToString())
            cmd.CommandText = sql.ToString()
            ' The batch holds a set, a prepare and an execute. Only the execute returns rows, so
            ' its result is the first table in the DataSet.
            Dim ds = db.GetDataSet(cmd)
            dt = ds.Tables(0)
        End Using

        Return dt
    End Function

    ''' <summary>配車・指令予約後に配送者一覧を取得する</summary>
    Public Function GetDrivers(db As MySqlFacade) As DataTable
        Dim dt As DataTable = Nothing
        Dim sql As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        ' straight_join makes MySQL join the tables in the order written, starting from
        ' temp_order. This first statement covers orders with a first rider row and spreads up to
        ' five riders across column groups by rider_order_no 1 to 5.
        sql.AppendLine("select straight_join ")
        sql.AppendLine("    DD.denpyou_id as denpyou_id, ")
        ' Counts the order's rider rows whose rider_id is not 0. This can differ from the number
        ' of filled column groups, which depend on rider_order_no instead.
        sql.AppendLine("    (select count(ddr.rider_id) from d_denpyou_rider ddr where ddr.denpyou_id = DD.denpyou_id and ddr.rider_id != 0) as rider_count, ")
        sql.AppendLine("    -- 配送者01 ")
        sql.AppendLine("    coalesce( mr01.rider_code, '') as rider01_code, ")
        sql.AppendLine("    coalesce( mr01.rider_mei, '') as rider01_mei, ")
        sql.AppendLine("    coalesce( mr01.cellular_tel, '') as rider01_tel, ")
        ' Rider 1's sales fall back to the fee row's price only when sales is 0 or null and
        ' differs from price. Sales null with price 5000 gives 5000, sales 3000 gives 3000, and
        ' both 0 gives 0. Riders 2 to 5 take sales unchanged.
        sql.AppendLine("    coalesce( (case when coalesce(ddr01.sales, 0) != coalesce(ddr.price, 0) and coalesce(ddr01.sales, 0) = 0 then ddr.price else ddr01.sales end), 0 ) as rider01_sales, ")
        sql.AppendLine("    coalesce( ddr01.agreed_value, 0 ) as rider01_agreed, ")
        sql.AppendLine("    coalesce( ddr01.extra_charge1, 0 ) as rider01_extra_charge1, ")
        sql.AppendLine("    coalesce( ddr01.extra_charge2, 0 ) as rider01_extra_charge2, ")
        sql.AppendLine("    coalesce( ddr01.extra_charge3, 0 ) as rider01_extra_charge3, ")
        sql.AppendLine("    coalesce( ddr01.extra_charge4, 0 ) as rider01_extra_charge4, ")
        sql.AppendLine("    coalesce( ddr01.advance, 0 ) as rider01_advance, ")
        sql.AppendLine("    coalesce( ddr01.rate, 0 ) as rider01_rate, ")
        sql.AppendLine("    -- 配送者02 ")
        sql.AppendLine("    coalesce( mr02.rider_code, '') as rider02_code, ")
        sql.AppendLine("    coalesce( mr02.rider_mei, '') as rider02_mei, ")
        sql.AppendLine("    coalesce( mr02.cellular_tel, '') as rider02_tel, ")
        sql.AppendLine("    coalesce( ddr02.sales, 0 ) as rider02_sales, ")
        sql.AppendLine("    coalesce( ddr02.agreed_value, 0 ) as rider02_agreed, ")
        sql.AppendLine("    coalesce( ddr02.extra_charge1, 0 ) as rider02_extra_charge1, ")
        sql.AppendLine("    coalesce( ddr02.extra_charge2, 0 ) as rider02_extra_charge2, ")
        sql.AppendLine("    coalesce( ddr02.extra_charge3, 0 ) as rider02_extra_charge3, ")
        sql.AppendLine("    coalesce( ddr02.extra_charge4, 0 ) as rider02_extra_charge4, ")
        sql.AppendLine("    coalesce( ddr02.advance, 0 ) as rider02_advance, ")
        sql.AppendLine("    coalesce( ddr02.rate, 0 ) as rider02_rate, ")
        sql.AppendLine("    -- 配送者03 ")
        sql.AppendLine("    coalesce( mr03.rider_code, '') as rider03_code, ")
        sql.AppendLine("    coalesce( mr03.rider_mei, '') as rider03_mei, ")
        sql.AppendLine("    coalesce( mr03.cellular_tel, '') as rider03_tel, ")
        sql.AppendLine("    coalesce( ddr03.sales, 0 ) as rider03_sales, ")
        sql.AppendLine("    coalesce( ddr03.agreed_value, 0 ) as rider03_agreed, ")
        sql.AppendLine("    coalesce( ddr03.extra_charge1, 0 ) as rider03_extra_charge1, ")
        sql.AppendLine("    coalesce( ddr03.extra_charge2, 0 ) as rider03_extra_charge2, ")
        sql.AppendLine("    coalesce( ddr03.extra_charge3, 0 ) as rider03_extra_charge3, ")
        sql.AppendLine("    coalesce( ddr03.extra_charge4, 0 ) as rider03_extra_charge4, ")
        sql.AppendLine("    coalesce( ddr03.advance, 0 ) as rider03_advance, ")
        sql.AppendLine("    coalesce( ddr03.rate, 0 ) as rider03_rate, ")
        sql.AppendLine("    -- 配送者04 ")
        sql.AppendLine("    coalesce( mr04.rider_code, '') as rider04_code, ")
        sql.AppendLine("    coalesce( mr04.rider_mei, '') as rider04_mei, ")
        sql.AppendLine("    coalesce( mr04.cellular_tel, '') as rider04_tel, ")
        sql.AppendLine("    coalesce( ddr04.sales, 0 ) as rider04_sales, ")
        sql.AppendLine("    coalesce( ddr04.agreed_value, 0 ) as rider04_agreed, ")
        sql.AppendLine("    coalesce( ddr04.extra_charge1, 0 ) as rider04_extra_charge1, ")
        sql.AppendLine("    coalesce( ddr04.extra_charge2, 0 ) as rider04_extra_charge2, ")
        sql.AppendLine("    coalesce( ddr04.extra_charge3, 0 ) as rider04_extra_charge3, ")
        sql.AppendLine("    coalesce( ddr04.extra_charge4, 0 ) as rider04_extra_charge4, ")
        sql.AppendLine("    coalesce( ddr04.advance, 0 ) as rider04_advance, ")
        sql.AppendLine("    coalesce( ddr04.rate, 0 ) as rider04_rate, ")
        sql.AppendLine("    -- 配送者05 ")
        sql.AppendLine("    coalesce( mr05.rider_code, '') as rider05_code, ")
        sql.AppendLine("    coalesce( mr05.rider_mei, '') as rider05_mei, ")
        sql.AppendLine("    coalesce( mr05.cellular_tel, '') as rider05_tel, ")
        sql.AppendLine("    coalesce( ddr05.sales, 0 ) as rider05_sales, ")
        sql.AppendLine("    coalesce( ddr05.agreed_value, 0 ) as rider05_agreed, ")
        sql.AppendLine("    coalesce( ddr05.extra_charge1, 0 ) as rider05_extra_charge1, ")
        sql.AppendLine("    coalesce( ddr05.extra_charge2, 0 ) as rider05_extra_charge2, ")
        sql.AppendLine("    coalesce( ddr05.extra_charge3, 0 ) as rider05_extra_charge3, ")
        sql.AppendLine("    coalesce( ddr05.extra_charge4, 0 ) as rider05_extra_charge4, ")
        sql.AppendLine("    coalesce( ddr05.advance, 0 ) as rider05_advance, ")
        sql.AppendLine("    coalesce( ddr05.rate, 0 ) as rider05_rate ")
        sql.AppendLine()
        sql.AppendLine("from temp_order DD ")
        sql.AppendLine("    -- 配送者01 ")
        ' Inner joins require a first rider row and its m_rider row, and a denpyou_status of 20 or
        ' more. An order at status 20 or above without them appears in neither statement.
        sql.AppendLine("    inner join d_denpyou_rider ddr01 on DD.denpyou_id = ddr01.denpyou_id and DD.denpyou_status >= 20 and ddr01.rider_order_no = 1 ")
        sql.AppendLine("    inner join m_rider mr01 on mr01.id = ddr01.rider_id ")
        sql.AppendLine("    -- 配送者02 ")
        ' Riders 2 to 5 are optional; missing ones come back as empty strings and zeros.
        sql.AppendLine("    left join d_denpyou_rider ddr02 on DD.denpyou_id = ddr02.denpyou_id and ddr02.rider_order_no = 2 ")
        sql.AppendLine("    left join m_rider mr02 on mr02.id = ddr02.rider_id ")
        sql.AppendLine("    -- 配送者03 ")
        sql.AppendLine("    left join d_denpyou_rider ddr03 on DD.denpyou_id = ddr03.denpyou_id and ddr03.rider_order_no = 3 ")
        sql.AppendLine("    left join m_rider mr03 on mr03.id = ddr03.rider_id ")
        sql.AppendLine("    -- 配送者04 ")
        sql.AppendLine("    left join d_denpyou_rider ddr04 on DD.denpyou_id = ddr04.denpyou_id and ddr04.rider_order_no = 4 ")
        sql.AppendLine("    left join m_rider mr04 on mr04.id = ddr04.rider_id ")
        sql.AppendLine("    -- 配送者05 ")
        sql.AppendLine("    left join d_denpyou_rider ddr05 on DD.denpyou_id = ddr05.denpyou_id and ddr05.rider_order_no = 5 ")
        sql.AppendLine("    left join m_rider mr05 on mr05.id = ddr05.rider_id ")
        sql.AppendLine("    -- 料金 ")
        ' The fee row with ryoukin_kubun_id 19 supplies the price used for rider 1's sales
        ' fallback. The semicolon ends the first statement, so the batch returns two result sets.
        sql.AppendLine("    left join d_denpyou_ryoukin ddr on DD.denpyou_id = ddr.denpyou_id and ddr.ryoukin_kubun_id = 19; ")


        ' A decimal 0 gives the filler columns of the second select a decimal type rather than an
        ' integer one.
        sql.AppendLine("set @zero = cast(0 as decimal);")
        ' Unassigned orders: one row each, with the fee price as rider 1's sales and the lowest
        ' seeking price as rider 1's agreed value. Every other rider column is empty or zero.
        sql.AppendLine("select distinct")
        sql.AppendLine("    DD.denpyou_id as denpyou_id,  ")
        ' count(null) always evaluates to 0, so rider_count is 0 for these rows.
        sql.AppendLine("    (select count(null)) as rider_count,  ")
        sql.AppendLine("    -- 配送者01  ")
        sql.AppendLine("    '' as rider01_code,  ")
        sql.AppendLine("    '' as rider01_mei,  ")
        sql.AppendLine("    '' as rider01_tel,  ")
        sql.AppendLine("    coalesce( ddr.price, 0 ) as rider01_sales,  ")
        sql.AppendLine("    coalesce( ddsc.seeking_price, 0 ) as rider01_agreed,  ")
        sql.AppendLine("    @zero as rider01_extra_charge1,  ")
        sql.AppendLine("    @zero as rider01_extra_charge2,  ")
        sql.AppendLine("    @zero as rider01_extra_charge3,  ")
        sql.AppendLine("    @zero as rider01_extra_charge4,  ")
        sql.AppendLine("    @zero as rider01_advance,  ")
        sql.AppendLine("    @zero as rider01_rate,  ")
        sql.AppendLine("    -- 配送者02  ")
        sql.AppendLine("    '' as rider02_code,  ")
        sql.AppendLine("    '' as rider02_mei,  ")
        sql.AppendLine("    '' as rider02_tel,  ")
        sql.AppendLine("    @zero as rider02_sales,  ")
        sql.AppendLine("    @zero as rider02_agreed,  ")
        sql.AppendLine("    @zero as rider02_extra_charge1,  ")
        sql.AppendLine("    @zero as rider02_extra_charge2,  ")
        sql.AppendLine("    @zero as rider02_extra_charge3,  ")
        sql.AppendLine("    @zero as rider02_extra_charge4,  ")
        sql.AppendLine("    @zero as rider02_advance,  ")
        sql.AppendLine("    @zero as rider02_rate,  ")
        sql.AppendLine("    -- 配送者03  ")
        sql.AppendLine("    '' as rider03_code,  ")
        sql.AppendLine("    '' as rider03_mei,  ")
        sql.AppendLine("    '' as rider03_tel,  ")
        sql.AppendLine("    @zero as rider03_sales,  ")
        sql.AppendLine("    @zero as rider03_agreed,  ")
        sql.AppendLine("    @zero as rider03_extra_charge1,  ")
        sql.AppendLine("    @zero as rider03_extra_charge2,  ")
        sql.AppendLine("    @zero as rider03_extra_charge3,  ")
        sql.AppendLine("    @zero as rider03_extra_charge4,  ")
        sql.AppendLine("    @zero as rider03_advance,  ")
        sql.AppendLine("    @zero as rider03_rate,  ")
        sql.AppendLine("    -- 配送者04  ")
        sql.AppendLine("    '' as rider04_code,  ")
        sql.AppendLine("    '' as rider04_mei,  ")
        sql.AppendLine("    '' as rider04_tel,  ")
        sql.AppendLine("    @zero as rider04_sales,  ")
        sql.AppendLine("    @zero as rider04_agreed,  ")
        sql.AppendLine("    @zero as rider04_extra_charge1,  ")
        sql.AppendLine("    @zero as rider04_extra_charge2,  ")
        sql.AppendLine("    @zero as rider04_extra_charge3,  ")
        sql.AppendLine("    @zero as rider04_extra_charge4,  ")
        sql.AppendLine("    @zero as rider04_advance,  ")
        sql.AppendLine("    @zero as rider04_rate,  ")
        sql.AppendLine("    -- 配送者05  ")
        sql.AppendLine("    '' as rider05_code,  ")
        sql.AppendLine("    '' as rider05_mei,  ")
        sql.AppendLine("    '' as rider05_tel,  ")
        sql.AppendLine("    @zero as rider05_sales,  ")
        sql.AppendLine("    @zero as rider05_agreed,  ")
        sql.AppendLine("    @zero as rider05_extra_charge1,  ")
        sql.AppendLine("    @zero as rider05_extra_charge2,  ")
        sql.AppendLine("    @zero as rider05_extra_charge3,  ")
        sql.AppendLine("    @zero as rider05_extra_charge4,  ")
        sql.AppendLine("    @zero as rider05_advance,  ")
        sql.AppendLine("    @zero as rider05_rate ")
        sql.AppendLine("from temp_order DD  ")
        ' Yields one row per order with the lowest seeking_price among its non-deleted seeking-car
        ' rows; order by null skips sorting the grouped rows. Orders with no such row are dropped
        ' by the inner join.
        sql.AppendLine("    inner join (select denpyou_id, min(seeking_price) as seeking_price from d_denpyou_seeking_car where is_deleted = 0 group by denpyou_id order by null) as ddsc")
        ' Only orders below status 20 qualify, the complement of the first statement's status
        ' condition, so the two result sets never share a denpyou_id.
        sql.AppendLine("       on DD.denpyou_id = ddsc.denpyou_id and DD.denpyou_status < 20 ")
        sql.AppendLine("    -- 料金 ")
        sql.AppendLine("    left join d_denpyou_ryoukin ddr on DD.denpyou_id = ddr.denpyou_id and ddr.ryoukin_kubun_id = 19 ")
        sql.AppendLine("    -- 配送者01 ")
        ' Also excludes any order that already has a rider row, including one whose rider_id is 0.
        sql.AppendLine("where not exists( select * from d_denpyou_rider ddr0 where ddr0.denpyou_id = DD.denpyou_id ) ")


        Using cmd As New MySqlCommand(sql.ToString())
            ' Tables(0) holds the assigned-rider rows and Tables(1) the unassigned ones, since set
            ' @zero returns no result set.
            Dim ds = db.GetDataSet(cmd)
            ' Merge adds the second table's rows to the first; both selects use the same column
            ' aliases. The merge is skipped when there are no unassigned rows.
            If (ds.Tables(1).Rows.Count > 0) Then
                ds.Tables(0).Merge(ds.Tables(1))
            End If
            ' The returned table lists rows from the first select, followed by any merged
            ' unassigned rows.
            dt = ds.Tables(0)
        End Using

        Return dt
    End Function
#End Region

End Class
