' Thin dialog code-behind that takes its DriverSelectViewModel from DataContext after the markup
' loads. It reports the chosen driver id and whether a selection was made, and passes operator
' info to and from the view model.
Imports System.Windows
Imports Belmeren.dss.Forms2

Public NotInheritable Class DriverSelectWindow
    Inherits Window

    ''' <summary>ViewModel</summary>
    Private ReadOnly _viewModel As DriverSelectViewModel

    ''' <summary>
    ''' The cast must follow InitializeComponent so DataContext is populated; any other DataContext
    ''' type makes it throw.
    ''' </summary>
    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me._viewModel = CType(Me.DataContext, DriverSelectViewModel)
    End Sub

    Public ReadOnly Property DriverId As Integer
        Get
            Return Me._viewModel.DriverId
        End Get
    End Property

    Public ReadOnly Property IsSelect As Boolean
        Get
            Return Me._viewModel.IsSelect
        End Get
    End Property

    Public Property OperatorInfo() As OperatorInfo
        Get
            Return Me._viewModel.OperatorInfo
        End Get
        Set(ByVal value As OperatorInfo)
            Me._viewModel.OperatorInfo = value
        End Set
    End Property
End Class
