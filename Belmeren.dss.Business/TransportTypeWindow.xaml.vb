' Window code-behind that takes its TransportTypeViewModel from the DataContext built by
' InitializeComponent and keeps OperatorInfo on that view model.
Imports System.Windows
Imports System.Windows.Controls
Imports Belmeren.Mivetia.Windows
Imports Belmeren.dss.Forms2

''' <summary>
''' TransportTypeWindow.xaml の相互作用ロジック
''' </summary>
Public NotInheritable Class TransportTypeWindow
    Inherits BaseWindow

    Private _viewModel As TransportTypeViewModel

    Public Sub New()

        ' この呼び出しは、デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _viewModel = DirectCast(Me.DataContext, TransportTypeViewModel)

    End Sub

    ''' <summary>
    ''' Reads and writes pass straight to the view model taken in the constructor.
    ''' </summary>
    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(value As OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property

End Class
