' Code-behind for the login window: it gives the LoginViewModel from the XAML a reference to the
' window and passes the password box text to it through an event. It also checks the screen size
' once the content has rendered, and it disposes the view model on close, which ends the
' application.
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Win32

Partial Public NotInheritable Class LoginWindow

    Private _viewModel As LoginViewModel

    Public Sub New()
        InitializeComponent()
        ' The DataContext must already be a LoginViewModel when InitializeComponent returns;
        ' setting View lets Login hide and show this window again.
        _viewModel = DirectCast(DataContext, LoginViewModel)
        _viewModel.View = Me
    End Sub

    Protected Overrides Sub OnContentRendered(e As EventArgs)
        MyBase.OnContentRendered(e)

        'ログイン時に解像度をチェック1.34
        Dim rb As New System.Drawing.Rectangle(ToInt32(Me.Left), ToInt32(Me.Top), ToInt32(Me.Width), ToInt32(Me.Height))
        Dim scr As System.Windows.Forms.Screen = System.Windows.Forms.Screen.FromRectangle(rb)
        Dim c_width As Integer = scr.Bounds.Width
        Dim c_height As Integer = scr.Bounds.Height
        ' A 1366x768 screen fails on height and shows the prompt; a dialog result of 7 shuts the
        ' application down, and any other result lets the login continue.
        If c_width < 1280 OrElse c_height < 1024 Then
            Dim hWnd As IntPtr = WindowHelper.GetCurrentWindowHandle()
            Dim dlgresult As Integer = NativeMethods.SHMessageBoxCheck(hWnd, String.Format("現在の解像度：{0}x{1}{2}解像度{3}x{4} 以上のモニタでなければ画面を正常表示できません。{5}続行しますか？", c_width, c_height, vbCrLf, 1280, 1024, vbCrLf), "画面解像度の確認", 52, 0, "Belmeren.Mivetia.LoginWindow.OnContentRendered")
            If dlgresult = 7 Then System.Windows.Application.Current.Shutdown()
        End If
    End Sub

    Private Sub PasswordBox1_PasswordChanged(sender As Object, e As RoutedEventArgs) Handles PasswordBox1.PasswordChanged
        ' A PasswordBox cannot be bound, so its text is handed to the view model here.
        _viewModel.Password = PasswordBox1.Password
    End Sub

    Protected Overrides Sub OnClosed(e As EventArgs)
        MyBase.OnClosed(e)
        ' The view model ends the program when it is disposed.
        _viewModel.Dispose()
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As RoutedEventArgs) Handles ButtonClose.Click
        ' Closing leads to OnClosed and from there to the view model's shutdown.
        Close()
    End Sub

End Class
