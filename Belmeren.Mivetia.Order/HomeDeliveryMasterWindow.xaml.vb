' Code-behind that takes its view model from the DataContext set in XAML, gives it the grid, and
' forwards OperatorInfo to it. When the window loads, it makes the grid's vertical scrollbar
' visible.
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Threading

Imports Belmeren.dss.Business
Imports Belmeren.Mivetia.Windows

Imports Infragistics.Windows.DataPresenter

Partial Public Class HomeDeliveryMasterWindow
    Inherits BaseWindow

    Private _viewModel As HomeDeliveryMasterViewModel


    Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _viewModel = Me.DataContext

        ' This must follow InitializeComponent, because both the DataContext and XamDataGrid1 are
        ' created there.
        If XamDataGrid1 IsNot Nothing Then _
            _viewModel.DataPresenter = XamDataGrid1

        MyBase.MainGrid = XamDataGrid1

        AddListeners()

    End Sub

    Public Overrides Property OperatorInfo() As dss.Forms2.OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(value As dss.Forms2.OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property


    Private Sub OnLoaded(sender As Object, e As System.Windows.RoutedEventArgs)
        ' Any failure while adjusting the scrollbar is swallowed, so loading continues.
        Try
            'データグリッドの垂直方向のスクロールバーを表示にする
            Me.SetVerticalScrollBarVisibility()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The Loaded handler is added through a weak event listener kept in _compositeDisposable, and
    ''' its remove action detaches the handler when that listener is disposed.
    ''' </summary>
    Protected Overrides Sub AddListeners()
        _compositeDisposable.Add(New Livet.EventListeners.WeakEvents.LivetWeakEventListener(Of EventHandler, RoutedEventArgs)(
            Function(h) New EventHandler(Function() h),
            Sub()
                AddHandler Me.Loaded, AddressOf OnLoaded
            End Sub,
            Sub()
                RemoveHandler Me.Loaded, AddressOf OnLoaded
            End Sub,
            AddressOf OnLoaded))

    End Sub

End Class
