' Builds a parameterized insert into d_mailsend and runs it inside a transaction, then keeps the
' new row's generated id. GetInsertMailSend only builds the command and can be run by callers with
' their own transaction. RegistMailSend opens a repeatable-read transaction, executes that
' command, reads the id, commits, and exposes the id through MailId. On any failure it rolls back
' and rethrows, so no half-registered mail is left behind.
Imports Belmeren.Database
Imports MySql.Data.MySqlClient
Imports System.Text

Public NotInheritable Class DeliveryRegister

	Private _mailId As Integer

	Public ReadOnly Property MailId() As Integer
		Get
			Return _mailId
		End Get
	End Property
	Public Sub New()

	End Sub

	Public Shared Function GetInsertMailSend(ByVal fromAddress As String, _
								   ByVal toAddress As String, _
								   ByVal subject As String, _
								   ByVal body As String _
																		) As MySqlCommand
		Dim sql As New StringBuilder
		DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodInfo.GetCurrentMethod())
		sql.AppendLine("insert into d_mailsend ( ")
		sql.AppendLine("	mail_to, ")
		sql.AppendLine("	mail_from, ")
		sql.AppendLine("	mail_title, ")
		sql.AppendLine("	mail_body ")
		sql.AppendLine(") values( ")
		sql.AppendLine("   @toAddress,")
		sql.AppendLine("   @fromAddress,")
		sql.AppendLine("   @subject,")
		sql.AppendLine("   @body")
		sql.AppendLine(")")
		Dim cmd As New MySqlCommand(sql.ToString)
		' Parameters are matched by name, so adding them in a different order from the values list
		' does not swap the addresses.
		cmd.Parameters.Add(New MySqlParameter("@fromAddress", fromAddress))
		cmd.Parameters.Add(New MySqlParameter("@toAddress", toAddress))
		cmd.Parameters.Add(New MySqlParameter("@subject", subject))
		cmd.Parameters.Add(New MySqlParameter("@body", body))
		Return cmd
	End Function
	Public Function RegistMailSend(ByVal db As MySqlFacade, _
									  ByVal fromAddress As String, _
									  ByVal toAddress As String, _
									  ByVal subject As String, _
									  ByVal body As String _
									  ) As Boolean
		Try
			db.BeginTransaction(IsolationLevel.RepeatableRead)
			Dim cmd As MySqlCommand = DeliveryRegister.GetInsertMailSend(fromAddress, toAddress, subject, body)
			db.ExecuteNonQuery(cmd)
			' last_insert_id() is scoped to the connection, so it is read through the same facade
			' before Commit to get this insert's id.
			_mailId = Convert.ToInt32(db.ExecuteScalar("select last_insert_id();"))
			db.Commit()
		Catch ex As Exception
			db.Rollback()
			Throw
		End Try

		' True only when a nonzero id was obtained.
		Return _mailId <> 0
	End Function

End Class
