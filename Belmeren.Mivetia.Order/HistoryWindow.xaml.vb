' Backs a history view that lists a customer's past orders, filtered by the role the customer
' played in them. Switching one of the IsClient, IsReceipt, IsDeliver or IsStopAt flags on maps
' the role to a bit value and reruns SetHistories, which replaces Orders, preselects the first
' entry as Order and sets HasData. ShowWindow instead opens a modal search window and, when the
' user picks an order there, makes it the Order and executes AcceptCommand. Each search reads
' CustomerId and BeginDate at the moment it runs, so they need to be set before the flag that
' triggers it.
Imports Livet
Imports Livet.Commands
Imports Livet.Messaging
Imports Livet.Messaging.IO
Imports System.Collections.ObjectModel
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities.CommonModule
Imports Belmeren.Tools.Utilities

Public NotInheritable Class HistoryViewModel
    Inherits ViewModel
    ''' <summary>
    ''' When SystemInfo has no instance, only an empty Orders collection is created, the commands
    ''' stay Nothing and no search runs.
    ''' </summary>
    Public Sub New()
        If (Not SystemInfo.HasInstance) Then
            Me.Orders = New ObservableCollection(Of OrderRow)
            Return
        End If

        ' IsClient starts False, so this assignment goes through its setter and runs SetHistories
        ' at once, with CustomerId still 0 and BeginDate still the default Date.
        Me.IsClient = True
        ' The three commands are built with Nothing and exposed as settable properties; ShowWindow
        ' executes AcceptCommand after a pick in the search window.
        Me.AcceptCommand = New Belmeren.Tools.Presentation.RelayCommand(Nothing)
        Me.AcceptDeliverCommand = New Belmeren.Tools.Presentation.RelayCommand(Nothing)
        Me.CloseCommand = New Belmeren.Tools.Presentation.RelayCommand(Nothing)
    End Sub

#Region "BeginDate"

    Private _BeginDate As Date
    ''' <summary>
    ''' Changing BeginDate or CustomerId does not reload the list by itself; the new values take
    ''' effect on the next SetHistories or ShowWindow call.
    ''' </summary>
    Public Property BeginDate() As Date
        Get
            Return _BeginDate
        End Get
        Set(value As Date)
            If (_BeginDate <> value) Then
                _BeginDate = value
                Me.RaisePropertyChanged("BeginDate")
            End If
        End Set
    End Property
#End Region

#Region "CustomerId"

    Private _CustomerId As Integer
    Public Property CustomerId() As Integer
        Get
            Return _CustomerId
        End Get
        Set(ByVal value As Integer)
            If (_CustomerId <> value) Then
                _CustomerId = value
                Me.RaisePropertyChanged("CustomerId")
            End If
        End Set
    End Property
#End Region

#Region "HasData"

    Private _HasData As Boolean
    Public Property HasData() As Boolean
        Get
            Return _HasData
        End Get
        Set(value As Boolean)
            If (_HasData <> value) Then
                _HasData = value
                Me.RaisePropertyChanged("HasData")
            End If
        End Set
    End Property

#End Region

#Region "IsClient"

    Private _IsClient As Boolean
    Public Property IsClient() As Boolean
        Get
            Return _IsClient
        End Get
        Set(ByVal value As Boolean)
            If (_IsClient <> value) Then
                _IsClient = value
                Me.RaisePropertyChanged("IsClient")
                ' Only a change to True reloads; clearing the flag leaves Orders as they are, and
                ' no role setter clears the other role flags.
                If (_IsClient) Then
                    _customerType = CustomerType.Client
                    Me.SetHistories(_customerType)
                End If
            End If
        End Set
    End Property
#End Region

#Region "IsDeliver"

    Private _IsDeliver As Boolean
    Public Property IsDeliver() As Boolean
        Get
            Return _IsDeliver
        End Get
        Set(ByVal value As Boolean)
            If (_IsDeliver <> value) Then
                _IsDeliver = value
                Me.RaisePropertyChanged("IsDeliver")
                If (_IsDeliver) Then
                    ' Deliver becomes bit 4 in SetHistories; the other role setters follow the
                    ' same pattern with their own bit.
                    _customerType = CustomerType.Deliver
                    Me.SetHistories(_customerType)
                End If
            End If
        End Set
    End Property
#End Region

#Region "IsReceipt"

    Private _IsReceipt As Boolean
    Public Property IsReceipt() As Boolean
        Get
            Return _IsReceipt
        End Get
        Set(ByVal value As Boolean)
            If (_IsReceipt <> value) Then
                _IsReceipt = value
                Me.RaisePropertyChanged("IsReceipt")
                If (_IsReceipt) Then
                    _customerType = CustomerType.Receipt
                    Me.SetHistories(_customerType)
                End If
            End If
        End Set
    End Property

#End Region

#Region "IsStopAt"

    Private _IsStopAt As Boolean
    Public Property IsStopAt() As Boolean
        Get
            Return _IsStopAt
        End Get
        Set(ByVal value As Boolean)
            If (_IsStopAt <> value) Then
                _IsStopAt = value
                Me.RaisePropertyChanged("IsStopAt")
                If (_IsStopAt) Then
                    _customerType = CustomerType.StopAt
                    Me.SetHistories(_customerType)
                End If
            End If
        End Set
    End Property

#End Region

#Region "Order"

    Private _Order As OrderRow
    Public Property Order() As OrderRow
        Get
            Return _Order
        End Get
        Set(ByVal value As OrderRow)
            ' Uses Object.Equals, so assigning an equal row raises no change notification.
            If (Not Equals(_Order, value)) Then
                _Order = value
                Me.RaisePropertyChanged("Order")
            End If
        End Set
    End Property

#End Region

#Region "Orders"

    Private _Orders As ObservableCollection(Of OrderRow)
    Public Property Orders() As ObservableCollection(Of OrderRow)
        Get
            Return _Orders
        End Get
        Set(ByVal value As ObservableCollection(Of OrderRow))
            If (Not Equals(_Orders, value)) Then
                _Orders = value
                Me.RaisePropertyChanged("Orders")
            End If
        End Set
    End Property

#End Region

#Region "Commands"

    Public Property AcceptCommand() As Belmeren.Tools.Presentation.RelayCommand

    Public Property AcceptDeliverCommand() As Belmeren.Tools.Presentation.RelayCommand

    Public Property CloseCommand() As Belmeren.Tools.Presentation.RelayCommand

#End Region

#Region "ShowCustomerDetailWindowCommand"
    Private _ShowWindowCommand As ViewModelCommand
    Public ReadOnly Property ShowWindowCommand() As ViewModelCommand
        Get
            If _ShowWindowCommand Is Nothing Then
                ' Created on first read and reused afterwards.
                _ShowWindowCommand = New ViewModelCommand(AddressOf ShowWindow)
            End If
            Return _ShowWindowCommand
        End Get
    End Property

    Private Sub ShowWindow()
        ' Customer is rebuilt from CustomerId on each call, so a changed CustomerId applies here
        ' without any reload.
        Dim client As Customer = Customer.Create(Me.CustomerId)
        ' The window is always opened with IsClient True, whichever role flag this view model
        ' currently has set.
        Using _Window As New OrderHistroyWindow With {.ClientId = client.Id, .BeginDate = Me.BeginDate, .IsClient = True}
            _Window.Search()
            _Window.ShowDialog()
            ' The pick is accepted only when an id was selected, a row came back and that row's
            ' 伝票ID equals the selected id; for example SelectedOrderId 5 with a row whose 伝票ID is
            ' 7 leaves Order unchanged.
            If _Window.SelectedOrderId <> 0 AndAlso _Window.SelectedOrder IsNot Nothing AndAlso _Window.SelectedOrderId = _Window.SelectedOrder.伝票ID Then
                Me.Order = _Window.SelectedOrder
                If (Me.Order IsNot Nothing) Then
                    Me.AcceptCommand.Execute(Nothing)
                End If
            End If
        End Using
    End Sub
#End Region

    ''' <summary>
    ''' Holds the last role chosen through the flags; SetHistories declares a local of the same
    ''' name, so inside that method the name means the local bit value, not this field.
    ''' </summary>
    Private _customerType As CustomerType

    ''' <summary>
    ''' Loads one role's order history for the customer found from CustomerId, from BeginDate up to
    ''' ServerDate.Now.DateEnd.
    ''' </summary>
    Public Sub SetHistories(ByVal customerType As CustomerType)
        Dim client As Customer = Customer.Create(Me.CustomerId)
        ' A customer with an empty Code gets an empty list, no Order and HasData False, and no
        ' search runs.
        If (String.IsNullOrEmpty(client.Code)) Then
            Me.Orders = New ObservableCollection(Of OrderRow)
            Me.Order = Nothing
            Me.HasData = False
            Return
        End If

        Dim _customerType As Integer = 0
        ' Roles map to distinct bits 1, 2, 4 and 8; a value outside these four cases leaves 0.
        Select Case customerType
            Case CustomerType.Client
                _customerType = 1
            Case CustomerType.Receipt
                _customerType = 2
            Case CustomerType.Deliver
                _customerType = 4
            Case CustomerType.StopAt
                _customerType = 8
        End Select

        ' Only the client id, role bit and date range vary between calls; the other search flags
        ' are fixed, with IsCharter the only one set False.
        Dim emtity As New OrderSearcher With _
        {.ClientId = client.Id, _
         .SelectionCustomerType = _customerType, _
         .IsArrenge = True, _
         .IsCharter = False, _
         .IsDeliver = True, _
         .IsFinish = True, _
         .IsFixed = True, _
         .IsNotYet = True, _
         .IsReceipt = True, _
         .IsRegistDate = True, _
         .IsSpotAndRegular = True, _
         .FromDate = Me.BeginDate, _
         .ToDate = ServerDate.Now.DateEnd}
        Me.Orders = emtity.GetHistoryCollection
        ' A non-empty result preselects its first row and an empty one sets Nothing, so Order
        ' never keeps a row from an earlier search.
        If (Me.Orders.Any) Then
            Me.Order = Me.Orders.First
            Me.HasData = True
        Else
            Me.Order = Nothing
            Me.HasData = False
        End If
    End Sub

End Class
