' Declares code-behind parts of several WPF windows. The operator-facing windows keep no operator
' state of their own. OperatorInfo reads and writes through the view model taken from DataContext,
' so DataContext must hold the matching view model type before OperatorInfo is used.
' BasePriceWindow and DeliverPatternWindow meet Forms2.IOperatable by opening as modal dialogs and
' by closing on Dispose. DistanceWindow inherits from a base window and only overrides
' OperatorInfo.
Imports System.Windows
Imports GrapeCity.Windows.InputMan

Partial Class AreaTableWindow
    Inherits Window

    ''' <summary>
    ''' Ties a GcNumber input control to the column and row it occupies in the area table.
    ''' </summary>
    Private Class Number

        Public Property Column As Integer
        Public Property Row As Integer
        Public Property Instance As GcNumber

    End Class

End Class

Partial Public NotInheritable Class BannerControl

End Class

Partial Public NotInheritable Class BasePriceWindow
    Implements Forms2.IOperatable


    Dim _viewModel As BasePriceViewModel
#Region "dispose"
    ''' <summary>
    ''' Set after the first Dispose call, so later calls do not close the window again.
    ''' </summary>
    Private disposedValue As Boolean


    ''' <summary>
    ''' The disposing flag is not consulted, and both paths simply close the window once.
    ''' </summary>
    Protected Overloads Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            Me.Close()
        End If
        Me.disposedValue = True


    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    Public Property CloseParent As Boolean Implements Forms2.IOperatable.CloseParent


    ''' <summary>
    ''' オペレータ情報
    ''' </summary>
    Public Property OperatorInfo As Forms2.OperatorInfo Implements Forms2.IOperatable.OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(ByVal value As Forms2.OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Refreshes the cached view model whenever DataContext is replaced. DirectCast throws if the
    ''' new context is some other type, and a cleared context leaves the field Nothing.
    ''' </summary>
    Private Sub OnDataContextChanged(ByVal sender As Object, ByVal e As System.Windows.DependencyPropertyChangedEventArgs) Handles Me.DataContextChanged

        _viewModel = DirectCast(Me.DataContext, BasePriceViewModel)
    End Sub

    Public Sub ShowWindow(parent As Window) Implements Forms2.IOperatable.ShowWindow
        ' Runs as a modal dialog, so the caller resumes only after the window closes.
        Me.ShowDialog()
    End Sub


End Class

Partial Public NotInheritable Class DeliverPatternWindow
    Implements Forms2.IOperatable


    Dim _viewModel As DeliverPatternViewModel
#Region "dispose"
    Private disposedValue As Boolean


    Protected Overloads Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            Me.Close()
        End If
        Me.disposedValue = True


    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    Public Property CloseParent As Boolean Implements Forms2.IOperatable.CloseParent

    Public Sub New()

        InitializeComponent()
        ' Caches whatever DataContext InitializeComponent leaves in place. Later replacements are
        ' not tracked, because this class has no DataContextChanged handler.
        _viewModel = DirectCast(Me.DataContext, DeliverPatternViewModel)

        '2014/03/10 ADD BEGIN
        If Not Forms2.SystemInfo.IsUseAreaPrice Then
            Dim fields = Me.XamDataGrid1.FieldLayouts(0).Fields
            fields("HasArea").Visibility = Visibility.Collapsed
            fields("HasDistance").Visibility = Visibility.Collapsed
        End If
        '2014/03/10 ADD END
    End Sub

    ''' <summary>
    ''' オペレータ情報
    ''' </summary>
    Public Property OperatorInfo As Forms2.OperatorInfo Implements Forms2.IOperatable.OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(ByVal value As Forms2.OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property

    Public Sub ShowWindow(parent As Window) Implements Forms2.IOperatable.ShowWindow
        Me.ShowDialog()
    End Sub
End Class

Partial Public NotInheritable Class DistanceCopyWindow

End Class

Partial Public NotInheritable Class DistanceWindow
    Inherits Belmeren.Mivetia.Windows.BaseWindow

    Dim _viewModel As DistanceWindowViewModel
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub


    ''' <summary>
    ''' Forwards to the view model cached by OnDataContextChanged, so it works only once DataContext
    ''' has been set.
    ''' </summary>
    Public Overrides Property OperatorInfo As Forms2.OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(ByVal value As Forms2.OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property

    Private Sub OnContainerFocused(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Selects the list box item as soon as it gains focus, so tabbing into an item also makes
        ' it the selection. The sender must be a ListBoxItem.
        DirectCast(sender, System.Windows.Controls.ListBoxItem).IsSelected = True
    End Sub

    Private Sub OnDataContextChanged(ByVal sender As Object, ByVal e As System.Windows.DependencyPropertyChangedEventArgs) Handles Me.DataContextChanged
        _viewModel = DirectCast(Me.DataContext, DistanceWindowViewModel)
    End Sub

End Class
