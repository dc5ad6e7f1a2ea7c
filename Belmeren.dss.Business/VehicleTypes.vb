' Reads the vehicle types (m_vehicle_type) that the vehicle lists filter by, and writes back those the vehicle type window edits.
Imports System.Collections.ObjectModel
Imports Belmeren.dss.Forms2

''' <summary>
''' 車種 (m_vehicle_type) の一覧を読み込み、編集した一覧を書き戻します。
''' </summary>
Public NotInheritable Class VehicleTypes

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 削除されていない車種を並び順に読み込みます。
    ''' </summary>
    Public Shared Function Create() As ObservableCollection(Of VehicleType)
        Return MasterList.Read(System.Reflection.MethodBase.GetCurrentMethod, "coalesce(name, '') as name, coalesce(order_no, 0) as order_no", "m_vehicle_type",
            Function(row) New VehicleType With {
                .TypeId = row.ToInt32("id"),
                .Name = row("name").ToString(),
                .OrderNo = row.ToInt32("order_no")})
    End Function

    ''' <summary>
    ''' 編集した一覧を書き戻します。ID のない車種は追加して ID を持たせ、ID のある車種は更新し、
    ''' 読み込んだ一覧 (origins) にあって編集した一覧にない車種は削除済みにします。
    ''' </summary>
    ''' <param name="types">編集した一覧。</param>
    ''' <param name="origins">読み込んだときの一覧。</param>
    ''' <param name="info">オペレータ情報。</param>
    Public Shared Sub Update(types As IEnumerable(Of VehicleType), origins As IEnumerable(Of VehicleType), info As OperatorInfo)
        MasterList.Write("m_vehicle_type", types, origins, Function(t) t.TypeId, Sub(t, id) t.TypeId = id,
            "insert into m_vehicle_type (name, order_no) values (@name, @order_no); ",
            "update m_vehicle_type set name = @name, order_no = @order_no where id = @id; ",
            Sub(cmd, t)
                cmd.Parameters.AddWithValue("@name", t.Name)
                cmd.Parameters.AddWithValue("@order_no", t.OrderNo)
            End Sub)
    End Sub

End Class
