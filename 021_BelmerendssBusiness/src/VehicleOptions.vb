' Reads and writes the vehicle options (m_vehicle_option) that a vehicle is fitted with and the vehicle option window edits.
Imports System.Collections.ObjectModel
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2

''' <summary>
''' 車両オプション (m_vehicle_option) の一覧を読み込み、編集した一覧を書き戻します。
''' </summary>
Public NotInheritable Class VehicleOptions

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 削除されていないオプションを並び順に読み込みます。どのオプションも車両に付いていない (Apply が False) 状態です。
    ''' </summary>
    Public Shared Function Create() As ObservableCollection(Of VehicleOption)
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("select id, coalesce(summary, '') as summary, coalesce(order_no, 0) as order_no ")
        sql.AppendLine("from m_vehicle_option ")
        sql.AppendLine("where sakujo_flg = 0 ")
        sql.AppendLine("order by order_no, id; ")

        Dim options As New ObservableCollection(Of VehicleOption)
        Using cmd As New MySqlCommand(sql.ToString)
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Using table = db.GetDataTable(cmd)
                    For Each row As DataRow In table.Rows
                        options.Add(New VehicleOption With {
                            .OptionId = row.ToInt32("id"),
                            .Summary = row("summary").ToString(),
                            .OrderNo = row.ToInt32("order_no")})
                    Next
                End Using
            End Using
        End Using
        Return options
    End Function

    ''' <summary>
    ''' 編集した一覧を書き戻します。ID のないオプションは追加して ID を持たせ、ID のあるオプションは更新し、
    ''' 読み込んだ一覧 (origins) にあって編集した一覧にないオプションは削除済みにします。
    ''' </summary>
    ''' <param name="options">編集した一覧。</param>
    ''' <param name="origins">読み込んだときの一覧。</param>
    ''' <param name="info">オペレータ情報。</param>
    Public Shared Sub Update(options As IEnumerable(Of VehicleOption), origins As IEnumerable(Of VehicleOption), info As OperatorInfo)
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            db.BeginTransaction()
            Try
                Dim keepIds = options.Where(Function(o) o.OptionId <> 0).Select(Function(o) o.OptionId).ToList()
                For Each origin In origins.Where(Function(o) o.OptionId <> 0 AndAlso Not keepIds.Contains(o.OptionId))
                    Using cmd As New MySqlCommand(GetQuery("update m_vehicle_option set sakujo_flg = 1 where id = @id; "))
                        cmd.Parameters.AddWithValue("@id", origin.OptionId)
                        db.ExecuteNonQuery(cmd)
                    End Using
                Next
                For Each [option] In options
                    If [option].OptionId = 0 Then
                        Using cmd As New MySqlCommand(GetQuery("insert into m_vehicle_option (summary, order_no) values (@summary, @order_no); "))
                            cmd.Parameters.AddWithValue("@summary", [option].Summary)
                            cmd.Parameters.AddWithValue("@order_no", [option].OrderNo)
                            db.ExecuteNonQuery(cmd)
                        End Using
                        [option].OptionId = Convert.ToInt32(db.ExecuteScalar(New MySqlCommand("select last_insert_id();")))
                    Else
                        Using cmd As New MySqlCommand(GetQuery("update m_vehicle_option set summary = @summary, order_no = @order_no where id = @id; "))
                            cmd.Parameters.AddWithValue("@summary", [option].Summary)
                            cmd.Parameters.AddWithValue("@order_no", [option].OrderNo)
                            cmd.Parameters.AddWithValue("@id", [option].OptionId)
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
