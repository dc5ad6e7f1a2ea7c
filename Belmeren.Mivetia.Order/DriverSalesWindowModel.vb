' Builds and runs a per-driver sales query over completed slips and turns each result row into a
' DriverSales object. SelectQuery composes a parameterized command that groups charge rows by
' slip. GetCollection runs that command on a fresh connection, copies the table into objects and
' clears it. Nothing is cached between calls, so each call reads the current database.
Imports System.Collections.ObjectModel
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.Database.ConnectionInfo
Imports Belmeren.Database.DbModule
Imports Belmeren.Tools.Utilities
Imports Livet

Public NotInheritable Class DriverSalesWindowModel
    Inherits NotificationObject

    ''' <summary>
    ''' Returns a command that has not been run. The driver id and both dates travel as parameters,
    ''' never as text inside the SQL.
    ''' </summary>
    Private Shared Function SelectQuery(driverId As Integer, beginDate As Date, endDate As Date) As MySqlCommand

        Dim sql = New StringBuilder()

        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())

        sql.AppendLine("select ")
        sql.AppendLine("	DD.id, ")
        ' Every column other than DD.id is wrapped in max() or group_concat(). This keeps the
        ' statement valid when grouped by slip id, and each slip yields one output row however
        ' many charge rows it has.
        sql.AppendLine("	max(DD.denpyou_code) as denpyou_code, ")
        sql.AppendLine("	max(DDK19.kanryou_date) as kanryou_date, ")
        ' Keeps only the first 11 characters of each customer name; coalesce gives an empty string
        ' when the name is null.
        sql.AppendLine("	coalesce( substring( max(MK0.kokyaku_mei),  1, 11), '' ) as receipt_name, ")
        sql.AppendLine("	coalesce( substring( max(MK19.kokyaku_mei), 1, 11), '' ) as deliver_name, ")
        ' Charge-type names are listed in order_no order, and their comma separators become
        ' carriage returns, so each type sits on its own line.
        sql.AppendLine("	replace(group_concat(NAME.value order by NAME.order_no ASC),',',char(13)) as charge_type, ")

        sql.AppendLine("	replace(convert( ")
        ' format() inserts thousands commas, so prices are joined with ";" and only then split
        ' into lines. For example, prices 1234.2 and 500 become "1,235" and "500" on two lines.
        ' They line up with the type lines because both lists use the same order_no ordering.
        sql.AppendLine("       group_concat(format(ceil(DDR.price), 0) order by NAME.order_no ASC SEPARATOR ';'),char),';',char(13) ")
        sql.AppendLine("	) as charge_price, ")
        sql.AppendLine("	ceil(sum(DDR.price)) as sales, ")
        ' Each amount comes from its own left-joined charge row, selected by a fixed category id.
        ' Ifnull yields 0 when the slip has no such row, so the CDec conversions in GetCollection
        ' never see null.
        sql.AppendLine("	ifnull( DDR_Nebiki.price,0) as customer_discount, ")
        sql.AppendLine("	ifnull( DDR_Zei.price,0) as tax, ")
        sql.AppendLine("	ifnull( DDR_Tatekae.price,0) as advance, ")
        sql.AppendLine("	ifnull( DDR_Nebiki2.price,0) as discount, ")
        sql.AppendLine("	ifnull( DDR_Goukei.price,0) as total, ")
        ' Gives 26 per joined row, with a floor of 26. One row gives 26; three rows give 78.
        sql.AppendLine("   if(count(*)<2, 26, count(*)*26) as rowsize ")
        sql.AppendLine("from d_denpyou DD ")
        sql.AppendLine("	inner join d_denpyou_ryoukin DDR ")
        ' Only charge rows with a category id of 18 or less feed the type list, the price list and
        ' the sales sum. The amounts read below use other category ids.
        sql.AppendLine("		on DD.id = DDR.denpyou_id and DDR.ryoukin_kubun_id <=18 and DD.sakujo_flg = 0 ")
        sql.AppendLine("	inner join item NAME ")
        sql.AppendLine("		on DDR.ryoukin_kubun_id = NAME.sub_id and NAME.id=14 ")
        sql.AppendLine("	inner join item SHIHARAI ")
        sql.AppendLine("		on DD.shiharai_houhou_id = SHIHARAI.sub_id ")
        sql.AppendLine("		and SHIHARAI.id = 17 ")
        sql.AppendLine("	left join d_denpyou_ryoukin DDR1 ")
        sql.AppendLine("		on DD.id = DDR1.denpyou_id and DDR1.ryoukin_kubun_id = 1 ")
        sql.AppendLine("-- 顧客情報 ")
        sql.AppendLine("	inner join d_denpyou_kokyaku DDK0 ")
        sql.AppendLine("		on DD.id = DDK0.denpyou_id and DDK0.order_no = 0 ")
        sql.AppendLine("	inner join m_kokyaku MK0 ")
        sql.AppendLine("		on DDK0.kokyaku_id = MK0.id ")
        sql.AppendLine("	inner join d_denpyou_kokyaku DDK19 ")
        sql.AppendLine("		on DD.id = DDK19.denpyou_id and DDK19.order_no = 19 ")
        sql.AppendLine("	inner join m_kokyaku MK19 ")
        sql.AppendLine("		on DDK19.kokyaku_id = MK19.id ")
        sql.AppendLine("-- 料金情報 ")
        sql.AppendLine("	left join d_denpyou_ryoukin DDR_Nebiki ")
        sql.AppendLine("		on DD.id = DDR_Nebiki.denpyou_id ")
        sql.AppendLine("		and DDR_Nebiki.ryoukin_kubun_id = 40 ")
        sql.AppendLine("	left join d_denpyou_ryoukin DDR_Zei ")
        sql.AppendLine("		on DD.id = DDR_Zei.denpyou_id ")
        sql.AppendLine("		and DDR_Zei.ryoukin_kubun_id = 41 ")
        sql.AppendLine("	left join d_denpyou_ryoukin DDR_Tatekae ")
        sql.AppendLine("		on DD.id = DDR_Tatekae.denpyou_id ")
        sql.AppendLine("		and DDR_Tatekae.ryoukin_kubun_id = 29 ")
        sql.AppendLine("	left join d_denpyou_ryoukin DDR_Nebiki2 ")
        sql.AppendLine("		on DD.id = DDR_Nebiki2.denpyou_id ")
        sql.AppendLine("		and DDR_Nebiki2.ryoukin_kubun_id = 42 ")
        sql.AppendLine("	left join d_denpyou_ryoukin DDR_Goukei ")
        sql.AppendLine("		on DD.id = DDR_Goukei.denpyou_id ")
        sql.AppendLine("		and DDR_Goukei.ryoukin_kubun_id = 49 ")

        sql.AppendLine("	left join d_denpyou_rider DDRider ")
        sql.AppendLine("		on DD.id = DDRider.denpyou_id ")
        sql.AppendLine("		and DDRider.rider_order_no = 1 ")
        sql.AppendLine("-- ドライバー ")
        sql.AppendLine("	left join m_rider MR on DDRider.rider_id = MR.id ")

        sql.AppendLine("	inner join m_kokyaku MK on DD.account_id = MK.id ")

        sql.AppendLine("where ")
        ' Filtering on the left-joined rider row keeps only slips whose first rider is this
        ' driver. Slips with no rider row drop out.
        sql.AppendLine("		DDRider.rider_id = @driver_id ")
        ' Both bounds are inclusive. Only the end date passes through DateEnd() before it is
        ' bound.
        sql.AppendLine("		and DDK19.kanryou_date >= @begin_date ")
        sql.AppendLine("		and DDK19.kanryou_date <= @end_date ")
        sql.AppendLine("		and DDK19.order_no = 19 ")
        sql.AppendLine("		and DD.denpyou_status = 60 ")
        sql.AppendLine("		and DD.denpyou_shubetsu_id < 200 ")

        sql.AppendLine("group by DD.id ")
        sql.AppendLine("order by kanryou_date, denpyou_code ")

        Dim com = New MySqlCommand(sql.ToString())
        com.Parameters.AddWithValue("@driver_id", driverId)
        com.Parameters.AddWithValue("@begin_date", beginDate)
        com.Parameters.AddWithValue("@end_date", endDate.DateEnd())

        Return com

    End Function
    Public Overloads Shared Function GetCollection(driverId As Integer, beginDate As Date, endDate As Date) As ObservableCollection(Of DriverSales)
        Dim ret = New ObservableCollection(Of DriverSales)
        Dim dt As DataTable = Nothing
        Using db = MySqlFacade.Create(ConnectionString)

            ' The command from SelectQuery is handed straight to GetDataTable, and the connection
            ' closes before any rows are converted.
            dt = db.GetDataTable(SelectQuery(driverId, beginDate, endDate))

        End Using
        For Each dr As DataRow In dt?.Rows

            ' CDec relies on the ifnull and ceil results being numeric and non-null. FinishDate is
            ' read through ToDateTime.
            ret.Add(New DriverSales With {
                .OrderCode = dr("denpyou_code").ToString(),
                .FinishDate = dr.ToDateTime("kanryou_date"),
                .ReceiptName = dr("receipt_name").ToString(),
                .DeliverName = dr("deliver_name").ToString(),
                .PriceType = dr("charge_type").ToString(),
                .Sales = dr("charge_price").ToString(),
                .SalesPrice = CDec(dr("sales")),
                .CustomerDiscount = CDec(dr("customer_discount")),
                .Tax = CDec(dr("tax")),
                .Advance = CDec(dr("advance")),
                .Discount = CDec(dr("discount")),
                .Total = CDec(dr("total"))
            })

        Next

        ' Clears the table once its rows are copied into the returned objects.
        dt?.Reset()

        Return ret

    End Function
End Class
