' Drives a dialog that sends one driver a standby-location instruction. The constructor loads the
' list of locations and the default for sending mail. Assigning DriverId loads that driver's name,
' mail address, current place and memo. Update requires a non-empty Place and the user's
' confirmation. It then writes the driver's d_rider row, optionally mails the instruction, sets
' IsUpdate and asks the view to close.
Imports System.Text
Imports System.Windows
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Win32

Public NotInheritable Class DriverStandbyViewModel
    Inherits Belmeren.Mivetia.Windows.BaseViewModel

#Region "Proeprties"

    ''' <summary>
    ''' SetData writes this field directly, so loading a driver raises no change notification for
    ''' it.
    ''' </summary>
    Private _CellularMail As String

    Public Property CellularMail() As String
        Get
            Return _CellularMail
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_CellularMail, value) Then
                _CellularMail = value
                Me.RaisePropertyChanged("CellularMail")
            End If
        End Set
    End Property

    Private _Driver As String

    Public Property Driver() As String
        Get
            Return _Driver
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_Driver, value) Then
                _Driver = value
                Me.RaisePropertyChanged("Driver")
            End If
        End Set
    End Property

    Private _DriverId As Integer

    ''' <summary>
    ''' Every assignment queries the database, even for an unchanged id, and raises no notification
    ''' of its own.
    ''' </summary>
    Public Property DriverId() As Integer
        Get
            Return _DriverId
        End Get
        Set(ByVal value As Integer)
            _DriverId = value
            SetData()
        End Set
    End Property

    Private _isAppendNote As Boolean

    Public Property IsAppendNote() As Boolean
        Get
            Return _isAppendNote
        End Get
        Set(ByVal value As Boolean)
            If _isAppendNote <> value Then
                _isAppendNote = value
                Me.RaisePropertyChanged("IsAppendNote")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Besides choosing whether mail is sent, this decides whether UpdateDriver resets the standby
    ''' confirmation flag.
    ''' </summary>
    Private _isSendMail As Boolean

    Public Property IsSendMail() As Boolean
        Get
            Return _isSendMail
        End Get
        Set(ByVal value As Boolean)
            If _isSendMail <> value Then
                _isSendMail = value
                Me.RaisePropertyChanged("IsSendMail")
            End If
        End Set
    End Property

    Private _isUpdate As Boolean
    ''' <summary>
    ''' Set to True only after the database write succeeds in Update.
    ''' </summary>
    Public Property IsUpdate() As Boolean
        Get
            Return _isUpdate
        End Get
        Set(ByVal value As Boolean)
            If _isUpdate <> value Then
                _isUpdate = value
                Me.RaisePropertyChanged("IsUpdate")
            End If
        End Set
    End Property

    Private _note As String
    Public Property Note() As String
        Get
            Return _note
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_note, value) Then
                _note = value
                Me.RaisePropertyChanged("Note")
            End If
        End Set
    End Property

    Private _place As String
    Public Property Place() As String
        Get
            Return _place
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_place, value) Then
                _place = value
                Me.RaisePropertyChanged("Place")
                ' Place is the only input that gates UpdateCommand, so its availability is
                ' re-checked whenever Place changes.
                UpdateCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    Private _placeList As DataView
    ''' <summary>
    ''' Holds the rows produced by SetStandbyList, starting with a blank entry.
    ''' </summary>
    Public Property PlaceList() As DataView
        Get
            Return _placeList
        End Get
        Set(value As DataView)
            _placeList = value
            RaisePropertyChanged("PlaceList")
        End Set
    End Property

#End Region

#Region "コマンド"

#Region "UpdateCommand"

    Private _UpdateCommand As Livet.Commands.ViewModelCommand
    Public ReadOnly Property UpdateCommand() As Livet.Commands.ViewModelCommand
        Get
            If _UpdateCommand Is Nothing Then
                _UpdateCommand = New Livet.Commands.ViewModelCommand(AddressOf Update, AddressOf CanUpdateCommand)
            End If
            Return _UpdateCommand
        End Get
    End Property

    Private Function CanUpdateCommand() As Boolean

        Return Not String.IsNullOrEmpty(Place)

    End Function

    Private Sub Update()
        ' Update re-checks Place itself and warns the user instead of writing an empty location.
        If String.IsNullOrEmpty(Place) Then
            Dim owner As New Window With {.Topmost = True}
            MessageBox.Show(owner,
                            "待機場所が空です。待機場所を指定してください。", "登録確認",
                            MessageBoxButton.OK, MessageBoxImage.Exclamation)
            owner.Close()
            Exit Sub
        End If

        Dim result = NativeMethods.SHMessageBoxCheck(
            WindowHelper.GetCurrentWindowHandle(),
            "この内容で登録してもよろしいですか。",
            "登録確認",
            NativeMethods.MessageBoxType.MB_YESNO,
            0,
            "Belmeren.dss.Business.DriverStandbyViewModel01")

        ' Any result other than No or Cancel counts as confirmation, including the default
        ' returned when the dialog is suppressed.
        If result <> NativeMethods.MessageBoxReturnValue.No AndAlso
            result <> NativeMethods.MessageBoxReturnValue.Cancel Then

            ' The database write comes before the mail. If UpdateDriver throws, the exception
            ' leaves Update, so no mail is sent and the window stays open.
            UpdateDriver()
            If IsSendMail Then
                SendMail()
            End If

            IsUpdate = True

            ' Closing relies on the view handling a window action message keyed "Close".
            Me.Messenger.Raise(New Livet.Messaging.Windows.WindowActionMessage(Livet.Messaging.Windows.WindowAction.Close, "Close"))

        End If
    End Sub

#End Region

#End Region

#Region "Methods"

    Private Sub SendMail()
        Dim mailSender = New Sender(OperatorInfo.DivisionId, _DriverId, _CellularMail)

        Dim msg = New StringBuilder
        msg.AppendLine("【待機場所】")
        msg.AppendLine("　" & Place)
        msg.AppendLine("　待機でお願いします。")
        If IsAppendNote Then
            msg.AppendLine(Note)
        End If

        If mailSender.SendStandByLocateMail(msg.ToString()) Then
            NativeMethods.SHMessageBoxCheck(
                WindowHelper.GetCurrentWindowHandle(),
                $"{Driver}に待機場所指示を送信しました。",
                "メール送信完了",
                NativeMethods.MessageBoxType.MB_OK,
                0,
                "Belmeren.dss.Business.DriverStandbyViewModel02")
        End If
    End Sub

#Region "Set Method"

    ''' <summary>
    ''' 指定されたIDを持つ待機場所情報を読み込みます。
    ''' </summary>
    Private Sub SetData()
        Try
            Dim query = New StringBuilder
            DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodBase.GetCurrentMethod)

            query.AppendLine("select ")
            query.AppendLine("	MR.rider_code, ")
            query.AppendLine("	MR.rider_mei, ")
            query.AppendLine("	MR.cellular_mail,  ")
            query.AppendLine("	DR.place, ")
            query.AppendLine("	DR.memo ")
            query.AppendLine("from ")
            query.AppendLine("	m_rider MR ")
            ' The left join still returns the driver's name and mail when no d_rider row exists.
            ' Place and memo are then DBNull, whose ToString is an empty string.
            query.AppendLine("	left join d_rider DR ")
            query.AppendLine("		on MR.id = DR.rider_id ")
            query.AppendLine("where ")
            query.AppendLine("	MR.id = @id; ")

            Dim dt As DataTable = Nothing

            Using cmd = New MySqlCommand(query.ToString)
                cmd.Parameters.AddWithValue("@id", _DriverId)

                Using facade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                    dt = facade.GetDataTable(cmd)
                End Using
            End Using

            ' If dt is Nothing, the null-conditional comparison yields Nothing, which If treats as
            ' false. With no matching driver, the properties keep their previous values.
            If dt?.Rows.Count > 0 Then
                Dim row = dt?.Rows(0)
                Me.Driver = row("rider_mei").ToString()
                _CellularMail = row("cellular_mail").ToString()
                ' Assigning through the property also re-evaluates UpdateCommand.
                Me.Place = row("place").ToString()
                Me.Note = row("memo").ToString()
            End If

            ' The table is cleared once its values have been copied out.
            dt?.Reset()

        Catch ex As Exception
            ' Load errors are only reported to the user. The properties keep whatever they held
            ' before.
            Dim owner As New Window With {.Topmost = True}
            MessageBox.Show(owner,
                            String.Format("待機場所データの読み込みに失敗しました。{0}{1}",
                                    vbCrLf, ex.Message),
                            "データベースエラー",
                            MessageBoxButton.OK, MessageBoxImage.Error)
            owner.Close()

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Only rows with sakujo_flg = 0 are listed. The union adds a blank entry with order_no -1. In
    ''' MySQL the trailing order by sorts the whole union, so that entry comes before any row with a
    ''' larger order_no. Coalesce turns null ids and names into -1 and the empty string.
    ''' </summary>
    Private Sub SetStandbyList()
        Try
            Dim query = New StringBuilder
            DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodBase.GetCurrentMethod)

            query.AppendLine("select ")
            query.AppendLine("   -1 as id, ")
            query.AppendLine("   '' as standby_locate, ")
            query.AppendLine("   -1 as order_no ")
            query.AppendLine("union all ")
            query.AppendLine("select ")
            query.AppendLine("	coalesce(id, -1) as id, ")
            query.AppendLine("	coalesce(standby_locate, '') as standby_locate, ")
            query.AppendLine("	order_no ")
            query.AppendLine("from m_rider_standby where sakujo_flg = 0 order by order_no;")

            Using cmd = New MySqlCommand(query.ToString)
                Using facade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                    Dim dt = facade.GetDataTable(cmd)
                    PlaceList = dt.DefaultView()
                End Using
            End Using
        Catch ex As Exception
            Dim owner As New Window With {.Topmost = True}
            MessageBox.Show(owner,
                            String.Format("待機場所データの読み込みに失敗しました。{0} {1}",
                                    vbCrLf, ex.Message),
                            "データベースエラー",
                            MessageBoxButton.OK, MessageBoxImage.Error)
            owner.Close()
        End Try

    End Sub

#Region "set title"
    ''' <summary>
    ''' ウインドウのタイトルを設定します。
    ''' </summary>
    Protected Overrides Sub SetTitle()
        If _OperatorInfo IsNot Nothing Then
            Me.Title = String.Format("待機場所指示 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The list and the mail default are loaded only when a system instance exists. The driver's
    ''' own data waits until DriverId is set.
    ''' </summary>
    Public Sub New()
        If Forms2.SystemInfo.HasInstance Then
            SetStandbyList()
            IsSendMail = Forms2.SystemInfo.IsUseDriverStandbyMail
        End If
    End Sub

    ''' <summary>
    ''' Only updates an existing d_rider row for the driver. If none exists, no row changes and
    ''' nothing reports it here. Date and time come from the database server's clock, and exceptions
    ''' go to the caller.
    ''' </summary>
    Public Sub UpdateDriver()
        Dim query = New StringBuilder
        DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodBase.GetCurrentMethod)

        query.AppendLine("update d_rider ")
        query.AppendLine("set ")

        ' This optional line ends with a comma, so it must stay ahead of the assignments that
        ' always follow. The confirmation flag is reset only when mail will be sent.
        If IsSendMail Then
            query.AppendLine("	rider_standby_confirm_flg = 0, ")
        End If

        query.AppendLine("	rider_standby_direct_date = CURRENT_DATE (), ")
        query.AppendLine("	rider_standby_direct_time = CURRENT_TIME (), ")
        query.AppendLine("	place = @place ")
        query.AppendLine(",	memo = @memo ")
        query.AppendLine("where ")
        query.AppendLine("	rider_id = @driver_id; ")

        Using cmd = New MySqlCommand(query.ToString)
            cmd.Parameters.AddWithValue("@driver_id", _DriverId)
            cmd.Parameters.AddWithValue("@place", Place)
            cmd.Parameters.AddWithValue("@memo", Note)

            Using facade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                facade.ExecuteNonQuery(cmd)
            End Using

        End Using
    End Sub

#End Region

End Class
