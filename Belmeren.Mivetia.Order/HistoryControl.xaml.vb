' A user control that lists a customer's order history through a HistoryViewModel and reports the
' user's choice to its host. The constructor points the view model's accept, accept-deliver and
' close commands at private methods here. Each of those methods hides the control and raises Fixed
' or Closed. Callers set BeginDate and CustomerId, call SetData with a customer type, and read
' Order once Fixed is raised.
Imports System.Windows
Imports Belmeren.dss.Business
Imports Infragistics
Public NotInheritable Class HistoryControl
    Private _viewModel As HistoryViewModel   'ビューモデル
    Public Event Closed(sender As Object, e As RoutedEventArgs)
    Public Event Fixed(sender As Object, e As HistoryFixedEventArgs)


    Public Property BeginDate As Date
        Get
            Return _viewModel.BeginDate
        End Get
        Set(value As Date)
            _viewModel.BeginDate = value
        End Set
    End Property

    Public Property CustomerId As Integer
        Get
            Return _viewModel.CustomerId
        End Get
        Set(value As Integer)
            _viewModel.CustomerId = value
        End Set
    End Property

    Public ReadOnly Property Order As OrderRow
        Get
            Return _viewModel.Order
        End Get
    End Property


    Public Sub New()
        InitializeComponent()
        _viewModel = CType(DataContext, HistoryViewModel)
        ' With these actions bound, the view model's commands can hide this control and raise its
        ' events.
        _viewModel.AcceptCommand.ExecuteAction = AddressOf Accept
        _viewModel.AcceptDeliverCommand.ExecuteAction = AddressOf AcceptDeliver
        _viewModel.CloseCommand.ExecuteAction = AddressOf Close
    End Sub

    '表示状態が変わるたびに実行。　画面表示時には件数を医てい。
    Private Sub HistoryControl_IsVisibleChanged(sender As Object, e As System.Windows.DependencyPropertyChangedEventArgs) Handles Me.IsVisibleChanged
        ' HasData is refreshed on every visibility change. When Orders is Nothing, HasData keeps
        ' its previous value.
        If _viewModel.Orders IsNot Nothing Then
            _viewModel.HasData = _viewModel.Orders.Any()
        End If
    End Sub

    '確定
    Private Sub Accept()
        ' With no selected order, nothing happens: the control stays visible and Fixed is not
        ' raised.
        If _viewModel.Order Is Nothing Then Return
        Me.Visibility = System.Windows.Visibility.Hidden
        Dim e As New HistoryFixedEventArgs
        ' IsDeliverFixed is the only difference between the two accept paths. It is False here and
        ' True in AcceptDeliver.
        e.IsDeliverFixed = False
        RaiseEvent Fixed(Me, e)
    End Sub
    '確定
    Private Sub AcceptDeliver()
        If _viewModel.Order Is Nothing Then Return
        Me.Visibility = System.Windows.Visibility.Hidden
        Dim e As New HistoryFixedEventArgs
        e.IsDeliverFixed = True
        RaiseEvent Fixed(Me, e)
    End Sub

    '閉じる
    Private Sub Close()
        ' The control is hidden rather than removed, so it and its view model can be shown again.
        Me.Visibility = System.Windows.Visibility.Hidden
        Dim e As New System.Windows.RoutedEventArgs()
        RaiseEvent Closed(Me, e)
    End Sub

    '表示する
    Public Sub SetData(customerType As CustomerType)
        _viewModel.SetHistories(customerType)
    End Sub


End Class
