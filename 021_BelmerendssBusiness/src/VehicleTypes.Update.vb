' Writes back the vehicle types (m_vehicle_type) that the vehicle type window edits.
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2

Partial Public NotInheritable Class VehicleTypes

    ''' <summary>
    ''' 編集した一覧を書き戻します。ID のない車種は追加して ID を持たせ、ID のある車種は更新し、
    ''' 読み込んだ一覧 (origins) にあって編集した一覧にない車種は削除済みにします。
    ''' </summary>
    ''' <param name="types">編集した一覧。</param>
    ''' <param name="origins">読み込んだときの一覧。</param>
    ''' <param name="info">オペレータ情報。</param>
    Public Shared Sub Update(types As IEnumerable(Of VehicleType), origins As IEnumerable(Of VehicleType), info As OperatorInfo)
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            db.BeginTransaction()
            Try
                Dim keepIds = types.Where(Function(t) t.TypeId <> 0).Select(Function(t) t.TypeId).ToList()
                For Each origin In origins.Where(Function(o) o.TypeId <> 0 AndAlso Not keepIds.Contains(o.TypeId))
                    Using cmd As New MySqlCommand(GetQuery("update m_vehicle_type set sakujo_flg = 1 where id = @id; "))
                        cmd.Parameters.AddWithValue("@id", origin.TypeId)
                        db.ExecuteNonQuery(cmd)
                    End Using
                Next
                For Each type In types
                    If type.TypeId = 0 Then
                        Using cmd As New MySqlCommand(GetQuery("insert into m_vehicle_type (name, order_no) values (@name, @order_no); "))
                            cmd.Parameters.AddWithValue("@name", type.Name)
                            cmd.Parameters.AddWithValue("@order_no", type.OrderNo)
                            db.ExecuteNonQuery(cmd)
                        End Using
                        type.TypeId = Convert.ToInt32(db.ExecuteScalar(New MySqlCommand("select last_insert_id();")))
                    Else
                        Using cmd As New MySqlCommand(GetQuery("update m_vehicle_type set name = @name, order_no = @order_no where id = @id; "))
                            cmd.Parameters.AddWithValue("@name", type.Name)
                            cmd.Parameters.AddWithValue("@order_no", type.OrderNo)
                            cmd.Parameters.AddWithValue("@id", type.TypeId)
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
