' Modal dialog that shows a list of customers handed in as a DataView and lets the operator accept
' one. Callers set OperatorInfo and Customers and then call ShowWindow. Every read and write goes
' through the CustomerSearchViewModel taken from the XAML DataContext. Accepting with data calls
' the view model's SetCustomer and ends with DialogResult True, after which Customer reads back
' the view model's Customer.
Imports System.Data
Imports System.Windows
Imports System.Windows.Input
Imports Belmeren.dss
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Utilities

Public NotInheritable Class CustomerDuplicateWindow
    Inherits Window
    Implements IOperatable

    Public Shared Accept As New RoutedCommand

    Private _viewModel As CustomerSearchViewModel

    ''' <summary>
    ''' The view model is the DataContext created from the XAML by InitializeComponent, so it can
    ''' only be read after that call.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _viewModel = DataContext
    End Sub

#Region "Dispose"
    Private disposedValue As Boolean

    ''' <summary>
    ''' Dispose only closes the window, and disposedValue makes a second Dispose skip the Close.
    ''' </summary>
    Protected Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            Me.Close()
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Property CloseParent() As Boolean Implements IOperatable.CloseParent

#End Region

#Region "Public Properties"
    Public Property Customer As Customer
        Get
            Return _viewModel.Customer
        End Get
        Set(value As Customer)
            _viewModel.Customer = value
        End Set
    End Property

    Public Property OperatorInfo As Forms2.OperatorInfo Implements Forms2.IOperatable.OperatorInfo

    ''' <summary>
    ''' Nothing is rejected with ArgumentNullException before the view model is touched.
    ''' </summary>
    Public WriteOnly Property Customers As DataView
        Set(ByVal value As DataView)
            If value Is Nothing Then
                Throw New ArgumentNullException("value", "パラメーターにヌルの参照が渡されました。")
            End If
            _viewModel.Customers = value
        End Set
    End Property
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' OperatorInfo must be set before the window loads, because both of its names are appended to
    ''' the title here. Clearing the application-wide cursor override brings the normal cursor back
    ''' inside the dialog.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Me.Title &= String.Format(" - [{0} - {1}]", OperatorInfo.DivisionName, OperatorInfo.OperatorName)
        Mouse.OverrideCursor = Nothing
    End Sub

    ''' <summary>
    ''' While the view model has no data this does nothing and the dialog stays open. Otherwise it
    ''' commits through SetCustomer and returns True to ShowDialog.
    ''' </summary>
    Private Sub Accept_Execute(sender As Object, e As System.Windows.RoutedEventArgs)
        If _viewModel.HasData Then
            Me.DialogResult = True
            _viewModel.SetCustomer()
            Me.Close()
        End If
    End Sub

    Private Sub Close_Execute(sender As Object, e As System.Windows.RoutedEventArgs)
        Me.DialogResult = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Blocks until the dialog closes; callers then read DialogResult and Customer.
    ''' </summary>
    Public Sub ShowWindow(parent As Window) Implements IOperatable.ShowWindow
        Me.ShowDialog()
    End Sub
#End Region

End Class
