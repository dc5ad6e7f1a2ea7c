' Code-behind that takes its view model from the DataContext and forwards OperatorInfo to it.
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows

''' <summary>
''' OrderGenerateWindow.xaml の相互作用ロジック
''' </summary>
Partial Public Class OrderGenerateWindow
    Inherits BaseWindow

    Private _viewModel As OrderGenerateViewModel

    ''' <summary>
    ''' OrderGenerateWindow クラスのインスタンスを生成する
    ''' </summary>
    Sub New()
        ' この呼び出しは、デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _viewModel = DataContext
    End Sub

    Public Overrides Property OperatorInfo() As OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(value As OperatorInfo)
            ' The value is forwarded only when Object.Equals reports a change, so the view model's
            ' setter does not rerun for the same operator.
            If Not Object.Equals(_viewModel.OperatorInfo, value) Then
                _viewModel.OperatorInfo = value
            End If
        End Set
    End Property

    Private Sub Window_ContentRendered(sender As Object, e As EventArgs)

    End Sub

End Class
