' Lists a client's past orders from a start date a configured number of months back up to now,
' filtered by the role the customer played in each order. Switching any of the four role flags on
' runs a new search. This only happens after Initialize clears IsWorking, so values set during
' construction do not query. From the list, one command records the selected order's ID and
' another records its delivery destination. Either command then asks the view to close through the
' Livet messenger.
Imports Belmeren.Mivetia.Windows
Imports Livet.Commands
Imports Belmeren.dss.Business
Imports Livet.Messaging
Imports Livet.Messaging.Windows
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Utilities.DateTimeExtension
Imports System.Collections.ObjectModel

Public NotInheritable Class OrderHistoryViewModel
    Inherits BaseViewModel

#Region "コンストラクタ"

    Public Sub New()
        ' IsWorking stays True until Initialize runs, which keeps the role setters from searching
        ' during setup.
        IsWorking = True

        ' Without system settings, only an empty list is set; the fee names, start date and charge
        ' names are left unset.
        If Not SystemInfo.HasInstance Then
            Orders = New ObservableCollection(Of OrderRow)()
            Return
        End If

        ' The labels for the "other" fee columns use home-delivery wording when home delivery is
        ' in use.
        If SystemInfo.UseHomeDelivery Then
            AdvanceOtherName = "宅配料金(立替)"
            SalesOtherName = "宅配料金"
        Else
            AdvanceOtherName = "その他料金(立替)"
            SalesOtherName = "その他料金"
        End If


        '開始月
        Dim startMonth = ServerDate.Now()
        ' The start is the server time moved back by the history term in months, with the time of
        ' day dropped; a term of 3 gives midnight three months before the current server date.
        startMonth = startMonth.AddMonths(-1 * SystemInfo.OrderHistoryTerm)
        BeginDate = startMonth.Date

        ChargeNames = New ChargeNamer
    End Sub

#End Region

#Region "×種別"

    ''' <summary>
    ''' 種別
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum SelectionCustomerType
        ''' <summary>
        ''' The values are single bits, but the role setters assign one value at a time rather than
        ''' combining them. The starting value 0 means no role has been chosen, and it is what a
        ''' search sends until a role flag is switched on.
        ''' </summary>
        Client = 1
        Receipt = 2
        Deliver = 4
        StopAt = 8
    End Enum

    ''' <summary>
    ''' 種別
    ''' </summary>
    ''' <remarks></remarks>
    Private _selectionCustomerType As Integer = 0

#End Region

#Region "初期処理"


    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Initialize()

        IsWorking = False

    End Sub

#End Region

#Region "開始月"

    Public Property BeginDate As Date
        Get
            Return m_BeginDate
        End Get
        Set(value As Date)
            If m_BeginDate = value Then Return
            m_BeginDate = value
            RaisePropertyChanged()
        End Set
    End Property
    Private m_BeginDate As Date

#End Region

#Region "その他料金名"

    ''' <summary>
    ''' その他料金名
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SalesOtherName As String
        Get
            Return m_SalesOtherName
        End Get
        Set(value As String)
            If Equals(m_SalesOtherName, value) Then Return
            m_SalesOtherName = value
            RaisePropertyChanged()
        End Set
    End Property
    Private m_SalesOtherName As String

    ''' <summary>
    ''' その他料金(立替)名
    ''' </summary>
    ''' <remarks></remarks>
    Public Property AdvanceOtherName As String
        Get
            Return m_AdvanceOtherName
        End Get
        Set(value As String)
            If Equals(m_AdvanceOtherName, value) Then Return
            m_AdvanceOtherName = value
            RaisePropertyChanged()
        End Set
    End Property
    Private m_AdvanceOtherName As String

#End Region

#Region "料金項目名称"
    ''' <summary>
    ''' 料金項目名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ChargeNames() As ChargeNamer
        Get
            Return m_ChargeNames
        End Get
        Set(value As ChargeNamer)
            If Equals(m_ChargeNames, value) Then Return
            m_ChargeNames = Value
            RaisePropertyChanged()
        End Set
    End Property
    Private m_ChargeNames As ChargeNamer

#End Region

#Region "顧客ID"

    Public Property ClientId As Integer
        Get
            Return m_ClientId
        End Get
        Set(value As Integer)
            If m_ClientId = value Then Return
            m_ClientId = value
            RaisePropertyChanged
        End Set
    End Property
    Private m_ClientId As Integer

#End Region

#Region "一覧"

    Public Property Orders As ObservableCollection(Of OrderRow)
        Get
            Return m_Orders
        End Get
        Set(value As ObservableCollection(Of OrderRow))
            ' There is no equality check, so each search replaces the list and refreshes both
            ' select commands, even when the results match.
            m_Orders = value
            RaisePropertyChanged()

            AcceptCommand.RaiseCanExecuteChanged()
            AcceptDeliverCommand.RaiseCanExecuteChanged()
        End Set
    End Property
    Private m_Orders As ObservableCollection(Of OrderRow)
#End Region

#Region "依頼主"

    Public Property IsClient As Boolean
        Get
            Return m_IsClient
        End Get
        Set(value As Boolean)
            If m_IsClient = value Then Return
            m_IsClient = value
            RaisePropertyChanged()

            ' Only switching a role on triggers a search. Switching it off does nothing, so the
            ' last role switched on stays in effect for later searches.
            If Not IsWorking AndAlso m_IsClient Then
                _selectionCustomerType = SelectionCustomerType.Client
                Orders = GetOrders()
            End If
        End Set
    End Property
    Private m_IsClient As Boolean

#End Region

#Region "受付"

    Public Property IsReceipt As Boolean
        Get
            Return m_IsReceipt
        End Get
        Set(value As Boolean)
            If m_IsReceipt = value Then Return
            m_IsReceipt = value
            RaisePropertyChanged()

            If Not IsWorking AndAlso m_IsReceipt Then
                _selectionCustomerType = SelectionCustomerType.Receipt
                Orders = GetOrders()
            End If
        End Set
    End Property
    Private m_IsReceipt As Boolean

#End Region

#Region "配送"

    Public Property IsDeliver As Boolean
        Get
            Return m_IsDeliver
        End Get
        Set(value As Boolean)
            If m_IsDeliver = value Then Return
            m_IsDeliver = value
            RaisePropertyChanged()

            If Not IsWorking AndAlso m_IsDeliver Then
                _selectionCustomerType = SelectionCustomerType.Deliver
                Orders = GetOrders()
            End If
        End Set
    End Property
    Private m_IsDeliver As Boolean

#End Region

#Region "停泊"

    Public Property IsStopAt As Boolean
        Get
            Return m_IsStopAt
        End Get
        Set(value As Boolean)
            If m_IsStopAt = value Then Return
            m_IsStopAt = value
            RaisePropertyChanged()

            If Not IsWorking AndAlso m_IsStopAt Then
                _selectionCustomerType = SelectionCustomerType.StopAt
                Orders = GetOrders()
            End If
        End Set
    End Property
    Private m_IsStopAt As Boolean

#End Region

#Region "選択中伝票"

    Public Property Order As OrderRow
        Get
            Return m_Order
        End Get
        Set(value As OrderRow)
            ' Assigning Nothing keeps the previous selection, so once any order has been chosen,
            ' both select commands stay enabled.
            If Not value Is Nothing Then
                m_Order = value
            End If

            RaisePropertyChanged
            AcceptCommand.RaiseCanExecuteChanged()
            AcceptDeliverCommand.RaiseCanExecuteChanged()
        End Set
    End Property
    Private m_Order As OrderRow

#End Region

#Region "選択された伝票番号"

    Public Property SelectedOrderId As Integer
        Get
            Return m_SelectedOrderId
        End Get
        Set(value As Integer)
            If m_SelectedOrderId = value Then Return
            m_SelectedOrderId = value
            RaisePropertyChanged

        End Set
    End Property
    Private m_SelectedOrderId As Integer = 0

#End Region

#Region "選択された配送先ID"

    Public Property SelectedDeliver As Customer
        Get
            Return m_SelectedDeliverId
        End Get
        Set(value As Customer)
            m_SelectedDeliverId = value

            RaisePropertyChanged

        End Set
    End Property
    Private m_SelectedDeliverId As Customer = Nothing

#End Region

#Region "選択"

    Public ReadOnly Property AcceptCommand As ViewModelCommand
        Get
            If m_AcceptCommand Is Nothing Then
                m_AcceptCommand = New ViewModelCommand(AddressOf Accept, AddressOf CanAccept)
            End If

            Return m_AcceptCommand
        End Get

    End Property
    Private m_AcceptCommand As ViewModelCommand

    Private Function CanAccept() As Boolean
        If Order Is Nothing Then Return False

        Return True
    End Function

    Private Sub Accept()
        ' The chosen ID is stored on the view model before the "Close" window message is sent, so
        ' it is already set when the window closes.
        SelectedOrderId = Order.伝票ID
        Messenger.Raise(New WindowActionMessage(WindowAction.Close, "Close"))
    End Sub

#End Region

#Region "配送先選択"

    Public ReadOnly Property AcceptDeliverCommand As ViewModelCommand
        Get
            If m_AcceptDeliverCommand Is Nothing Then
                m_AcceptDeliverCommand = New ViewModelCommand(AddressOf AcceptDeliver, AddressOf CanAcceptDeliver)
            End If

            Return m_AcceptDeliverCommand
        End Get

    End Property
    Private m_AcceptDeliverCommand As ViewModelCommand

    Private Function CanAcceptDeliver() As Boolean
        If Order Is Nothing Then Return False

        Return True
    End Function

    Private Sub AcceptDeliver()
        ' Works like Accept but records the order's delivery-destination customer instead of its
        ' ID.
        SelectedDeliver = Order.Deliver
        Messenger.Raise(New WindowActionMessage(WindowAction.Close, "Close"))
    End Sub

#End Region

#Region "検索"

    Public ReadOnly Property SearchCommand As ViewModelCommand
        Get
            If m_SearchCommand Is Nothing Then
                m_SearchCommand = New ViewModelCommand(AddressOf Search)
            End If

            Return m_SearchCommand
        End Get

    End Property
    Private m_SearchCommand As ViewModelCommand

    Private Sub Search()
        ' Searches with whichever role was last switched on, or 0 if none has been.
        Orders = GetOrders()
    End Sub

#End Region

#Region "一覧取得"

    Private Function GetOrders() As ObservableCollection(Of OrderRow)

        ' Every status flag is set except IsCharter, so all order states but charter are included.
        ' ClientId, the last chosen role and the date range from BeginDate narrow the result.
        Dim searcher = New OrderSearcher() _
        With {
            .ClientId = ClientId,
            .SelectionCustomerType = _selectionCustomerType,
            .IsArrenge = True,
            .IsCharter = False,
            .IsDeliver = True,
            .IsFinish = True,
            .IsFixed = True,
            .IsNotYet = True,
            .IsReceipt = True,
            .IsRegistDate = True,
            .IsReserve = True,
            .IsSeekingCar = True,
            .IsSpotAndRegular = True,
            .FromDate = BeginDate,
            .ToDate = ServerDate.Now().DateEnd
            }

        Return searcher.GetHistoryCollection()

    End Function

#End Region

End Class
