' Code-behind that takes its view model from the DataContext set by the XAML, hands the grid to
' both the view model and the base window, and forwards OperatorInfo to the view model.
Imports Belmeren.Mivetia.Windows

Public Class HomeDeliveryDriverWindow
    Inherits BaseWindow

    Public Sub New()
        Me.InitializeComponent()

        _viewModel = CType(DataContext, HomeDeliveryDriverViewModel)

        If XamDataGrid1 IsNot Nothing Then
            _viewModel.DataPresenter = XamDataGrid1
        End If

        MyBase.MainGrid = XamDataGrid1

        AddListeners()
    End Sub

    Private _viewModel As HomeDeliveryDriverViewModel

    ''' <summary>
    ''' There is no backing field, so the operator info lives only on the view model.
    ''' </summary>
    Public Overrides Property OperatorInfo As Belmeren.dss.Forms2.OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(value As Belmeren.dss.Forms2.OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property

End Class
