' Code-behind for a payment control whose state lives in a PaymentViewModel. Account, PaymentWay
' and SetAccont all forward to whichever view model is current.
Imports System.ComponentModel
Imports Belmeren.dss.Business

Public NotInheritable Class PaymentControl

    Dim _viewModel As PaymentViewModel

    Public Sub New()
        InitializeComponent()
        ' Starts as the view model created from the XAML DataContext by InitializeComponent.
        _viewModel = DataContext
    End Sub

#Region "Public Properties"
    Public ReadOnly Property Account As Account
        Get
            Return _viewModel.Account
        End Get
    End Property

    Public Property PaymentWay As PaymentWay
        Get
            Return _viewModel.PaymentWay
        End Get
        Set(ByVal value As PaymentWay)
            _viewModel.PaymentWay = value
        End Set
    End Property
#End Region

#Region "Private Methods"
    Private Sub OnDataContextChanged(ByVal sender As Object, ByVal e As System.Windows.DependencyPropertyChangedEventArgs)
        ' A new DataContext replaces the view model only outside the designer, and only when it is
        ' a PaymentViewModel; any other value keeps the previous one.
        If Not DesignerProperties.GetIsInDesignMode(Me) AndAlso TypeOf (Me.DataContext) Is PaymentViewModel Then
            _viewModel = Me.DataContext
        End If
    End Sub
#End Region

#Region "Public Methods"
    Public Sub SetAccont(accountId As Integer, patternId As Integer)
        _viewModel.SetAccont(accountId, patternId)
    End Sub
#End Region

End Class
