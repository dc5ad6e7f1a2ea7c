' Code-behind for a modal window that shows driver bill history in an Infragistics XamDataGrid and
' lets the user restore the grid's column layout. The constructor takes the view model from the
' XAML-created DataContext, hands it the grid and registers three weak event listeners in one
' composite disposable. On load the window snapshots the grid's default field layout, and Reset
' reapplies that snapshot after the user confirms. The view model is held only through a weak
' reference, so the DataContext keeps it alive until Dispose clears both.
Imports System.Windows
Imports System.Windows.Controls
Imports Infragistics.Windows.DataPresenter
Imports Infragistics.Windows.DataPresenter.Events
Imports Belmeren.dss
Imports Belmeren.dss.Forms2
Imports Belmeren.dss.Business
Imports Belmeren.dss.Business.Entity
Imports Belmeren.Tools.Presentation
Imports Livet
Imports Livet.EventListeners
Imports Livet.EventListeners.WeakEvents
Imports Livet.Messaging.Windows
Imports Belmeren.Tools.Controls2

Public Class DriverBillHistoryWindow
    Implements IOperatable

#Region " 定数定義 "

#End Region

#Region " メンバ変数 "
    ''' <summary>
    ''' Close runs on the first call whether or not disposing is True. The listeners, DataContext
    ''' and view model are released only on an explicit Dispose, and disposedValue makes any later
    ''' call do nothing.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            Me.Close()
            If disposing Then
                Me._compositeDisposable.Dispose()
                Me.DataContext = Nothing
                Me.ViewModel = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Property CloseParent() As Boolean Implements IOperatable.CloseParent

    Public Property OperatorInfo() As OperatorInfo Implements IOperatable.OperatorInfo
        <DebuggerNonUserCode()>
        Get
            Return ViewModel.OperatorInfo
        End Get
        Set(ByVal value As OperatorInfo)
            ViewModel.OperatorInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Serialized column layout that OnLoaded captures before the user can change anything, and
    ''' that Reset reapplies. Nothing else sets it.
    ''' </summary>
    Private _defaultFieldsInfo As String

    ''' <summary>
    ''' Owns the three weak event listeners, so disposing it detaches the grid handlers and the
    ''' Loaded handler at once.
    ''' </summary>
    Private _compositeDisposable As LivetCompositeDisposable

    Private disposedValue As Boolean
    Private _weakViewModel As WeakReference

#End Region

#Region " プロパティ "

    Public Sub New()

        InitializeComponent()

        ' InitializeComponent creates the DataContext from the XAML, so it must be read after that
        ' call.
        ViewModel = Me.DataContext
        ' Gives the view model direct access to the grid.
        ViewModel.DataPresenter = Me.XamDataGrid1

        AddListeners()

    End Sub

    Public Property ViewModel() As DriverBillHistoryViewModel
        <DebuggerNonUserCode()>
        Get
            Return If(_weakViewModel Is Nothing, Nothing, CType(_weakViewModel.Target, DriverBillHistoryViewModel))
        End Get
        Private Set(ByVal value As DriverBillHistoryViewModel)
            _weakViewModel = If(value Is Nothing, Nothing, New WeakReference(value))
        End Set
    End Property

    '----------------------------------------------------------------
    ' 各種イベント
    '----------------------------------------------------------------

    Private Sub OnDataSourceChanged(ByVal sender As Object, ByVal e As RoutedPropertyChangedEventArgs(Of System.Collections.IEnumerable))
        ' A new data source can change whether the view model's commands are available, so
        ' CanExecuteChanged is raised again.
        ViewModel.RaiseCanExecuteChanged()

    End Sub

    Private Sub OnFieldPositionChanging(sender As Object, e As FieldPositionChangingEventArgs)

        ' Only fields pinned to the near edge are blocked; other columns can still be dragged.
        If e.Field.FixedLocation = FixedFieldLocation.FixedToNearEdge Then
            ' 固定列は入れ替え不可
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub OnLoaded(sender As Object, e As RoutedEventArgs)
        Try
            Dim fields As FieldCollection
            fields = XamDataGrid1.FieldLayouts(0).Fields
            ' The snapshot is taken at load time so it reflects the XAML layout before any sorting
            ' or reordering. Only the first field layout is used.
            _defaultFieldsInfo = FieldsSection.GetDefaultFieldsInfo(fields)
            ' This is done on Loaded because the grid's inner ScrollViewer comes from its
            ' template, which exists only after the window has loaded.
            SetVerticalScrollBarVisibility()

        Catch ex As Exception

        End Try

    End Sub

    '----------------------------------------------------------------
    ' 初期化
    '----------------------------------------------------------------
    Private Sub AddListeners()

        _compositeDisposable = New LivetCompositeDisposable

        _compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, RoutedPropertyChangedEventArgs(Of System.Collections.IEnumerable))(
            Function(h) New EventHandler(Function() h),
            Sub(h)
                AddHandler XamDataGrid1.DataSourceChanged, AddressOf OnDataSourceChanged
            End Sub,
            Sub(h)
                RemoveHandler XamDataGrid1.DataSourceChanged, AddressOf OnDataSourceChanged
            End Sub,
            AddressOf OnDataSourceChanged))
        _compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, FieldPositionChangingEventArgs)(
            Function(h) New EventHandler(Function() h),
            Sub(h)
                AddHandler XamDataGrid1.FieldPositionChanging, AddressOf OnFieldPositionChanging
            End Sub,
            Sub(h)
                RemoveHandler XamDataGrid1.FieldPositionChanging, AddressOf OnFieldPositionChanging
            End Sub,
            AddressOf OnFieldPositionChanging))
        _compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, RoutedEventArgs)(
            Function(h) New EventHandler(Function() h),
            Sub(h)
                AddHandler Me.Loaded, AddressOf OnLoaded
            End Sub,
            Sub(h)
                RemoveHandler Me.Loaded, AddressOf OnLoaded
            End Sub,
            AddressOf OnLoaded))
    End Sub

    Sub Reset() Implements IOperatable.Reset
        ' Sorting is cleared only when the user answers Yes.
        Dim messageResult As MessageBoxResult
        messageResult = MessageBox.Show(Me, "列の設定を初期化しますか?", "ドライバー請求履歴(日次)", MessageBoxButton.YesNo)
        If messageResult = MessageBoxResult.Yes Then
            ' Both steps act on the first field layout, the same one OnLoaded snapshotted.
            XamDataGrid1.FieldLayouts(0).SortedFields.Clear()
            FieldsSection.SetFieldsFromDefaultString(XamDataGrid1.FieldLayouts(0).Fields, _defaultFieldsInfo)
        End If
    End Sub

    Private Sub SetVerticalScrollBarVisibility()
        Dim verticalScrollBar As DependencyObject

        ' Searches under the grid for a ScrollViewer; if none is found, nothing changes.
        verticalScrollBar = UIChildFinder.FindChild(XamDataGrid1, GetType(ScrollViewer), "")
        If verticalScrollBar IsNot Nothing Then
            Dim scrollviewer As ScrollViewer = TryCast(verticalScrollBar, ScrollViewer)
            If scrollviewer IsNot Nothing Then
                ' Shows the vertical bar even when all rows fit.
                scrollviewer.VerticalScrollBarVisibility = ScrollBarVisibility.Visible
            End If
        End If
    End Sub

    Public Sub ShowWindow(ByVal parent As Window) Implements IOperatable.ShowWindow
        ' ShowDialog blocks until the window closes, so the caller resumes only afterwards.
        ShowDialog()
    End Sub

#End Region

End Class
