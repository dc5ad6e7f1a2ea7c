' Builds and sends dispatch mails for one division and driver: a change notice, three kinds of
' per-order instruction mail, a seeking-car notice and a standby-location instruction. Most send
' methods build a subject and a body whose URL lines end in a {0} placeholder. Where one is
' needed, they read a reference time from the database, hand the ids, that time and the body to
' Mailer.BodyToEncrypt, and then call Mailer.SendMail with the stored address. The division id,
' driver id and address are fixed in a constructor and shared by every send. Errors inside each
' Try are reported through LogMessage.Show and returned as False.
Imports System.Text
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Utilities.CommonModule

''' <summary>
''' The class is sealed and its three fields are ReadOnly, so one instance keeps the same division,
''' driver and address for all its sends.
''' </summary>
Public NotInheritable Class Sender

    ''' <summary>
    ''' Only the three-argument constructor sets this, so instances built with two arguments keep
    ''' the initializer value when SendMail is called.
    ''' </summary>
    Private ReadOnly _cellularMail As String = ""
    Private ReadOnly _divisionId As Integer = 0
    ''' <summary>
    ''' Passed to every BodyToEncrypt call, and it is also the rider whose standby time
    ''' SendStandByLocateMail reads.
    ''' </summary>
    Private ReadOnly _driverId As Integer = 0

    ''' <summary>
    ''' オブジェクトを新しくインスタンス化します。
    ''' </summary>
    Public Sub New(divisionId As Integer, driverId As Integer)
        _divisionId = divisionId
        _driverId = driverId
    End Sub

    ''' <summary>
    ''' オブジェクトを新しくインスタンス化します。
    ''' </summary>
    Public Sub New(divisionId As Integer, driverId As Integer, cellularMail As String)
        _divisionId = divisionId
        _cellularMail = cellularMail
        _driverId = driverId
    End Sub
    ''' <summary>
    ''' 伝票ID向け送信データ作成時のパラメータとして利用する、伝票状態開始日時 を取得するモジュール。
    ''' </summary>
    ''' <param name="orderId">伝票ID orderId</param>
    ''' <returns></returns>
    Private Function GetOrderStatusBeginDate(orderId As Integer) As DateTime
        ' On any error this shows the message and then returns the default Date (01/01/0001
        ' 00:00:00). Callers then return False without sending.
        Try
            ' This overload opens its own connection for the single read and disposes it before
            ' returning; SendJointMail uses it because it holds no connection.
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Return GetOrderStatusBeginDate(db, orderId)
            End Using
        Catch ex As Exception
            ' The stack trace is shown along with the message, unlike the LogMessage.Show reports
            ' used elsewhere in the class.
            MessageBox.Show("伝票状態開始日時の読み込みに失敗しました。" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace, Belmeren.Tools.Utilities.Message.Caption.ErrorDatabase, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' The caller supplies and owns the connection, and no Try is used here, so a failed read
    ''' throws into the calling send method's Catch.
    ''' </summary>
    Private Function GetOrderStatusBeginDate(db As MySqlFacade, orderId As Integer) As Date
        Dim execSQL As New StringBuilder
        ' Called before any SQL is appended, so whatever it writes comes ahead of the select.
        SetMethodAndDatabaseName(execSQL, System.Reflection.MethodInfo.GetCurrentMethod)
        execSQL.AppendLine("select ")
        execSQL.AppendLine("	denpyou_status_begin_date ")
        execSQL.AppendLine("from ")
        execSQL.AppendLine("	d_denpyou_rider ")
        execSQL.AppendLine("where ")
        execSQL.AppendLine("	denpyou_id = @denpyou_id; ")

        Using cmd As New MySqlCommand(execSQL.ToString)
            cmd.Parameters.AddWithValue("@denpyou_id", orderId)

            ' CType converts the scalar to Date; a value that cannot convert raises an exception
            ' for the caller to handle.
            Return CType(db.ExecuteScalar(cmd), Date)
        End Using
    End Function

    ''' <summary>
    ''' 待機場所指示日時を取得する
    ''' </summary>
    ''' <returns></returns>
    Private Function GetStandbyDirectDate(driverId As Integer) As DateTime
        ' The whole query sits in one Try and uses a connection opened here, so the caller gets
        ' either the combined date-time or, after an error, the default Date returned when control
        ' falls out of the Function.
        Try
            Dim execSQL As New StringBuilder
            SetMethodAndDatabaseName(execSQL, System.Reflection.MethodInfo.GetCurrentMethod)
            execSQL.AppendLine("select ")
            ' HOUR_SECOND adds the stored time to the stored date. For example, a time of 09:30:00
            ' gives a result 9 hours 30 minutes after midnight of that date, so one value carries
            ' both parts.
            execSQL.AppendLine("	date_add(rider_standby_direct_date, interval rider_standby_direct_time hour_second) direct_datetime ")
            execSQL.AppendLine("from ")
            execSQL.AppendLine("	d_rider ")
            execSQL.AppendLine("where ")
            execSQL.AppendLine("	rider_id = @rider_id ")

            Using cmd = New MySqlCommand(execSQL.ToString)
                cmd.Parameters.AddWithValue("@rider_id", driverId)

                Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                    Return CType(db.ExecuteScalar(cmd), Date)
                End Using
            End Using
        Catch ex As Exception
            Utilities.LogMessage.Show(String.Format(Utilities.Message.MessageText.ErrorRead, "待機場所指示日時"), Belmeren.Tools.Utilities.Message.Caption.ErrorDatabase, ex, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Function


    ''' <summary>
    ''' 配車変更時に送信するメール。
    ''' </summary>
    ''' <param name="db"></param>
    ''' <returns></returns>
    Public Function SendDeliveryChangeMail(db As MySqlFacade) As Boolean
        'メール本文のURL
        Dim url = SystemInfo.Value("MailUrlDeliveryList")

        'メール件名
        Dim subject = "配車変更"

        'メール本文
        Dim sbBody = New StringBuilder
        ' The body holds only the notice and the delivery-list URL with {0} appended, and no order
        ' data.
        sbBody.AppendLine("配車に変更がありました。下記をクリックしてください。")
        sbBody.AppendLine()
        sbBody.AppendLine(url & "?Param={0}")
        Dim body = sbBody.ToString

        ' No order is involved, so BodyToEncrypt gets order id 0, order number 0 and the current
        ' time instead of a stored reference time; the caller's connection is passed on to
        ' SendMail.
        Try
            'メール本文のパラメータを暗号化
            If Not Mailer.BodyToEncrypt(_divisionId, _driverId, 0, DateTime.Now, 0, body) Then Return False

            'メール送信
            If Not Mailer.SendMail(db, _divisionId, _cellularMail, subject, body) Then Return False

        Catch ex As Exception
            ' A thrown error ends the same way as a False from either Mailer call: the caller sees
            ' False.
            Utilities.LogMessage.Show("メール送信に失敗しました。", Belmeren.Tools.Utilities.Message.Caption.ErrorSendMail, ex, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' 配車指示メールを送信する。
    ''' </summary>
    ''' <param name="db"></param>
    ''' <param name="orderId"></param>
    ''' <param name="orderCode"></param>
    ''' <param name="orderNo"></param>
    ''' <returns></returns>
    Public Function SendDeliveryMail(db As MySqlFacade, orderId As Integer, orderCode As String, orderNo As Integer) As Boolean
        'メール本文のURL
        Dim url = SystemInfo.Value("MailUrl_Delivery")

        'メール本文
        Dim sbBody = New StringBuilder
        'メール件名
        Dim subject As String = orderCode & " " & "配車指示"
        ' The subject is the order code plus the instruction label, so code A123 gives "A123
        ' 配車指示". The body repeats the code under a heading, indented by a full-width space.
        sbBody.AppendLine("【伝票番号】")
        sbBody.AppendLine("　" & orderCode)
        sbBody.AppendLine()
        sbBody.AppendLine(url & "?Param={0}")
        Dim body = sbBody.ToString

        ' The status start time is read on the caller's connection and is not compared with
        ' Date.MinValue, so whatever the read returns goes to BodyToEncrypt.
        Try
            '伝票ID向け送信データ作成時のパラメータとして利用する、伝票状態開始日時 を取得するモジュール。
            Dim orderStatusBeginDate As DateTime = GetOrderStatusBeginDate(db, orderId)

            'メール本文のパラメータを暗号化
            If Not Mailer.BodyToEncrypt(_divisionId, _driverId, orderId, orderStatusBeginDate, orderNo, body) Then Return False

            'メール送信
            If Not Mailer.SendMail(db, _divisionId, _cellularMail, subject, body) Then Return False

        Catch ex As Exception
            Utilities.LogMessage.Show("メール送信に失敗しました。", Belmeren.Tools.Utilities.Message.Caption.ErrorSendMail, ex, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' 配車指示メールを送信する。
    ''' </summary>
    ''' <param name="db"></param>
    ''' <param name="orderId"></param>
    ''' <param name="orderCode"></param>
    ''' <param name="orderNo"></param>
    ''' <param name="startAddress"></param>
    ''' <param name="endAddress"></param>
    ''' <returns></returns>
    Public Function SendDeliveryMail(db As MySqlFacade, orderId As Integer, orderCode As String, orderNo As Integer, startAddress As String, endAddress As String) As Boolean
        'メール本文のURL
        Dim url = SystemInfo.Value("MailUrl_Delivery")

        'メール本文
        Dim sbBody = New StringBuilder
        'メール件名
        Dim subject As String = orderCode & " " & "配車指示"
        sbBody.AppendLine("【伝票番号】")
        sbBody.AppendLine("　" & orderCode)
        sbBody.AppendLine("【荷受】")
        ' Addresses longer than 10 characters go through Left with 10, so a 15-character address
        ' is shortened and a 10-character one is used unchanged. A Nothing address throws here,
        ' outside the Try, so the exception reaches the caller instead of becoming False.
        If startAddress.Length > 10 Then
            sbBody.AppendLine("　" & Utilities.CommonModule.Left(startAddress, 10))
        Else
            sbBody.AppendLine("　" & startAddress)
        End If
        sbBody.AppendLine("【荷届】")
        If endAddress.Length > 10 Then
            sbBody.AppendLine("　" & Utilities.CommonModule.Left(endAddress, 10))
        Else
            sbBody.AppendLine("　" & endAddress)
        End If
        sbBody.AppendLine()

        ' Two settings choose the link lines. With OnlySmartphone off and a smartphone URL set,
        ' the body gets the PC link, a blank line, the notice and the smartphone link. With
        ' OnlySmartphone on and a URL set, it gets only the smartphone link. With OnlySmartphone
        ' on and no URL, it gets no link.
        If Not SystemInfo.OnlySmartphone Then
            sbBody.AppendLine(url & "?Param={0}")
        End If
        If Not String.IsNullOrEmpty(SystemInfo.SmartphoneDelverUrl) Then
            If Not SystemInfo.OnlySmartphone Then
                sbBody.AppendLine()
                sbBody.AppendLine("スマートフォンは下記URLをご覧下さい。")
            End If
            ' This link uses the query name params, not Param as the PC link does; both carry the
            ' same {0} placeholder.
            sbBody.AppendLine(SystemInfo.SmartphoneDelverUrl & "?params={0}")
        End If
        Dim body = sbBody.ToString

        Try
            '伝票ID向け送信データ作成時のパラメータとして利用する、伝票状態開始日時 を取得するモジュール。
            Dim orderStatusBeginDate As DateTime = GetOrderStatusBeginDate(db, orderId)

            'メール本文のパラメータを暗号化
            If Not Mailer.BodyToEncrypt(_divisionId, _driverId, orderId, orderStatusBeginDate, orderNo, body) Then Return False

            'メール送信
            If Not Mailer.SendMail(db, _divisionId, _cellularMail, subject, body) Then Return False

        Catch ex As Exception
            Utilities.LogMessage.Show("メール送信に失敗しました。", Belmeren.Tools.Utilities.Message.Caption.ErrorSendMail, ex, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' 配車指示メールを送信する。
    ''' </summary>
    ''' <param name="orderId"></param>
    ''' <param name="orderCode"></param>
    ''' <param name="orderNo"></param>
    ''' <param name="startAddress"></param>
    ''' <param name="endAddress"></param>
    ''' <returns></returns>
    Public Function SendJointMail(orderId As Integer, orderCode As String, orderNo As Integer, startAddress As String, endAddress As String) As Boolean
        'メール本文のURL
        Dim url = SystemInfo.Value("MailUrl_Delivery")

        'メール本文
        Dim sbBody = New StringBuilder
        'メール件名
        Dim subject As String = orderCode & " " & "配車指示"
        ' The body matches the address overload of SendDeliveryMail, except that the PC link is
        ' always written and no smartphone link is added. SendMail is called without a connection
        ' because this method receives none.
        sbBody.AppendLine("【伝票番号】")
        sbBody.AppendLine("　" & orderCode)
        sbBody.AppendLine("【荷受】")
        If startAddress.Length > 10 Then
            sbBody.AppendLine("　" & Utilities.CommonModule.Left(startAddress, 10))
        Else
            sbBody.AppendLine("　" & startAddress)
        End If
        sbBody.AppendLine("【荷届】")
        If endAddress.Length > 10 Then
            sbBody.AppendLine("　" & Utilities.CommonModule.Left(endAddress, 10))
        Else
            sbBody.AppendLine("　" & endAddress)
        End If
        sbBody.AppendLine("")

        sbBody.AppendLine(url & "?Param={0}")
        Dim body = sbBody.ToString

        ' This overload opens its own connection and catches its own errors. A failed read or a
        ' missing row gives the default Date, and the mail is then not sent.
        Try
            '伝票ID向け送信データ作成時のパラメータとして利用する、伝票状態開始日時 を取得するモジュール。
            Dim orderStatusBeginDate As DateTime = GetOrderStatusBeginDate(orderId)
            If orderStatusBeginDate = Date.MinValue Then Return False

            'メール本文のパラメータを暗号化
            If Not Mailer.BodyToEncrypt(_divisionId, _driverId, orderId, orderStatusBeginDate, orderNo, body) Then Return False

            'メール送信
            If Not Mailer.SendMail(_divisionId, _cellularMail, subject, body) Then Return False

        Catch ex As Exception
            Utilities.LogMessage.Show("メール送信に失敗しました。", Belmeren.Tools.Utilities.Message.Caption.ErrorSendMail, ex, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' 空き次第前割り当てメールを送信します。
    ''' </summary>
    ''' <param name="ids"></param>
    ''' <returns></returns>
    Public Function SendSeekingCarMail(ids As IEnumerable(Of Integer)) As Boolean

        ' No body is built; the division id and the ids go straight to Mailer.SendMailSeekingCar.
        ' Its False or any exception becomes False here.
        Try
            If Not Mailer.SendMailSeekingCar(_divisionId, ids) Then Return False

        Catch ex As Exception
            Utilities.LogMessage.Show("メール送信に失敗しました。", Belmeren.Tools.Utilities.Message.Caption.ErrorSendMail, ex, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' 待機場所指示メールを送信する
    ''' </summary>
    ''' <param name="standbyLocate"></param>
    ''' <returns></returns>
    Public Function SendStandByLocateMail(standbyLocate As String) As Boolean
        'メール本文のURL
        Dim url = SystemInfo.Value("MailUrl_StandBy")

        'メール件名
        Dim subject = "待機場所指示"

        'メール本文
        Dim sbBody = New StringBuilder
        ' The caller's standby text is the first body line, followed by the standby URL carrying
        ' {0}.
        sbBody.AppendLine(standbyLocate)
        sbBody.AppendLine(url & "?Param={0}")
        Dim body = sbBody.ToString

        ' A failed read or a missing date returns the default Date, and the mail is then not sent.
        ' Unlike the change mail, orderNo here is 1.
        Try
            '待機場所指示日時を取得する
            Dim standbyDirectDate As DateTime = GetStandbyDirectDate(_driverId)
            ' The time checked here is the one read from d_rider for this instance's own driver
            ' id.
            If standbyDirectDate = Date.MinValue Then Return False

            'メール本文のパラメータを暗号化
            If Not Mailer.BodyToEncrypt(_divisionId, _driverId, 0, standbyDirectDate, 1, body) Then Return False

            'メール送信
            If Not Mailer.SendMail(_divisionId, _cellularMail, subject, body) Then Return False

        Catch ex As Exception
            ' Read errors are already caught inside GetStandbyDirectDate, so this Catch handles
            ' exceptions from the encryption and send calls.
            Utilities.LogMessage.Show("メール送信に失敗しました。", Belmeren.Tools.Utilities.Message.Caption.ErrorSendMail, ex, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return False
        End Try

        Return True
    End Function
End Class
