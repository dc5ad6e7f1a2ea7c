' Reads and writes the operators (m_operator) that the operator list and authority windows edit.
Imports System.Collections.ObjectModel
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2

''' <summary>
''' オペレータ (m_operator) の一覧を読み込み、編集した一覧を書き戻します。
''' </summary>
Public NotInheritable Class Operators

    ''' <summary>
    ''' The class has only shared members, so the private constructor stops instances.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' オペレータの一覧を ID 順に読み込みます。
    ''' </summary>
    ''' <param name="includeAdmin">管理者 (権限区分 Administrator) も含めるか。</param>
    ''' <param name="includeDeleted">削除したオペレータも含めるか。</param>
    Public Shared Function Create(includeAdmin As Boolean, includeDeleted As Boolean) As ObservableCollection(Of [Operator])
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("select id, operator_mei, login_id, password, group_id, authority_id, authorities ")
        sql.AppendLine("from m_operator ")
        ' The boolean parameters short-circuit each filter: with includeAdmin true the authority
        ' test is skipped, and with includeDeleted true deleted rows are kept.
        sql.AppendLine("where (@include_admin or authority_id <> @admin) ")
        sql.AppendLine("	and (@include_deleted or sakujo_flg = 0) ")
        sql.AppendLine("order by id; ")

        Dim operators As New ObservableCollection(Of [Operator])
        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@include_admin", includeAdmin)
            cmd.Parameters.AddWithValue("@include_deleted", includeDeleted)
            ' The enum is passed as an integer so it compares with authority_id.
            cmd.Parameters.AddWithValue("@admin", CInt(Forms2.Authority.Administrator))
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Using table = db.GetDataTable(cmd)
                    For Each row As DataRow In table.Rows
                        ' The authorities column is one integer of flags. Each Use property below
                        ' is one bit of it, read with HasFlag, and Authorities keeps the whole
                        ' value, which AddValues writes back.
                        Dim authorities = CType(row.ToInt32("authorities"), AuthorityType)
                        ' IsAdmin comes from authority_id alone, independent of the flag bits.
                        operators.Add(New [Operator] With {
                            .Id = row.ToInt32("id"),
                            .Name = row("operator_mei").ToString(),
                            .UserId = row("login_id").ToString(),
                            .Password = row("password").ToString(),
                            .GroupId = row.ToInt32("group_id"),
                            .AuthorityId = row.ToInt32("authority_id"),
                            .IsAdmin = row.ToInt32("authority_id") = Forms2.Authority.Administrator,
                            .Authorities = authorities,
                            .UseOrder = authorities.HasFlag(AuthorityType.Order),
                            .UseDelivery = authorities.HasFlag(AuthorityType.Delivery),
                            .UseBill = authorities.HasFlag(AuthorityType.Bill),
                            .UseDriverBill = authorities.HasFlag(AuthorityType.DriverBill),
                            .UseSales = authorities.HasFlag(AuthorityType.Sales),
                            .UseMaster = authorities.HasFlag(AuthorityType.Master),
                            .UseMaintain = authorities.HasFlag(AuthorityType.Maintain)})
                    Next
                End Using
            End Using
        End Using
        Return operators
    End Function

    ''' <summary>
    ''' 編集した一覧を書き戻します。ID のないオペレータは編集したオペレータの部署に追加して ID を持たせ、
    ''' ID のあるオペレータは保存されている内容と違うときに更新します。
    ''' </summary>
    ''' <param name="operators">編集した一覧。</param>
    ''' <param name="info">編集したオペレータの情報。</param>
    Public Shared Sub Update(operators As IEnumerable(Of [Operator]), info As OperatorInfo)
        ' Reads every stored operator, admins and deleted ones included, so any edited operator
        ' with an ID can be compared against its saved state.
        Dim stored = Create(True, True)
        Dim comparer As New OperatorComparer()
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            db.BeginTransaction()
            Try
                For Each item In operators
                    ' An Id of 0 marks a new operator.
                    If item.Id = 0 Then
                        Using cmd As New MySqlCommand(MasterList.GetQuery("insert into m_operator (division_id, operator_mei, login_id, password, group_id, authority_id, authorities) values (@division_id, @name, @login_id, @password, @group_id, @authority_id, @authorities); "))
                            AddValues(cmd, item)
                            ' division_id is written only on insert; updates leave the stored
                            ' value.
                            cmd.Parameters.AddWithValue("@division_id", info.DivisionId)
                            db.ExecuteNonQuery(cmd)
                        End Using
                        ' In MySQL last_insert_id is per connection, so it must run on this same
                        ' db right after the insert. The new ID is written into the caller's
                        ' object.
                        item.Id = Convert.ToInt32(db.ExecuteScalar(New MySqlCommand("select last_insert_id();")))
                    ElseIf Not stored.Contains(item, comparer) Then
                        Using cmd As New MySqlCommand(MasterList.GetQuery("update m_operator set operator_mei = @name, login_id = @login_id, password = @password, group_id = @group_id, authority_id = @authority_id, authorities = @authorities where id = @id; "))
                            AddValues(cmd, item)
                            cmd.Parameters.AddWithValue("@id", item.Id)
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

    Private Shared Sub AddValues(cmd As MySqlCommand, item As [Operator])
        ' Nothing values are saved as empty strings.
        cmd.Parameters.AddWithValue("@name", If(item.Name, ""))
        cmd.Parameters.AddWithValue("@login_id", If(item.UserId, ""))
        cmd.Parameters.AddWithValue("@password", If(item.Password, ""))
        cmd.Parameters.AddWithValue("@group_id", item.GroupId)
        cmd.Parameters.AddWithValue("@authority_id", item.AuthorityId)
        cmd.Parameters.AddWithValue("@authorities", CInt(item.Authorities))
    End Sub

End Class
