Imports System.Windows
Imports Belmeren.dss
Imports Belmeren.Mivetia.Windows

''' <summary>
''' Setting OperatorInfo passes it to the view model, which triggers the first load and starts the
''' refresh timer.
''' </summary>
Public NotInheritable Class DriverWindow
    Inherits BaseWindow

    Private _viewModel As DriverWindowViewModel

    Public Sub New()

        ' この呼び出しは、デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _viewModel = DataContext
    End Sub

#Region "Public Properties"
    Public Overrides Property OperatorInfo As Forms2.OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(ByVal value As Forms2.OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Detail acts on the row whose button was clicked, which becomes the grid's selected row (DataItem)
    ''' first.
    ''' </summary>
    Public Sub ShowDetail(sender As Object, e As RoutedEventArgs)
        Dim element = TryCast(sender, FrameworkElement)
        If element IsNot Nothing AndAlso element.DataContext IsNot Nothing Then
            _viewModel.DataItem = element.DataContext
        End If
        _viewModel.DetailCommand.Execute()
    End Sub
#End Region
End Class
