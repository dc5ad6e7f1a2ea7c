' Queries of the dispatch screens.
Imports System.Text
Imports MySql.Data.MySqlClient

''' <summary>
''' 配車画面のクエリです。
''' </summary>
Public NotInheritable Class DeliverySelector

    ''' <summary>
    ''' The constructor is private because the class only has shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' 配車画面の配送者一覧 (退職・削除したドライバーを除く、ドライバーコード順)。列は rider_id, rider_code, rider_mei,
    ''' group_name (ドライバーグループ名), standby_locate (待機場所), memo, spot_count と charter_count
    ''' (配送が終わっていないスポット・常駐の伝票の数) です。
    ''' </summary>
    Public Shared Function GetDriverListEx() As MySqlCommand
        Dim sql As New StringBuilder()
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("select ")
        sql.AppendLine("    mr.id as rider_id, ")
        sql.AppendLine("    coalesce(mr.rider_code, '') as rider_code, ")
        sql.AppendLine("    coalesce(mr.rider_mei, '') as rider_mei, ")
        sql.AppendLine("    coalesce(mdg.group_mei, '') as group_name, ")
        sql.AppendLine("    coalesce(dr.place, '') as standby_locate, ")
        sql.AppendLine("    coalesce(dr.memo, '') as memo, ")
        ' A slip counts for a driver when any d_denpyou_rider row links the two, whatever
        ' rider_order_no that row has.
        sql.AppendLine("    (select count(*) from d_denpyou_rider ddr inner join d_denpyou dd on dd.id = ddr.denpyou_id ")
        ' Deleted slips are left out. Only statuses strictly below @finished count, so a finished
        ' slip is not counted.
        sql.AppendLine("     where ddr.rider_id = mr.id and dd.sakujo_flg = 0 and dd.denpyou_status < @finished ")
        sql.AppendLine("       and dd.denpyou_shubetsu_id = @spot) as spot_count, ")
        sql.AppendLine("    (select count(*) from d_denpyou_rider ddr inner join d_denpyou dd on dd.id = ddr.denpyou_id ")
        sql.AppendLine("     where ddr.rider_id = mr.id and dd.sakujo_flg = 0 and dd.denpyou_status < @finished ")
        ' The charter count covers two slip types, the charter one and the monthly charter one.
        sql.AppendLine("       and dd.denpyou_shubetsu_id in (@charter, @charter_monthly)) as charter_count ")
        sql.AppendLine("from m_rider mr ")
        sql.AppendLine("    left join m_driver_group mdg on mdg.id = mr.group_id ")
        ' The left joins keep drivers who have no group or no d_rider row, and the coalesce calls
        ' turn their missing values into empty strings.
        sql.AppendLine("    left join d_rider dr on dr.rider_id = mr.id ")
        sql.AppendLine("where mr.sakujo_flg = 0 and mr.taishoku_flg = 0 ")
        sql.AppendLine("order by mr.rider_code; ")
        Dim command As New MySqlCommand(sql.ToString())
        ' Each parameter is the Integer value of an enum member, so the SQL compares plain
        ' numbers.
        command.Parameters.AddWithValue("@finished", CInt(Belmeren.Mivetia.Common.SlipStatus.Finished))
        command.Parameters.AddWithValue("@spot", CInt(SlipTypes.Spot))
        command.Parameters.AddWithValue("@charter", CInt(SlipTypes.Charter))
        command.Parameters.AddWithValue("@charter_monthly", CInt(SlipTypes.CharterMonthly))
        Return command
    End Function

End Class
