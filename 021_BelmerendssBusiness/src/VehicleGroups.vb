' Reads and writes the vehicle groups (m_vehicle_group) that the vehicle screens choose from and the vehicle group window edits.
Imports System.Collections.ObjectModel
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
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
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("select id, coalesce(name, '') as name, coalesce(order_no, 0) as order_no ")
        sql.AppendLine("from m_vehicle_group ")
        sql.AppendLine("where sakujo_flg = 0 ")
        sql.AppendLine("order by order_no, id; ")

        Dim groups As New ObservableCollection(Of VehicleGroup)
        Using cmd As New MySqlCommand(sql.ToString)
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Using table = db.GetDataTable(cmd)
                    For Each row As DataRow In table.Rows
                        groups.Add(New VehicleGroup With {
                            .GroupId = row.ToInt32("id"),
                            .Name = row("name").ToString(),
                            .OrderNo = row.ToInt32("order_no")})
                    Next
                End Using
            End Using
        End Using
        Return groups
    End Function

    ''' <summary>
    ''' 編集した一覧を書き戻します。ID のないグループは追加して ID を持たせ、ID のあるグループは更新し、
    ''' 読み込んだ一覧 (origins) にあって編集した一覧にないグループは削除済みにします。
    ''' </summary>
    ''' <param name="groups">編集した一覧。</param>
    ''' <param name="origins">読み込んだときの一覧。</param>
    ''' <param name="info">オペレータ情報。</param>
    Public Shared Sub Update(groups As IEnumerable(Of VehicleGroup), origins As IEnumerable(Of VehicleGroup), info As OperatorInfo)
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            db.BeginTransaction()
            Try
                Dim keepIds = groups.Where(Function(g) g.GroupId <> 0).Select(Function(g) g.GroupId).ToList()
                For Each origin In origins.Where(Function(o) o.GroupId <> 0 AndAlso Not keepIds.Contains(o.GroupId))
                    Using cmd As New MySqlCommand(GetQuery("update m_vehicle_group set sakujo_flg = 1 where id = @id; "))
                        cmd.Parameters.AddWithValue("@id", origin.GroupId)
                        db.ExecuteNonQuery(cmd)
                    End Using
                Next
                For Each group In groups
                    If group.GroupId = 0 Then
                        Using cmd As New MySqlCommand(GetQuery("insert into m_vehicle_group (name, order_no) values (@name, @order_no); "))
                            cmd.Parameters.AddWithValue("@name", group.Name)
                            cmd.Parameters.AddWithValue("@order_no", group.OrderNo)
                            db.ExecuteNonQuery(cmd)
                        End Using
                        group.GroupId = Convert.ToInt32(db.ExecuteScalar(New MySqlCommand("select last_insert_id();")))
                    Else
                        Using cmd As New MySqlCommand(GetQuery("update m_vehicle_group set name = @name, order_no = @order_no where id = @id; "))
                            cmd.Parameters.AddWithValue("@name", group.Name)
                            cmd.Parameters.AddWithValue("@order_no", group.OrderNo)
                            cmd.Parameters.AddWithValue("@id", group.GroupId)
                            db.ExecuteNonQuery(cmd)
                        End Using
                    End If
                Next
                db.Commit()
            Catch
                db.Rollback()
                Throw
            End Try
        End Using
    End Sub

    Private Shared Function GetQuery(statement As String) As String
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine(statement)
        Return sql.ToString()
    End Function

End Class
