' Reads and writes back the small master lists (driver groups, transport types, vehicle groups, options and types) that the list windows edit.
Imports System.Collections.ObjectModel
Imports System.Reflection
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

''' <summary>
''' ID・並び順 (order_no)・削除フラグ (sakujo_flg) を持つマスターの一覧を読み込み、編集した一覧を書き戻します。
''' </summary>
Friend NotInheritable Class MasterList

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 削除されていない行を並び順に読み込みます。
    ''' </summary>
    ''' <param name="method">読み込みを頼んだメソッド (SQL の注釈に書きます)。</param>
    ''' <param name="columns">id のほかに読む列。</param>
    ''' <param name="table">マスターのテーブル。</param>
    ''' <param name="create">行から項目を作ります。</param>
    Friend Shared Function Read(Of T)(method As MethodBase, columns As String, table As String, create As Func(Of DataRow, T)) As ObservableCollection(Of T)
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, method)
        sql.AppendLine("select id, " & columns & " ")
        sql.AppendLine("from " & table & " ")
        sql.AppendLine("where sakujo_flg = 0 ")
        sql.AppendLine("order by order_no, id; ")

        Dim items As New ObservableCollection(Of T)
        Using cmd As New MySqlCommand(sql.ToString)
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Using rows = db.GetDataTable(cmd)
                    For Each row As DataRow In rows.Rows
                        items.Add(create(row))
                    Next
                End Using
            End Using
        End Using
        Return items
    End Function

    ''' <summary>
    ''' 編集した一覧を書き戻します。ID のない項目は追加して ID を持たせ、ID のある項目は更新し、
    ''' 読み込んだ一覧 (origins) にあって編集した一覧にない項目は削除済みにします。
    ''' </summary>
    ''' <param name="table">マスターのテーブル。</param>
    ''' <param name="items">編集した一覧。</param>
    ''' <param name="origins">読み込んだときの一覧。</param>
    ''' <param name="getId">項目の ID (追加する項目は 0)。</param>
    ''' <param name="setId">追加した項目に ID を持たせます。</param>
    ''' <param name="insert">追加の SQL。</param>
    ''' <param name="update">更新の SQL (行は @id)。</param>
    ''' <param name="addValues">追加・更新の SQL に項目の値を渡します。</param>
    Friend Shared Sub Write(Of T)(table As String, items As IEnumerable(Of T), origins As IEnumerable(Of T), getId As Func(Of T, Integer), setId As Action(Of T, Integer),
                                  insert As String, update As String, addValues As Action(Of MySqlCommand, T))
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            db.BeginTransaction()
            Try
                Dim keepIds = items.Select(getId).Where(Function(id) id <> 0).ToList()
                For Each origin In origins.Where(Function(o) getId(o) <> 0 AndAlso Not keepIds.Contains(getId(o)))
                    Using cmd As New MySqlCommand(GetQuery("update " & table & " set sakujo_flg = 1 where id = @id; "))
                        cmd.Parameters.AddWithValue("@id", getId(origin))
                        db.ExecuteNonQuery(cmd)
                    End Using
                Next
                For Each item In items
                    If getId(item) = 0 Then
                        Using cmd As New MySqlCommand(GetQuery(insert))
                            addValues(cmd, item)
                            db.ExecuteNonQuery(cmd)
                        End Using
                        setId(item, Convert.ToInt32(db.ExecuteScalar(New MySqlCommand("select last_insert_id();"))))
                    Else
                        Using cmd As New MySqlCommand(GetQuery(update))
                            addValues(cmd, item)
                            cmd.Parameters.AddWithValue("@id", getId(item))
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

    ''' <summary>The statement after the comment naming the method and database (DbModule.SetMethodAndDatabaseName).</summary>
    Friend Shared Function GetQuery(statement As String) As String
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine(statement)
        Return sql.ToString()
    End Function

End Class
