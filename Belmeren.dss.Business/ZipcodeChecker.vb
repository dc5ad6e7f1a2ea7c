' Stops a customer's stored postal code from being cleared unnoticed. When
' SystemInfo.IsCheckOverrideZipcode is on, it reads the code stored for the customer's Id. If a
' stored code is about to be replaced by an empty one, it asks the user to confirm. Answering No
' copies the stored code back onto the Customer object, which only matters if the caller writes
' the customer after Check returns.
Imports System.Text
Imports Belmeren.Database
Imports MySql.Data.MySqlClient
Imports System.Windows
Imports Belmeren.dss.Forms2

Public NotInheritable Class ZipcodeChecker
    Private Sub New()
    End Sub

    Public Shared Sub Check(ByVal db As MySqlFacade, ByVal customer As Customer, ByVal invokerMethod As System.Reflection.MethodBase)
        ' With the switch off, neither the query nor the prompt runs and customer is untouched.
        If SystemInfo.IsCheckOverrideZipcode = False Then Return

        Dim sql As New StringBuilder
        ' The helper gets the builder before the select is appended, so anything it adds precedes
        ' the query text.
        DbModule.SetMethodAndDatabaseName(sql, invokerMethod)
        sql.AppendLine("select MK.yuubin_bangou from m_kokyaku MK where MK.id = @kokyaku_id;")

        Using command = New MySqlCommand(sql.ToString())
            command.Parameters.AddWithValue("@kokyaku_id", customer.Id)
            Dim zipcode = db.ExecuteScalar(command).ToString()
            ' The prompt appears only when the stored code is non-empty and the new one is empty.
            ' With stored X and new empty, it asks; with stored empty, or new Y, it does not ask,
            ' even when Y differs from X.
            If String.IsNullOrEmpty(zipcode) = False AndAlso
                String.IsNullOrEmpty(customer.Zipcode) Then

                ' The caption shows the caller's type and method. No is the default button, and
                ' DefaultDesktopOnly shows the box without an owner window.
                If MessageBox.Show(
                     messageBoxText:=String.Format("登録済みの郵便番号 [{0}] が空白に設定されようとしています。{1}郵便番号を空白にしてもよろしいですか?", zipcode, ControlChars.NewLine),
                     caption:=String.Format("-- {0}.{1}", invokerMethod.ReflectedType.FullName, invokerMethod.Name),
                     button:=MessageBoxButton.YesNo,
                     icon:=MessageBoxImage.Exclamation,
                     defaultResult:=MessageBoxResult.No,
                     options:=MessageBoxOptions.DefaultDesktopOnly
                 ) = MessageBoxResult.No Then
                    ' On Yes the empty code is kept.
                    customer.Zipcode = zipcode
                End If
            End If
        End Using
    End Sub
End Class
