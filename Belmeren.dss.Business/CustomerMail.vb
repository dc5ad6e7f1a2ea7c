' Replaces a customer's stored recipient mail addresses. The public Update deletes every
' m_kokyaku_mail row for the customer, then inserts one row per address. The customer code reaches
' the private Delete and Update helpers through a shared field. That field is set before the
' helpers run and reset to empty in Finally, so the helpers only see a code while the public
' Update is running.
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms

''' <summary>受取人メール保存用</summary>
Public NotInheritable Class CustomerMail

    ''' <summary>顧客コード</summary>
    Private Shared s_customerCode As String = ""

    ''' <summary>プライベートコンストラクタ</summary>
    Private Sub New()
    End Sub

#Region "更新処理"

    ''' <summary>削除処理</summary>
    Private Shared Sub Delete(ByVal db As MySqlFacade)

        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodInfo.GetCurrentMethod)

        ' Removes all of the customer's rows so that the inserts that follow replace the list
        ' rather than add to it.
        sql.AppendLine("delete from m_kokyaku_mail ")
        sql.AppendLine("where  ")
        sql.AppendLine("	kokyaku_code = @kokyaku_code ")

        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("kokyaku_code", s_customerCode)
            db.ExecuteScalar(cmd)
        End Using

    End Sub

    ''' <summary>更新処理</summary>
    Private Shared Sub Update(ByVal db As MySqlFacade, ByVal orderNo As Integer, ByVal address As String)

        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodInfo.GetCurrentMethod)

        sql.AppendLine("insert into m_kokyaku_mail  ")
        sql.AppendLine("	(kokyaku_code,  order_no,  mail_address ) ")
        sql.AppendLine("values ")
        sql.AppendLine("	(@kokyaku_code,  @order_no,  @mail_address ) ")

        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("kokyaku_code", s_customerCode)
            cmd.Parameters.AddWithValue("order_no", orderNo)
            cmd.Parameters.AddWithValue("mail_address", address)
            db.ExecuteScalar(cmd)
        End Using

    End Sub

    ''' <summary>受取人メール情報更新</summary>
    ''' <param name="db">データーベースオブジェクト</param>
    ''' <param name="customerCode">更新を行う顧客コード</param>
    ''' <param name="addresses">更新を行う行先メールアドレスリスト</param>
    ''' <returns>更新成功だとTrue</returns>
    Public Shared Function Update(ByVal db As MySqlFacade, _
    ByVal customerCode As String, _
    ByVal addresses As IEnumerable(Of String)) As Boolean

        Dim success As Boolean = False
        ' The null check comes before the Try, so a null list leaves existing rows untouched.
        If addresses Is Nothing Then Throw New ArgumentNullException("addressList", "パラメーターにヌルの参照が渡されました。")
        Try
            s_customerCode = customerCode
            Delete(db)

            ' An empty list still counts as success, leaving the customer with no address rows.
            If addresses.Count = 0 Then Return True

            ' order_no is the 1-based position in the list, so three addresses get 1, 2 and 3.
            For i As Integer = 1 To addresses.Count()
                Update(db, i, addresses.ElementAtOrDefault(i - 1).ToString)
            Next
            success = True
        Finally
            ' Clears the code on success, early return or exception alike.
            s_customerCode = ""
        End Try

        Return success
    End Function

#End Region

End Class
