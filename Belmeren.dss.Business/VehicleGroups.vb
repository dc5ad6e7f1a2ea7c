' Reads and writes the vehicle groups (m_vehicle_group) that the vehicle screens choose from and the vehicle group window edits.
Imports System.Collections.ObjectModel
Imports Belmeren.dss.Forms2

''' <summary>
''' 車両グループ (m_vehicle_group) の一覧を読み込み、編集した一覧を書き戻します。
''' </summary>
Public NotInheritable Class VehicleGroups

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 削除されていない車両グループを並び順に読み込みます。
    ''' </summary>
    Public Shared Function Create() As ObservableCollection(Of VehicleGroup)
        Return MasterList.Read(System.Reflection.MethodBase.GetCurrentMethod, "coalesce(name, '') as name, coalesce(order_no, 0) as order_no", "m_vehicle_group",
            Function(row) New VehicleGroup With {
                .GroupId = row.ToInt32("id"),
                .Name = row("name").ToString(),
                .OrderNo = row.ToInt32("order_no")})
    End Function

    ''' <summary>
    ''' 編集した一覧を書き戻します。ID のないグループは追加して ID を持たせ、ID のあるグループは更新し、
    ''' 読み込んだ一覧 (origins) にあって編集した一覧にないグループは削除済みにします。
    ''' </summary>
    ''' <param name="groups">編集した一覧。</param>
    ''' <param name="origins">読み込んだときの一覧。</param>
    ''' <param name="info">オペレータ情報。</param>
    Public Shared Sub Update(groups As IEnumerable(Of VehicleGroup), origins As IEnumerable(Of VehicleGroup), info As OperatorInfo)
        MasterList.Write("m_vehicle_group", groups, origins, Function(g) g.GroupId, Sub(g, id) g.GroupId = id,
            "insert into m_vehicle_group (name, order_no) values (@name, @order_no); ",
            "update m_vehicle_group set name = @name, order_no = @order_no where id = @id; ",
            Sub(cmd, g)
                cmd.Parameters.AddWithValue("@name", g.Name)
                cmd.Parameters.AddWithValue("@order_no", g.OrderNo)
            End Sub)
    End Sub

End Class
