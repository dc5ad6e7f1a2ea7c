' Drives the login screen: the three inputs are stored in a LoginManager, and each change to them
' moves the view's focus flag to the first empty field and re-checks whether LoginCommand can run.
' Login hides the window, shows the navigator modally and then either clears the operator info and
' shows the login window again, or shuts the application down, depending on how the navigator was
' closed. The window must set View before Login runs, and disposing the view model ends the whole
' application.
Imports System.Windows
Imports System.Windows.Input

Imports Belmeren.Mivetia.Windows
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Navigator
Imports Livet.Commands

''' <summary>
''' ログインビューモデル
''' </summary>
Public NotInheritable Class LoginViewModel
    Inherits BaseViewModel

    ''' <summary>
    ''' ログインマネージャー
    ''' </summary>
    Private ReadOnly _loginManager As LoginManager

    Private _IsDivisionFocused As Boolean
    Private _IsPasswordFocused As Boolean
    Private _IsUserIdFocused As Boolean

    ''' <summary>
    ''' Running SetIsFocused at construction puts the first focus flag on whichever field the
    ''' manager reports as empty first.
    ''' </summary>
    Public Sub New()
        _loginManager = New LoginManager()

        SetIsFocused()
    End Sub

    ''' <summary>
    ''' LoginWindow.OnClosed calls this, so closing the login window by any route reaches the
    ''' shutdown below.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)

        'ログインでXボタンなどの非正規方法で終了する場合は全体終了
        If disposing Then
            Application.Current.Shutdown()
        End If

    End Sub


#Region " IViewModelインターフェース "

    ''' <summary>
    ''' 区分の入力値
    ''' </summary>
    Public Property Division As String
        Get
            Return _loginManager.Division
        End Get
        Set(value As String)
            ' An unchanged value returns early, so no notification is raised, focus stays where it
            ' is and the command is not re-queried; Password and UserId follow the same pattern.
            If Equals(_loginManager.Division, value) Then Return
            _loginManager.Division = value
            RaisePropertyChanged("Division")
            SetIsFocused()
            ' This is needed because CanLogin depends on all three inputs; without it the bound
            ' button would keep its old enabled state.
            LoginCommand.RaiseCanExecuteChanged()
        End Set
    End Property

    ''' <summary>
    ''' 区分にフォーカスがあるか
    ''' </summary>
    Public Property IsDivisionFocused As Boolean
        Get
            Return _IsDivisionFocused
        End Get
        Set(value As Boolean)
            If _IsDivisionFocused = value Then Return
            _IsDivisionFocused = value
            RaisePropertyChanged("IsDivisionFocused")
        End Set
    End Property

    ''' <summary>
    ''' パスワードにフォーカスがあるか
    ''' </summary>
    Public Property IsPasswordFocused As Boolean
        Get
            Return _IsPasswordFocused
        End Get
        Set(value As Boolean)
            If _IsPasswordFocused = value Then Return
            _IsPasswordFocused = value
            RaisePropertyChanged("IsPasswordFocused")
        End Set
    End Property

    ''' <summary>
    ''' ユーザID入力にフォーカスがあるか
    ''' </summary>
    Public Property IsUserIdFocused As Boolean
        Get
            Return _IsUserIdFocused
        End Get
        Set(value As Boolean)
            If _IsUserIdFocused = value Then Return
            _IsUserIdFocused = value
            RaisePropertyChanged("IsUserIdFocused")
        End Set
    End Property

    ''' <summary>
    ''' オペレータ情報
    ''' </summary>
    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return _loginManager.OperatorInfo
        End Get
        Set(value As OperatorInfo)
            ' Unlike the text inputs, there is no equality check here, so every assignment raises
            ' a notification.
            _loginManager.OperatorInfo = value
            RaisePropertyChanged("OperatorInfo")
        End Set

    End Property

    ''' <summary>
    ''' パスワードの入力値
    ''' </summary>
    Public Property Password As String
        Get
            Return _loginManager.Password
        End Get
        Set(value As String)
            If Equals(_loginManager.Password, value) Then Return
            _loginManager.Password = value
            RaisePropertyChanged("Password")
            SetIsFocused()
            LoginCommand.RaiseCanExecuteChanged()
        End Set
    End Property

    ''' <summary>
    ''' ユーザーIDの入力値
    ''' </summary>
    Public Property UserId As String
        Get
            Return _loginManager.UserId
        End Get
        Set(value As String)
            If Equals(_loginManager.UserId, value) Then Return
            _loginManager.UserId = value
            RaisePropertyChanged("UserId")
            SetIsFocused()
            LoginCommand.RaiseCanExecuteChanged()
        End Set
    End Property

    ''' <summary>
    ''' ログインウィンドウ
    ''' </summary>
    Public Property View As Window

#End Region


#Region " コマンド、プロパティ "

    ''' <summary>
    ''' ログインコマンド
    ''' </summary>
    Private _LoginCommand As ViewModelCommand

    ''' <summary>
    ''' ログインコマンド
    ''' </summary>
    Public ReadOnly Property LoginCommand() As ViewModelCommand
        Get
            ' The command is created on first access and cached, so RaiseCanExecuteChanged in the
            ' setters reaches the same instance the view is bound to.
            If _LoginCommand Is Nothing Then
                _LoginCommand = New ViewModelCommand(AddressOf Login, AddressOf CanLogin)
            End If
            Return _LoginCommand
        End Get
    End Property

    ''' <summary>
    ''' ログインが実行可能か
    ''' </summary>
    Private Function CanLogin() As Boolean
        ' All three inputs must be non-empty; for example, Division "A", UserId "u1" and an empty
        ' Password give False.
        Dim b As Boolean = Not String.IsNullOrEmpty(Division) AndAlso Not String.IsNullOrEmpty(UserId) AndAlso Not String.IsNullOrEmpty(Password)
        Return b
    End Function

    ''' <summary>
    ''' ログインを行います
    ''' </summary>
    Private Sub Login()
        Mouse.OverrideCursor = Input.Cursors.Wait
        Try
            ' If the manager login fails or SystemInfo.Reset is false, the login window stays
            ' visible and only the Finally block runs to restore the cursor.
            If Not _loginManager.Login() Then Return
            If Not SystemInfo.Reset Then Return
            View.Visibility = System.Windows.Visibility.Hidden
            ' True means the navigator closed without asking to close the parent. The operator is
            ' cleared so the next login starts fresh, and the window reappears only if it is still
            ' loaded and the application still exists.
            If ShowNavigateWindow(OperatorInfo) Then
                OperatorInfo.Clear()
                If Me.View.IsLoaded AndAlso (System.Windows.Application.Current IsNot Nothing) Then     'ログイン画面のXボタンクリックなど外的要因でアプリが終了しちゃうかも？
                    View.Visibility = System.Windows.Visibility.Visible
                End If
            Else
                ' The null-conditional is used because the application may already be gone when
                ' the modal navigator returns.
                System.Windows.Application.Current?.Shutdown()
            End If
        Finally
            Mouse.OverrideCursor = Nothing
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' フォーカスの設定をします
    ''' </summary>
    Private Sub SetIsFocused()
        'SetIsFocused()はViewModelから見たViewにかけるフォーカス
        IsDivisionFocused = False
        IsUserIdFocused = False
        IsPasswordFocused = False

        ' Focus goes to the first empty field in the order Division, UserId, Password; with
        ' Division "A" and an empty UserId, IsUserIdFocused becomes True. Every flag was cleared
        ' first, so the chosen flag changes from False to True and raises a notification even if
        ' it was already set, which lets the view apply focus again.
        If String.IsNullOrEmpty(Division) Then
            IsDivisionFocused = True
        ElseIf String.IsNullOrEmpty(UserId) Then
            IsUserIdFocused = True
        Else
            IsPasswordFocused = True
        End If
    End Sub

    ''' <summary>
    ''' ナビゲートウィンドウを表示します
    ''' </summary>
    ''' <param name="operatorInfo">オペレータ情報</param>
    Private Function ShowNavigateWindow(operatorInfo As OperatorInfo) As Boolean
        Dim window As New NavigatorWindow With {
            .OperatorInfo = operatorInfo
        }
        ' ShowDialog blocks until the navigator closes, so Login resumes only after the operator
        ' leaves the navigator.
        window.ShowDialog()
        'ナビゲータウィンドウは閉じられた際にパラメータを保持しているので判定用に保存
        Dim closeParent As Boolean = window.CloseParent
        ' If the application ended in the meantime, returning False sends Login to its shutdown
        ' branch, which copes with a missing application through its null-conditional.
        If System.Windows.Application.Current Is Nothing Then Return False 'ログイン画面のXボタンクリックなど外的要因でアプリが終了しちゃうかも？
        Return Not closeParent  '値そのままだと「閉じる＝ログイン画面表示」になっちゃうの論理否定して直感的な「閉じる＝ログイン画面閉じる」　に

    End Function

End Class
