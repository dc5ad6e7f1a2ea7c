' Builds the list of vehicles (m_vehicle) that screens choose a vehicle from.
Imports System.Collections.ObjectModel
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

''' <summary>
''' 車両の一覧を作ります。
''' </summary>
Public NotInheritable Class Vehicles

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 削除されていない車両を車番の順に返します。
    ''' </summary>
    Public Shared Function Create() As ObservableCollection(Of Vehicle)
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("select id, coalesce(code, '') as code, coalesce(name, '') as name, ")
        sql.AppendLine("    coalesce(group_id, 0) as group_id, coalesce(vehicle_type_id, 0) as vehicle_type_id ")
        sql.AppendLine("from m_vehicle ")
        sql.AppendLine("where sakujo_flg = 0 ")
        sql.AppendLine("order by code, id; ")

        Dim result As New ObservableCollection(Of Vehicle)
        Using cmd As New MySqlCommand(sql.ToString)
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Using table = db.GetDataTable(cmd)
                    For Each row As DataRow In table.Rows
                        result.Add(New Vehicle With {
                            .Id = row.ToInt32("id"),
                            .Code = row("code").ToString(),
                            .Name = row("name").ToString(),
                            .GroupId = row.ToInt32("group_id"),
                            .VehicleType = row.ToInt32("vehicle_type_id")})
                    Next
                End Using
            End Using
        End Using
        Return result
    End Function

End Class
