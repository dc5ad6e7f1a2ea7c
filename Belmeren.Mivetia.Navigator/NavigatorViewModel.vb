' Drives the navigator window: it shows a menu tree, drills into submenus and runs a chosen item
' as a modal child window. A non-generic stack of earlier menu ids, the current menu id and the
' bound MenuElements collection form the shared navigation state. ExpandMenuElements pushes onto
' that stack, Preview pops from it, and SetMenuElements reloads the collection and refreshes
' PreviewCommand. Assigning OperatorInfo loads the starting menu. The constructor reads the
' hardware-acceleration option and back-fills missing account dates in the database.
' SaveConfigSection writes that option back, to option.xml under ClickOnce or to the configuration
' file otherwise.
Imports System.Collections.ObjectModel
Imports System.Configuration
Imports System.Diagnostics.CodeAnalysis
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows
Imports System.Xml.Serialization
Imports Livet
Imports Livet.Commands
Imports Livet.Messaging
Imports Livet.Messaging.Windows
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Utilities

''' <summary>
''' ナビゲータのViewModel
''' </summary>
Public NotInheritable Class NavigatorViewModel : Inherits BaseViewModel

#Region "イベント"

    ' 処理なし

#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' Everything is skipped when SystemInfo has no instance. In that case _menuStack stays
    ''' Nothing, which is why CanPreview checks for Nothing. SetConfigSection runs first, so the
    ''' process render mode is chosen before any window of this model is drawn.
    ''' </summary>
    Public Sub New()
        If SystemInfo.HasInstance Then
            SetConfigSection()
            Me.EasyManualUrl = SystemInfo.Value("EasyManualUrl")
            Me.DeliveryManualUrl = SystemInfo.Value("DeliveryManualUrl")
            ' IsShowInfomation starts False, so setting it to True on the next line also raises
            ' its change and sets the width to 860 again through its setter.
            Me.WindowWidth = 860
            Me.IsShowInfomation = True
            Me.IsQualera = SystemInfo.IsQualera
            Me.MasterManualUrl = SystemInfo.Value("MasterManualUrl")
            Me.MainManualUrl = SystemInfo.MainManualUrl
            Me.OrderManualUrl = SystemInfo.Value("OrderManualUrl")
            ' Starts empty, so PreviewCommand cannot run until ExpandMenuElements has pushed a
            ' menu id.
            _menuStack = New Stack
            ' This is the last step, and on a MySqlException it shows a message and shuts the
            ' application down.
            SetAccountDate()
        End If
    End Sub

#End Region

#Region "公開プロパティ"

    Private _DeliveryManualUrl As String
    Private _EasyManualUrl As String
    Private _IsDisableHWAcceleration As Boolean
    Private _IsShowInfomation As Boolean
    Private _IsQualera As Boolean
    Private _MasterManualUrl As String
    Private _MainManualUrl As String
    Private _MenuElement As MenuElement
    Private _MenuElements As ObservableCollection(Of MenuElement)
    Private _OrderManualUrl As String

    Public Property DeliveryManualUrl() As String
        Get
            Return _DeliveryManualUrl
        End Get
        Private Set(value As String)
            If Not Object.Equals(_DeliveryManualUrl, value) Then
                _DeliveryManualUrl = value
                Me.RaisePropertyChanged()
            End If
        End Set
    End Property
    Public Property EasyManualUrl() As String
        Get
            Return _EasyManualUrl
        End Get
        Private Set(value As String)
            If Not Object.Equals(_EasyManualUrl, value) Then
                _EasyManualUrl = value
                Me.RaisePropertyChanged()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The setter acts only when the value changes: it raises PropertyChanged and switches the
    ''' process-wide render mode at once, so toggling it in the view takes effect without a restart.
    ''' Saving it is a separate step, done by SaveConfigSection.
    ''' </summary>
    Public Property IsDisableHWAcceleration() As Boolean
        Get
            Return _IsDisableHWAcceleration
        End Get
        Set(ByVal value As Boolean)
            If _IsDisableHWAcceleration <> value Then
                _IsDisableHWAcceleration = value
                Me.RaisePropertyChanged()
                SetDisableHWAAcceleration()
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is the only code here that sets WindowWidth after construction: True gives the 860-wide
    ''' layout and False shrinks the window to 200.
    ''' </summary>
    Public Property IsShowInfomation() As Boolean
        Get
            Return _IsShowInfomation
        End Get
        Set(ByVal value As Boolean)
            If _IsShowInfomation <> value Then
                _IsShowInfomation = value
                Me.RaisePropertyChanged()
                If value Then
                    Me.WindowWidth = 860
                Else
                    Me.WindowWidth = 200
                End If
            End If
        End Set
    End Property
    Public Property IsQualera() As Boolean
        Get
            Return _IsQualera
        End Get
        Set(ByVal value As Boolean)
            If _IsQualera <> value Then
                _IsQualera = value
                Me.RaisePropertyChanged()
            End If
        End Set
    End Property
    Public Property MasterManualUrl() As String
        Get
            Return _MasterManualUrl
        End Get
        Private Set(value As String)
            If Not Object.Equals(_MasterManualUrl, value) Then
                _MasterManualUrl = value
                Me.RaisePropertyChanged()
            End If
        End Set
    End Property
    Public Property MainManualUrl() As String
        Get
            Return _MainManualUrl
        End Get
        Private Set(value As String)
            If Not Object.Equals(_MainManualUrl, value) Then
                _MainManualUrl = value
                Me.RaisePropertyChanged()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Holds the element selected in the view. Exec reads it, and OpenWindow and ExpandMenuElements
    ''' rely on it being set.
    ''' </summary>
    Public Property MenuElement() As MenuElement
        Get
            Return _MenuElement
        End Get
        Set(value As MenuElement)
            If Not Object.Equals(_MenuElement, value) Then
                _MenuElement = value
                Me.RaisePropertyChanged()
            End If
        End Set
    End Property
    Public Property MenuElements() As ObservableCollection(Of MenuElement)
        Get
            Return _MenuElements
        End Get
        Set(ByVal value As ObservableCollection(Of MenuElement))
            If Not Object.Equals(_MenuElements, value) Then
                _MenuElements = value
                Me.RaisePropertyChanged()
            End If
        End Set
    End Property
    ''' <summary>
    ''' When a different non-null operator is assigned, the setter sets the title, loads that
    ''' operator's starting menu (value.MenuId, limited by value.Authorities) and makes it the
    ''' current menu id. Assigning Nothing only raises PropertyChanged. The stack of earlier menus
    ''' is left as it is.
    ''' </summary>
    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set(ByVal value As OperatorInfo)
            If Not Object.Equals(_OperatorInfo, value) Then
                _OperatorInfo = value
                Me.RaisePropertyChanged()
                If value IsNot Nothing Then
                    SetTitle()
                    SetMenuElements(value.MenuId, value.Authorities)
                    _currentMenuId = value.MenuId
                End If
            End If
        End Set
    End Property
    Public Property OrderManualUrl() As String
        Get
            Return _OrderManualUrl
        End Get
        Private Set(value As String)
            If Not Object.Equals(_OrderManualUrl, value) Then
                _OrderManualUrl = value
                Me.RaisePropertyChanged()
            End If
        End Set
    End Property
    Private _Window As Window
    ''' <summary>
    ''' Unlike the other setters, this one has no equality check, so PropertyChanged is raised even
    ''' when the same window is assigned again. Close, Logout and OpenWindow all work on this
    ''' window, so it must be set before they run.
    ''' </summary>
    Public Property Window() As Window
        Get
            Return _Window
        End Get
        Set(ByVal value As Window)
            _Window = value
            Me.RaisePropertyChanged()
        End Set
    End Property
    Private _WindowWidth As Integer
    Public Property WindowWidth As Integer
        Get
            Return _WindowWidth
        End Get
        Set(ByVal value As Integer)
            If _WindowWidth <> value Then
                _WindowWidth = value
                Me.RaisePropertyChanged()
            End If
        End Set
    End Property

#End Region

#Region "公開コマンド"

    Private _ExecCommand As ViewModelCommand
    Public ReadOnly Property ExecCommand As ViewModelCommand
        Get
            If _ExecCommand Is Nothing Then
                _ExecCommand = New ViewModelCommand(AddressOf Exec)
            End If
            Return _ExecCommand
        End Get
    End Property
    ''' <summary>
    ''' A selected element is either a leaf that opens a business screen (IsExec) or a branch whose
    ''' NextMenuId is drilled into. Nothing happens when no element is selected.
    ''' </summary>
    Private Sub Exec()
        If Me.MenuElement IsNot Nothing Then
            If MenuElement.IsExec Then
                OpenWindow()
            Else
                ExpandMenuElements()
            End If
        End If
    End Sub
    Private _LogoutCommand As ViewModelCommand
    Public ReadOnly Property LogoutCommand As ViewModelCommand
        Get
            If _LogoutCommand Is Nothing Then
                _LogoutCommand = New ViewModelCommand(AddressOf Logout)
            End If
            Return _LogoutCommand
        End Get
    End Property
    ''' <summary>
    ''' Default button is No. Setting DialogResult to True before closing tells the code that showed
    ''' this window with ShowDialog that the close was a logout.
    ''' </summary>
    Private Sub Logout()
        If MessageBox.Show("ログアウトしますが、よろしいですか?", "ログアウト確認", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) = MessageBoxResult.Yes Then
            Me._Window.DialogResult = True
            Me._Window.Close()
        End If
    End Sub
    Private _PreviewCommand As ViewModelCommand
    Public ReadOnly Property PreviewCommand As ViewModelCommand
        Get
            If _PreviewCommand Is Nothing Then
                _PreviewCommand = New ViewModelCommand(AddressOf Preview, AddressOf CanPreview)
            End If
            Return _PreviewCommand
        End Get
    End Property
    ''' <summary>
    ''' False both before the stack exists and when it is empty, so Preview never pops an empty
    ''' stack through the command.
    ''' </summary>
    Private Function CanPreview() As Boolean
        Return _menuStack IsNot Nothing AndAlso _menuStack.Count <> 0
    End Function
    ''' <summary>
    ''' Undoes one ExpandMenuElements. For example, at menu 1 with an empty stack, drilling into an
    ''' element whose NextMenuId is 5 gives a stack of [1] and a current id of 5. Preview then pops
    ''' 1, reloads menu 1 and sets the current id to 1. The stack is empty again, so SetMenuElements
    ''' disables this command.
    ''' </summary>
    Private Sub Preview()
        ' The non-generic Stack returns Object, so the boxed Integer pushed by ExpandMenuElements
        ' is converted back here.
        Dim lastMenuId = CInt(_menuStack.Pop())
        SetMenuElements(lastMenuId, OperatorInfo.Authorities)
        _currentMenuId = lastMenuId
    End Sub
    Private _ResetDialogCommand As ViewModelCommand
    Public ReadOnly Property ResetDialogCommand As ViewModelCommand
        Get
            If _ResetDialogCommand Is Nothing Then
                _ResetDialogCommand = New ViewModelCommand(AddressOf ResetDialog)
            End If
            Return _ResetDialogCommand
        End Get
    End Property
    Private Sub ResetDialog()
        DoNotShowMeThisDialogAgain.Reset()
    End Sub
    Private _VersionCommand As ViewModelCommand
    Public ReadOnly Property VersionCommand As ViewModelCommand
        Get
            If _VersionCommand Is Nothing Then
                _VersionCommand = New ViewModelCommand(AddressOf Version)
            End If
            Return _VersionCommand
        End Get
    End Property
    Private Sub Version()
        ' Livet delivers this to the view, which needs a TransitionInteractionMessageAction bound
        ' to the message key "VersionCommand" to open the version window.
        Me.Messenger.Raise(New TransitionMessage(New VersionViewModel, "VersionCommand"))
    End Sub

#End Region

#Region "非公開メソッド"

    ''' <summary>
    ''' Default button is No. On Yes, CloseParent is set on the window before the close message is
    ''' sent. OpenWindow reads that flag afterwards to learn whether the user confirmed. The view
    ''' has to handle the "Close" message key for the window to actually close.
    ''' </summary>
    Protected Overrides Sub Close()
        If MessageBox.Show("終了しますが、よろしいですか?", "終了確認", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) = MessageBoxResult.Yes Then
            ' The window has to implement IOperatable, otherwise this DirectCast-style conversion
            ' throws InvalidCastException.
            CType(Me.Window, IOperatable).CloseParent = True
            Me.Messenger.Raise(New WindowActionMessage(WindowAction.Close, "Close"))
        End If
    End Sub
    ''' <summary>
    ''' 下位メニュー要素をメニュー要素コレクションにセットします。
    ''' </summary>
    Private Sub ExpandMenuElements()
        ' The current id is pushed before it is replaced, so Preview can return to it. The order
        ' of the push and the reassignment matters: swapping them would push the new id.
        Dim nextMenuId = Me.MenuElement.NextMenuId
        _menuStack.Push(_currentMenuId)
        SetMenuElements(nextMenuId, OperatorInfo.Authorities)
        _currentMenuId = nextMenuId
    End Sub
    ''' <summary>
    ''' 選択された業務に対応した子画面をモーダルウィンドウとして開きます。
    ''' </summary>
    Private Sub OpenWindow()
        'ネット接続できない場合は再試行
        While Not System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable()
            ' Yes re-checks the network and shows the prompt again while it is still down. No
            ' leaves without opening anything. Default is No.
            If MessageBox.Show("ネットワークに接続できません。再試行しますか?", "画面の起動", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) = MessageBoxResult.Yes Then
                Continue While
            End If
            Exit Sub
        End While
        ' The selected element's numeric Id, passed as a string, chooses the screen. When the
        ' factory returns Nothing, nothing is opened and the navigator stays visible.
        Dim operatable = OperatableFactory.Create(OperatorInfo, Me.MenuElement.Id.ToString())
        If operatable IsNot Nothing Then
            ' ナビゲータ非表示
            Me.Window.Visibility = Visibility.Hidden
            ' The navigator was hidden just above, so every path through this block either shows
            ' it again as a dialog, closes it, or stops only when the WPF Application no longer
            ' exists.
            Try
                Dim closeParent As Boolean = False
                ' Dispose runs when the child window returns, so CloseParent must be copied out
                ' before End Using.
                Using operatable
                    operatable.OperatorInfo = Me.OperatorInfo
                    operatable.ShowWindow(Me.Window)
                    ' ShowWindow is given the navigator as owner, and the child's CloseParent is
                    ' read once it returns.
                    closeParent = operatable.CloseParent
                End Using
                ' ガベージコレクタ実行
                GC.Collect()
                ' Collects the disposed child screen and waits for its finalizers before the
                ' navigator is shown again.
                GC.WaitForPendingFinalizers()
                ' A child that sets CloseParent asks for the navigator to close too. The exit
                ' confirmation is still shown, and the answer decides what happens.
                If closeParent Then
                    ' 自動ログアウトが発生している場合、ナビゲータを閉じる
                    Me.Close()
                    ' Close sets CloseParent on the navigator only when the user answered Yes.
                    ' Reading it here gives that answer.
                    Dim navigatorClosed As Boolean = CType(Me.Window, IOperatable).CloseParent
                    ' Reset so that a later child that does not request a close is not mistaken
                    ' for a confirmed exit.
                    CType(Me.Window, IOperatable).CloseParent = False
                    ' 終了しない場合はナビゲータを再表示
                    If Not navigatorClosed AndAlso Application.Current IsNot Nothing Then
                        ' The user declined to exit, so the hidden navigator comes back as a modal
                        ' dialog.
                        Me.Window.ShowDialog()
                    End If
                Else
                    ' ナビゲータの表示
                    If Application.Current Is Nothing Then Return
                    Me.Window.ShowDialog()
                End If
            Catch ex As Exception
                ' Any failure in opening or running the child ends up here. The message is shown,
                ' and the navigator is brought back only if it is still hidden.
                MessageBox.Show(String.Format("エラーが発生しました。{0}{1}", vbNewLine, ex.Message), _
                                "エラー", MessageBoxButton.OK, MessageBoxImage.Error)
                ' ナビゲータの表示
                If Application.Current IsNot Nothing AndAlso Not Me.Window.IsVisible Then
                    Me.Window.ShowDialog()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Id of the menu level on show now. ExpandMenuElements pushes it, and OperatorInfo, Preview
    ''' and ExpandMenuElements replace it.
    ''' </summary>
    Private _currentMenuId As Integer
    ''' <summary>
    ''' 過去のメニュー要素プレビュー表示用
    ''' </summary>
    Private ReadOnly _menuStack As Stack
    ''' <summary>
    ''' 設定ファイルに現在の設定を保存します。
    ''' </summary>
    Public Sub SaveConfigSection()
        ' Under ClickOnce the option goes to option.xml in the deployment data directory,
        ' otherwise to MivetiaOptionSection of the application configuration. Configuration and
        ' file-load errors are swallowed below, so a failed save goes unreported.
        If SystemInfo.HasInstance Then
            Try
                ' 拡張オプション設定
                If System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then
                    'ClickOnceで実行されている場合

                    'XMLシリアライズ
                    Dim cd As New MivetiaOption
                    With cd
                        ' Stored as the text of Boolean.ToString ("True" or "False"), which is the
                        ' form SetConfigSection parses back.
                        .DisableHWAcceleration = Me.IsDisableHWAcceleration.ToString()
                    End With

                    Dim xmlS As New XmlSerializer(GetType(MivetiaOption))
                    ' FileMode.Create creates option.xml when it is missing and empties it
                    ' otherwise before writing.
                    Using stFile As New FileStream(System.Deployment.Application.ApplicationDeployment.CurrentDeployment.DataDirectory & "\option.xml", FileMode.Create, FileAccess.Write)
                        xmlS.Serialize(stFile, cd)
                    End Using
                Else
                    'ClickOnceではなくVisualStudioで実行されている場合
                    Dim cu As Configuration = ConfigurationExpress.GetConfiguration

                    ' The section is created on first save, so the DirectCast below never receives
                    ' Nothing.
                    If cu.GetSection("MivetiaOptionSection") Is Nothing Then
                        cu.Sections.Add("MivetiaOptionSection", New OptionSection)
                    End If

                    With DirectCast(cu.GetSection("MivetiaOptionSection"), OptionSection)
                        .DisableHWAcceleration = Me.IsDisableHWAcceleration.ToString()
                    End With
                    ' Modified writes only the settings that have changed into the configuration
                    ' file.
                    cu.Save(ConfigurationSaveMode.Modified)
                End If

            Catch ex As ConfigurationErrorsException
            Catch feEx As FileLoadException
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Runs only when SystemInfo.IsValidateAccountDate is False. It builds one multi-statement
    ''' batch that fills d_denpyou.account_date wherever it is still null. Only rows with
    ''' denpyou_status 50 or 60 and sakujo_flg 0 are touched, and the source column depends on
    ''' SystemInfo.DefaultAccountDateType. Every statement requires account_date to be null, so rows
    ''' that already have a date are never overwritten. A MySqlException shows a message chosen by
    ''' its error number and then shuts the application down. Any other exception is rethrown.
    ''' </summary>
    Private Sub SetAccountDate()
        If SystemInfo.IsValidateAccountDate = False Then
            'フラグが設定されていない場合
            Try

                'SQL文設定
                Dim sqlstring = New StringBuilder
                DbModule.SetMethodAndDatabaseName(sqlstring, MethodBase.GetCurrentMethod())
                sqlstring.AppendLine("-- 請求日時カラムの設定漏れを防ぐ ")
                ' 前項を取得するか
                If (SystemInfo.DefaultAccountDateType = DefaultAccountDateType.RegistDate) Then
                    sqlstring.AppendLine("-- 請求日 = 登録日なら以下のクエリを流す")
                    sqlstring.AppendLine("update  ")
                    sqlstring.AppendLine("	d_denpyou dd ")
                    sqlstring.AppendLine("set  ")
                    sqlstring.AppendLine("	dd.account_date = dd.touroku_date ")
                    sqlstring.AppendLine("where dd.denpyou_status in (50, 60) ")
                    sqlstring.AppendLine("	and dd.account_date  is null ")
                    sqlstring.AppendLine("	and dd.sakujo_flg = 0; ")
                End If
                ' DeliverDate takes the date from the rider row with rider_order_no 1 that has a
                ' delivery_date.
                If SystemInfo.DefaultAccountDateType = DefaultAccountDateType.DeliverDate Then
                    sqlstring.AppendLine("-- 請求日 = 配車日なら以下のクエリを流す")
                    sqlstring.AppendLine("update  ")
                    sqlstring.AppendLine("	d_denpyou dd,  ")
                    sqlstring.AppendLine("	d_denpyou_rider ddr ")
                    sqlstring.AppendLine("set  ")
                    sqlstring.AppendLine("	dd.account_date = ddr.delivery_date ")
                    sqlstring.AppendLine("where dd.id = ddr.denpyou_id ")
                    sqlstring.AppendLine("	and ddr.rider_order_no = 1 ")
                    sqlstring.AppendLine("   and dd.denpyou_status in (50, 60) ")
                    sqlstring.AppendLine("	and dd.account_date  is null ")
                    sqlstring.AppendLine("	and ddr.delivery_date is not null ")
                    sqlstring.AppendLine("	and dd.sakujo_flg = 0; ")
                End If
                ' DeliverDate also matches this block, so its batch holds two updates that run in
                ' order. The rider delivery date is applied first. Because of the null check, this
                ' kokyaku kanryou_date update (order_no 0) then fills only rows the first one left
                ' empty. ReceiptDate runs only this block.
                If SystemInfo.DefaultAccountDateType = DefaultAccountDateType.DeliverDate OrElse _
                   SystemInfo.DefaultAccountDateType = DefaultAccountDateType.ReceiptDate Then
                    sqlstring.AppendLine("-- 請求日 = 引取完了日もしくは配車日なら以下のクエリを流す")
                    sqlstring.AppendLine("-- 注：上記クエリとの実行順序に注意すること ")
                    sqlstring.AppendLine("update  ")
                    sqlstring.AppendLine("	d_denpyou dd,  ")
                    sqlstring.AppendLine("	d_denpyou_kokyaku ddk ")
                    sqlstring.AppendLine("set  ")
                    sqlstring.AppendLine("	dd.account_date = ddk.kanryou_date ")
                    sqlstring.AppendLine("where dd.id = ddk.denpyou_id ")
                    sqlstring.AppendLine("	and ddk.order_no = 0 ")
                    sqlstring.AppendLine("   and dd.denpyou_status in (50, 60) ")
                    sqlstring.AppendLine("	and dd.account_date  is null ")
                    sqlstring.AppendLine("	and ddk.kanryou_date is not null ")
                    sqlstring.AppendLine("	and dd.sakujo_flg = 0; ")
                End If
                ' FinishDate uses kanryou_date from the kokyaku row with order_no 19 rather than
                ' 0.
                If SystemInfo.DefaultAccountDateType = DefaultAccountDateType.FinishDate Then
                    sqlstring.AppendLine("-- 請求日 = 配送完了日なら以下のクエリを流す")
                    sqlstring.AppendLine("update  ")
                    sqlstring.AppendLine("	d_denpyou dd,  ")
                    sqlstring.AppendLine("	d_denpyou_kokyaku ddk ")
                    sqlstring.AppendLine("set  ")
                    sqlstring.AppendLine("	dd.account_date = ddk.kanryou_date ")
                    sqlstring.AppendLine("where dd.id = ddk.denpyou_id ")
                    sqlstring.AppendLine("	and ddk.order_no = 19 ")
                    sqlstring.AppendLine("   and dd.denpyou_status in (50, 60) ")
                    sqlstring.AppendLine("	and dd.account_date  is null ")
                    sqlstring.AppendLine("	and ddk.kanryou_date is not null ")
                    sqlstring.AppendLine("	and dd.sakujo_flg = 0; ")
                End If
                ' ScheduleReceipt uses the planned date yotei_date of the order_no 0 kokyaku row,
                ' not its completion date.
                If SystemInfo.DefaultAccountDateType = DefaultAccountDateType.ScheduleReceipt Then
                    sqlstring.AppendLine("-- 請求日 = 引取予定日なら以下のクエリを流す")
                    sqlstring.AppendLine("update  ")
                    sqlstring.AppendLine("	d_denpyou dd,  ")
                    sqlstring.AppendLine("	d_denpyou_kokyaku ddk ")
                    sqlstring.AppendLine("set  ")
                    sqlstring.AppendLine("	dd.account_date = ddk.yotei_date ")
                    sqlstring.AppendLine("where dd.id = ddk.denpyou_id ")
                    sqlstring.AppendLine("	and ddk.order_no = 0 ")
                    sqlstring.AppendLine("   and dd.denpyou_status in (50, 60) ")
                    sqlstring.AppendLine("	and dd.account_date is null ")
                    sqlstring.AppendLine("	and ddk.yotei_date  is not null ")
                    sqlstring.AppendLine("	and dd.sakujo_flg = 0; ")
                End If
                'SQL実行
                Using cmd = New MySqlCommand(sqlstring.ToString())
                    ' The whole batch is sent as one command on a connection opened from
                    ' ConnectionInfo.ConnectionString and disposed right after.
                    Using mysql = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                        mysql.ExecuteNonQuery(cmd)
                    End Using
                End Using
            Catch ex1 As MySqlException
                ' Each number gets its own message: 1042 for no connection to the server, 1054 for
                ' an unknown field, 1064 or 1149 for an invalid query, 1213 for a deadlock. Any
                ' other number gets a generic message that includes the error code.
                Select Case ex1.Number
                    Case 1042
                        MessageBox.Show(String.Format("データベースへの接続に失敗しました。サーバーに接続できません。{0}ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", vbNewLine), "初期化", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                    Case 1054
                        MessageBox.Show(String.Format("存在しないフィールドを指定しました。開発元に連絡してください。{0}{1}{2}", vbNewLine, vbNewLine, ex1.Message), "初期化", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                    Case 1064, 1149
                        MessageBox.Show(String.Format("不正なクエリが検出されました。開発元に連絡してください。{0}{1}{2}", vbNewLine, vbNewLine, ex1.Message), "初期化", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                    Case 1213
                        MessageBox.Show(String.Format("サーバーでデッドロックが発生しました。{0}しばらく時間を置いてから再度実行ください。", vbNewLine), "初期化", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                    Case Else
                        MessageBox.Show(String.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}{1}ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。{2}{3}{4}", ex1.Number, vbNewLine, vbNewLine, vbNewLine, ex1.Message), "初期化", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                End Select
                ' Reached after any database error, which shuts the application down from inside
                ' the navigator's constructor.
                Application.Current.Shutdown()
            Catch ex2 As Exception
                ' Only MySqlException is handled. Every other exception goes unchanged to whoever
                ' created the view model.
                Throw
            End Try
        End If
    End Sub
    ''' <summary>
    ''' 設定ファイルから設定を取得します。
    ''' </summary>
    Private Sub SetConfigSection()
        ' Starts from False, reads the stored value, then assigns the property and applies the
        ' render mode. Missing files, configuration errors and load errors are swallowed and skip
        ' the assignment, so in those cases the property and render mode keep their defaults.
        If SystemInfo.HasInstance Then

            Try
                ' 拡張オプション設定
                Dim DisableHWAcceleration As Boolean = False
                If System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then
                    'ClickOnceで実行されている場合
                    Dim xmlS As New XmlSerializer(GetType(MivetiaOption))
                    Dim cd As MivetiaOption

                    ' FileMode.Open requires option.xml to exist. When it has never been saved,
                    ' FileNotFoundException jumps to the outer catch, and both the assignment and
                    ' SetDisableHWAAcceleration are skipped.
                    Using stFile As New FileStream(System.Deployment.Application.ApplicationDeployment.CurrentDeployment.DataDirectory & "\option.xml", FileMode.Open, FileAccess.Read)
                        Try
                            ' TryParse leaves False for an empty or unrecognised value. A Nothing
                            ' result from Deserialize is also tolerated.
                            cd = DirectCast(xmlS.Deserialize(stFile), MivetiaOption)

                            If cd IsNot Nothing Then
                                Boolean.TryParse(cd.DisableHWAcceleration, DisableHWAcceleration)
                            End If

                        Catch ex As InvalidOperationException
                            '操作ミスでXML壊れた場合
                            If TypeOf ex.InnerException Is System.Xml.XmlException Then
                                'そのまま何もなく終了
                            Else
                                ' XmlSerializer wraps XML syntax errors in
                                ' InvalidOperationException. Only those are ignored, which leaves
                                ' the value False. Any other InvalidOperationException escapes,
                                ' because the outer catches do not handle it.
                                Throw
                            End If
                        End Try
                    End Using

                Else
                    'ClickOnceではなくVisualStudioで実行されている場合
                    Dim conf As Configuration = ConfigurationExpress.GetConfiguration

                    ' With no configuration, the method returns before the render mode is applied.
                    If conf Is Nothing Then Return

                    Dim cs As OptionSection = DirectCast(conf.GetSection("MivetiaOptionSection"), OptionSection)
                    If cs IsNot Nothing Then
                        ' Boolean.Parse accepts only "True" or "False", ignoring case and
                        ' surrounding spaces. Any other text raises FormatException, which none of
                        ' the catches here handle.
                        DisableHWAcceleration = Boolean.Parse(cs.DisableHWAcceleration)
                    End If

                End If

                '設定変更を転写
                IsDisableHWAcceleration = DisableHWAcceleration
                ' The property setter does nothing when the value is unchanged, for example False
                ' loaded over the initial False. This explicit call makes sure the render mode is
                ' still applied in that case.
                SetDisableHWAAcceleration()

            Catch ex As ConfigurationErrorsException
            Catch feEx As FileLoadException
            Catch fnfEx As FileNotFoundException
            End Try
        End If
    End Sub

    ''' <summary>
    ''' RenderOptions.ProcessRenderMode applies to every WPF window in the process, not only the
    ''' navigator. SoftwareOnly turns off hardware rendering, and Default restores it.
    ''' </summary>
    Private Sub SetDisableHWAAcceleration()
        If IsDisableHWAcceleration Then
            '非ハードウェアアクセラレーションモード
            System.Windows.Media.RenderOptions.ProcessRenderMode = System.Windows.Interop.RenderMode.SoftwareOnly
        Else
            '通常モード
            System.Windows.Media.RenderOptions.ProcessRenderMode = System.Windows.Interop.RenderMode.Default
        End If
    End Sub
    ''' <summary>
    ''' メニュー要素をメニュー要素コレクションにセットします。
    ''' </summary>
    ''' <param name="menuId">メニューID</param>
    ''' <param name="authorities">権限種別</param>
    Private Sub SetMenuElements(ByVal menuId As Integer, ByVal authorities As AuthorityType)
        ' The collection is replaced rather than edited, so the binding refreshes through
        ' PropertyChanged on MenuElements. PreviewCommand is then re-queried because the stack may
        ' have just grown or shrunk.
        Me.MenuElements = Navigator.MenuElements.Create(menuId, authorities)
        Me.PreviewCommand.RaiseCanExecuteChanged()
    End Sub

    ''' <summary>
    ''' ウィンドウタイトルをセットします。
    ''' </summary>
    Protected Overrides Sub SetTitle()
        If Me._OperatorInfo IsNot Nothing Then
            ' For an application named A, division D and operator O, the title becomes "A - [D -
            ' O]". Nothing changes while no operator is set.
            Me.Title = String.Format("{0} - [{1} - {2}]", SystemInfo.ApplicationName, _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

#End Region

End Class
