' AreaTableWindow's members that AreaTableWindow.xaml.vb holds beside its repeat of the XAML compiler's fields (that file and AreaTableWindow.InitializeComponent.xaml.vb stay out).
Imports System.Windows
Imports System.Windows.Controls

Partial Public NotInheritable Class AreaTableWindow

    ''' <summary>
    ''' DataContext として受け取った区間料金のビューモデル。
    ''' </summary>
    Private _viewModel As AreaTableViewModel
    Private disposedValue As Boolean   ' 重複する呼び出しを検出するために使用されます

    ''' <summary>
    ''' 料金表のグリッドを Grid1 にします。矢印キーはこのグリッドのセル (Border の中の GcNumber) の間を移ります。
    ''' </summary>
    Private Sub OnGrid1Initialized(sender As Object, e As EventArgs)
        Grid1 = DirectCast(sender, Grid)
    End Sub

    ''' <summary>
    ''' 区間ごとの表示状態のグループを Custom にします。
    ''' </summary>
    Private Sub OnRootInitialized(sender As Object, e As EventArgs)
        Custom = VisualStateManager.GetVisualStateGroups(DirectCast(sender, FrameworkElement)).OfType(Of VisualStateGroup)().FirstOrDefault()
    End Sub

End Class
