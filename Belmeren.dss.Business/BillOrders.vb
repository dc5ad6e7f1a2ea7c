' Loads the billing detail of a single slip (denpyou) from MySQL and turns it into BillOrder
' objects held in an ObservableCollection. Create and CreateEx are the entry points. Each returns
' an empty collection for id 0. Otherwise each runs its private query builder (GetOrders or
' GetOrders_Ex), sorts the returned rows by account date and then slip code, and maps each row to
' a BillOrder. The queries collapse the slip's charge lines into CRLF-joined strings plus
' per-category sums, and fold the slip's customer rows into one text block. The
' SystemInfo.IsQuaveto flag changes both the SQL that builds the note column and how that note is
' shortened after loading.
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports MySql.Data.MySqlClient
Imports System.Text
Imports System.Drawing.Printing
Imports System.Collections.ObjectModel
''' <summary>
''' Has only shared members and, being MustInherit, cannot be instantiated, so callers go through
''' BillOrders.Create or BillOrders.CreateEx.
''' </summary>
Public MustInherit Class BillOrders

    ''' <summary>
    ''' Returns one BillOrder per row of GetOrders, ordered by account date and then slip code. The
    ''' caller owns the returned collection, while the DataTable it was built from is cleared and
    ''' disposed before this returns.
    ''' </summary>
    Public Shared Function Create(orderId As Integer) As ObservableCollection(Of BillOrder)

        Dim orders = New ObservableCollection(Of BillOrder)()

        ' An id of 0 short-circuits to an empty collection without opening a database connection.
        If orderId = 0 Then
            Return orders
        End If

        Using table As DataTable = GetOrders(orderId)
            ' The query is filtered to one slip id, so returned rows can differ only by billing
            ' account code. The sort still fixes their order when several come back, and OrderBy
            ' buffers every row before the first iteration.
            For Each row As DataRow In table.AsEnumerable().OrderBy(Function(r) r.Field(Of Date)("account_date")).ThenBy(Function(r) r.Field(Of String)("denpyou_code"))

                ' Query columns map onto properties as follows: distance holds the CRLF-joined
                ' quantities, prices the joined amounts, ryoukin_kubun the joined charge names and
                ' kokyaku_mei the joined customer block. Text columns go through ToString, so a
                ' NULL column (DBNull) becomes an empty string rather than raising an error.
                Dim billorder = New BillOrder With {
                    .AccountDate = row.ToDateTime("account_date"),
                    .Advance = row.ToDecimal("advance"),
                    .Client = row("client_customer_name").ToString(),
                    .Count = row("distance").ToString(),
                    .Deliver = row("deliver").ToString(),
                    .Discount = row.ToDecimal("discount"),
                    .OrderCode = row("denpyou_code").ToString(),
                    .OrderCodeAndPattern = row("denpyou_code_pattern").ToString(),
                    .OrderId = row.ToInt32("denpyou_id"),
                    .Prices = row("prices").ToString(),
                    .PriceTypes = row("ryoukin_kubun").ToString(),
                    .Receipt = row("receipt").ToString(),
                    .Sales = row.ToDecimal("sales"),
                    .Tax = row.ToDecimal("tax"),
                    .Receivers = row("kokyaku_mei").ToString()
                }

                ' With the flag on, the query prefixes the note with vehicle numbers and packing
                ' lines, so it is capped here. For example, a 50-character note keeps its first 38
                ' characters and is then trimmed, while a 20-character note is only trimmed.
                If SystemInfo.IsQuaveto Then
                    If row("seikyuu_bikou").ToString().Length > 38 Then
                        billorder.Note = row("seikyuu_bikou").ToString().Substring(0, 38).Trim()
                    Else
                        billorder.Note = row("seikyuu_bikou").ToString().Trim()
                    End If
                Else
                    ' Without the flag the note is stored exactly as read, including any leading
                    ' or trailing whitespace.
                    billorder.Note = row("seikyuu_bikou").ToString()
                End If

                orders.Add(billorder)
            Next
            ' Every row has already been copied into a BillOrder, so the table's rows and columns
            ' are discarded before the Using block disposes it.
            table.Reset()
        End Using

        Return orders
    End Function

    '2016/06/29 請求チェック画面で続き番号をサポートしたのでそれに対応する必要が生じた
    Public Shared Function CreateEx(orderId As Integer) As ObservableCollection(Of BillOrder)

        ' Builds BillOrders with the same mapping and note handling as Create, but reads from
        ' GetOrders_Ex. That query left-joins the consignee (order_no 0) and delivery (order_no
        ' 19) customer rows, so a slip lacking either still yields a row.
        Dim orders = New ObservableCollection(Of BillOrder)()

        If orderId = 0 Then
            Return orders
        End If

        Using table As DataTable = GetOrders_Ex(orderId)
            For Each row As DataRow In table.AsEnumerable().OrderBy(Function(r) r.Field(Of Date)("account_date")).ThenBy(Function(r) r.Field(Of String)("denpyou_code"))

                Dim billorder As New BillOrder With {
                    .AccountDate = row.ToDateTime("account_date"),
                    .Advance = row.ToDecimal("advance"),
                    .Client = row("client_customer_name").ToString(),
                    .Count = row("distance").ToString(),
                    .Deliver = row("deliver").ToString(),
                    .Discount = row.ToDecimal("discount"),
                    .OrderCode = row("denpyou_code").ToString(),
                    .OrderCodeAndPattern = row("denpyou_code_pattern").ToString(),
                    .OrderId = row.ToInt32("denpyou_id"),
                    .Prices = row("prices").ToString(),
                    .PriceTypes = row("ryoukin_kubun").ToString(),
                    .Receipt = row("receipt").ToString(),
                    .Sales = row.ToDecimal("sales"),
                    .Tax = row.ToDecimal("tax"),
                    .Receivers = row("kokyaku_mei").ToString()
                }

                ' The same 38-character cap applies under the flag as in Create, so both entry
                ' points produce notes of equal length limits.
                If SystemInfo.IsQuaveto Then
                    If row("seikyuu_bikou").ToString().Length > 38 Then
                        billorder.Note = row("seikyuu_bikou").ToString().Substring(0, 38).Trim()
                    Else
                        billorder.Note = row("seikyuu_bikou").ToString().Trim()
                    End If
                Else
                    billorder.Note = row("seikyuu_bikou").ToString()
                End If

                orders.Add(billorder)
            Next
            table.Reset()
        End Using

        Return orders
    End Function


    ''' <summary>
    ''' Builds and runs a three-level query for one slip id. The innermost level yields one row per
    ''' charge line, carrying the slip's names and addresses. The middle level collapses those lines
    ''' into joined strings and sums per billing account and slip. The outer level joins every
    ''' customer row with order_no above -1 to build the kokyaku_mei block. Returns the filled
    ''' DataTable, which the caller must dispose.
    ''' </summary>
    Private Shared Function GetOrders(orderId As Integer) As DataTable

        Dim table As DataTable = Nothing
        Dim sql As New StringBuilder

        ' Runs before any select text is appended, so whatever it writes into the builder precedes
        ' the query.
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())

        sql.AppendLine("select ")
        sql.AppendLine("    -- 顧客を group_concat で結合するため、クエリをサブクエリ化 ")
        sql.AppendLine("    WK.account_code, ")
        sql.AppendLine("    WK.account_name, ")
        sql.AppendLine("    WK.denpyou_id, ")
        sql.AppendLine("    WK.denpyou_code, ")
        sql.AppendLine("    WK.denpyou_code_pattern, ")
        sql.AppendLine("    WK.denpyou_shubetsu_id, ")
        sql.AppendLine("    WK.account_date, ")
        sql.AppendLine("    WK.service_date, ")
        sql.AppendLine("    WK.client_customer_name, ")
        sql.AppendLine("    WK.receipt_address, ")
        sql.AppendLine("    WK.deliver_address, ")
        sql.AppendLine("    WK.receipt, ")
        sql.AppendLine("    WK.deliver, ")
        sql.AppendLine("    WK.ryoukin_count, ")
        sql.AppendLine("    WK.ryoukin_kubun_id, ")
        sql.AppendLine("    WK.ryoukin_kubun, ")
        sql.AppendLine("    WK.distance, ")
        sql.AppendLine("    WK.prices, ")
        sql.AppendLine("    WK.sales, ")
        sql.AppendLine("    WK.advance, ")
        sql.AppendLine("    WK.discount, ")
        sql.AppendLine("    WK.tax, ")
        sql.AppendLine("    WK.seikyuu_bikou, ")
        ' Each customer becomes "name branch department" CRLF "address2 address3", and trim(both
        ' '\r\n') strips that exact pair from the ends. A customer with no address therefore gives
        ' just its name, with no dangling line break. Customers are joined by CRLF in order_no
        ' order.
        sql.AppendLine("    group_concat( trim( both '\r\n' from ")
        sql.AppendLine("    concat( ")
        sql.AppendLine("        trim( concat( coalesce(ddk.kokyaku_mei, ''), ' ', coalesce(ddk.shiten_mei, ''), ' ', coalesce(ddk.busho_mei, '') ) ), ")
        sql.AppendLine("            '\r\n', ")
        sql.AppendLine("            /* 社名と住所の区別が判りにくいのでインデント考慮したが、違和感あるとのことで、とりあえずコメントアウトして保留 */ ")
        sql.AppendLine("            trim(  ")
        sql.AppendLine("                concat( /* if(concat(ddk.juusho2, ddk.juusho3) = '', '', '　'), */ coalesce(ddk.juusho2, ''), ' ', coalesce(ddk.juusho3, '') ) ) ")
        sql.AppendLine("            ) ")
        sql.AppendLine("        ) ")
        sql.AppendLine("        order by ddk.order_no ASC SEPARATOR '\r\n') as kokyaku_mei, ")
        ' Counts the customer rows joined in the outer level, that is, those with order_no of 0 or
        ' more.
        sql.AppendLine("    count(ddk.order_no) as kokyaku_count ")
        sql.AppendLine()
        sql.AppendLine("from  ")
        sql.AppendLine("    (select ")
        sql.AppendLine("        WK.account_code, ")
        sql.AppendLine("        coalesce(WK.kokyaku_mei, '') as account_name, ")
        sql.AppendLine("        WK.denpyou_id, ")
        sql.AppendLine("        WK.denpyou_code, ")
        sql.AppendLine("        WK.denpyou_shubetsu_id, ")
        sql.AppendLine("        WK.account_date, ")
        sql.AppendLine("        -- 月(00..12) / 日にち(00..31) ")
        ' Month and day as two digits each, separated by a slash, taken from the date-only
        ' account_date.
        sql.AppendLine("        date_format(WK.account_date, '%m/%d') as service_date, ")
        sql.AppendLine("        -- 伝票番号 + 改行コード + 伝票種別名(料金パターン名) ")
        ' Slip code, a CRLF, then the regular-service title or the slip-type name from item 4. For
        ' slip type 210 nothing follows; otherwise "(pattern name)" follows when there is no
        ' title, or "(slip-type name)" when there is. If the title and item value are both NULL,
        ' MySQL's concat yields NULL, which reaches BillOrder as an empty string.
        sql.AppendLine("        concat(WK.denpyou_code,'\r\n', coalesce(BT.title, IM4.value), ")
        sql.AppendLine("                case when WK.denpyou_shubetsu_id = 210 THEN '' ")
        sql.AppendLine("                else ")
        sql.AppendLine("                        case when coalesce(BT.title,'') = '' THEN ")
        sql.AppendLine("                        concat( '(', coalesce(MRK.pattern_name, ''), ')' ) ")
        sql.AppendLine("                                else ")
        sql.AppendLine("                        concat( '(', coalesce(IM4.value,''), ')' ) END ")
        sql.AppendLine("                end ) as denpyou_code_pattern, ")
        sql.AppendLine("        WK.client_customer_name, ")
        sql.AppendLine("        WK.receipt_address, ")
        sql.AppendLine("        WK.deliver_address, ")
        sql.AppendLine("        -- 荷受先名 + 改行コード + 荷受先住所 ")
        sql.AppendLine("        concat(WK.receipt_name,'\r\n',WK.receipt_address) as receipt, ")
        sql.AppendLine("        -- 荷届先名 + 改行コード + 荷届先住所 ")
        sql.AppendLine("        concat(WK.deliver_name,'\r\n',WK.deliver_address) as deliver, ")
        ' Counts only non-NULL charge ids, so a slip whose charge join matched nothing gives 0
        ' here.
        sql.AppendLine("        COUNT(WK.ryoukin_kubun_id) as ryoukin_count, ")
        sql.AppendLine("        group_concat(FORMAT(WK.ryoukin_kubun_id, 0) ")
        sql.AppendLine("                order by WK.order_no ASC SEPARATOR '\r\n') as ryoukin_kubun_id, ")
        sql.AppendLine("        -- 料金区分名が連結された文字列（区切り文字は改行コード） ")
        ' For regular-service rows whose teikibin_shubetu_id is 110 or 111, '常駐便' in a charge name
        ' is shown as '定期便'. A NULL name becomes an empty entry so the joined lists stay aligned.
        sql.AppendLine("        group_concat(coalesce(case when BT.teikibin_shubetu_id in (110, 111) then replace(WK.price_name, '常駐便', '定期便') else WK.price_name end, '') ")
        sql.AppendLine("                order by WK.order_no ASC SEPARATOR '\r\n') as ryoukin_kubun, ")
        sql.AppendLine("        -- 数量が連結された文字列（区切り文字は改行コード） ")
        ' Quantities, names, ids and amounts are all joined in order_no order with the same
        ' separator, so the Nth line of each string describes the same charge.
        sql.AppendLine("        group_concat(WK.price_count ")
        sql.AppendLine("                order by WK.order_no ASC SEPARATOR '\r\n') as distance, ")
        sql.AppendLine("        -- 料金が連結された文字列（区切り文字は改行コード） ")
        ' The doubled backslash is MySQL escaping for one backslash prefixed to each amount.
        ' FORMAT with 0 decimals adds thousands separators, so 12000 becomes \12,000.
        sql.AppendLine("        group_concat(CONCAT('\\',FORMAT(WK.price, 0)) ")
        sql.AppendLine("                order by WK.order_no ASC SEPARATOR '\r\n') as prices, ")
        sql.AppendLine("        -- 売上合計を取得 ")
        ' Charge lines are split into buckets by ryoukin_kubun_id. For example, lines (1, 10000),
        ' (2, 500), (22, 300) and (42, 200) give sales 10500, advance 300 and discount 200. Both
        ' add-on kinds carry ids 1 or 2 and so fall into sales.
        sql.AppendLine("        sum(case when WK.ryoukin_kubun_id < 19 or WK.ryoukin_kubun_id = 40 then WK.price else 0 end) as sales, ")
        sql.AppendLine("        sum(case when WK.ryoukin_kubun_id = 41 then WK.price else 0 end) as tax, ")
        sql.AppendLine("        sum(case when WK.ryoukin_kubun_id between 21 and 28 then WK.price else 0 end) as advance, ")
        sql.AppendLine("        sum(case when WK.ryoukin_kubun_id = 42 then WK.price else 0 end) as discount, ")
        sql.AppendLine("        WK.seikyuu_bikou ")
        sql.AppendLine()
        sql.AppendLine("    from  ")
        sql.AppendLine("        (select ")
        sql.AppendLine("            DDKA.kokyaku_code as account_code, ")
        sql.AppendLine("            DDKA.kokyaku_mei as kokyaku_mei, ")
        sql.AppendLine("            DD.id as denpyou_id, ")
        sql.AppendLine("            DD.denpyou_code, ")
        sql.AppendLine("            DD.denpyou_shubetsu_id, ")
        sql.AppendLine("            DD.pattern_id, ")
        sql.AppendLine("            DD.teikibin_id, ")
        ' date() drops the time part, so the C# sort and service_date compare and show whole days.
        sql.AppendLine("            date(DD.account_date) as account_date, ")
        ' With no requester row (order_no -1), concat returns NULL and the client name arrives as
        ' an empty string.
        sql.AppendLine("            concat(DDKC.kokyaku_mei, '様') as client_customer_name, ")
        ' For slip type 210 the consignee and delivery names and addresses are blanked, so receipt
        ' and deliver become just a line break.
        sql.AppendLine("            case when DD.denpyou_shubetsu_id = 210 then '' ")
        sql.AppendLine("                else concat(coalesce(DDK0.kokyaku_mei,  ''), ' ', coalesce(DDK0.shiten_mei,  ''), ' ',coalesce(DDK0.busho_mei,  '') ) END as receipt_name, ")
        sql.AppendLine("            case when DD.denpyou_shubetsu_id = 210 then '' ")
        sql.AppendLine("                else concat(coalesce(DDK0.juusho2,  ''), coalesce(DDK0.juusho3,  '')) END as receipt_address, ")
        sql.AppendLine("            case when DD.denpyou_shubetsu_id = 210 then '' ")
        sql.AppendLine("                else concat(coalesce(DDK19.kokyaku_mei,  ''), ' ', coalesce(DDK19.shiten_mei,  ''), ' ',coalesce(DDK19.busho_mei,  '') ) END as deliver_name, ")
        sql.AppendLine("            case when DD.denpyou_shubetsu_id = 210 then '' ")
        sql.AppendLine("                else concat(coalesce(DDK19.juusho2, ''), coalesce(DDK19.juusho3, '')) END as deliver_address, ")
        sql.AppendLine("            DDR.ryoukin_kubun_id, ")
        sql.AppendLine("            DDR.price_count, ")
        sql.AppendLine("            DDR.price_name, ")
        sql.AppendLine("            DDR.price, ")
        sql.AppendLine("            DDR.order_no, ")

        ' With no packing row the plain slip note is used. Otherwise the note becomes number,
        ' number2, "packing name x count" (count defaulting to 1) and the slip note, separated by
        ' LF. For example, numbers A and B with packing P and no count give "A\nB\nPx1\n" followed
        ' by the note. The ddn, ddkp and mp aliases used here are joined only under the same flag
        ' further down.
        If SystemInfo.IsQuaveto Then
            sql.AppendLine("            case when packing_name is null then DD.seikyuu_bikou else ")
            sql.AppendLine("                   trim( ")
            sql.AppendLine("                       concat( coalesce( ddn.number,  '' ), '\n', ")
            sql.AppendLine("                               coalesce( ddn.number2, '' ), '\n', ")
            sql.AppendLine("                               coalesce( mp.packing_name, '' ), 'x', coalesce( ddkp.packing_count, '1' ), '\n', ")
            sql.AppendLine("                               coalesce( DD.seikyuu_bikou, '' ) ")
            sql.AppendLine("                       ) ")
            sql.AppendLine("                   ) end as seikyuu_bikou ")
        Else
            sql.AppendLine("            DD.seikyuu_bikou ")
        End If

        sql.AppendLine("        -- 伝票 ")
        ' Only the requested slip is read, and only when parent_id is 0 or less and sakujo_flg is
        ' 0; any other slip produces an empty table.
        sql.AppendLine("        from  (select * from d_denpyou where id = @denpyou_id and parent_id <= 0 and sakujo_flg = 0) as DD ")
        sql.AppendLine()
        sql.AppendLine("        -- 伝票顧客(荷受先) ")
        ' Inner joins here and on order_no 19 mean a slip lacking either customer row returns no
        ' rows at all.
        sql.AppendLine("        inner join d_denpyou_kokyaku as DDK0 ")
        sql.AppendLine("                on DD.id = DDK0.denpyou_id ")
        sql.AppendLine("                and DDK0.order_no = 0 ")
        sql.AppendLine()
        sql.AppendLine("        -- 伝票顧客(請求先) ")
        ' Left joins keep the slip when the billing (-9999) or requester (-1) customer is absent.
        ' In that case account_code and account_name come back NULL and empty respectively.
        sql.AppendLine("        left join d_denpyou_kokyaku as DDKA ")
        sql.AppendLine("                on  DD.id = DDKA.denpyou_id and DDKA.order_no = -9999 ")
        sql.AppendLine()
        sql.AppendLine("        -- 伝票顧客(依頼主) ")
        sql.AppendLine("        left join d_denpyou_kokyaku as DDKC ")
        sql.AppendLine("                on DD.id = DDKC.denpyou_id and DDKC.order_no = -1 ")
        sql.AppendLine()
        sql.AppendLine("        -- 伝票顧客(荷届先) ")
        sql.AppendLine("        inner join d_denpyou_kokyaku as DDK19 ")
        sql.AppendLine("                on DD.id = DDK19.denpyou_id and DDK19.order_no = 19 ")
        sql.AppendLine()

        ' These joins are added only under the flag because only the flag's note expression
        ' references ddn, ddkp and mp.
        If SystemInfo.IsQuaveto Then
            sql.AppendLine("        -- 車番")
            sql.AppendLine("        left join d_denpyou_number as ddn ")
            sql.AppendLine("		         on DD.id = ddn.denpyou_id ")
            sql.AppendLine("        -- 荷物(荷届先)")
            sql.AppendLine("        left join d_denpyou_kokyaku_packing as ddkp ")
            sql.AppendLine("                on DD.id = ddkp.denpyou_id and ddkp.order_no = 19 ")
            sql.AppendLine("        left join m_packing as mp ")
            sql.AppendLine("                on mp.packing_id = ddkp.packing_id ")
            sql.AppendLine()
        End If

        ' The union gives each charge line an order_no that fixes display order. The base charge
        ' uses -2, taxable add-ons use their own id, normal charges use item order plus 100, and
        ' non-taxable add-ons use their id plus 10000. This puts the base charge first and
        ' non-taxable add-ons last.
        sql.AppendLine("         left join  ")
        sql.AppendLine("         -- 付加料金の詳細も請求明細に表示できるよう、サブクエリを UNION で結合する ")
        sql.AppendLine("            (    -- 基本料金(課税) ")
        sql.AppendLine("	                -- 伝票料金(基本料金) 2023/9/13 基本料金が付加料金の下に表示されるのを抑止した ")
        sql.AppendLine("	                select ")
        sql.AppendLine("	            	    DDR.denpyou_id, ")
        sql.AppendLine("	            	    DDR.ryoukin_kubun_id, ")
        sql.AppendLine("	            	    '基本料金' as price_name, ")
        sql.AppendLine("	            	    -2 as order_no, ")
        ' A zero or NULL unit_size shows as an empty quantity rather than "0".
        sql.AppendLine("	            	    if( DDR.unit_size, format( DDR.unit_size, 0 ), '') as price_count, ")
        sql.AppendLine("	            	    coalesce(DDR.price, 0) as price ")
        sql.AppendLine("	                from d_denpyou_ryoukin as DDR ")
        sql.AppendLine("	            	    -- 2013/12/18 合計0円伝票が表示されないよう追加した ")
        sql.AppendLine("	            	    inner join d_denpyou_ryoukin as ddr49 ")
        ' The base charge appears only when the slip's total row (kubun 49) is nonzero, so a slip
        ' totalling zero shows no base line.
        sql.AppendLine("	            		    on DDR.denpyou_id = @denpyou_id and DDR.denpyou_id = ddr49.denpyou_id and ddr49.ryoukin_kubun_id = 49 and ddr49.price != 0 ")
        sql.AppendLine("	            	where ")
        sql.AppendLine("                       DDR.ryoukin_kubun_id = 1 and DDR.price != 0 ")
        sql.AppendLine()
        sql.AppendLine("            union all ")
        sql.AppendLine("                   -- 付加料金(課税) ")
        sql.AppendLine("                   select ")
        sql.AppendLine("                       ddf.denpyou_id, ")
        sql.AppendLine("                       ddf.fuka_ryoukin_kubun_id as ryoukin_kubun_id, ")
        sql.AppendLine("                       ddf.ryoukin_shubetsu_mei as price_name, ")
        ' Add-on lines have no item entry, so their own fuka id orders them among themselves.
        sql.AppendLine("                       ddf.denpyou_ryoukin_fuka_id as order_no, ")
        sql.AppendLine("                       coalesce(format(ddf.suuryou, 0), '') as price_count, ")
        sql.AppendLine("                       ddf.kingaku as price ")
        sql.AppendLine("                   from d_denpyou_ryoukin_fuka as ddf ")
        sql.AppendLine("                   where ddf.denpyou_id = @denpyou_id and ddf.fuka_ryoukin_kubun_id = 1 and ddf.kingaku != 0 ")
        sql.AppendLine()
        sql.AppendLine("            union all ")
        sql.AppendLine("                -- 伝票料金(通常料金) ")
        sql.AppendLine("                select ")
        sql.AppendLine("                    DDR.denpyou_id, ")
        sql.AppendLine("                    DDR.ryoukin_kubun_id, ")
        sql.AppendLine("                    i.value as price_name, ")
        sql.AppendLine("                    i.order_no + 100 as order_no, ")
        sql.AppendLine("                    if( DDR.unit_size, format( DDR.unit_size, 0 ), '') as price_count, ")
        sql.AppendLine("                    coalesce(DDR.price, 0) as price ")
        sql.AppendLine("                from d_denpyou_ryoukin as DDR ")
        ' Item id 14 supplies the display name and order of each normal charge kubun. A kubun with
        ' no item 14 entry is dropped from the list.
        sql.AppendLine("                        inner join item as i on DDR.denpyou_id = @denpyou_id and i.id = 14 and DDR.ryoukin_kubun_id = i.sub_id  ")
        sql.AppendLine("                        -- 2013/12/18 合計0円伝票が表示されないよう追加した ")
        sql.AppendLine("                        inner join d_denpyou_ryoukin as ddr49 on DDR.denpyou_id = ddr49.denpyou_id and ddr49.ryoukin_kubun_id = 49 and ddr49.price != 0 ")
        sql.AppendLine("                where  ")
        sql.AppendLine("                    -- [19]売上小計(非課税)・[29]立替小計(非課税)・[41]消費税・[49]合計金額 （および付加料金）以外 ")
        ' The base charge (1) is excluded here because the first branch already emits it. The
        ' subtotal, tax and total kubuns named in the comment are also kept off the detail lines.
        sql.AppendLine("                    DDR.ryoukin_kubun_id < 49 and DDR.ryoukin_kubun_id not in (1, 9, 19, 25, 29, 41, 49) and DDR.price != 0 ")
        sql.AppendLine()
        sql.AppendLine("            union all ")
        sql.AppendLine("                -- 付加料金(非課税) ")
        sql.AppendLine("                select ")
        sql.AppendLine("                    ddf.denpyou_id, ")
        sql.AppendLine("                    ddf.fuka_ryoukin_kubun_id as ryoukin_kubun_id, ")
        sql.AppendLine("                    ddf.ryoukin_shubetsu_mei as price_name, ")
        ' The +10000 offset keeps non-taxable add-ons after every other line, provided item order
        ' numbers stay below 9900.
        sql.AppendLine("                    ddf.denpyou_ryoukin_fuka_id + 10000 as order_no, ")
        sql.AppendLine("                    coalesce(format(ddf.suuryou, 0), '') as price_count, ")
        sql.AppendLine("                    ddf.kingaku as price ")
        sql.AppendLine("                from d_denpyou_ryoukin_fuka as ddf ")
        sql.AppendLine("                where ddf.denpyou_id = @denpyou_id and ddf.fuka_ryoukin_kubun_id = 2 and ddf.kingaku != 0 ")
        sql.AppendLine()
        sql.AppendLine("            ) as DDR ")
        sql.AppendLine("                on DD.id = DDR.denpyou_id  ")
        sql.AppendLine()
        sql.AppendLine("        ) as WK ")
        sql.AppendLine()
        sql.AppendLine("    -- 料金基本マスタ(重複データ除く) ")
        ' DISTINCT keeps a pattern repeated with the same name in m_ryoukin_kihon from multiplying
        ' the charge lines before aggregation.
        sql.AppendLine("    left join (select distinct pattern_id, pattern_name from m_ryoukin_kihon) as MRK ")
        sql.AppendLine("        on WK.pattern_id = MRK.pattern_id ")
        sql.AppendLine("    -- アイテム(伝票種別ID) ")
        sql.AppendLine("    left join item as IM4 ")
        sql.AppendLine("        on IM4.id = 4 and WK.denpyou_shubetsu_id = IM4.sub_id ")
        sql.AppendLine("    -- 定期便 ")
        sql.AppendLine("    left join b_teikibin BT ")
        sql.AppendLine("        on BT.id = WK.teikibin_id ")
        ' Collapses the charge lines to one row per billing account and slip. ORDER BY NULL skips
        ' the implicit sort, since ordering is done in Create.
        sql.AppendLine("    group by WK.account_code, WK.denpyou_id order by null")
        sql.AppendLine("    ) as WK ")
        sql.AppendLine()
        sql.AppendLine("inner join d_denpyou_kokyaku as ddk ")
        ' Excludes the billing (-9999) and requester (-1) rows, so kokyaku_mei lists consignee,
        ' delivery and any other positive-order customers.
        sql.AppendLine("        on ddk.denpyou_id = WK.denpyou_id and ddk.order_no > -1 ")
        sql.AppendLine("group by ")
        sql.AppendLine("        WK.account_code, WK.denpyou_id ")

        ' The single @denpyou_id parameter is bound at every place it appears in the SQL text.
        Using command As New MySqlCommand(sql.ToString())
            command.Parameters.AddWithValue("@denpyou_id", orderId)

            ' The facade is disposed right after filling the table, while the returned DataTable
            ' stays usable.
            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                table = db.GetDataTable(command)
            End Using
        End Using

        Return table
    End Function

    '2016/06/29 請求チェック画面で続き番号をサポートしたのでそれに対応する必要が生じた
    Private Shared Function GetOrders_Ex(orderId As Integer) As DataTable

        ' Returns the same columns as GetOrders for one slip, with three differences. The slip's
        ' customer joins are all left joins, the zero-total check uses EXISTS subqueries, and the
        ' grouped levels list their non-aggregated columns explicitly. The caller must dispose the
        ' returned table.
        Dim table As DataTable = Nothing
        Dim sql As New StringBuilder

        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())

        sql.AppendLine("select ")
        sql.AppendLine("    -- 顧客を group_concat で結合するため、クエリをサブクエリ化 ")
        sql.AppendLine("    WK.account_code, ")
        sql.AppendLine("    WK.account_name, ")
        sql.AppendLine("    WK.denpyou_id, ")
        sql.AppendLine("    WK.denpyou_code, ")
        sql.AppendLine("    WK.denpyou_code_pattern, ")
        sql.AppendLine("    WK.denpyou_shubetsu_id, ")
        sql.AppendLine("    WK.account_date, ")
        sql.AppendLine("    WK.service_date, ")
        sql.AppendLine("    WK.client_customer_name, ")
        sql.AppendLine("    WK.receipt_address, ")
        sql.AppendLine("    WK.deliver_address, ")
        sql.AppendLine("    WK.receipt, ")
        sql.AppendLine("    WK.deliver, ")
        sql.AppendLine("    WK.ryoukin_count, ")
        sql.AppendLine("    WK.ryoukin_kubun_id, ")
        sql.AppendLine("    WK.ryoukin_kubun, ")
        sql.AppendLine("    WK.distance, ")
        sql.AppendLine("    WK.prices, ")
        sql.AppendLine("    WK.sales, ")
        sql.AppendLine("    WK.advance, ")
        sql.AppendLine("    WK.discount, ")
        sql.AppendLine("    WK.tax, ")
        sql.AppendLine("    WK.seikyuu_bikou, ")
        sql.AppendLine("    group_concat( trim( both '\r\n' from ")
        sql.AppendLine("    concat( ")
        sql.AppendLine("        trim( concat( coalesce(ddk.kokyaku_mei, ''), ' ', coalesce(ddk.shiten_mei, ''), ' ', coalesce(ddk.busho_mei, '') ) ), ")
        sql.AppendLine("            '\r\n', ")
        ' Each customer block is built the same way as in GetOrders: name line, CRLF, then
        ' address2 and address3 joined by a space.
        sql.AppendLine("            trim( concat( coalesce(ddk.juusho2, ''), ' ', coalesce(ddk.juusho3, '') ) ) ")
        sql.AppendLine("            ) ")
        sql.AppendLine("        ) ")
        sql.AppendLine("        order by ddk.order_no ASC SEPARATOR '\r\n') as kokyaku_mei, ")
        sql.AppendLine("    count(ddk.order_no) as kokyaku_count ")
        sql.AppendLine("from  ")
        sql.AppendLine("	(SELECT ")
        sql.AppendLine("		WK.account_code, ")
        sql.AppendLine("		COALESCE(WK.kokyaku_mei, '') AS account_name, ")
        sql.AppendLine("		WK.denpyou_id, ")
        sql.AppendLine("		WK.denpyou_code, ")
        sql.AppendLine("		WK.denpyou_shubetsu_id, ")
        sql.AppendLine("		WK.account_date, ")
        sql.AppendLine("		DATE_FORMAT(WK.account_date, '%m/%d') AS service_date, ")
        sql.AppendLine("		CONCAT( ")
        sql.AppendLine("			WK.denpyou_code, '\r\n', ")
        sql.AppendLine("			COALESCE(BT.title, IM4.value), ")
        sql.AppendLine("			CASE WHEN WK.denpyou_shubetsu_id = 210 THEN '' ")
        sql.AppendLine("				ELSE CASE ")
        sql.AppendLine("					WHEN COALESCE(BT.title, '') = '' ")
        sql.AppendLine("							THEN CONCAT('(', COALESCE(MRK.pattern_name, ''), ')') ")
        sql.AppendLine("					ELSE CONCAT('(', COALESCE(IM4.value, ''), ')') ")
        sql.AppendLine("				END ")
        sql.AppendLine("			END ")
        sql.AppendLine("		) AS denpyou_code_pattern, ")
        sql.AppendLine("		WK.client_customer_name, ")
        sql.AppendLine("		WK.receipt_address, ")
        sql.AppendLine("		WK.deliver_address, ")
        sql.AppendLine("		CONCAT(WK.receipt_name, '\r\n', WK.receipt_address) AS receipt, ")
        sql.AppendLine("		CONCAT(WK.deliver_name, '\r\n', WK.deliver_address) AS deliver, ")
        sql.AppendLine("		COUNT(WK.ryoukin_kubun_id) AS ryoukin_count, ")
        sql.AppendLine("		GROUP_CONCAT(FORMAT(WK.ryoukin_kubun_id, 0) ")
        sql.AppendLine("				ORDER BY WK.order_no ASC SEPARATOR '\r\n') AS ryoukin_kubun_id, ")
        sql.AppendLine("		GROUP_CONCAT( ")
        sql.AppendLine("				COALESCE( ")
        sql.AppendLine("						CASE ")
        sql.AppendLine("								WHEN BT.teikibin_shubetu_id IN (110, 111) ")
        sql.AppendLine("										THEN REPLACE(WK.price_name, '常駐便', '定期便') ")
        sql.AppendLine("								ELSE WK.price_name ")
        sql.AppendLine("						END, ")
        sql.AppendLine("				'') ")
        sql.AppendLine("				ORDER BY WK.order_no ASC SEPARATOR '\r\n' ")
        sql.AppendLine("		) AS ryoukin_kubun, ")
        sql.AppendLine("		GROUP_CONCAT(WK.price_count ORDER BY WK.order_no ASC SEPARATOR '\r\n') AS distance, ")
        sql.AppendLine("		GROUP_CONCAT(CONCAT('\\', FORMAT(WK.price, 0)) ORDER BY WK.order_no ASC SEPARATOR '\r\n') AS prices, ")
        sql.AppendLine("		SUM(CASE WHEN WK.ryoukin_kubun_id < 19 OR WK.ryoukin_kubun_id = 40 THEN WK.price ELSE 0 END) AS sales, ")
        sql.AppendLine("		SUM(CASE WHEN WK.ryoukin_kubun_id = 41 THEN WK.price ELSE 0 END) AS tax, ")
        sql.AppendLine("		SUM(CASE WHEN WK.ryoukin_kubun_id BETWEEN 21 AND 28 THEN WK.price ELSE 0 END) AS advance, ")
        sql.AppendLine("		SUM(CASE WHEN WK.ryoukin_kubun_id = 42 THEN WK.price ELSE 0 END) AS discount, ")
        sql.AppendLine("		WK.seikyuu_bikou ")
        sql.AppendLine(" ")
        ' One row per charge line of the slip. The slip filter sits in the WHERE clause, not in a
        ' derived table.
        sql.AppendLine("	FROM (SELECT ")
        sql.AppendLine("		DD.id AS denpyou_id, ")
        sql.AppendLine("		DD.denpyou_code, ")
        sql.AppendLine("		DD.denpyou_shubetsu_id, ")
        sql.AppendLine("		DD.pattern_id, ")
        sql.AppendLine("		DD.teikibin_id, ")
        sql.AppendLine("		DATE(DD.account_date) AS account_date, ")
        sql.AppendLine("		DDKA.kokyaku_code AS account_code, ")
        sql.AppendLine("		DDKA.kokyaku_mei AS kokyaku_mei, ")
        sql.AppendLine("		CONCAT(DDKC.kokyaku_mei, '様') AS client_customer_name, ")
        sql.AppendLine("		CASE WHEN DD.denpyou_shubetsu_id = 210 THEN '' ELSE CONCAT(COALESCE(DDK0.kokyaku_mei, ''), ' ', COALESCE(DDK0.shiten_mei, ''), ' ', COALESCE(DDK0.busho_mei, '')) END AS receipt_name, ")
        sql.AppendLine("		CASE WHEN DD.denpyou_shubetsu_id = 210 THEN '' ELSE CONCAT(COALESCE(DDK0.juusho2, ''), COALESCE(DDK0.juusho3, '')) END AS receipt_address, ")
        sql.AppendLine("		CASE WHEN DD.denpyou_shubetsu_id = 210 THEN '' ELSE CONCAT(COALESCE(DDK19.kokyaku_mei, ''), ' ', COALESCE(DDK19.shiten_mei, ''), ' ', COALESCE(DDK19.busho_mei, '')) END AS deliver_name, ")
        sql.AppendLine("		CASE WHEN DD.denpyou_shubetsu_id = 210 THEN '' ELSE CONCAT(COALESCE(DDK19.juusho2, ''), COALESCE(DDK19.juusho3, '')) END AS deliver_address, ")
        sql.AppendLine("		DR.ryoukin_kubun_id, ")
        sql.AppendLine("		DR.price_count, ")
        sql.AppendLine("		DR.price, ")
        sql.AppendLine("		DR.price_name, ")
        sql.AppendLine("		DR.order_no, ")

        If SystemInfo.IsQuaveto Then
            sql.AppendLine("            case when packing_name is null then DD.seikyuu_bikou else ")
            sql.AppendLine("                   trim( ")
            sql.AppendLine("                       concat( coalesce( ddn.number,  '' ), '\n', ")
            sql.AppendLine("                               coalesce( ddn.number2, '' ), '\n', ")
            sql.AppendLine("                               coalesce( mp.packing_name, '' ), 'x', coalesce( ddkp.packing_count, '1' ), '\n', ")
            sql.AppendLine("                               coalesce( DD.seikyuu_bikou, '' ) ")
            sql.AppendLine("                       ) ")
            sql.AppendLine("                   ) end as seikyuu_bikou ")
        Else
            sql.AppendLine("            DD.seikyuu_bikou ")
        End If

        ' With every customer join a left join, a missing consignee or delivery row leaves those
        ' names and addresses as single spaces or empty strings rather than dropping the slip.
        sql.AppendLine("	FROM d_denpyou AS DD ")
        sql.AppendLine("		LEFT JOIN d_denpyou_kokyaku AS DDKA ON DD.id = DDKA.denpyou_id AND DDKA.order_no = -9999 ")
        sql.AppendLine("		LEFT JOIN d_denpyou_kokyaku AS DDKC ON DD.id = DDKC.denpyou_id AND DDKC.order_no = -1 ")
        sql.AppendLine("		LEFT JOIN d_denpyou_kokyaku AS DDK0 ON DD.id = DDK0.denpyou_id AND DDK0.order_no = 0 ")
        sql.AppendLine("		LEFT JOIN d_denpyou_kokyaku AS DDK19 ON DD.id = DDK19.denpyou_id AND DDK19.order_no = 19 ")

        If SystemInfo.IsQuaveto Then
            sql.AppendLine("        -- 車番")
            sql.AppendLine("        left join d_denpyou_number as ddn ")
            sql.AppendLine("		         on DD.id = ddn.denpyou_id ")
            sql.AppendLine("        -- 荷物(荷届先)")
            sql.AppendLine("        left join d_denpyou_kokyaku_packing as ddkp ")
            sql.AppendLine("                on DD.id = ddkp.denpyou_id and ddkp.order_no = 19 ")
            sql.AppendLine("        left join m_packing as mp ")
            sql.AppendLine("                on mp.packing_id = ddkp.packing_id ")
            sql.AppendLine()
        End If

        ' The union's column names come from the first branch. The base-charge branch hard-codes
        ' ryoukin_kubun_id 1, which matches its own filter.
        sql.AppendLine("		LEFT JOIN ( ")
        sql.AppendLine("				SELECT ")
        sql.AppendLine("						denpyou_id, 1 AS ryoukin_kubun_id, '基本料金' AS price_name, -2 AS order_no, ")
        sql.AppendLine("						IF(unit_size, FORMAT(unit_size, 0), '') AS price_count, COALESCE(price, 0) AS price ")
        sql.AppendLine("				FROM d_denpyou_ryoukin ")
        sql.AppendLine("				WHERE denpyou_id = @denpyou_id AND ryoukin_kubun_id = 1 AND price != 0 ")
        ' The base and normal-charge branches appear only when the slip's total row (kubun 49) is
        ' nonzero. The add-on branches have no such check.
        sql.AppendLine("					AND EXISTS ( ")
        sql.AppendLine("						SELECT 1 FROM d_denpyou_ryoukin WHERE denpyou_id = @denpyou_id AND ryoukin_kubun_id = 49 AND price != 0 ")
        sql.AppendLine("					) ")
        sql.AppendLine("				UNION ALL ")
        sql.AppendLine("				SELECT ")
        sql.AppendLine("						denpyou_id, fuka_ryoukin_kubun_id, ryoukin_shubetsu_mei, denpyou_ryoukin_fuka_id, ")
        sql.AppendLine("						COALESCE(FORMAT(suuryou, 0), ''), kingaku ")
        sql.AppendLine("				FROM d_denpyou_ryoukin_fuka ")
        sql.AppendLine("				WHERE denpyou_id = @denpyou_id AND fuka_ryoukin_kubun_id = 1 AND kingaku != 0 ")
        sql.AppendLine("				UNION ALL ")
        sql.AppendLine("				SELECT ")
        sql.AppendLine("						DDR.denpyou_id, DDR.ryoukin_kubun_id, i.value, i.order_no + 100, ")
        sql.AppendLine("						IF(unit_size, FORMAT(unit_size, 0), ''), COALESCE(DDR.price, 0) ")
        sql.AppendLine("				FROM d_denpyou_ryoukin DDR ")
        sql.AppendLine("				INNER JOIN item i ON DDR.denpyou_id = @denpyou_id AND i.id = 14 AND DDR.ryoukin_kubun_id = i.sub_id ")
        sql.AppendLine("				WHERE DDR.ryoukin_kubun_id < 49 AND DDR.ryoukin_kubun_id NOT IN (1, 9, 19, 25, 29, 41, 49) AND DDR.price != 0 ")
        sql.AppendLine("					AND EXISTS ( ")
        sql.AppendLine("						SELECT 1 FROM d_denpyou_ryoukin WHERE denpyou_id = @denpyou_id AND ryoukin_kubun_id = 49 AND price != 0 ")
        sql.AppendLine("					) ")
        sql.AppendLine("				UNION ALL ")
        sql.AppendLine("				SELECT ")
        sql.AppendLine("						denpyou_id, fuka_ryoukin_kubun_id, ryoukin_shubetsu_mei, denpyou_ryoukin_fuka_id + 10000, ")
        sql.AppendLine("						COALESCE(FORMAT(suuryou, 0), ''), kingaku ")
        sql.AppendLine("				FROM d_denpyou_ryoukin_fuka ")
        sql.AppendLine("				WHERE denpyou_id = @denpyou_id AND fuka_ryoukin_kubun_id = 2 AND kingaku != 0 ")
        sql.AppendLine("		) AS DR ON DD.id = DR.denpyou_id ")
        ' The same slip filter as GetOrders: parent_id of 0 or less and sakujo_flg of 0.
        sql.AppendLine("		WHERE DD.id = @denpyou_id AND DD.parent_id <= 0 AND DD.sakujo_flg = 0 ")
        sql.AppendLine("	) AS WK ")
        sql.AppendLine(" ")
        sql.AppendLine("	LEFT JOIN (SELECT DISTINCT pattern_id, pattern_name FROM m_ryoukin_kihon) AS MRK ON WK.pattern_id = MRK.pattern_id ")
        sql.AppendLine("	LEFT JOIN item AS IM4 ON IM4.id = 4 AND WK.denpyou_shubetsu_id = IM4.sub_id ")
        sql.AppendLine("	LEFT JOIN b_teikibin AS BT ON BT.id = WK.teikibin_id ")
        ' Groups by every non-aggregated column the select uses, including the joined title, item
        ' value, pattern name and service type. Each charge-line set thus collapses to one row per
        ' distinct combination.
        sql.AppendLine("	GROUP BY ")
        sql.AppendLine("		WK.account_code, ")
        sql.AppendLine("		WK.kokyaku_mei, ")
        sql.AppendLine("		WK.denpyou_id, ")
        sql.AppendLine("		WK.denpyou_code, ")
        sql.AppendLine("		WK.denpyou_shubetsu_id, ")
        sql.AppendLine("		WK.account_date, ")
        sql.AppendLine("		WK.client_customer_name, ")
        sql.AppendLine("		WK.receipt_name, ")
        sql.AppendLine("		WK.receipt_address, ")
        sql.AppendLine("		WK.deliver_name, ")
        sql.AppendLine("		WK.deliver_address, ")
        sql.AppendLine("		WK.seikyuu_bikou, ")
        sql.AppendLine("		BT.title, ")
        sql.AppendLine("		IM4.value, ")
        sql.AppendLine("		MRK.pattern_name, ")
        sql.AppendLine("		BT.teikibin_shubetu_id ")
        sql.AppendLine("	ORDER BY NULL) as WK ")
        sql.AppendLine(" ")
        ' Joins every customer row with order_no 0 or more to build kokyaku_mei and kokyaku_count,
        ' as the GetOrders outer level does.
        sql.AppendLine("inner join d_denpyou_kokyaku as ddk ")
        sql.AppendLine("        on ddk.denpyou_id = WK.denpyou_id and ddk.order_no > -1 ")
        sql.AppendLine("group by ")
        ' Groups the outer level by the carried-over columns, so each inner row gets one joined
        ' customer block.
        sql.AppendLine("	WK.account_name, WK.account_code, WK.denpyou_id, WK.denpyou_code_pattern, WK.client_customer_name, ")
        sql.AppendLine("	WK.receipt_address, WK.deliver_address, WK.receipt, WK.deliver, WK.ryoukin_count, WK.ryoukin_kubun_id, ")
        sql.AppendLine("	WK.ryoukin_kubun, WK.distance, WK.prices, WK.sales, WK.advance, WK.discount, WK.tax ")

        ' The command binds @denpyou_id at every occurrence. It runs through a facade that is
        ' disposed once the table is filled.
        Using command As New MySqlCommand(sql.ToString())
            command.Parameters.AddWithValue("@denpyou_id", orderId)

            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                table = db.GetDataTable(command)
            End Using
        End Using

        Return table
    End Function

End Class
