''' <summary>
''' 配車指示書 (依頼送り状) の画面: 伝票の依頼書を直します。データは RequestTransportViewModel です。
''' </summary>
Public NotInheritable Class RequestTransportWindow
    Inherits Belmeren.Mivetia.Windows.BaseWindow

    Private ReadOnly _viewModel As RequestTransportViewModel

    Public Sub New()
        InitializeComponent()
        ' DataContext is created in XAML by InitializeComponent, so this cast must follow that call.
        _viewModel = CType(Me.DataContext, RequestTransportViewModel)
    End Sub

    Public Overrides Property OperatorInfo As Belmeren.dss.Forms2.OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(value As Belmeren.dss.Forms2.OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property

End Class
