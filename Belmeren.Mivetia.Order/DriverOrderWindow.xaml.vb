' A window that takes its DriverSalesViewModel from its DataContext and passes OperatorInfo
' through to that view model in both directions.
Imports Infragistics
Public NotInheritable Class DriverOrderWindow
    Inherits Belmeren.Mivetia.Windows.BaseWindow

    Private _viewModel As DriverSalesViewModel   'ビューモデル
    
    Public Sub New()
        InitializeComponent()
        ' The DataContext is read after InitializeComponent has loaded the markup, and CType
        ' throws if it holds another type.
        _viewModel = CType(DataContext, DriverSalesViewModel)
    End Sub

    Public Overrides Property OperatorInfo As dss.Forms2.OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(value As dss.Forms2.OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property

End Class
