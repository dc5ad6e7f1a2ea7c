''' <summary>
''' ClosingWindow.xaml の相互作用ロジック
''' </summary>
Public Class SumTotalWindow
    Inherits Windows.BaseWindow

    ''' <summary>
    ''' Assigned only in the constructor, and every property below passes straight through to it.
    ''' </summary>
    Private ReadOnly _viewModel As ClosingViewModel

    ''' <summary>
    ''' InitializeComponent must run first because the view model is the DataContext built by the
    ''' XAML, and any other DataContext type makes the cast throw.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化処理を追加します。
        _viewModel = CType(Me.DataContext, ClosingViewModel)
    End Sub

    Public Property Current() As dss.Business.OrderRow
        Get
            Return _viewModel.Current
        End Get
        Set(ByVal value As dss.Business.OrderRow)
            _viewModel.Current = value
        End Set
    End Property

    ''' <summary>
    ''' The DebuggerNonUserCode getters here and below are stepped over by the debugger.
    ''' </summary>
    Public Property FilteredInOrders As ObjectModel.ObservableCollection(Of dss.Business.OrderRow)
        <DebuggerNonUserCode()>
        Get
            Return _viewModel.FilteredInOrders
        End Get
        Set(ByVal value As ObjectModel.ObservableCollection(Of dss.Business.OrderRow))
            _viewModel.FilteredInOrders = value
        End Set
    End Property

    Public Property OriginOrders As ObjectModel.ObservableCollection(Of dss.Business.OrderRow)
        <DebuggerNonUserCode()>
        Get
            Return _viewModel.OriginOrders
        End Get
        Set(ByVal value As ObjectModel.ObservableCollection(Of dss.Business.OrderRow))
            _viewModel.OriginOrders = value
        End Set
    End Property


    ''' <summary>
    ''' Overrides the base window's operator property so its value is kept in the view model.
    ''' </summary>
    Public Overrides Property OperatorInfo As dss.Forms2.OperatorInfo
        <DebuggerNonUserCode()>
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(ByVal value As dss.Forms2.OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property

End Class
