' Hosts a window whose public properties read and write the StopAtWindowViewModel taken from its
' XAML DataContext, so callers set customer, operator, scheduler and type through it. The
' constructor must run InitializeComponent before reading DataContext, and it gives the view model
' a reference back to this window. ClientViewModel instead goes through the customerStopAt
' control's view model, and an assignment is dropped while that view model is Nothing.
Imports Belmeren.dss.Business
Imports Belmeren.Mivetia.Windows
Imports Belmeren.dss.Forms2

Partial Public NotInheritable Class StopatWindow
    Inherits BaseWindow

    Private _viewModel As StopAtWindowViewModel

    Public Sub New()
        InitializeComponent()
        ' A DataContext of another type makes this cast throw, and a missing one makes the next
        ' line throw.
        _viewModel = CType(Me.DataContext, StopAtWindowViewModel)
        _viewModel.View = Me
    End Sub

    Public Property Customer As Customer
        Get
            Return _viewModel.CustomerViewModel.Customer
        End Get
        Set(ByVal value As Customer)
            _viewModel.CustomerViewModel.Customer = value
        End Set
    End Property

    Public Property ClientViewModel As CustomerViewModel
        Get
            Return customerStopAt.ViewModel?.ClientViewModel
        End Get
        Set(ByVal value As CustomerViewModel)
            If customerStopAt.ViewModel IsNot Nothing Then customerStopAt.ViewModel.ClientViewModel = value
        End Set
    End Property

    ''' <summary>
    ''' 操作ログイン情報。
    ''' </summary>
    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(ByVal value As OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property

    ''' <summary>
    ''' スケジューラーレコード。
    ''' </summary>
    Public Property Scheduler As Scheduler
        Get
            Return _viewModel.Scheduler
        End Get
        Set(ByVal value As Scheduler)
            _viewModel.Scheduler = value
        End Set
    End Property


    Public Property StopAtType As Integer
        Get
            Return _viewModel.StopAtType
        End Get
        Set(value As Integer)
            ' Skips the view model setter when the value is unchanged.
            If _viewModel.StopAtType = value Then Return
            _viewModel.StopAtType = value
        End Set
    End Property

    Public ReadOnly Property StopAtTypeName As String
        Get
            Return _viewModel.StopAtTypeName
        End Get
    End Property


    Private Sub StopatWindow_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Clears the application-wide cursor override once the window has loaded, so the normal
        ' cursor returns.
        System.Windows.Input.Mouse.OverrideCursor = Nothing
    End Sub
End Class
