' Code-behind for a window that shows monthly driver bill data in an Infragistics XamDataGrid. The
' constructor reads the view model from the XAML DataContext into a weak reference and registers a
' weak Loaded listener. When the window loads, the grid's vertical scroll bar is made always
' visible.
Imports System.Windows
Imports System.Windows.Controls
Imports Infragistics.Windows.DataPresenter
Imports Infragistics.Windows.DataPresenter.Events
Imports Belmeren.Tools.Presentation
Imports Livet
Imports Livet.EventListeners
Imports Livet.EventListeners.WeakEvents
Imports Livet.Messaging.Windows
Imports Belmeren.Tools.Controls2

Public Class DriverBillMonthlyWindow
    
    Private _compositeDisposable As LivetCompositeDisposable
    ''' <summary>
    ''' The reference is weak, so the window alone does not keep the view model alive; the
    ''' DataContext does.
    ''' </summary>
    Private _weakViewModel As WeakReference

    Public Sub New()

        InitializeComponent()

        ' This must follow InitializeComponent, which creates the DataContext from the XAML.
        ViewModel = Me.DataContext

        AddListeners()

    End Sub

    Public Property ViewModel() As DriverBillMonthlyViewModel
        <DebuggerNonUserCode()>
        Get
            Return If(_weakViewModel Is Nothing, Nothing, CType(_weakViewModel.Target, DriverBillMonthlyViewModel))
        End Get
        Private Set(ByVal value As DriverBillMonthlyViewModel)
            _weakViewModel = If(value Is Nothing, Nothing, New WeakReference(value))
        End Set
    End Property

    Private Sub OnLoaded(sender As Object, e As RoutedEventArgs)
        Try
            ' This waits for Loaded because the grid's template, and the ScrollViewer inside it,
            ' exists only after loading.
            SetVerticalScrollBarVisibility()
        Catch ex As Exception
        End Try

    End Sub

    '----------------------------------------------------------------
    ' 初期化
    '----------------------------------------------------------------
    Private Sub AddListeners()

        ' Holds the Loaded listener; disposing it detaches OnLoaded.
        _compositeDisposable = New LivetCompositeDisposable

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

    Private Sub SetVerticalScrollBarVisibility()
        Dim verticalScrollBar As DependencyObject

        verticalScrollBar = UIChildFinder.FindChild(XamDataGrid1, GetType(ScrollViewer), "")
        If verticalScrollBar IsNot Nothing Then
            Dim scrollviewer As ScrollViewer = TryCast(verticalScrollBar, ScrollViewer)
            If scrollviewer IsNot Nothing Then
                ' Shows the vertical bar even when every row fits.
                scrollviewer.VerticalScrollBarVisibility = ScrollBarVisibility.Visible
            End If
        End If
    End Sub

End Class
