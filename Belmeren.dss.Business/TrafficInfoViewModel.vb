' Runs a message board for freight and vehicle postings. The constructor loads posts, request
' targets, transport types and patterns, and preselects the first of each. Add inserts a Post
' built from the current selections, and Delete removes posts through the data layer. Both then
' reload through Update(False), which replaces Posts and refreshes the pattern and transport
' providers found in Window.Resources. Window must therefore be set before any reload runs.
' Update() is used by UpdateCommand and by the one-minute timer that IsAutoUpdate starts. It also
' counts newly arrived posts and beeps with a notice.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Deployment.Application
Imports System.Windows.Threading
Imports System.Windows.Data
Imports Livet
Imports Livet.Commands
Imports Livet.EventListeners.WeakEvents
Imports Livet.Messaging
Imports Livet.Messaging.IO
Imports Microsoft.Win32
Imports Belmeren.Tools
Imports Belmeren.Tools.ComponentModel
Imports Belmeren.Tools.Data
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Win32
Imports Belmeren.Tools.Win32.NativeMethods
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Utilities
Imports Belmeren.dss.Forms2
Imports System.Windows

Public NotInheritable Class TrafficInfoViewModel
    Inherits BaseViewModel

#Region "フィールド"
    '自動更新用のタイマー
    Private _dispatcherTimer As DispatcherTimer
#End Region

#Region "プロパティ"
    Private _ActivePost As Post

    Public Property ActivePost As Post
        <DebuggerNonUserCode()>
        Get
            Return _ActivePost
        End Get
        Set
            If Equals(_ActivePost, Value) = False Then
                _ActivePost = Value
                RaisePropertyChanged("ActivePost")
                ' Each newly selected post gets a weak listener, so toggling its IsChecked
                ' re-evaluates DeleteCommand. The listeners are held in CompositeDisposable and
                ' released only when the view model is disposed.
                If _ActivePost IsNot Nothing Then
                    Dim changedEventListener = New PropertyChangedWeakEventListener(_ActivePost)
                    With changedEventListener
                        .Add("IsChecked", Sub(sender As Object, e As Global.System.ComponentModel.PropertyChangedEventArgs) DeleteCommand.RaiseCanExecuteChanged())
                    End With
                    Me.CompositeDisposable.Add(changedEventListener)
                End If
            End If
        End Set
    End Property

    Private _AuthorName As String

    '作者名
    Public Property AuthorName As String
        <DebuggerNonUserCode()>
        Get
            Return _AuthorName
        End Get
        Set
            If Equals(_AuthorName, Value) = False Then
                _AuthorName = Value
                RaisePropertyChanged("AuthorName")
                ' CanAdd needs both AuthorName and NewMessage, so changing either must re-evaluate
                ' AddCommand.
                AddCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    '更新するか
    Private _IsAutoUpdate As Boolean

    Public Property IsAutoUpdate As Boolean
        <DebuggerNonUserCode()>
        Get
            Return _IsAutoUpdate
        End Get
        Set
            ' The timer starts or stops only on an actual change, so setting the same value twice
            ' does nothing.
            If _IsAutoUpdate <> Value Then
                _IsAutoUpdate = Value
                RaisePropertyChanged("IsAutoUpdate")
                If Value Then
                    StartTimer()
                Else
                    EndTimer()
                End If
            End If
        End Set
    End Property

    Private _IsPublic As Boolean

    '現在の投稿を公開するか
    Public Property IsPublic As Boolean
        <DebuggerNonUserCode()>
        Get
            Return _IsPublic
        End Get
        Set
            If _IsPublic <> Value Then
                _IsPublic = Value
                RaisePropertyChanged("IsPublic")
            End If
        End Set
    End Property

    Private _NewMessage As String

    '新しいメッセージ
    Public Property NewMessage As String
        <DebuggerNonUserCode()>
        Get
            Return _NewMessage
        End Get
        Set
            If Equals(_NewMessage, Value) = False Then
                _NewMessage = Value
                RaisePropertyChanged("NewMessage")
                ' Clearing NewMessage after a post disables AddCommand through this notification.
                AddCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    '運営会社情報
    Public Overrides Property OperatorInfo As OperatorInfo
        <DebuggerNonUserCode()>
        Get
            Return _OperatorInfo
        End Get
        Set(value As OperatorInfo)
            ' Unlike the other setters, there is no equality check, so assigning the same operator
            ' again still resets AuthorName to the operator's name and rebuilds the title.
            _OperatorInfo = value
            RaisePropertyChanged("OperatorInfo")
            If _OperatorInfo IsNot Nothing Then
                '作者名に運営会社の社員名をデフォルトとする
                AuthorName = _OperatorInfo.OperatorName
                SetTitle()
            End If
        End Set
    End Property

    Private _PatternInfo As PatternInfo
    Public Property PatternInfo As PatternInfo
        <DebuggerNonUserCode()>
        Get
            Return _PatternInfo
        End Get
        Set
            If Equals(_PatternInfo, Value) = False Then
                _PatternInfo = Value
                RaisePropertyChanged("PatternInfo")
            End If
        End Set
    End Property

    Private _Patterns As ObservableCollection(Of PatternInfo)
    Public Property Patterns As ObservableCollection(Of PatternInfo)
        <DebuggerNonUserCode()>
        Get
            Return _Patterns
        End Get
        Set
            If Equals(_Patterns, Value) = False Then
                _Patterns = Value
                RaisePropertyChanged("Patterns")
            End If
        End Set
    End Property

    Private _Posts As List(Of Post)

    '投稿
    Public Property Posts As List(Of Post)
        <DebuggerNonUserCode()>
        Get
            Return _Posts
        End Get
        Set
            If Equals(_Posts, Value) = False Then
                _Posts = Value
                RaisePropertyChanged("Posts")
            End If
        End Set
    End Property

    Private _Required As Required

    Public Property Required As Required
        <DebuggerNonUserCode()>
        Get
            Return _Required
        End Get
        Set
            If Equals(_Required, Value) = False Then
                _Required = Value
                RaisePropertyChanged("Required")
            End If
        End Set
    End Property

    Private _Requireds As ObservableCollection(Of Required)

    '依頼分布
    Public Property Requireds As ObservableCollection(Of Required)
        <DebuggerNonUserCode()>
        Get
            Return _Requireds
        End Get
        Set
            If Equals(_Requireds, Value) = False Then
                _Requireds = Value
                RaisePropertyChanged("Requireds")
            End If
        End Set
    End Property

    Private _TransportType As TransportType

    '輸送形態
    Public Property TransportType As TransportType
        <DebuggerNonUserCode()>
        Get
            Return _TransportType
        End Get
        Set
            If Equals(_TransportType, Value) = False Then
                _TransportType = Value
                RaisePropertyChanged("TransportType")
            End If
        End Set
    End Property

    Private _TransportTypes As ObservableCollection(Of TransportType)

    '輸送形態リスト
    Public Property TransportTypes As ObservableCollection(Of TransportType)
        <DebuggerNonUserCode()>
        Get
            Return _TransportTypes
        End Get
        Set
            If Equals(_TransportTypes, Value) = False Then
                _TransportTypes = Value
                RaisePropertyChanged("TransportTypes")
            End If
        End Set
    End Property

    Private _Window As TrafficInfoWindow

    Public Property Window As TrafficInfoWindow
        <DebuggerNonUserCode()>
        Get
            Return _Window
        End Get
        Set
            If Equals(_Window, Value) = False Then
                _Window = Value
                RaisePropertyChanged("Window")
            End If
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Loads the lists straight from the data layer and selects the first entry of each list that
    ''' has items, so Add's null checks pass without user input.
    ''' </summary>
    Public Sub New()
        '投稿
        Posts = Business.Posts.Create()

        '依頼分布(運転者請訴先)
        Requireds = Business.Required.Create()
        '代表運転者請訴先に設定する
        If Requireds.Any Then
            Required = Requireds.First
        End If

        '輸送形態リスト
        TransportTypes = Business.TransportTypes.Create()
        If TransportTypes.Any Then
            TransportType = TransportTypes.First
        End If

        'パターン
        Patterns = PatternInfos.Create(OperatorInfo, False)

        If Patterns.Any Then
            PatternInfo = Patterns.First
        End If

        ' New posts default to public until the user changes the checkbox.
        IsPublic = True
    End Sub


    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        ' EndTimer runs before the disposing check, so the timer stops on both dispose paths and
        ' Tick can no longer call Update on a torn-down instance.
        EndTimer()
        If Not disposing Then Return

        ' Selections are cleared before their lists, and each collection is emptied before being
        ' dropped. Each assignment goes through a property setter and raises PropertyChanged.
        If ActivePost IsNot Nothing Then
            ActivePost = Nothing
        End If
        If PatternInfo IsNot Nothing Then
            PatternInfo = Nothing
        End If
        If Patterns IsNot Nothing Then
            Patterns.Clear()
            Patterns = Nothing
        End If
        If Posts IsNot Nothing Then
            Posts.Clear()
            Posts = Nothing
        End If
        If Required IsNot Nothing Then
            Required = Nothing
        End If
        If Requireds IsNot Nothing Then
            Requireds.Clear()
            Requireds = Nothing
        End If
        If TransportType IsNot Nothing Then
            TransportType = Nothing
        End If
        If TransportTypes IsNot Nothing Then
            TransportTypes.Clear()
            TransportTypes = Nothing
        End If
        If Window IsNot Nothing Then
            Window = Nothing
        End If
        ' The command setters are private, so disposal is the only place these references are
        ' reset.
        If AddCommand IsNot Nothing Then
            AddCommand = Nothing
        End If
        If DeleteCommand IsNot Nothing Then
            DeleteCommand = Nothing
        End If
        If ShowMessageCommand IsNot Nothing Then
            ShowMessageCommand = Nothing
        End If
        If TransportTypeCommand IsNot Nothing Then
            TransportTypeCommand = Nothing
        End If
        If UpdateCommand IsNot Nothing Then
            UpdateCommand = Nothing
        End If
    End Sub


#Region "コマンド"
    Private _AddCommand As ViewModelCommand

    ''' <summary>
    ''' メッセージを送るコマンド
    ''' </summary>
    Public Property AddCommand() As ViewModelCommand
        Get
            If _AddCommand Is Nothing Then
                _AddCommand = New ViewModelCommand(AddressOf Add, AddressOf CanAdd)
            End If
            Return _AddCommand
        End Get
        Private Set(value As ViewModelCommand)
            _AddCommand = value
            RaisePropertyChanged("AddCommand")
        End Set
    End Property


    ''' <summary>
    ''' メッセージを投稿するとき
    ''' </summary>
    Private Sub Add()

        Const CaptionText = "求荷情報"
        Const template = "投稿しますか?"
        ' Without a pattern, a request target and a transport type there is nothing to post, so
        ' the method leaves silently.
        If PatternInfo Is Nothing OrElse Required Is Nothing OrElse TransportType Is Nothing Then Return
        ' SHMessageBoxCheck is the shell's message box with a "don't show again" option. 4 asks
        ' for Yes/No buttons, and 7 is the No answer. The last argument names the registry value
        ' that remembers suppression. Once the box is suppressed, it returns the default of 0,
        ' which is not 7, so posting goes ahead without asking.
        Dim result = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), template, CaptionText, 4, 0, "Belmeren.Mivetia.Order.BBSViewModel.Add")
        If result = 7 Then
            Return
        End If

        ' The check at the top has left PatternInfo, Required and TransportType set. The post date
        ' is taken from the server clock.
        Dim data As New Post With {.PatternId = PatternInfo.Id,
                                   .OperatorName = AuthorName,
                                   .Message = Me.NewMessage,
                                   .IsPublic = Me.IsPublic,
                                   .Required = Me.Required.Id,
                                   .TransportTypeId = Me.TransportType.Id,
                                   .RegistDate = ServerDate.Now}
        ' After the insert, the message box is cleared, and the list is reloaded with isMessage
        ' False, so the user's own post does not trigger the new-message notice.
        Business.Posts.Insert(data)
        NewMessage = Nothing
        Update(isMessage:=False)
        If Posts.Any Then
            ' The last entry of the reloaded list becomes the active post, which also attaches its
            ' IsChecked listener.
            ActivePost = Posts.Last
        End If
    End Sub

    ''' <summary>
    ''' メッセージを投稿できるか
    ''' </summary>
    Private Function CanAdd() As Boolean
        Return String.IsNullOrEmpty(AuthorName) = False AndAlso String.IsNullOrEmpty(NewMessage) = False
    End Function

    Private _DeleteCommand As ViewModelCommand

    ''' <summary>
    ''' メッセージを削除するコマンド
    ''' </summary>
    Public Property DeleteCommand() As ViewModelCommand
        Get
            If _DeleteCommand Is Nothing Then
                _DeleteCommand = New ViewModelCommand(AddressOf Delete, AddressOf CanDelete)
            End If
            Return _DeleteCommand
        End Get
        Private Set(value As ViewModelCommand)
            _DeleteCommand = value
            RaisePropertyChanged("DeleteCommand")
        End Set
    End Property

    ''' <summary>
    ''' メッセージが削除できるか
    ''' </summary>
    Private Function CanDelete() As Boolean
        If Posts Is Nothing Then Return False
        ' The command is enabled only while at least one loaded post has IsChecked set. The count
        ' is run with PLINQ over the list.
        Return Posts.AsParallel.Count(Function(v) v.IsChecked) <> 0
    End Function

    ''' <summary>
    ''' メッセージを削除するとき
    ''' </summary>
    Private Sub Delete()
        Dim owner = New System.Windows.Window With {.Topmost = True}
        ' The dialog offers only Yes and No, so anything other than No continues to the delete.
        Dim result = MessageBox.Show(owner, "選択された投稿を削除してもよろしいですか?", "求荷情報", MessageBoxButton.YesNo)
        owner.Close()
        If result = MessageBoxResult.No Then
            Return
        End If
        ' The whole Posts list is handed to the data layer, and the list is reloaded afterwards so
        ' the display matches the stored state.
        Business.Posts.Delete(Posts)
        Update(isMessage:=False)
    End Sub

    Private _ShowMessageCommand As ViewModelCommand

    ''' <summary>
    ''' 投稿の詳細を参照するコマンド
    ''' </summary>
    Public Property ShowMessageCommand() As ViewModelCommand
        Get
            If _ShowMessageCommand Is Nothing Then
                _ShowMessageCommand = New ViewModelCommand(AddressOf ShowMessage, AddressOf CanShowMessage)
            End If
            Return _ShowMessageCommand
        End Get
        Private Set(value As ViewModelCommand)
            _ShowMessageCommand = value
            RaisePropertyChanged("ShowMessageCommand")
        End Set
    End Property

    ''' <summary>
    ''' 投稿の詳細を参照するメソッドが実行できるか
    ''' </summary>
    Private Function CanShowMessage() As Boolean
        Return ActivePost IsNot Nothing
    End Function

    ''' <summary>
    ''' 新しいメッセージを表示する
    ''' </summary>
    Private Sub ShowMessage()

        Dim vm As TrafficMessageViewModel
        ' The child view model shares the same Patterns, Requireds and TransportTypes instances
        ' rather than loading its own.
        vm = New TrafficMessageViewModel With {
            .OperatorInfo = Me.OperatorInfo,
            .Post = Me.ActivePost,
            .Patterns = Me.Patterns,
            .Requireds = Me.Requireds,
            .TransportTypes = Me.TransportTypes}

        ' The view must listen for a TransitionMessage with the key "ShowMessageCommand" for the
        ' detail window to open.
        Messenger.Raise(New Livet.Messaging.TransitionMessage(vm, "ShowMessageCommand"))
    End Sub

    Private _TransportTypeCommand As ViewModelCommand

    ''' <summary>
    ''' 輸送形態の設定画面を表示するコマンド
    ''' </summary>
    Public Property TransportTypeCommand() As ViewModelCommand
        Get
            If _TransportTypeCommand Is Nothing Then
                _TransportTypeCommand = New ViewModelCommand(AddressOf TransportTypeMethod)
            End If
            Return _TransportTypeCommand
        End Get
        Private Set(value As ViewModelCommand)
            _TransportTypeCommand = value
            RaisePropertyChanged("TransportTypeCommand")
        End Set
    End Property

    ''' <summary>
    ''' 輸送形態の設定参照コマンドが実行された時、参照メソッドを表示する
    ''' </summary>
    Private Sub TransportTypeMethod()
        Dim typeWindow = New TransportTypeWindow With {.OperatorInfo = OperatorInfo}
        ' ShowDialog blocks until the settings window closes, so the reload below sees any
        ' transport types edited there.
        typeWindow.ShowDialog()
        '更新する
        Update(isMessage:=False)
        '輸送形態リスト
        SetTransportTypesFromProvider()
    End Sub

    Private _UpdateCommand As ViewModelCommand

    ''' <summary>
    ''' 投稿を更新するコマンド
    ''' </summary>
    Public Property UpdateCommand() As ViewModelCommand
        Get
            If _UpdateCommand Is Nothing Then
                ' Binding to the parameterless overload means a manual refresh behaves like a
                ' timer tick and can show the new-message notice.
                _UpdateCommand = New ViewModelCommand(AddressOf Update)
            End If
            Return _UpdateCommand
        End Get
        Private Set(value As ViewModelCommand)
            _UpdateCommand = value
            RaisePropertyChanged("UpdateCommand")
        End Set
    End Property


#End Region

    Private Sub Update()
        Update(isMessage:=True)
    End Sub
    Private Sub Update(isMessage As Boolean)
        ' While SystemInfo.PowerMode reports Suspend, the reload is skipped, and Posts keeps its
        ' previous contents.
        If SystemInfo.PowerMode = PowerModes.Suspend Then
            Return
        End If

        Dim ct = 0
        If isMessage Then
            ' The count taken before reloading is the baseline. With isMessage False it stays 0
            ' and is never used, because the method returns before the comparison.
            ct = Posts.Count
        End If

        ' Posts is replaced by a freshly loaded list, so checked marks and the old list instance
        ' are lost. DeleteCommand is re-evaluated against the new list.
        Posts = Business.Posts.Create
        '削除コマンドのActive状態を変更
        DeleteCommand.RaiseCanExecuteChanged()

        'パターンコンボボックスの更新
        '輸送形態コンボボックスの更新
        UpdateProvider()

        If Not isMessage Then
            Return
        End If

        ' Only a net increase is reported. If 2 posts were deleted and 2 added elsewhere, the
        ' count is unchanged and no notice appears.
        If Posts.Count <= ct Then
            Return
        End If

        ' With 5 posts before and 8 after, ct becomes 3, and the notice reads "新着メッセージが 3
        ' 件届いてます。".
        ct = Posts.Count - ct

        Beep()
        Const template = "新着メッセージが {0} 件届いてます。"
        Dim message = String.Format(template, ct)
        Const CaptionText = "求貨求車情報"
        ' This box has no owner window and uses type 0 (a plain OK box). Its own registry value
        ' name means suppressing it is independent of the posting confirmation.
        NativeMethods.SHMessageBoxCheck(IntPtr.Zero, message, CaptionText, 0, 0, "Belmeren.dss.Business.TrafficInfoViewModel.Update")
    End Sub

    ''' <summary>
    ''' タイマーを終了する
    ''' </summary>
    Private Sub EndTimer()
        If _dispatcherTimer IsNot Nothing Then
            ' The timer is stopped but kept, so StartTimer can restart it without adding a second
            ' Tick handler.
            _dispatcherTimer.Stop()
        End If
    End Sub

    ''' <summary>
    ''' ウィンドウタイトルを設定する
    ''' </summary>
    Protected Overrides Sub SetTitle()
        If _OperatorInfo IsNot Nothing Then
            Title = String.Format("求貨求車情報 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

    '自動更新用のタイマーをスタートする
    Private Sub StartTimer()
        If _dispatcherTimer Is Nothing Then
            _dispatcherTimer = New DispatcherTimer(DispatcherPriority.Normal)
            AddHandler _dispatcherTimer.Tick, Sub(sender As Object, e As EventArgs)
                                                  Update()
                                              End Sub
        End If
        ' The interval is reset on every start. Ticks then call Update(), which reloads posts and
        ' may show the new-message notice.
        _dispatcherTimer.Interval = New TimeSpan(0, 1, 0)   '一分に一回実行
        _dispatcherTimer.Start()
    End Sub

    Private Sub UpdateProvider()

        ' The keys must match the resource keys declared on the window exactly, including the
        ' spelling "tranportProvider". A missing or differently typed resource yields Nothing and
        ' is skipped. Refresh re-runs the provider's query so bound combo boxes pick up changes.
        Dim pp = TryCast(Window.Resources("patternProvider"), ObjectDataProvider)
        If pp IsNot Nothing Then
            pp.Refresh()
        End If
        Dim tp = TryCast(Window.Resources("tranportProvider"), ObjectDataProvider)
        If tp IsNot Nothing Then
            tp.Refresh()
        End If
    End Sub

    Private Sub SetTransportTypesFromProvider()
        Dim tp = TryCast(Window.Resources("tranportProvider"), ObjectDataProvider)
        If tp IsNot Nothing Then
            ' This relies on the provider's Data being an ObservableCollection(Of TransportType).
            ' Any other type makes TransportTypes Nothing before the Any call below.
            TransportTypes = TryCast(tp.Data, ObservableCollection(Of TransportType))
            If TransportTypes.Any Then
                TransportType = TransportTypes.First
            End If
        End If
    End Sub
End Class
