' Reads the vehicle types (m_vehicle_type) that the vehicle lists filter by.
Imports System.Collections.ObjectModel
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

''' <summary>
''' 車種 (m_vehicle_type) の一覧を読み込みます。
''' </summary>
Public NotInheritable Class VehicleTypes

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 削除されていない車種を並び順に読み込みます。
    ''' </summary>
    Public Shared Function Create() As ObservableCollection(Of VehicleType)
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("select id, coalesce(name, '') as name, coalesce(order_no, 0) as order_no ")
        sql.AppendLine("from m_vehicle_type ")
        sql.AppendLine("where sakujo_flg = 0 ")
        sql.AppendLine("order by order_no, id; ")

        Dim types As New ObservableCollection(Of VehicleType)
        Using cmd As New MySqlCommand(sql.ToString)
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Using table = db.GetDataTable(cmd)
                    For Each row As DataRow In table.Rows
                        types.Add(New VehicleType With {
                            .TypeId = row.ToInt32("id"),
                            .Name = row("name").ToString(),
                            .OrderNo = row.ToInt32("order_no")})
                    Next
                End Using
            End Using
        End Using
        Return types
    End Function

End Class
