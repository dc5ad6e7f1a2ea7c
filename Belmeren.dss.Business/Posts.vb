' Reads and writes the posts (d_post) of the traffic information board.
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

''' <summary>
''' 求貨求車情報の投稿 (d_post) を読み込み、追加し、削除します。
''' </summary>
Public NotInheritable Class Posts

    ''' <summary>
    ''' The constructor is private because the class has only shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' 削除されていない投稿を古い順に読み込みます。
    ''' </summary>
    Public Shared Function Create() As List(Of Post)
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        ' Coalesce gives 0 or '' for null columns, so the ToInt32 and ToString calls below do not
        ' meet DBNull.
        sql.AppendLine("select id, coalesce(pattern_id, 0) as pattern_id, coalesce(operator_name, '') as operator_name, ")
        sql.AppendLine("    coalesce(message, '') as message, is_public, coalesce(required, 0) as required, ")
        sql.AppendLine("    coalesce(transport_type_id, 0) as transport_type_id, regist_date ")
        sql.AppendLine("from d_post ")
        ' Rows that Delete has marked with sakujo_flg = 1 are left out.
        sql.AppendLine("where sakujo_flg = 0 ")
        ' The id breaks ties between posts with the same regist_date, which keeps the order
        ' stable.
        sql.AppendLine("order by regist_date, id; ")

        Dim posts As New List(Of Post)
        Using cmd As New MySqlCommand(sql.ToString)
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Using table = db.GetDataTable(cmd)
                    For Each row As DataRow In table.Rows
                        ' is_public is read as a number, and any non-zero value counts as public.
                        posts.Add(New Post With {
                            .Id = row.ToInt32("id"),
                            .PatternId = row.ToInt32("pattern_id"),
                            .OperatorName = row("operator_name").ToString(),
                            .Message = row("message").ToString(),
                            .IsPublic = row.ToInt32("is_public") <> 0,
                            .Required = row.ToInt32("required"),
                            .TransportTypeId = row.ToInt32("transport_type_id"),
                            .RegistDate = row.ToDateTime("regist_date")})
                    Next
                End Using
            End Using
        End Using
        Return posts
    End Function

    ''' <summary>
    ''' 投稿を追加し、その ID を持たせます。
    ''' </summary>
    Public Shared Sub Insert(post As Post)
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("insert into d_post ")
        sql.AppendLine("    (pattern_id, operator_name, message, is_public, required, transport_type_id, regist_date) ")
        sql.AppendLine("values (@pattern_id, @operator_name, @message, @is_public, @required, @transport_type_id, @regist_date); ")
        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@pattern_id", post.PatternId)
            cmd.Parameters.AddWithValue("@operator_name", post.OperatorName)
            cmd.Parameters.AddWithValue("@message", post.Message)
            cmd.Parameters.AddWithValue("@is_public", post.IsPublic)
            cmd.Parameters.AddWithValue("@required", post.Required)
            cmd.Parameters.AddWithValue("@transport_type_id", post.TransportTypeId)
            ' regist_date comes from the caller; the statement does not set it.
            cmd.Parameters.AddWithValue("@regist_date", post.RegistDate)
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                ' The new id is read right after the insert on the same db object, because MySQL
                ' keeps last_insert_id() per connection. Reading it on another connection would
                ' not give this row's id.
                db.ExecuteNonQuery(cmd)
                ' The id is written back into the given post, so the caller can keep using the
                ' same object.
                post.Id = Convert.ToInt32(db.ExecuteScalar(New MySqlCommand("select last_insert_id();")))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' 一覧のうちチェックされた投稿を削除済みにします。
    ''' </summary>
    Public Shared Sub Delete(posts As IEnumerable(Of Post))
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        ' Deletion only sets the flag; the row stays in d_post and Create skips it.
        sql.AppendLine("update d_post set sakujo_flg = 1 where id = @id; ")
        ' One connection serves every update in the loop.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' Only checked posts are updated, and if none is checked no statement runs.
            For Each post In posts.Where(Function(p) p.IsChecked)
                ' A new command for each post gives each one its own @id parameter.
                Using cmd As New MySqlCommand(sql.ToString)
                    cmd.Parameters.AddWithValue("@id", post.Id)
                    db.ExecuteNonQuery(cmd)
                End Using
            Next
        End Using
    End Sub

End Class
