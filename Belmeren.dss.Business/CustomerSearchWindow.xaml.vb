Imports System.Windows
Imports System.Windows.Input
Imports Belmeren.dss.Forms2

''' <summary>
''' 検索で見つかった顧客の一覧から一件を選ぶ画面です。呼び出し元が Customers (検索結果) などを設定して
''' ShowDialog し、True で閉じたときに Customer が選ばれた顧客です。
''' </summary>
Public NotInheritable Class CustomerSearchWindow
    Inherits Window
    Implements IDisposable

    ''' <summary>
    ''' Shared, so every instance of this window and its bindings use one command object.
    ''' </summary>
    Public Shared Accept As New RoutedCommand

    Private ReadOnly _viewModel As CustomerSearchViewModel

    Public Sub New()
        InitializeComponent()
        ' The view model is read from the DataContext that InitializeComponent sets up, so this
        ' line must come after that call. DirectCast throws if the DataContext is another type.
        _viewModel = DirectCast(DataContext, CustomerSearchViewModel)
    End Sub

    ''' <summary>検索の元にした顧客 (選ばれると選ばれた顧客)</summary>
    Public Property Customer As Customer
        Get
            Return _viewModel.Customer
        End Get
        Set(value As Customer)
            _viewModel.Customer = value
        End Set
    End Property

    ''' <summary>探している顧客の種別</summary>
    Public Property CustomerType As CustomerType

    ''' <summary>
    ''' This is read only in Window_Loaded, to add the division and operator names to the title.
    ''' </summary>
    Public Property OperatorInfo As OperatorInfo

    ''' <summary>検索結果 (列 id が顧客ID)</summary>
    Public WriteOnly Property Customers As DataView
        Set(value As DataView)
            _viewModel.Customers = value
        End Set
    End Property

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If OperatorInfo IsNot Nothing Then
            ' For example, with Title "Search", division "A" and operator "B", the title becomes
            ' "Search - [A - B]".
            Title &= String.Format(" - [{0} - {1}]", OperatorInfo.DivisionName, OperatorInfo.OperatorName)
        End If
        ' Clears any application-wide cursor override, such as a wait cursor, once the window has
        ' loaded.
        Mouse.OverrideCursor = Nothing
    End Sub

    ''' <summary>
    ''' 一覧に行があれば、選ばれた行の顧客を読み込んで閉じます。読み込んだ顧客は探していた種別になります。
    ''' </summary>
    Private Sub Accept_Execute(sender As Object, e As ExecutedRoutedEventArgs)
        ' When the list is empty the command does nothing, and the window stays open.
        If _viewModel.HasData Then
            _viewModel.SetCustomer()
            ' This is set after SetCustomer, because SetCustomer replaces Customer with a newly
            ' created object. The same type is then passed to SetOrderNo.
            _viewModel.Customer.CustomerType = CustomerType
            _viewModel.Customer.SetOrderNo(CustomerType)
            DialogResult = True
            Close()
        End If
    End Sub

    Private Sub Close_Execute(sender As Object, e As ExecutedRoutedEventArgs)
        DialogResult = False
        Close()
    End Sub

    ''' <summary>画面がまだ開いていれば閉じます。</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only a visible window is closed, so a Using block around ShowDialog can call Dispose
        ' after the dialog has already closed.
        If IsVisible Then Close()
    End Sub

End Class
