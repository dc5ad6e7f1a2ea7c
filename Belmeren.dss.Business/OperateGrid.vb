Imports System.Text
Imports Belmeren.Database
Imports Belmeren.Tools.Controls2
Imports GrapeCity.Win.MultiRow
Imports MySql.Data.MySqlClient

''' <summary>
''' 配車画面の一覧の表示条件: 表示する日 (引取予定日) の範囲、伝票状態、配送種別 (料金パターン)。
''' </summary>
Public NotInheritable Class DeliveryCondition

    ''' <summary>表示する日の範囲 (開始日、終了日の翌日。終了日なしは以降すべて)</summary>
    Public Property Days As New List(Of Tuple(Of Date, Date?))

    ''' <summary>表示する伝票状態</summary>
    Public Property Statuses As New List(Of Integer)

    ''' <summary>表示する配送種別。空ならすべて</summary>
    Public Property PatternIds As New List(Of Integer)

End Class

''' <summary>
''' 配車画面の一覧を受け持つ部品の基本: 一覧に表を読み込み、並べ替えを覚えて読み込み直しても保ちます。
''' </summary>
Public MustInherit Class OperateGrid

    ''' <summary>
    ''' The caller's own list, held by reference and not copied: RememberSort rewrites it and Load
    ''' replays it, so a caller that passes the same list to a new instance keeps the user's sort
    ''' across instances.
    ''' </summary>
    Private ReadOnly _sortItems As List(Of SortItem)

    Protected Sub New(ByVal grid As ExGcMultiRow, ByVal sortItems As List(Of SortItem))
        Me.Grid = grid
        _sortItems = sortItems
    End Sub

    ''' <summary>受け持つ一覧</summary>
    Public ReadOnly Property Grid As ExGcMultiRow

    ''' <summary>読み込んだ表</summary>
    Public ReadOnly Property Table As DataTable
        Get
            ' Nothing before the first Load, or whenever the grid's data source is not a
            ' DataTable.
            Return TryCast(Grid.DataSource, DataTable)
        End Get
    End Property

    ''' <summary>選ばれている行の列の値。行が選ばれていなければ Nothing です。</summary>
    Public Function SelectedValue(ByVal cellName As String) As Object
        ' The result is Nothing both when no row is current and when the cell itself holds
        ' Nothing, so callers cannot tell the two apart from the value alone.
        Return If(Grid.CurrentRow Is Nothing, Nothing, Grid.CurrentRow.Cells(cellName).Value)
    End Function

    ''' <summary>一覧を読み込み直し、覚えている並べ替えをかけます。</summary>
    Public Sub Load(ByVal db As MySqlFacade)
        ' The subclass builds the whole query and its parameters anew on each call, so a changed
        ' Condition or filter property takes effect on the next Load. The new data source arrives
        ' in the query's order, and the remembered sort is applied after it.
        Grid.DataSource = db.GetDataTable(CreateCommand())
        ' Sorting raises the grid's Sorted, which may remember the sort again: go through a copy.
        For Each item In _sortItems.ToArray()
            ' Items are applied in list order. RememberSort keeps at most one item, so this is
            ' normally a single sort on the column the user last clicked.
            Grid.Sort(item.CellName, item.Order)
        Next
    End Sub

    ''' <summary>一覧の並べ替え (見出しのクリック) を覚えます。</summary>
    Public Sub RememberSort()
        ' Only the latest header sort is kept. An unsorted grid leaves the list empty, so the next
        ' Load shows rows in the query's order by.
        _sortItems.Clear()
        If Grid.SortOrder <> SortOrder.None Then
            _sortItems.Add(New SortItem(Grid.SortedCellName, Grid.SortOrder))
        End If
    End Sub

    ''' <summary>一覧を読むコマンド</summary>
    Protected MustOverride Function CreateCommand() As MySqlCommand

    ''' <summary>値の並びを in (@名前0, @名前1...) にしてパラメーターを加えます。空の並びは必ず偽の条件にします。</summary>
    Protected Shared Function InList(ByVal command As MySqlCommand, ByVal name As String, ByVal values As IEnumerable(Of Integer)) As String
        ' The sequence is materialized once, so the count, the parameter values and the
        ' placeholder names all come from the same items.
        Dim list = values.ToList()
        If list.Count = 0 Then
            ' In SQL "x in (null)" is never true, so the condition drops every row instead of
            ' giving the syntax error an empty "()" would cause.
            Return "(null)"
        End If
        For i = 0 To list.Count - 1
            ' For name "status" and values {10, 20}, this adds @status0 = 10 and @status1 = 20 and
            ' returns "(@status0, @status1)". Names depend only on name and index, so each call on
            ' one command needs its own name.
            command.Parameters.AddWithValue("@" & name & i, list(i))
        Next
        Return "(" & String.Join(", ", list.Select(Function(v, i) "@" & name & i)) & ")"
    End Function

End Class

''' <summary>
''' 伝票の一覧の共通部分: 条件の日の範囲・伝票状態・配送種別に合う、削除されていない伝票を読みます。
''' 日は荷受先の引取予定日時 (伝票顧客 order_no 0 の yotei_date) で見ます。
''' </summary>
Public MustInherit Class OperateGridDelivery
    Inherits OperateGrid

    Protected Sub New(ByVal grid As ExGcMultiRow, ByVal sortItems As List(Of SortItem))
        MyBase.New(grid, sortItems)
    End Sub

    ''' <summary>表示条件</summary>
    Public Property Condition As New DeliveryCondition

    ''' <summary>対象の伝票種別 ID</summary>
    Protected MustOverride ReadOnly Property SlipTypes As Integer()

    ''' <summary>伝票と共通の結合、表示条件の where 句を付けます。</summary>
    Protected Function AppendFromWhere(ByVal sql As StringBuilder, ByVal command As MySqlCommand, Optional ByVal join As String = "") As String
        ' Expects sql to already hold the select list; everything from here on is the shared from
        ' and where text.
        sql.AppendLine("from d_denpyou DD ")
        ' The extra join comes before the common ones, so a subclass's select list can use its
        ' alias (BT in the charter list). An empty join only adds a blank line.
        sql.AppendLine(join)
        ' DDK0 is the order_no 0 customer row, whose yotei_date drives the day filter; DDK19 is
        ' the order_no 19 row. Left joins keep slips that lack either row, with nulls in its
        ' columns.
        sql.AppendLine("left join d_denpyou_kokyaku DDK0 on DDK0.denpyou_id = DD.id and DDK0.order_no = 0 ")
        sql.AppendLine("left join d_denpyou_kokyaku DDK19 on DDK19.denpyou_id = DD.id and DDK19.order_no = 19 ")
        sql.AppendLine("left join m_kokyaku MK on MK.id = DD.client_id ")
        ' Both item joins look up display names by group id and sub_id. Subclasses wrap them in
        ' coalesce, so a missing entry shows as an empty string.
        sql.AppendLine("left join item ITM3 on ITM3.id = 3 and ITM3.sub_id = DD.denpyou_status ")
        sql.AppendLine("left join item ITM4 on ITM4.id = 4 and ITM4.sub_id = DD.denpyou_shubetsu_id ")
        ' Only the rider with rider_order_no 1 is joined, so slips with several riders are not
        ' repeated for their other ranks.
        sql.AppendLine("left join d_denpyou_rider DDR on DDR.denpyou_id = DD.id and DDR.rider_order_no = 1 ")
        sql.AppendLine("left join m_rider MR on MR.id = DDR.rider_id ")
        ' The distinct subquery collapses repeated pattern_id and pattern_name pairs of
        ' m_ryoukin_kihon, so they do not multiply the slip rows.
        sql.AppendLine("left join (select distinct pattern_id, pattern_name from m_ryoukin_kihon) MRK on MRK.pattern_id = DD.pattern_id ")
        sql.AppendLine("where DD.sakujo_flg = 0 ")
        ' Slip types come from the subclass, so each list reads only its own kinds of slip; an
        ' empty array would match nothing.
        sql.AppendLine("  and DD.denpyou_shubetsu_id in " & InList(command, "type", SlipTypes) & " ")
        ' An empty status list does not mean "all", unlike pattern IDs: InList turns it into a
        ' condition that matches no slip.
        sql.AppendLine("  and DD.denpyou_status in " & InList(command, "status", Condition.Statuses) & " ")
        ' With no pattern IDs the filter is left out entirely, which is what makes an empty list
        ' mean every pattern.
        If Condition.PatternIds.Count > 0 Then
            sql.AppendLine("  and DD.pattern_id in " & InList(command, "pattern", Condition.PatternIds) & " ")
        End If
        ' Each range i gets its own @day_begin{i} and @day_end{i} pair, with an exclusive end.
        ' Ranges (D, D+1) and (E, none) give "(yotei_date >= @day_begin0 and yotei_date <
        ' @day_end0) or yotei_date >= @day_begin1": all of day D plus everything from E on.
        Dim days As New List(Of String)
        For i = 0 To Condition.Days.Count - 1
            command.Parameters.AddWithValue("@day_begin" & i, Condition.Days(i).Item1)
            If Condition.Days(i).Item2.HasValue Then
                command.Parameters.AddWithValue("@day_end" & i, Condition.Days(i).Item2.Value)
                days.Add(String.Format("(DDK0.yotei_date >= @day_begin{0} and DDK0.yotei_date < @day_end{0})", i))
            Else
                days.Add(String.Format("DDK0.yotei_date >= @day_begin{0}", i))
            End If
        Next
        ' The ranges are or-ed inside one parenthesis, so they do not mix with the and-ed filters
        ' above. No ranges gives "false", which yields an empty list.
        sql.AppendLine("  and (" & If(days.Count = 0, "false", String.Join(" or ", days)) & ") ")
        ' The text ends with the where clause, so callers append their order by directly to the
        ' returned string.
        Return sql.ToString()
    End Function

End Class

''' <summary>常駐便 (定期便の常駐・月極) の伝票の一覧</summary>
Public NotInheritable Class OperateGridDeliverCharter
    Inherits OperateGridDelivery

    Public Sub New(ByVal grid As ExGcMultiRow, ByVal sortItems As List(Of SortItem))
        MyBase.New(grid, sortItems)
    End Sub

    ''' <summary>
    ''' OperateGridDriver counts these same two type IDs as charter_count, so this list and that
    ''' count cover the same slips.
    ''' </summary>
    Protected Overrides ReadOnly Property SlipTypes As Integer()
        Get
            Return {120, 121}
        End Get
    End Property

    ''' <summary>
    ''' A new command is made per call because AppendFromWhere adds its parameters to it.
    ''' </summary>
    Protected Overrides Function CreateCommand() As MySqlCommand
        Dim command As New MySqlCommand()
        Dim sql As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sql, Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("select DD.id as denpyou_id, DD.denpyou_code, DD.denpyou_status, coalesce(ITM3.value, '') as denpyou_status_name, ")
        sql.AppendLine("  DD.denpyou_shubetsu_id, coalesce(ITM4.value, '') as denpyou_shubetsu_name, DD.pattern_id, DD.touroku_date, ")
        sql.AppendLine("  coalesce(MK.kokyaku_mei, '') as client_name, DDK0.yotei_date as begin_date, DDK19.yotei_date as end_date, ")
        sql.AppendLine("  concat(coalesce(DDK0.juusho2, ''), coalesce(DDK0.juusho3, '')) as address, coalesce(DD.denpyou_bikou, '') as bikou, ")
        ' Rider columns fall back to 0 and an empty name when there is no rank-1 rider or no
        ' linked b_teikibin row. rider_id_nominate depends on the extra join passed below, and
        ' now_datetime carries the database server's clock.
        sql.AppendLine("  coalesce(DDR.rider_id, 0) as rider_id, coalesce(BT.rider_id, 0) as rider_id_nominate, coalesce(MR.rider_mei, '') as rider_name, now() as now_datetime ")
        sql.AppendLine("  , DD.update_date ")
        ' The b_teikibin join reaches AppendFromWhere as the extra join. Rows are ordered by the
        ' order_no 0 date, then slip code, and Load may re-sort on top of that.
        command.CommandText = AppendFromWhere(sql, command, "left join b_teikibin BT on BT.id = DD.teikibin_id ") & "order by DDK0.yotei_date, DD.denpyou_code"
        Return command
    End Function

End Class

''' <summary>スポットの伝票の一覧</summary>
Public NotInheritable Class OperateGridDeliverSpot
    Inherits OperateGridDelivery

    Public Sub New(ByVal grid As ExGcMultiRow, ByVal sortItems As List(Of SortItem))
        MyBase.New(grid, sortItems)
    End Sub

    Protected Overrides ReadOnly Property SlipTypes As Integer()
        Get
            ' With only this type ID, slips of types 120 and 121 never appear in this list.
            Return {100}
        End Get
    End Property

    Protected Overrides Function CreateCommand() As MySqlCommand
        Dim command As New MySqlCommand()
        Dim sql As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sql, Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("select DD.id as denpyou_id, DD.denpyou_code, DD.denpyou_status, coalesce(ITM3.value, '') as denpyou_status_name, ")
        ' pattern_name comes from the distinct MRK subquery of the shared joins; a slip whose
        ' pattern is not there gets an empty name.
        sql.AppendLine("  DD.denpyou_shubetsu_id, DD.pattern_id, coalesce(MRK.pattern_name, '') as pattern_name, coalesce(MK.kokyaku_mei, '') as client_name, ")
        ' The order_no 0 row is shown as the receipt side and order_no 19 as the deliver side,
        ' each with its own name and date.
        sql.AppendLine("  coalesce(DDK0.kokyaku_mei, '') as receipt_name, DDK0.yotei_date as receipt_date, ")
        sql.AppendLine("  coalesce(DDK19.kokyaku_mei, '') as deliver_name, DDK19.yotei_date as deliver_date, ")
        sql.AppendLine("  coalesce(DDR.rider_id, 0) as rider_id, coalesce(MR.rider_mei, '') as rider_name, coalesce(DD.denpyou_bikou, '') as bikou, DD.update_date ")
        command.CommandText = AppendFromWhere(sql, command) & "order by DDK0.yotei_date, DD.denpyou_code"
        Return command
    End Function

End Class

''' <summary>
''' 配送者の一覧: 退職・削除されていない配送者を、専属 (常駐便) かどうかとグループで絞り、
''' 状態・待機場所・その日の担当件数と売上を並べます。
''' </summary>
Public NotInheritable Class OperateGridDriver
    Inherits OperateGrid

    Public Sub New(ByVal grid As ExGcMultiRow, ByVal sortItems As List(Of SortItem))
        MyBase.New(grid, sortItems)
    End Sub

    ''' <summary>専属 (常駐便) の配送者を出すか</summary>
    Public Property ShowCharter As Boolean = True

    ''' <summary>専属でない (スポット) 配送者を出すか</summary>
    Public Property ShowSpot As Boolean = True

    ''' <summary>絞り込むグループの ID。0 はすべて</summary>
    Public Property GroupId As Integer

    ''' <summary>担当件数を数える日</summary>
    Public Property Day As Date = Date.Today

    Protected Overrides Function CreateCommand() As MySqlCommand
        Dim command As New MySqlCommand()
        Dim sql As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sql, Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("select MR.id as rider_id, MR.rider_code, MR.rider_mei, MR.rider_mei_kana, coalesce(MR.cellular_mail, '') as cellular_mail, ")
        sql.AppendLine("  coalesce(MR.vehicle_no, '') as car_number, coalesce(MR.vehicle_no2, '') as car_number2, coalesce(MDG.group_mei, '') as group_name, ")
        ' Riders without a d_rider row get state 0 and confirm flag 1 instead of null.
        sql.AppendLine("  coalesce(DR.rider_state_id, 0) as rider_state_id, coalesce(DR.rider_standby_confirm_flg, 1) as rider_standby_confirm_flg, ")
        sql.AppendLine("  coalesce(MRS.standby_locate, '') as standby_locate, coalesce(MRS.standby_locate, '') as standby_locate_all, ")
        ' Minutes from the state's start date and time to the server's now. It is null when the
        ' rider has no d_rider row or either part is null.
        sql.AppendLine("  timestampdiff(minute, timestamp(DR.rider_state_begin_date, DR.rider_state_begin_time), now()) as wait_minute, ")
        ' Every count below uses the same day window on the order_no 0 row and skips deleted
        ' slips. cnt counts all of the rider's slips in that window, whatever their status.
        sql.AppendLine("  (select count(*) from d_denpyou_rider R join d_denpyou D on D.id = R.denpyou_id and D.sakujo_flg = 0 ")
        sql.AppendLine("     join d_denpyou_kokyaku K on K.denpyou_id = D.id and K.order_no = 0 and K.yotei_date >= @day and K.yotei_date < @next_day where R.rider_id = MR.id) as cnt, ")
        ' Each tuple gives a column suffix and a literal status list placed into the SQL. For
        ' example, (2, "15, 20") yields a column box2 that counts the rider's slips of the day
        ' with status 15 or 20.
        For Each box In {(1, "10"), (2, "15, 20"), (3, "25, 30, 40"), (4, "50, 60")}
            sql.AppendFormat("  (select count(*) from d_denpyou_rider R join d_denpyou D on D.id = R.denpyou_id and D.sakujo_flg = 0 and D.denpyou_status in ({1}) ", box.Item1, box.Item2)
            sql.AppendFormat("     join d_denpyou_kokyaku K on K.denpyou_id = D.id and K.order_no = 0 and K.yotei_date >= @day and K.yotei_date < @next_day where R.rider_id = MR.id) as box{0}, ", box.Item1)
            ' AppendFormat adds no line break, so this ends each subquery's line.
            sql.AppendLine()
        Next
        ' charter_count limits the same count to slip types 120 and 121, matching
        ' OperateGridDeliverCharter.
        sql.AppendLine("  (select count(*) from d_denpyou_rider R join d_denpyou D on D.id = R.denpyou_id and D.sakujo_flg = 0 and D.denpyou_shubetsu_id in (120, 121) ")
        sql.AppendLine("     join d_denpyou_kokyaku K on K.denpyou_id = D.id and K.order_no = 0 and K.yotei_date >= @day and K.yotei_date < @next_day where R.rider_id = MR.id) as charter_count, ")
        ' coalesce turns the null sum for a rider with no slips that day into 0.
        sql.AppendLine("  (select coalesce(sum(R.sales), 0) from d_denpyou_rider R join d_denpyou D on D.id = R.denpyou_id and D.sakujo_flg = 0 ")
        sql.AppendLine("     join d_denpyou_kokyaku K on K.denpyou_id = D.id and K.order_no = 0 and K.yotei_date >= @day and K.yotei_date < @next_day where R.rider_id = MR.id) as sales, ")
        ' Both columns are always null from the query; they exist only as columns in the loaded
        ' table.
        sql.AppendLine("  null as delay_time, null as passage ")
        sql.AppendLine("from m_rider MR ")
        sql.AppendLine("left join d_rider DR on DR.rider_id = MR.id ")
        sql.AppendLine("left join m_driver_group MDG on MDG.id = MR.group_id ")
        sql.AppendLine("left join m_rider_standby MRS on MRS.id = DR.rider_standby_id ")
        ' A null retired flag counts as not retired.
        sql.AppendLine("where MR.sakujo_flg = 0 and coalesce(MR.taishoku_flg, 0) = 0 ")
        ' GroupId 0 turns the group filter off; any other value keeps only that group.
        sql.AppendLine("  and (@group_id = 0 or MR.group_id = @group_id) ")
        ' A null is_exclusive counts as not exclusive. Both flags true shows every rider, one flag
        ' true shows only that side, and both false shows none.
        sql.AppendLine("  and ((@charter = 1 and coalesce(MR.is_exclusive, 0) = 1) or (@spot = 1 and coalesce(MR.is_exclusive, 0) = 0)) ")
        sql.AppendLine("order by MR.rider_code ")
        command.CommandText = sql.ToString()
        ' .Date drops the time of day, so @day to @next_day covers the whole calendar day of Day,
        ' ending before the next midnight.
        command.Parameters.AddWithValue("@day", Day.Date)
        command.Parameters.AddWithValue("@next_day", Day.Date.AddDays(1))
        command.Parameters.AddWithValue("@group_id", GroupId)
        command.Parameters.AddWithValue("@charter", If(ShowCharter, 1, 0))
        command.Parameters.AddWithValue("@spot", If(ShowSpot, 1, 0))
        Return command
    End Function

End Class
