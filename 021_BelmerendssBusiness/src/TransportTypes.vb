' Reads and writes the transport types (m_transport_type) that the traffic information screens offer.
Imports System.Collections.ObjectModel
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2

''' <summary>
''' 配送方法 (m_transport_type) の一覧を読み込み、編集した一覧を書き戻します。
''' </summary>
Public NotInheritable Class TransportTypes

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 削除されていない配送方法を表示順に読み込みます。
    ''' </summary>
    Public Shared Function Create() As ObservableCollection(Of TransportType)
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("select id, coalesce(transport_type_name, '') as transport_type_name, coalesce(order_no, 0) as order_no ")
        sql.AppendLine("from m_transport_type ")
        sql.AppendLine("where sakujo_flg = 0 ")
        sql.AppendLine("order by order_no, id; ")

        Dim types As New ObservableCollection(Of TransportType)
        Using cmd As New MySqlCommand(sql.ToString)
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Using table = db.GetDataTable(cmd)
                    For Each row As DataRow In table.Rows
                        types.Add(New TransportType With {
                            .Id = row.ToInt32("id"),
                            .Name = row("transport_type_name").ToString(),
                            .OrderNo = row.ToInt32("order_no")})
                    Next
                End Using
            End Using
        End Using
        Return types
    End Function

    ''' <summary>
    ''' 編集した一覧を書き戻します。ID のない配送方法は追加して ID を持たせ、ID のある配送方法は更新し、
    ''' 読み込んだ一覧 (origins) にあって編集した一覧にない配送方法は削除済みにします。
    ''' </summary>
    ''' <param name="types">編集した一覧。</param>
    ''' <param name="origins">読み込んだときの一覧。</param>
    ''' <param name="info">オペレータ情報。</param>
    Public Shared Sub Update(types As IEnumerable(Of TransportType), origins As IEnumerable(Of TransportType), info As OperatorInfo)
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            db.BeginTransaction()
            Try
                Dim keepIds = types.Where(Function(t) t.Id <> 0).Select(Function(t) t.Id).ToList()
                For Each origin In origins.Where(Function(o) o.Id <> 0 AndAlso Not keepIds.Contains(o.Id))
                    Using cmd As New MySqlCommand(GetQuery("update m_transport_type set sakujo_flg = 1 where id = @id; "))
                        cmd.Parameters.AddWithValue("@id", origin.Id)
                        db.ExecuteNonQuery(cmd)
                    End Using
                Next
                For Each type In types
                    If type.Id = 0 Then
                        Using cmd As New MySqlCommand(GetQuery("insert into m_transport_type (transport_type_name, order_no) values (@name, @order_no); "))
                            cmd.Parameters.AddWithValue("@name", type.Name)
                            cmd.Parameters.AddWithValue("@order_no", type.OrderNo)
                            db.ExecuteNonQuery(cmd)
                        End Using
                        type.Id = Convert.ToInt32(db.ExecuteScalar(New MySqlCommand("select last_insert_id();")))
                    Else
                        Using cmd As New MySqlCommand(GetQuery("update m_transport_type set transport_type_name = @name, order_no = @order_no where id = @id; "))
                            cmd.Parameters.AddWithValue("@name", type.Name)
                            cmd.Parameters.AddWithValue("@order_no", type.OrderNo)
                            cmd.Parameters.AddWithValue("@id", type.Id)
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
