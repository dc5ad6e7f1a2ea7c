' Code-behind that reads its view model from the DataContext after InitializeComponent and passes
' OperatorInfo through to it. A weak event listener, held in the base class's composite
' disposable, calls OnDataSourceChanged each time the grid's data source changes. That handler
' copies the view model's footer strings into the grid's summary definitions.
Imports System.Data.SqlClient
Imports Belmeren.dss.Forms2.ClientConst
Imports Belmeren.Tools.Presentation
Imports Belmeren.dss.Forms2
Imports Livet
Imports Livet.Messaging
Imports System.Windows.Controls.Primitives
Imports Livet.EventListeners
Imports Livet.EventListeners.WeakEvents
Imports GrapeCity.Windows.InputMan
Imports StatusTypes = Belmeren.dss.Forms2.ClientConst.StatusTypes
Imports Infragistics.Windows.DataPresenter
Public Class WithBillSettingWindow
    Private _ViewModel As WithBillSettingViewModel

#Region "初期処理"
    ''' <summary>
    '''  コンストラクタ
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        ' The cast comes after InitializeComponent so that a DataContext set in the markup is
        ' already present. CType throws if DataContext holds another type, and if DataContext is
        ' Nothing, OperatorInfo and the footer handler fail later.
        _ViewModel = CType(Me.DataContext, WithBillSettingViewModel)
        Me.AddListeners()
    End Sub
    ''' <summary>オペレータ情報</summary>
    Public Overrides Property OperatorInfo() As OperatorInfo
        <DebuggerNonUserCode()> Get
            Return Me._ViewModel.OperatorInfo
        End Get
        Set(ByVal value As OperatorInfo)
            Me._ViewModel.OperatorInfo = value
        End Set
    End Property
    Public Property ViewModel() As WithBillSettingViewModel
        Get
            Return _viewModel
        End Get
        Set(ByVal value As WithBillSettingViewModel)
            If Not Object.Equals(_viewModel, value) Then
                _viewModel = value
            End If
        End Set
    End Property
    Private Sub OnDataSourceChanged(sender As Object, e As System.Windows.RoutedEventArgs)
        '納品書フッター欄
        With Me.XamDataGrid1.FieldLayouts(0).SummaryDefinitions
            '単価
            .Item(1).StringFormat = Me._ViewModel.FooterPriceTypes
            .Item(1).ToolTip = Me._ViewModel.FooterPriceTypes
            '値段
            .Item(2).StringFormat = Me._ViewModel.FooterPrices
            .Item(2).ToolTip = Me._ViewModel.FooterPrices
        End With

    End Sub
#End Region

#Region "イベント"
    Protected Overrides Sub AddListeners()
        Me._compositeDisposable = New LivetCompositeDisposable
        ' Disposing this composite runs the remove lambda and detaches the handler. Both lambdas
        ' ignore their handler argument and attach OnDataSourceChanged directly.
        Me._compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, System.Windows.RoutedEventArgs)(
                                        Function(h) New EventHandler(Function() h),
                                        Sub(handler)
                                            AddHandler Me.XamDataGrid1.DataSourceChanged, AddressOf OnDataSourceChanged
                                        End Sub,
                                        Sub(handler)
                                            RemoveHandler Me.XamDataGrid1.DataSourceChanged, AddressOf OnDataSourceChanged
                                        End Sub,
                                        AddressOf OnDataSourceChanged))
    End Sub

#End Region

#Region "バインディング通知ハンドラ"
#End Region
End Class
