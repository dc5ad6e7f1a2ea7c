' Shows order history in an Infragistics data grid whose rows come from an OrderHistoryViewModel
' taken from the window's DataContext. Callers set the date, client, client flag and delivery
' customer on the window and later read the chosen order and delivery back. All of these pass
' through to the view model, except Deliver, which the window keeps. The constructor wires weak
' listeners for Loaded, ContentRendered and the grid's FieldChooserOpening events. On load, the
' window restores the user's visible-field choices and then narrows rows to those matching the
' delivery customer. On closing, it saves the same field choices to the same store before
' detaching the grid's data.
Imports System.Deployment.Application
Imports System.Windows.Input
Imports Livet.EventListeners.WeakEvents
Imports Belmeren.Mivetia.Windows
Imports Infragistics.Windows.DataPresenter
Imports Infragistics.Windows.DataPresenter.Events
Imports Infragistics.Windows.Controls
Imports Belmeren.dss.Business


Public Class OrderHistroyWindow
    Inherits BaseWindow

#Region "Declaration"
    ''' <summary>
    ''' Set once in the constructor; every view-model-backed property below reads or writes through
    ''' it.
    ''' </summary>
    Private ReadOnly _viewModel As OrderHistoryViewModel
    Private _defaultFieldsInfo As String
#End Region

#Region "Constructors"
    ''' <summary>
    ''' InitializeComponent must run first so the DataContext view model and XamDataGrid1 exist
    ''' before they are used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' DirectCast throws if the DataContext is some other type; if it is Nothing, every
        ' property that forwards to the view model will fail with a null reference.
        _viewModel = DirectCast(DataContext, OrderHistoryViewModel)

        MyBase.MainGrid = XamDataGrid1

        ' Runs last because the listener setup subscribes to events on XamDataGrid1, which exists
        ' only after InitializeComponent.
        AddListeners()
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Reads and writes the _OperatorInfo backing field directly; the view model is not involved.
    ''' </summary>
    Public Overrides Property OperatorInfo As dss.Forms2.OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set(value As dss.Forms2.OperatorInfo)
            _OperatorInfo = value
        End Set
    End Property

    ''' <summary>
    ''' BeginDate, ClientId and IsClient are stored only on the view model, so setting them on the
    ''' window changes the view model's state.
    ''' </summary>
    Public Property BeginDate As Date
        Get
            Return _viewModel.BeginDate
        End Get
        Set(value As Date)
            _viewModel.BeginDate = value
        End Set
    End Property

    Public Property ClientId As Integer
        Get
            Return _viewModel.ClientId
        End Get
        Set(value As Integer)
            _viewModel.ClientId = value
        End Set
    End Property
    Public Property IsClient As Boolean
        <System.Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _viewModel.IsClient
        End Get
        Set(value As Boolean)
            _viewModel.IsClient = value
        End Set
    End Property


    ''' <summary>
    ''' Unlike the other properties, the delivery customer is kept on the window; OnLoaded reads it
    ''' only once, when the window loads, so setting it afterwards adds no grid filters.
    ''' </summary>
    Private _Deliver As Customer
    Public Property Deliver As Customer
        <System.Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _Deliver
        End Get
        Set(value As Customer)
            _Deliver = value
        End Set
    End Property
    Public ReadOnly Property SelectedDeliver As Customer
        <System.Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _viewModel.SelectedDeliver
        End Get
    End Property

    Public ReadOnly Property SelectedOrder As OrderRow
        <System.Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _viewModel.Order
        End Get
    End Property
    Public ReadOnly Property SelectedOrderId As Integer
        <System.Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _viewModel.SelectedOrderId
        End Get
    End Property
#End Region

#Region "Method"
    ''' <summary>
    ''' The base closing logic runs before the field choices are saved.
    ''' </summary>
    Protected Overrides Sub OnClosing(e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)

        ' Any exception while saving or detaching is caught and ignored, so closing still
        ' proceeds.
        Try
            ' フィールド選択を設定する．
            If ApplicationDeployment.IsNetworkDeployed Then
                ' Uses the same store that OnLoaded read from: the settings file when network
                ' deployed, otherwise the config section. This keeps the saved choices and the
                ' restored choices in one place.
                Belmeren.Tools.Controls2.FieldsSetting.SaveFieldsFromSetting(Of Mivetia.Order.OrderHistoryFieldsSetting)(Me.XamDataGrid1.FieldLayouts(0).Fields, "order_history_fields_setting.xml")
            Else
                Belmeren.Tools.Controls2.FieldsSection.SaveFieldsFromConfigSection(Of Mivetia.Order.OrderHistoryFieldsSection)(Me.XamDataGrid1.FieldLayouts(0).Fields)
            End If

            ' Clearing the data source detaches the grid from its rows as the window goes away.
            Me.XamDataGrid1.DataSource = Nothing
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Event handler"
    Private Sub OnFieldChooserOpening(sender As System.Object, e As Infragistics.Windows.DataPresenter.Events.FieldChooserOpeningEventArgs)
        Dim chooser As FieldChooser = e.FieldChooser
        Dim fields = chooser.CurrentFields

        ' Called each time the chooser opens; SetFieldChooserFilters itself keeps the group list
        ' from being added twice.
        SetFieldChooserFilters(chooser)
    End Sub

    Private Sub OnLoaded(sender As Object, e As System.Windows.RoutedEventArgs)
        ' 既定のフィールド情報を設定する．
        _defaultFieldsInfo = Belmeren.Tools.Controls2.FieldsSection.GetDefaultFieldsInfo(Me.XamDataGrid1.FieldLayouts(0).Fields)

        ' フィールド選択を設定する．
        If ApplicationDeployment.IsNetworkDeployed Then
            Belmeren.Tools.Controls2.FieldsSetting.SetFieldsFromSetting(Of Mivetia.Order.OrderHistoryFieldsSetting)(Me.XamDataGrid1.FieldLayouts(0).Fields, "order_history_fields_setting.xml")
        Else
            Belmeren.Tools.Controls2.FieldsSection.SetFieldsFromConfigSection(Of Mivetia.Order.OrderHistoryFieldsSection)(Me.XamDataGrid1.FieldLayouts(0).Fields)
        End If

        ' Filters are added only after the field choices are restored. Each non-empty delivery
        ' property becomes a Contains condition on its matching column.
        SetVerticalScrollBarVisibility()
        If Deliver IsNot Nothing Then
            SetFilter("荷届先名", Deliver.Name)
            SetFilter("荷届先名カナ", Deliver.Kana)
            SetFilter("荷届先住所", Deliver.Address)
            SetFilter("荷届先支店名", Deliver.Branch)
            SetFilter("荷届先部署名", Deliver.Post)
            SetFilter("荷届先担当者名", Deliver.Person)
            SetFilter("荷届先電話番号", Deliver.Telephone)
        End If

    End Sub

    Private Sub WindowContentRendered(sender As Object, e As EventArgs)
        ' Clears any application-wide cursor override once the window's content has first
        ' rendered, returning the cursor to normal.
        Mouse.OverrideCursor = Nothing
    End Sub
#End Region

#Region "Add Listener"
    ''' <summary>
    ''' Each listener runs its add action when it is created and its remove action when it is
    ''' disposed. Keeping all three in _compositeDisposable means disposing that collection unhooks
    ''' the grid and window handlers together.
    ''' </summary>
    Protected Overrides Sub AddListeners()

        _compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, FieldChooserOpeningEventArgs)(
            Function(h) New EventHandler(Function() h),
            Sub()
                AddHandler Me.XamDataGrid1.FieldChooserOpening, AddressOf OnFieldChooserOpening
            End Sub,
            Sub()
                RemoveHandler Me.XamDataGrid1.FieldChooserOpening, AddressOf OnFieldChooserOpening
            End Sub,
            AddressOf OnFieldChooserOpening))

        _compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, System.Windows.RoutedEventArgs)(
            Function(h) New EventHandler(Function() h),
            Sub()
                AddHandler Me.Loaded, AddressOf OnLoaded
            End Sub,
            Sub()
                RemoveHandler Me.Loaded, AddressOf OnLoaded
            End Sub,
            AddressOf OnLoaded))

        _compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, System.Windows.RoutedEventArgs)(
            Function(h) New EventHandler(Function() h),
            Sub()
                AddHandler Me.ContentRendered, AddressOf WindowContentRendered
            End Sub,
            Sub()
                RemoveHandler Me.ContentRendered, AddressOf WindowContentRendered
            End Sub,
            AddressOf WindowContentRendered))
    End Sub
#End Region

#Region "Common methods"
    ''' <summary>
    ''' The groups are built only when the chooser has no filters yet, so opening the chooser again
    ''' does not duplicate them. Sixteen groups are created: slip information, requester, pickup,
    ''' delivery, billing, charges, and ten stop-off groups numbered 01 to 10.
    ''' </summary>
    Private Sub SetFieldChooserFilters(chooser As FieldChooser)
        If chooser.FieldFilters.Any() = False Then
            Dim filter1 As New Infragistics.Windows.DataPresenter.FieldChooserFilter With {.Description = "伝票情報", .ToolTip = "伝票情報"}
            ' A field belongs to a group when its name exactly equals an entry in the list.
            ' Array.IndexOf returns -1 for a missing name, so only an index of 0 or more counts.
            ' For example, "伝票番号" is found at index 1 and is included, while "依頼主名" returns -1 and
            ' is left out of this group.
            filter1.Filter = Function(f) (Array.IndexOf({"登録日時", "伝票番号", "伝票種別", "配送種別", "定期便名", "支払方法", "伝票備考", "請求備考"}, f.Name) >= 0)
            chooser.FieldFilters.Add(filter1)

            Dim filter2 As New Infragistics.Windows.DataPresenter.FieldChooserFilter With {.Description = "依頼主", .ToolTip = "依頼主"}
            filter2.Filter = Function(f) (Array.IndexOf({"依頼主コード", "依頼主顧客グループコード", "依頼主名", "依頼主名カナ", "依頼主電話番号", "依頼主郵便番号", "依頼主住所", "依頼主支店名", "依頼主担当者名", "依頼主備考"}, f.Name) >= 0)
            chooser.FieldFilters.Add(filter2)

            Dim filter3 As New Infragistics.Windows.DataPresenter.FieldChooserFilter With {.Description = "荷受先", .ToolTip = "荷受先"}
            filter3.Filter = Function(f) (Array.IndexOf({"荷受先コード", "荷受先名", "荷受先名カナ", "荷受先電話番号", "荷受先住所", "荷受先支店名", "荷受先部署名", "荷受先担当者名", "引取完了日時"}, f.Name) >= 0)
            chooser.FieldFilters.Add(filter3)

            Dim filter4 As New Infragistics.Windows.DataPresenter.FieldChooserFilter With {.Description = "荷届先", .ToolTip = "荷届先"}
            filter4.Filter = Function(f) (Array.IndexOf({"荷届先コード", "荷届先名", "荷届先名カナ", "荷届先電話番号", "荷届先住所", "荷届先支店名", "荷届先部署名", "荷届先担当者名"}, f.Name) >= 0)
            chooser.FieldFilters.Add(filter4)

            Dim filter5 As New Infragistics.Windows.DataPresenter.FieldChooserFilter With {.Description = "請求先", .ToolTip = "請求先"}
            filter5.Filter = Function(f) (Array.IndexOf({"請求先コード", "請求先名", "請求先名カナ", "請求先電話番号", "請求先住所", "請求先支店名", "請求先部署名", "請求先担当者名"}, f.Name) >= 0)
            chooser.FieldFilters.Add(filter5)

            Dim filter6 As New Infragistics.Windows.DataPresenter.FieldChooserFilter With {.Description = "料金", .ToolTip = "料金"}
            ' The charges group lists 26 fields, covering the individual charge items, the
            ' advance-payment items, subtotals, tax, discount and total.
            filter6.Filter = Function(f) (Array.IndexOf({"距離", "基本料金", "割増料金", "規格外料金", "立寄件数", "立寄料金", "荷待料金", "代行手数料", "荷扱料金", "宵積保管料", "助手料金", "付加料金", "その他料金", "顧客値引", "キャンセル料金", "発送料金_立替", "現地配達料_立替", "高速料金_立替", "交通宿泊費_立替", "付加料金_立替", "その他料金_立替", "売上小計", "消費税", "立替小計", "単体値引", "合計"}, f.Name) >= 0)
            chooser.FieldFilters.Add(filter6)

            Dim filter7 As New Infragistics.Windows.DataPresenter.FieldChooserFilter With {.Description = "立寄先 1", .ToolTip = "立寄先 1"}
            filter7.Filter = Function(f) (Array.IndexOf({"立寄先01コード", "立寄先01名", "立寄先01名カナ", "立寄先01電話番号", "立寄先01住所", "立寄先01支店名", "立寄先01部署名", "立寄先01担当者名"}, f.Name) >= 0)
            chooser.FieldFilters.Add(filter7)

            Dim filter8 As New Infragistics.Windows.DataPresenter.FieldChooserFilter With {.Description = "立寄先 2", .ToolTip = "立寄先 2"}
            filter8.Filter = Function(f) (Array.IndexOf({"立寄先02コード", "立寄先02名", "立寄先02名カナ", "立寄先02電話番号", "立寄先02住所", "立寄先02支店名", "立寄先02部署名", "立寄先02担当者名"}, f.Name) >= 0)
            chooser.FieldFilters.Add(filter8)

            Dim filter9 As New Infragistics.Windows.DataPresenter.FieldChooserFilter With {.Description = "立寄先 3", .ToolTip = "立寄先 3"}
            filter9.Filter = Function(f) (Array.IndexOf({"立寄先03コード", "立寄先03名", "立寄先03名カナ", "立寄先03電話番号", "立寄先03住所", "立寄先03支店名", "立寄先03部署名", "立寄先03担当者名"}, f.Name) >= 0)
            chooser.FieldFilters.Add(filter9)

            Dim filter10 As New Infragistics.Windows.DataPresenter.FieldChooserFilter With {.Description = "立寄先 4", .ToolTip = "立寄先 4"}
            filter10.Filter = Function(f) (Array.IndexOf({"立寄先04コード", "立寄先04名", "立寄先04名カナ", "立寄先04電話番号", "立寄先04住所", "立寄先04支店名", "立寄先04部署名", "立寄先04担当者名"}, f.Name) >= 0)
            chooser.FieldFilters.Add(filter10)

            Dim filter11 As New Infragistics.Windows.DataPresenter.FieldChooserFilter With {.Description = "立寄先 5", .ToolTip = "立寄先 5"}
            filter11.Filter = Function(f) (Array.IndexOf({"立寄先05コード", "立寄先05名", "立寄先05名カナ", "立寄先05電話番号", "立寄先05住所", "立寄先05支店名", "立寄先05部署名", "立寄先05担当者名"}, f.Name) >= 0)
            chooser.FieldFilters.Add(filter11)

            Dim filter12 As New Infragistics.Windows.DataPresenter.FieldChooserFilter With {.Description = "立寄先 6", .ToolTip = "立寄先 6"}
            filter12.Filter = Function(f) (Array.IndexOf({"立寄先06コード", "立寄先06名", "立寄先06名カナ", "立寄先06電話番号", "立寄先06住所", "立寄先06支店名", "立寄先06部署名", "立寄先06担当者名"}, f.Name) >= 0)
            chooser.FieldFilters.Add(filter12)

            Dim filter13 As New Infragistics.Windows.DataPresenter.FieldChooserFilter With {.Description = "立寄先 7", .ToolTip = "立寄先 7"}
            filter13.Filter = Function(f) (Array.IndexOf({"立寄先07コード", "立寄先07名", "立寄先07名カナ", "立寄先07電話番号", "立寄先07住所", "立寄先07支店名", "立寄先07部署名", "立寄先07担当者名"}, f.Name) >= 0)
            chooser.FieldFilters.Add(filter13)

            Dim filter14 As New Infragistics.Windows.DataPresenter.FieldChooserFilter With {.Description = "立寄先 8", .ToolTip = "立寄先 8"}
            filter14.Filter = Function(f) (Array.IndexOf({"立寄先08コード", "立寄先08名", "立寄先08名カナ", "立寄先08電話番号", "立寄先08住所", "立寄先08支店名", "立寄先08部署名", "立寄先08担当者名"}, f.Name) >= 0)
            chooser.FieldFilters.Add(filter14)

            Dim filter15 As New Infragistics.Windows.DataPresenter.FieldChooserFilter With {.Description = "立寄先 9", .ToolTip = "立寄先 9"}
            filter15.Filter = Function(f) (Array.IndexOf({"立寄先09コード", "立寄先09名", "立寄先09名カナ", "立寄先09電話番号", "立寄先09住所", "立寄先09支店名", "立寄先09部署名", "立寄先09担当者名"}, f.Name) >= 0)
            chooser.FieldFilters.Add(filter15)

            ' The tenth stop-off group uses "10" in its label with no space, while groups 1 to 9
            ' use a space and one digit. The field names use two-digit numbers throughout, from 01
            ' to 10.
            Dim filter16 As New Infragistics.Windows.DataPresenter.FieldChooserFilter With {.Description = "立寄先10", .ToolTip = "立寄先10"}
            filter16.Filter = Function(f) (Array.IndexOf({"立寄先10コード", "立寄先10名", "立寄先10名カナ", "立寄先10電話番号", "立寄先10住所", "立寄先10支店名", "立寄先10部署名", "立寄先10担当者名"}, f.Name) >= 0)
            chooser.FieldFilters.Add(filter16)
        End If

    End Sub

    ''' <summary>
    ''' Adds a Contains condition on the first field layout, so that layout must already exist in
    ''' the grid. For example, a delivery name of "Tokyo" keeps only rows whose 荷届先名 contains
    ''' "Tokyo".
    ''' </summary>
    Private Sub SetFilter(fieldName As String, value As String)

        ' A null or empty value adds no filter, so blank delivery properties leave their columns
        ' unfiltered.
        If Not String.IsNullOrEmpty(value) Then
            Dim filter As New RecordFilter() With {.FieldName = fieldName}
            filter.Conditions.Add(New ComparisonCondition(ComparisonOperator.Contains, value))

            Me.XamDataGrid1.FieldLayouts(0).RecordFilters.Add(filter)
        End If

    End Sub

    ''' <summary>
    ''' Runs the view model's search command; the results reach the grid through its binding to the
    ''' view model.
    ''' </summary>
    Public Sub Search()
        _viewModel.SearchCommand.Execute()
    End Sub
#End Region
End Class
