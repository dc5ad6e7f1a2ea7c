' Sends mail through an HTTP gateway rather than directly. The SendMail overloads read the sender,
' the gateway URL and a token prefix from SystemInfo, record the mail via DeliveryRegister, then
' encrypt a comma-joined token with Tools.Utilities.Cryptic and pass it as a GET parameter. The
' gateway's reply text decides success. BodyToEncrypt embeds a similar encrypted token in a body
' template, OpenMailer hands a mailto URI to the shell, and SendMailSeekingCar calls a separate
' URL for a batch of ids. Problems are shown in message boxes, and the functions return False.
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities.CommonModule

Public NotInheritable Class Mailer
    Private Sub New()
        MyBase.New
    End Sub


    ''' <summary>
    ''' 本文の暗号化
    ''' </summary>
    ''' <param name="divisionId"></param>
    ''' <param name="driverId"></param>
    ''' <param name="orderId"></param>
    ''' <param name="datetime"></param>
    ''' <param name="orderNo"></param>
    ''' <param name="body"></param>
    ''' <returns></returns>
    Public Shared Function BodyToEncrypt(divisionId As Integer, driverId As Integer, orderId As Integer, datetime As Date, orderNo As Integer, ByRef body As String) As Boolean
        ' The token fields are joined by commas in a fixed order. With divisionId 3, driverId 12,
        ' orderId 450 and orderNo 7, the plain text is the prefix followed by ",3,12,450,", a
        ' 14-digit timestamp, then ",7".
        Try
            Dim header As String = SystemInfo.Value("MailEncryptPrefix")
            Dim token = Tools.Utilities.Cryptic.Encrypt(
                header & "," & divisionId.ToString & "," & driverId.ToString & "," & orderId.ToString & "," & datetime.ToString("yyyyMMddHHmmss") & "," & orderNo.ToString)
            ' The body is a format template and the token replaces its {0} placeholder. Any other
            ' brace pair that is not a valid placeholder throws FormatException, which lands in
            ' the Catch and returns False, leaving body unchanged.
            body = String.Format(body, token)
        Catch ex As Exception
            LogMessage.Show("文字列の暗号化に失敗しました。", Tools.Utilities.Message.Caption.ErrorSendMail, ex, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return False
        End Try
        Return True
    End Function

    Public Shared Sub OpenMailer(mailAddress As String)
        Dim mailer = "mailto:" & mailAddress
        ' Process.Start with a mailto URI lets the shell open whatever mail client is registered
        ' for that scheme.
        Process.Start(mailer)
    End Sub

    Public Shared Sub OpenMailer(mailAddress As String, name As String)
        ' Builds "name<address>" and reuses the single-argument overload, so both go through the
        ' same mailto path.
        OpenMailer(String.Format("{0}<{1}>", name, mailAddress))
    End Sub

    ''' <summary>
    ''' メールデータの登録
    ''' </summary>
    ''' <param name="divisionId"></param>
    ''' <param name="toAddress"></param>
    ''' <param name="subject"></param>
    ''' <param name="body"></param>
    ''' <returns></returns>
    Public Shared Function SendMail(divisionId As Integer, toAddress As String, subject As String, body As String) As Boolean
        Try
            ' The connection is opened here and disposed when the delegated call returns.
            ' Exceptions thrown by the db overload, including WebClient errors, are caught below.
            Using db As MySqlFacade = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString)
                Return SendMail(db, divisionId, toAddress, subject, body)
            End Using
        Catch ex As Exception
            ' A temporary TopMost form owns the message box so the dialog shows above other
            ' windows. The form is disposed right after.
            Using owner As New System.Windows.Forms.Form() With {.TopMost = True}
                MessageBox.Show(
                    owner,
                    String.Format("メールデータの書き込みに失敗しました。{0}{1}", vbCrLf, ex.Message),
                    GetCurrentMethodName(System.Reflection.MethodBase.GetCurrentMethod()),
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Using
        End Try
        Return False
    End Function
    ''' <summary>
    ''' This overload catches nothing, so callers that pass their own db receive database and
    ''' network exceptions directly. Missing settings, by contrast, produce a warning dialog and
    ''' return False.
    ''' </summary>
    Public Shared Function SendMail(db As MySqlFacade, divisionId As Integer, toAddress As String, subject As String, body As String) As Boolean
        Dim fromAddress As String = SystemInfo.Value("MailFrom")
        Dim sendUrl As String = SystemInfo.Value("MailSendGateWay")
        Dim header As String = SystemInfo.Value("MailEncryptPrefix")
        If (String.IsNullOrEmpty(fromAddress) OrElse
            String.IsNullOrEmpty(sendUrl) OrElse
            String.IsNullOrEmpty(header)) Then
            Dim message As String = String.Format("メールの送信に失敗しました。{0}メールサーバーで何らかの障害が発生した可能性があります。メーカーにお問い合わせ下さい。", vbCrLf)
            Using owner As New System.Windows.Forms.Form() With {.TopMost = True}
                MessageBox.Show(owner, message, "快走韋駄天", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Using
            Return False
        End If
        Dim dr As New DeliveryRegister
        ' The mail row is registered before any network call. If the gateway later fails, the
        ' registration has already happened.
        If Not dr.RegistMailSend(db, fromAddress, toAddress, subject, body) Then
            Return False
        End If

        'Token 作成 Header + 配車区分 + MailId
        Dim token As String = Tools.Utilities.Cryptic.Encrypt(String.Format("{0},{1},{2}", header, divisionId, dr.MailId))
        Using client As New System.Net.WebClient()
            Dim param As New System.Collections.Specialized.NameValueCollection
            param.Add("Param", token)  'Parameter name是GETでパラメータを渡す時の名前
            client.QueryString = param 'GETパラメータの登録

            'ダウンロードするデータをバイト型配列で取得
            Dim enc As System.Text.Encoding = System.Text.Encoding.UTF8
            Dim result As String = enc.GetString(client.DownloadData(sendUrl))

            ' Success requires the response body to equal "SendOK" exactly. SendMailSeekingCar
            ' only checks that the body contains it.
            If result <> "SendOK" Then
                Return False
            End If
        End Using
        Return True
    End Function


    ''' <summary>
    ''' メールデータの登録
    ''' </summary>
    ''' <param name="divisionId"></param>
    ''' <param name="driver">宛先ドライバー</param>
    ''' <param name="subject"></param>
    ''' <param name="body"></param>
    ''' <returns></returns>
    Public Shared Function SendMail(db As MySqlFacade, divisionId As Integer, driver As Driver, subject As String, body As String) As Boolean
        Dim fromAddress As String = SystemInfo.Value("MailFrom")
        Dim sendUrl As String = SystemInfo.Value("MailSendGateWay")
        Dim header As String = SystemInfo.Value("MailEncryptPrefix")
        If (String.IsNullOrEmpty(fromAddress) = True OrElse
            String.IsNullOrEmpty(sendUrl) = True OrElse
            String.IsNullOrEmpty(header) = True) Then
            Dim message As String = String.Format("メールの送信に失敗しました。{0}メールサーバーで何らかの障害が発生した可能性があります。メーカーにお問い合わせ下さい。", vbCrLf)
            Using owner As New System.Windows.Forms.Form() With {.TopMost = True}
                MessageBox.Show(owner, message, "快走韋駄天", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Using
            Return False
        End If
        Dim dr As New DeliveryRegister
        ' The recipient address comes from the Driver object instead of a plain string. Otherwise
        ' the registration step matches the string overload.
        If dr.RegistMailSend(db, fromAddress, driver.Address, subject, body) = False Then
            Return False
        End If

        'Token 作成 Header + 配車区分 + MailId
        ' + DriverCode + 財電話を標準的に使われる4桁に変更
        Dim tel As String = If(driver.CellularTel, String.Empty)
        ' This token has five fields, not three: the prefix, division, mail id, driver code and
        ' the trimmed phone digits.
        Dim token As String = Tools.Utilities.Cryptic.Encrypt(String.Format("{0},{1},{2},{3},{4}", header, divisionId, dr.MailId, driver.DriverCode, If(tel.Length > 4, tel.Substring(tel.Length - 4), tel)))
        Using client As New System.Net.WebClient()
            Dim param As New System.Collections.Specialized.NameValueCollection
            param.Add("Param", token)  'Parameter name是GETでパラメータを渡す時の名前
            client.QueryString = param 'GETパラメータの登録

            'ダウンロードするデータをバイト型配列で取得
            Dim enc As System.Text.Encoding = System.Text.Encoding.UTF8
            Dim result As String = enc.GetString(client.DownloadData(sendUrl))

            If result <> "SendOK" Then
                Return False
            End If
        End Using
        Return True
    End Function

    ''' <summary>
    ''' トラブルのお知らせ文面を準備するためのAPIをコール
    ''' </summary>
    ''' <param name="divisionId"></param>
    ''' <param name="ids">グリッドで選択された op_delivery_register_id の配列</param>
    ''' <returns></returns>
    Public Shared Function SendMailSeekingCar(divisionId As Integer, ids As IEnumerable(Of Integer)) As Boolean
        ' res stays False unless the reply is recognised, so every failure path ends in False.
        Dim res As Boolean = False
        ' 送信メール用URLを取得
        Dim seekingCarUrl As String = SystemInfo.MailSeekingCar
        ' ヘッダー部を取得
        Dim header As String = SystemInfo.Value("MailEncryptPrefix")
        ' Unlike SendMail, this check does not need a sender address, because nothing is
        ' registered locally here.
        If (String.IsNullOrEmpty(seekingCarUrl) = True OrElse
            String.IsNullOrEmpty(header) = True) Then
            Dim message As String = String.Format("メールの送信に失敗しました。{0}メール送信用 API の URL が設定されていません。メーカーにお問い合わせ下さい。", vbCrLf)
            Using owner As New System.Windows.Forms.Form() With {.TopMost = True}
                MessageBox.Show(owner, message, "快走韋駄天", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Using
            Return False
        End If
        Try
            ' The ids are joined with "|", so ids 5, 8 and 13 become "5|8|13" in the third field.
            ' An empty sequence leaves that field empty.
            Dim token As String = Tools.Utilities.Cryptic.Encrypt(String.Format("{0},{1},{2}, 0, {3:yyyyMMddHHmmss}, 0", header, divisionId, String.Join("|", ids), DateTime.Now))
            Using client As New System.Net.WebClient()
                Dim enc As System.Text.Encoding = System.Text.Encoding.UTF8
                ' 暗号化されたトークンをクエリーパラメーターとして渡す
                Dim buf As Byte() = client.DownloadData(String.Format("{0}?params={1}", seekingCarUrl, token))
                Dim msg As String = enc.GetString(buf)
                ' A null-safe Contains check, so any reply that includes "SendOK" counts as
                ' success.
                If If(msg?.Contains("SendOK"), False) Then
                    res = True
                End If
            End Using
        Catch ex As Exception
            ' Unlike the SendMail overloads, every exception is caught here and turned into a
            ' warning dialog with a False result.
            Using owner As New System.Windows.Forms.Form() With {.TopMost = True}
                MessageBox.Show(owner, String.Format("メールの送信に失敗しました。{0}メールサーバーで何らかの障害が発生した可能性があります。", vbCrLf), "快走韋駄天", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Using
            res = False
        End Try
        Return res
    End Function
End Class
