' Backs a WPF screen for entering new home-delivery slips and for correcting and confirming
' existing ones, with IsNewly choosing which of the two modes the commands allow. Setting
' OperatorInfo builds the client, account, payment and schedule child view models, loads patterns
' and drivers, and wires weak listeners so that a client change flows on to the account, payment
' and default delivery. Setting Current loads a stored order row in the background into these same
' properties and a fresh Charge. Accept and Interrupt both validate duplicates, confirm with the
' user and then assemble a SpotOrder from every child view model through GetOrder. Listener
' registrations share CompositeDisposable, and command availability is refreshed through
' RaiseCanExecuteChanged.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading
Imports Livet
Imports Livet.Commands
Imports Livet.EventListeners.WeakEvents
Imports Livet.Messaging

Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports SlipTypes = Belmeren.dss.Business.SlipTypes
Imports Belmeren.Tools.Utilities
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Win32

Public Class HomeDeliveryViewModel
    Inherits BaseViewModel

#Region "Declarations"

    Private _AccountDate? As Date

    Private _AccountNote As String

    Private _AccountViewModel As CustomerViewModel

    ''' <summary>
    ''' Reference to the row as it sits in FilteredInOrders, kept so IndexOf can find the position
    ''' for paging; edits go to _Current instead.
    ''' </summary>
    Private _Origin As OrderRow

    ''' <summary>
    ''' Deep copy of _Origin that the screen edits, so changes never touch the row held in the list
    ''' until saved.
    ''' </summary>
    Private _Current As OrderRow

    Private _ClientViewModel As CustomerViewModel

    Private _driverCode As String

    Private _DriverDeliveries As ObservableCollection(Of DriverDelivery)

    Private _driverName As String

    Private _Drivers As ObservableCollection(Of Driver)

    Private _FilteredInOrders As ObservableCollection(Of OrderRow)

    Private _IsNewly As Boolean

    Private _OrderCode As String

    Private _OrderId As Integer

    Private _OrderNote As String

    Private _OriginOrders As ObservableCollection(Of OrderRow)

    Private _PageCaption As String

    Private _Patterns As ICollection(Of PatternInfo)

    Private _RegistDate? As Date

    Private _RegistName As String

    Private _SlipType As SlipTypes

    Private _StatusName As String

    Private _TemplateDeliveries As ObservableCollection(Of HomeDelivery)

    Private _UpdateDate? As Date

    Private _UpdateName As String

#End Region

#Region "Constructor"

    ''' <summary>
    ''' DriverDeliveries is created before the guard so the collection is never Nothing. When
    ''' SystemInfo.HasInstance is false, nothing else is initialized.
    ''' </summary>
    Public Sub New()

        Me.DriverDeliveries = New ObservableCollection(Of DriverDelivery)

        If SystemInfo.HasInstance Then
            ' RegistDate is set first because InitializeDeliveries uses it for the tax rate of the
            ' new Charge. The AccountDate assignment runs while Charge is still Nothing, so its
            ' SetTaxRate call is skipped by the null-conditional.
            Me.RegistDate = ServerDate.Now
            Me.AccountDate = Me.RegistDate

            Me.InitializeDeliveries()

            Me.PageCaption = "01 / 01"
        End If
    End Sub

    ''' <summary>
    ''' Lets the base class release its resources first, then clears prices on the Charge and
    ''' disposes it, but only on an explicit dispose.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)

        If disposing AndAlso Me._Charge IsNot Nothing Then
            Me._Charge.ClearPrice()
            Me._Charge.Dispose()
        End If
    End Sub

#End Region

#Region "Public Property"

    Public Property AccountDate As Date?
        Get
            Return Me._AccountDate
        End Get
        Set(value As Date?)
            ' With nullable dates the = comparison returns Nothing when either side is Nothing,
            ' and If treats that as false. The early return therefore happens only when both dates
            ' have the same value.
            Dim d = Me._AccountDate

            If d = value Then
                Return
            End If

            Me._AccountDate = value
            Me.RaisePropertyChanged("AccountDate")

            ' The tax rate follows the account date, so changing the date on screen re-rates the
            ' current Charge. If Charge is Nothing the call is skipped.
            If Me._AccountDate IsNot Nothing Then
                Me.Charge?.SetTaxRate(Me._AccountDate)
            End If
        End Set
    End Property

    Public Property AccountNote As String
        Get
            Return Me._AccountNote
        End Get
        Set(value As String)
            ' RaisePropertyChangedIfSet stores the value and raises AccountNote only when it
            ' differs from the current one.
            Me.RaisePropertyChangedIfSet(Me._AccountNote, _
                value, _
                Nothing, _
                NameOf(AccountNote))
        End Set
    End Property

    Public Property AccountViewModel As CustomerViewModel
        Get
            Return Me._AccountViewModel
        End Get
        Set(value As CustomerViewModel)
            If Object.Equals(Me._AccountViewModel, value) Then
                Return
            End If

            Me._AccountViewModel = value
            Me.RaisePropertyChanged("AccountViewModel")
        End Set
    End Property

    Public Property Charge As Charge
        Get
            Return Me._Charge
        End Get
        Set(value As Charge)
            Me.RaisePropertyChangedIfSet(Me._Charge, _
                value, _
                Nothing, _
                NameOf(Charge))
        End Set
    End Property
    Private _Charge As Charge

    ''' <summary>
    ''' There is no equality check, so assigning the same row again reloads it from scratch.
    ''' </summary>
    Public Property Current As OrderRow
        Get
            Return Me._Current
        End Get
        Set(value As OrderRow)
            Me._Origin = value
            ' The copy is made before the null check, so assigning Nothing clears both fields and
            ' leaves the other properties as they were.
            Me._Current = CommonModule.DeepCopy(value)

            If Me._Current Is Nothing Then
                Return
            End If

            Me.SetOrder(Me._Current)

            ' Example: the row at index 2 of a 5-row filtered list gives "03 / 05". A row missing
            ' from the list gives IndexOf -1 and so "00 / 05".
            Me.PageCaption = String.Format("{0:D2} / {1:D2}", Me.FilteredInOrders.IndexOf(Me._Origin) + 1, Me.FilteredInOrders.Count)
        End Set
    End Property

    Public Property ClientViewModel As CustomerViewModel
        Get
            Return Me._ClientViewModel
        End Get
        Set(value As CustomerViewModel)
            If Object.Equals(Me._ClientViewModel, value) Then
                Return
            End If

            Me._ClientViewModel = value
            Me.RaisePropertyChanged("ClientViewModel")

            If Me._ClientViewModel Is Nothing Then
                Return
            End If

            ' A new weak listener is added for each client view model assigned. When its Customer
            ' changes, the template delivery switches to that customer's default.
            Dim l As _
                    New PropertyChangedWeakEventListener(Me._ClientViewModel, _
                        Sub(sender, e)
                            If e.PropertyName <> "Customer" Then
                                Return
                            End If

                            Me.SetDefaultDelivery(Me._ClientViewModel.CustomerId)
                        End Sub)

            Me.CompositeDisposable.Add(l)
        End Set
    End Property

    ''' <summary>
    ''' There is no equality check, so every assignment raises Driver and refreshes
    ''' AddDriverCommand. DriverCode and DriverName are mirrored from the selected driver, or
    ''' cleared when it is Nothing.
    ''' </summary>
    Public Property Driver As Driver
        Get
            Return Me._Driver
        End Get
        Set(value As Driver)
            Me._Driver = value
            Me.RaisePropertyChanged("Driver")

            If Me._Driver IsNot Nothing Then
                Me.DriverCode = Me._Driver.DriverCode
                Me.DriverName = Me._Driver.Name
            Else
                Me.DriverCode = Nothing
                Me.DriverName = Nothing
            End If

            Me.AddDriverCommand.RaiseCanExecuteChanged()
        End Set
    End Property
    Private _Driver As Driver

    Public Property DriverCode As String
        Get
            Return Me._driverCode
        End Get
        Set(value As String)
            If Object.Equals(Me._driverCode, value) Then
                Return
            End If

            Me._driverCode = value
            Me.RaisePropertyChanged("DriverCode")
        End Set
    End Property

    Public Property DriverDeliveries As ObservableCollection(Of DriverDelivery)
        Get
            Return Me._DriverDeliveries
        End Get
        Set(value As ObservableCollection(Of DriverDelivery))
            If Object.Equals(Me._DriverDeliveries, value) Then
                Return
            End If

            Me._DriverDeliveries = value
            Me.RaisePropertyChanged("DriverDeliveries")
        End Set
    End Property

    ''' <summary>
    ''' Private setter: the name changes only through the Driver property.
    ''' </summary>
    Public Property DriverName As String
        Get
            Return Me._driverName
        End Get
        Private Set(value As String)
            If Object.Equals(Me._driverName, value) Then
                Return
            End If

            Me._driverName = value
            Me.RaisePropertyChanged("DriverName")
        End Set
    End Property

    ''' <summary>
    ''' Loaded from the operator in the OperatorInfo setter, and AddDriverCommand is re-evaluated
    ''' whenever the list is replaced.
    ''' </summary>
    Public Property Drivers As ObservableCollection(Of Driver)
        Get
            Return Me._Drivers
        End Get
        Private Set(value As ObservableCollection(Of Driver))
            Me._Drivers = value
            Me.RaisePropertyChanged("Drivers")

            Me.AddDriverCommand.RaiseCanExecuteChanged()
        End Set
    End Property

    ''' <summary>
    ''' Plain storage without change notification. It supplies the list for paging and for the page
    ''' caption.
    ''' </summary>
    Public Property FilteredInOrders As ObservableCollection(Of OrderRow)
        Get
            Return Me._FilteredInOrders
        End Get
        Set(value As ObservableCollection(Of OrderRow))
            Me._FilteredInOrders = value
        End Set
    End Property

    Public Property IsNewly As Boolean
        Get
            Return Me._IsNewly
        End Get
        Set(value As Boolean)
            If Object.Equals(Me._IsNewly, value) Then
                Return
            End If

            Me._IsNewly = value
            Me.RaisePropertyChanged("IsNewly")
        End Set
    End Property

    ''' <summary>
    ''' Assigning an operator rebuilds the whole screen context. The child view models are created
    ''' first, while PatternInfo may still be Nothing, which is why the account listener checks
    ''' PatternInfo. SetPatterns then picks the first pattern, and SetTitle runs last so it sees the
    ''' final IsNewly and operator.
    ''' </summary>
    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return Me._OperatorInfo
        End Get
        Set(value As OperatorInfo)
            If Object.Equals(Me._OperatorInfo, value) Then
                Return
            End If

            Me._OperatorInfo = value
            Me.RaisePropertyChanged("OperatorInfo")

            If value Is Nothing Then
                Return
            End If

            Me.SetViewModels(Me._OperatorInfo)
            Me.SetPatterns(Me._OperatorInfo)
            ' Only active drivers are loaded for the operator.
            Me.Drivers = dss.Business.Drivers.Create(Me._OperatorInfo, _
                DriverAciveType.Active, True, False)

            ' New slips show the current operator as registrant. Existing slips keep the name read
            ' from the order.
            If Me.IsNewly Then
                Me.RegistName = Me._OperatorInfo.OperatorName
            End If

            Me.SetTitle()
        End Set
    End Property

    Public Property OrderCode As String
        Get
            Return Me._OrderCode
        End Get
        Set(value As String)
            If Object.Equals(Me._OrderCode, value) Then
                Return
            End If

            Me._OrderCode = value
            Me.RaisePropertyChanged("OrderCode")
        End Set
    End Property

    Public Property OrderId As Integer
        Get
            Return Me._OrderId
        End Get
        Set(value As Integer)
            If Me._OrderId = value Then
                Return
            End If

            Me._OrderId = value
            Me.RaisePropertyChanged("OrderId")
        End Set
    End Property

    Public Property OrderNote As String
        Get
            Return Me._OrderNote
        End Get
        Set(value As String)
            If Object.Equals(Me._OrderNote, value) Then
                Return
            End If

            Me._OrderNote = value
            Me.RaisePropertyChanged("OrderNote")
        End Set
    End Property

    ''' <summary>
    ''' Plain storage without notification. GetIndex looks up Current in this list.
    ''' </summary>
    Public Property OriginOrders As ObservableCollection(Of OrderRow)
        Get
            Return Me._OriginOrders
        End Get
        Set(value As ObservableCollection(Of OrderRow))
            Me._OriginOrders = value
        End Set
    End Property

    Public Property PageCaption As String
        Get
            Return Me._PageCaption
        End Get
        Set(value As String)
            If Object.Equals(Me._PageCaption, value) Then
                Return
            End If

            Me._PageCaption = value
            Me.RaisePropertyChanged("PageCaption")
        End Set
    End Property

    ''' <summary>
    ''' Changing the pattern re-points the Charge's rate manager at the new pattern id, provided
    ''' both exist.
    ''' </summary>
    Public Property PatternInfo As PatternInfo
        Get
            Return Me._PatternInfo
        End Get
        Set(value As PatternInfo)
            Me._PatternInfo = value
            Me.RaisePropertyChanged("PatternInfo")

            If Me.Charge IsNot Nothing AndAlso Me._PatternInfo IsNot Nothing Then
                Me.Charge.SetRateManager(Me._PatternInfo.Id)
            End If
        End Set
    End Property
    Private _PatternInfo As PatternInfo

    Public Property Patterns As ICollection(Of PatternInfo)
        Get
            Return Me._Patterns
        End Get
        Set(value As ICollection(Of PatternInfo))
            Me._Patterns = value
            Me.RaisePropertyChanged("Patterns")
        End Set
    End Property

    Public Property PaymentViewModel As PaymentViewModel
        Get
            Return Me._PaymentViewModel
        End Get
        Set(value As PaymentViewModel)
            Me._PaymentViewModel = value
            Me.RaisePropertyChanged("PaymentViewModel")
        End Set
    End Property
    Private _PaymentViewModel As PaymentViewModel

    Public Property RegistDate As Date?
        Get
            Return Me._RegistDate
        End Get
        Set(value As Date?)
            If Object.Equals(Me._RegistDate, value) Then
                Return
            End If

            Me._RegistDate = value
            Me.RaisePropertyChanged("RegistDate")
        End Set
    End Property

    Public Property RegistName As String
        Get
            Return Me._RegistName
        End Get
        Set(value As String)
            If Object.Equals(Me._RegistName, value) Then
                Return
            End If

            Me._RegistName = value
            Me.RaisePropertyChanged("RegistName")
        End Set
    End Property
    Public Property ScheduleViewModel As ScheduleViewModel
        Get
            Return Me._ScheduleViewModel
        End Get
        Set(value As ScheduleViewModel)
            If Object.Equals(Me._ScheduleViewModel, value) Then
                Return
            End If

            Me._ScheduleViewModel = value
            Me.RaisePropertyChanged("ScheduleViewModel")
        End Set
    End Property
    Private _ScheduleViewModel As ScheduleViewModel

    Public Property SelectedDelivery As HomeDelivery
        Get
            Return Me._SelectedDelivery
        End Get
        Set(value As HomeDelivery)
            If Object.Equals(Me._SelectedDelivery, value) Then
                Return
            End If

            Me._SelectedDelivery = value
            Me.RaisePropertyChanged("SelectedDelivery")

            ' CanDeleteDelivery depends on this selection.
            Me.RaiseCanExecuteChanged()
        End Set
    End Property
    Private _SelectedDelivery As HomeDelivery

    Public Property SelectedDriverDelivery As DriverDelivery
        Get
            Return Me._SelectedDriverDelivery
        End Get
        Set(value As DriverDelivery)
            If Object.Equals(Me._SelectedDriverDelivery, value) Then
                Return
            End If

            Me._SelectedDriverDelivery = value
            Me.RaisePropertyChanged("SelectedDriverDelivery")

            ' The listener for the previous item is removed from CompositeDisposable and disposed,
            ' so a replaced delivery stops raising events into this view model.
            If Me._SelectedDriverDeliveryListener IsNot Nothing Then
                Me.CompositeDisposable.Remove(Me._SelectedDriverDeliveryListener)
                Me._SelectedDriverDeliveryListener.Dispose()
                Me._SelectedDriverDeliveryListener = Nothing
            End If

            If value IsNot Nothing Then
                Dim l As _
                        New PropertyChangedWeakEventListener(value)
                ' A change to the delivery's Total re-evaluates every command's availability.
                l.Add("Total",
                    Sub(sender, e)
                        Me.RaiseCanExecuteChanged()
                    End Sub)
                Me.CompositeDisposable.Add(l)
                Me._SelectedDriverDeliveryListener = l
            End If

            Me.RaiseCanExecuteChanged()
        End Set
    End Property
    Private _SelectedDriverDelivery As DriverDelivery
    Private _SelectedDriverDeliveryListener As PropertyChangedWeakEventListener

    Public Property SlipType As SlipTypes
        Get
            Return Me._SlipType
        End Get
        Set(value As SlipTypes)
            If Object.Equals(Me._SlipType, value) Then
                Return
            End If

            Me._SlipType = value
            Me.RaisePropertyChanged("SlipType")
        End Set
    End Property

    Public Property StatusName As String
        Get
            Return Me._StatusName
        End Get
        Set(value As String)
            If Object.Equals(Me._StatusName, value) Then
                Return
            End If

            Me._StatusName = value
            Me.RaisePropertyChanged("StatusName")
        End Set
    End Property

    Public Property TemplateDeliveries As ObservableCollection(Of HomeDelivery)
        Get
            Return Me._TemplateDeliveries
        End Get
        Set(value As ObservableCollection(Of HomeDelivery))
            If Object.Equals(Me._TemplateDeliveries, value) Then
                Return
            End If

            Me._TemplateDeliveries = value
            Me.RaisePropertyChanged("TemplateDeliveries")
        End Set
    End Property

    Public Property TemplateDelivery As HomeDelivery
        Get
            Return Me._TemplateDelivery
        End Get
        Set(value As HomeDelivery)
            If Object.Equals(Me._TemplateDelivery, value) Then
                Return
            End If

            Me._TemplateDelivery = value
            Me.RaisePropertyChanged("TemplateDelivery")

            ' As with SelectedDriverDelivery, only one listener on the template is kept alive at a
            ' time.
            If Me._TemplateDeliveryListener IsNot Nothing Then
                Me.CompositeDisposable.Remove(Me._TemplateDeliveryListener)
                Me._TemplateDeliveryListener.Dispose()
                Me._TemplateDeliveryListener = Nothing
            End If

            If Me._TemplateDelivery Is Nothing Then
                Return
            End If

            Dim l As _
                    New PropertyChangedWeakEventListener(Me._TemplateDelivery)
            ' CanAddDelivery needs a Count above zero, so Count changes refresh only
            ' AddDeliveryCommand.
            l.Add("Count",
                Sub(sender, e)
                    Me.AddDeliveryCommand.RaiseCanExecuteChanged()
                End Sub)

            Me.CompositeDisposable.Add(l)
            Me._TemplateDeliveryListener = l

            Me.AddDeliveryCommand.RaiseCanExecuteChanged()
        End Set
    End Property
    Private _TemplateDelivery As HomeDelivery
    Private _TemplateDeliveryListener As PropertyChangedWeakEventListener

    Public Property UpdateDate As Date?
        Get
            Return Me._UpdateDate
        End Get
        Set(value As Date?)
            If Object.Equals(Me._UpdateDate, value) Then
                Return
            End If

            Me._UpdateDate = value
            Me.RaisePropertyChanged("UpdateDate")
        End Set
    End Property

    Public Property UpdateName As String
        Get
            Return Me._UpdateName
        End Get
        Set(value As String)
            If Object.Equals(Me._UpdateName, value) Then
                Return
            End If

            Me._UpdateName = value
            Me.RaisePropertyChanged("UpdateName")
        End Set
    End Property

#End Region

#Region "Public Commands"

    Public ReadOnly Property AcceptCommand As ViewModelCommand
        Get
            If Me._AcceptCommand Is Nothing Then
                Me._AcceptCommand = New ViewModelCommand(AddressOf Me.Accept, AddressOf Me.CanAccept)
            End If

            Return Me._AcceptCommand
        End Get
    End Property
    Private _AcceptCommand As ViewModelCommand

    ''' <summary>
    ''' Confirming applies only to an existing slip (IsNewly false) that is not busy loading and has
    ''' a non-empty client and account customer.
    ''' </summary>
    Private Function CanAccept() As Boolean
        If Me.IsNewly Then
            Return False
        End If

        If Me.IsWorking Then
            Return False
        End If

        If Me.ClientViewModel Is Nothing Then
            Return False
        End If

        If Me.AccountViewModel Is Nothing Then
            Return False
        End If

        If Me.ClientViewModel.Customer Is Nothing _
                OrElse Me.ClientViewModel.Customer.IsEmpty Then
            Return False
        End If

        If Me.AccountViewModel.Customer Is Nothing _
                OrElse Me.AccountViewModel.Customer.IsEmpty Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The order of steps is: the duplicate check, then a Yes/No prompt defaulting to Yes, then a
    ''' wait cursor while the update runs. The Finally block restores the cursor even if the update
    ''' throws.
    ''' </summary>
    Private Sub Accept()
        If Me.ValidateDuplicate = False Then
            Return
        End If

        ' A temporary topmost window acts as the owner so the message box appears above other
        ' windows. It is closed as soon as the box returns.
        Dim owner As New Window With _
            {
                .Topmost = True
            }
        Dim result = MessageBox.Show(owner, _
                         "伝票を確定します。よろしいですか?", _
                         "伝票修正/確定", _
                         MessageBoxButton.YesNo, _
                         MessageBoxImage.None, _
                         MessageBoxResult.Yes)
        owner.Close()

        If result = MessageBoxResult.No Then
            Return
        End If

        Mouse.OverrideCursor = Cursors.Wait

        Try
            Dim order = Me.GetOrder()

            ' Driver assignments are reloaded from the stored order id of _Origin, not taken from
            ' the edited copy.
            order.Drivers = OrderDrivers.Create(Me._Origin.伝票ID)
            order.Status = SlipStatus.Accepted

            If order.UpdateHomeDelivery(Me.OperatorInfo.OperatorId) Then
                ' SHMessageBoxCheck shows a box the user can choose to suppress. The last argument
                ' is the key under which that choice is remembered.
                NativeMethods.SHMessageBoxCheck(IntPtr.Zero, _
                    "伝票を確定しました。", _
                    "伝票修正/確定", _
                    NativeMethods.SHMB_BUTTON.CheckAndOK, _
                    NativeMethods.SHMB_ICON.None, _
                    "Belmeren.Mivetia.Order.HomeDeliveryViewModel.Accept")

                Me.UpdateDriver(order.OrderId)
            End If
        Finally
            Mouse.OverrideCursor = Nothing
        End Try
    End Sub

    Public ReadOnly Property AddDeliveryCommand As ViewModelCommand
        Get
            If Me._AddDeliveryCommand Is Nothing Then
                Me._AddDeliveryCommand = _
                    New ViewModelCommand(AddressOf Me.AddDelivery, _
                        AddressOf Me.CanAddDelivery)
            End If

            Return Me._AddDeliveryCommand
        End Get
    End Property
    Private _AddDeliveryCommand As ViewModelCommand

    ''' <summary>
    ''' A template with a Count of 0 cannot be added. The TemplateDelivery listener keeps this state
    ''' current as Count changes.
    ''' </summary>
    Private Function CanAddDelivery() As Boolean
        If Me.IsWorking Then
            Return False
        End If

        If Me.TemplateDelivery Is Nothing Then
            Return False
        End If

        If Me.TemplateDelivery.Count = 0 Then
            Return False
        End If

        Return True
    End Function

    Private Sub AddDelivery()
        ' Each added row is a separate deep copy, so later edits to the template, or adding the
        ' same template twice, never alias an existing row.
        Dim d = CommonModule.DeepCopy(Me.TemplateDelivery)

        Me.Charge.HomeDeliveries.Add(d)

        ' When the list was empty before this add, the new row becomes the selection so the delete
        ' command is available at once.
        If Me.Charge.HomeDeliveries.Count = 1 Then
            Me.SelectedDelivery = Me.Charge.HomeDeliveries.First
        End If

        Me.RaiseCanExecuteChanged()
    End Sub

    Public ReadOnly Property AddDriverCommand As ViewModelCommand
        Get
            If Me._AddDriverCommand Is Nothing Then
                Me._AddDriverCommand = _
                    New ViewModelCommand(AddressOf Me.AddDriver, _
                         AddressOf Me.CanAddDriver)
            End If

            Return Me._AddDriverCommand
        End Get
    End Property
    Private _AddDriverCommand As ViewModelCommand

    ''' <summary>
    ''' A driver is required, and a DriverId of 0 is treated as no real driver.
    ''' </summary>
    Private Function CanAddDriver() As Boolean
        If Me.IsWorking Then
            Return False
        End If

        Return Me.Driver IsNot Nothing AndAlso Me.Driver.DriverId <> 0
    End Function

    ''' <summary>
    ''' The driver's own unit price for the template delivery is tried first. A result of 0 falls
    ''' back to the template's DefaultDriverPrice, so a driver with no specific price gets the
    ''' default. The method reads TemplateDelivery, so one is expected to be selected.
    ''' </summary>
    Private Sub AddDriver()
        Dim unitPrice = _
            DriversDeliveryPrice.GetDeliveyPrice(Me.Driver.DriverId, _
                Me.TemplateDelivery.HomeDeliveryId)

        If unitPrice = 0D Then
            unitPrice = Me.TemplateDelivery.DefaultDriverPrice
        End If

        ' The sales price comes from the template's UnitPrice and the driver's payment from the
        ' unit price worked out above. Tax handling follows the template's IsTaxDriver flag.
        Me.DriverDeliveries.Add( _
            New DriverDelivery With _
                {
                    .DriverCode = Me.Driver.DriverCode,
                    .DriverId = Me.Driver.DriverId,
                    .DriverName = Me.Driver.Name,
                    .DeliveryId = Me.TemplateDelivery.HomeDeliveryId,
                    .DeliveryName = Me.TemplateDelivery.Name,
                    .IsTax = Me.TemplateDelivery.IsTaxDriver,
                    .Count = Me.TemplateDelivery.Count,
                    .Unit = Me.TemplateDelivery.Unit,
                    .UnitSales = Me.TemplateDelivery.UnitPrice,
                    .UnitPrice = unitPrice
                })

        Me.RaiseCanExecuteChanged()
    End Sub

    Public ReadOnly Property ClearCommand As ViewModelCommand
        Get
            If Me._ClearCommand Is Nothing Then
                Me._ClearCommand = New ViewModelCommand(Sub() Me.Clear(), AddressOf Me.CanClear)
            End If

            Return Me._ClearCommand
        End Get
    End Property
    Private _ClearCommand As ViewModelCommand

    ''' <summary>
    ''' Clearing is offered only while entering a new slip.
    ''' </summary>
    Private Function CanClear() As Boolean
        If Me.IsWorking Then
            Return False
        End If

        Return Me.IsNewly
    End Function

    ''' <summary>
    ''' With showMessage False the confirmation is skipped. Interrupt uses this after a successful
    ''' registration. The prompt defaults to No.
    ''' </summary>
    Private Sub Clear(Optional showMessage As Boolean = True)
        If showMessage = False Then
            GoTo L01
        End If

        Dim owner As New Window With _
            {
                .Topmost = True
            }
        Dim result = MessageBox.Show(owner, _
                         "初期化します。よろしいですか?", _
                         Me.GetTitle(), _
                         MessageBoxButton.YesNo, _
                         MessageBoxImage.None, _
                         MessageBoxResult.No)
        owner.Close()

        If result = MessageBoxResult.No Then
            Return
        End If

L01:
        ' The child view models are cleared while their listeners are still attached, and
        ' CompositeDisposable is emptied only afterwards.
        Me.ClientViewModel.ClearCommand.Execute()
        Me.AccountViewModel.ClearCommand.Execute()
        Me.PaymentViewModel.Clear()

        Me.DriverDeliveries.Clear()
        ' Every registered listener is dropped here, including the one on the template delivery.
        ' SetViewModels below creates new child view models and fresh listeners.
        Me.CompositeDisposable.Clear()

        Me.TemplateDelivery = Nothing
        Me.SelectedDelivery = Nothing
        Me.Driver = Nothing

        ' The dates are reset before InitializeDeliveries so the new Charge takes its tax rate
        ' from the current server date.
        Me.RegistDate = ServerDate.Now
        Me.AccountDate = Me.RegistDate
        Me.AccountNote = Nothing
        Me.OrderNote = Nothing

        Me.InitializeDeliveries()
        Me.SetViewModels(Me.OperatorInfo)
        ' Patterns.First throws on an empty collection, so at least one pattern must already be
        ' loaded. SetPatterns then reloads the list and selects its first entry again.
        Me.PatternInfo = Me.Patterns.First
        Me.SetPatterns(Me.OperatorInfo)
    End Sub

    Public ReadOnly Property DeleteCommand As ViewModelCommand
        Get
            If Me._DeleteCommand Is Nothing Then
                Me._DeleteCommand = New ViewModelCommand(AddressOf Me.Delete, AddressOf Me.CanDelete)
            End If

            Return Me._DeleteCommand
        End Get
    End Property
    Private _DeleteCommand As ViewModelCommand

    ''' <summary>
    ''' Deletion is offered only for an existing slip.
    ''' </summary>
    Private Function CanDelete() As Boolean
        If Me.IsWorking Then
            Return False
        End If

        Return Not Me.IsNewly
    End Function

    Private Sub Delete()
        Dim owner As New Window With _
            {
                .Topmost = True
            }

        MessageBox.Show(owner, _
            "伝票を削除します。よろしいですか?", _
            "宅配便修正/確定", _
            MessageBoxButton.YesNo, _
            MessageBoxImage.None, _
            MessageBoxResult.No)
        owner.Close()
    End Sub

    Public ReadOnly Property DeleteDeliveryCommand As ViewModelCommand
        Get
            If Me._DeleteDeliveryCommand Is Nothing Then
                Me._DeleteDeliveryCommand = New ViewModelCommand(AddressOf Me.DeleteDelivery, AddressOf Me.CanDeleteDelivery)
            End If

            Return Me._DeleteDeliveryCommand
        End Get
    End Property
    Private _DeleteDeliveryCommand As ViewModelCommand

    ''' <summary>
    ''' Requires a selected home delivery row in the Charge.
    ''' </summary>
    Private Function CanDeleteDelivery() As Boolean
        If Me.IsWorking Then
            Return False
        End If

        Return Me.SelectedDelivery IsNot Nothing
    End Function

    ''' <summary>
    ''' Removes the selected row from the Charge's list and re-evaluates the commands, since the
    ''' selection may now point at a removed item.
    ''' </summary>
    Private Sub DeleteDelivery()
        Me.Charge.HomeDeliveries.Remove(Me.SelectedDelivery)

        Me.RaiseCanExecuteChanged()
    End Sub

    Public ReadOnly Property DeleteDriverCommand As ViewModelCommand
        Get
            If Me._DeleteDriverCommand Is Nothing Then
                Me._DeleteDriverCommand = New ViewModelCommand(AddressOf Me.DeleteDriver, AddressOf Me.CanDeleteDriver)
            End If

            Return Me._DeleteDriverCommand
        End Get
    End Property
    Private _DeleteDriverCommand As ViewModelCommand

    Private Function CanDeleteDriver() As Boolean
        If Me.IsWorking Then
            Return False
        End If

        Return Me.SelectedDriverDelivery IsNot Nothing
    End Function

    Private Sub DeleteDriver()
        Me.DriverDeliveries.Remove(Me.SelectedDriverDelivery)

        Me.RaiseCanExecuteChanged()
    End Sub

    Public ReadOnly Property InterruptCommand As ViewModelCommand
        Get
            If Me._InterruptCommand Is Nothing Then
                Me._InterruptCommand = _
                    New ViewModelCommand(AddressOf Me.Interrupt, _
                        AddressOf Me.CanInterrupt)
            End If

            Return Me._InterruptCommand
        End Get
    End Property
    Private _InterruptCommand As ViewModelCommand

    ''' <summary>
    ''' Interrupt registration applies only to a new slip. It needs a Charge, non-empty client and
    ''' account customers, and at least one driver delivery or home delivery. Example: zero driver
    ''' rows and one home delivery is enough.
    ''' </summary>
    Private Function CanInterrupt() As Boolean
        If Me.IsNewly = False Then
            Return False
        End If

        If Me.IsWorking Then
            Return False
        End If

        If Me.ClientViewModel Is Nothing Then
            Return False
        End If

        If Me.Charge Is Nothing Then
            Return False
        End If

        If Me.AccountViewModel Is Nothing Then
            Return False
        End If

        If Me.ClientViewModel.Customer Is Nothing _
                OrElse Me.ClientViewModel.Customer.IsEmpty Then
            Return False
        End If

        If Me.AccountViewModel.Customer Is Nothing _
                OrElse Me.AccountViewModel.Customer.IsEmpty Then
            Return False
        End If

        If (From r In Me.DriverDeliveries).Any = False _
                AndAlso (From h In Me.Charge.HomeDeliveries).Any = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same flow as Accept, but it registers a new order. On success it shows the returned slip
    ''' code, creates the driver assignments using the order's update date, and resets the screen
    ''' for the next entry without asking.
    ''' </summary>
    Private Sub Interrupt()
        If Me.ValidateDuplicate = False Then
            Return
        End If

        Dim owner As New Window With _
            {
                .Topmost = True
            }
        Dim result = MessageBox.Show(owner, _
                         "この内容で割込登録(確定)を行います。よろしいですか?", _
                         "伝票登録", _
                         MessageBoxButton.YesNo, _
                         MessageBoxImage.None, _
                         MessageBoxResult.Yes)
        owner.Close()

        If result = MessageBoxResult.No Then
            Return
        End If

        Mouse.OverrideCursor = Cursors.Wait

        Try
            Dim order = Me.GetOrder()

            order.Status = SlipStatus.Accepted

            If order.RegisterHomeDelivery(Me.OperatorInfo.OperatorId) Then
                NativeMethods.SHMessageBoxCheck(IntPtr.Zero, _
                    String.Format("伝票を登録しました。{0}伝票番号は{1}{2} です。", _
                        vbCrLf, vbCrLf, order.Code), _
                    "伝票登録", _
                    NativeMethods.SHMB_BUTTON.CheckAndOK, _
                    NativeMethods.SHMB_ICON.None, _
                    "Belmeren.Mivetia.Order.HomeDeliveryViewModel.Register")

                ' GetValueOrDefault passes Date.MinValue when the registered order has no update
                ' date.
                Me.InterruptDriver(order.OrderId, order.UpdateDate.GetValueOrDefault)
                Me.Clear(False)
            End If
        Finally
            Mouse.OverrideCursor = Nothing
        End Try
    End Sub

    Public ReadOnly Property NextCommand As ViewModelCommand
        Get
            If Me._NextCommand Is Nothing Then
                Me._NextCommand = New ViewModelCommand(AddressOf Me.NextMethod, AddressOf Me.CanNext)
            End If

            Return Me._NextCommand
        End Get
    End Property
    Private _NextCommand As ViewModelCommand

    ''' <summary>
    ''' Next is possible while the original row is not the last one. Example: 3 rows with the
    ''' current one at index 2 gives 2 &lt; 2, which is false.
    ''' </summary>
    Private Function CanNext() As Boolean
        If Me.IsWorking Then
            Return False
        End If

        If Me.FilteredInOrders Is Nothing Then
            Return False
        End If

        If Me.Current Is Nothing Then
            Return False
        End If

        Return Me.FilteredInOrders.IndexOf(Me._Origin) < (Me.FilteredInOrders.Count - 1)
    End Function

    ''' <summary>
    ''' Moves to the following row through the Current setter, which copies and reloads it. It then
    ''' refreshes only the two paging commands.
    ''' </summary>
    Private Sub NextMethod()
        If Me._Origin Is Nothing OrElse Me.FilteredInOrders Is Nothing Then
            Return
        End If

        Dim i = Me.FilteredInOrders.IndexOf(Me._Origin)

        If i < (Me.FilteredInOrders.Count - 1) Then
            Me.Current = Me.FilteredInOrders(i + 1)
        End If

        Me.PreviewCommand.RaiseCanExecuteChanged()
        Me.NextCommand.RaiseCanExecuteChanged()
    End Sub

    Public ReadOnly Property PreviewCommand As ViewModelCommand
        Get
            If Me._PreviewCommand Is Nothing Then
                Me._PreviewCommand = New ViewModelCommand(AddressOf Me.Preview, AddressOf Me.CanPreview)
            End If

            Return Me._PreviewCommand
        End Get
    End Property
    Private _PreviewCommand As ViewModelCommand

    ''' <summary>
    ''' Previous is possible only when the original row's index is above 0. A row missing from the
    ''' list gives -1, which also disables it.
    ''' </summary>
    Private Function CanPreview() As Boolean
        If Me.IsWorking Then
            Return False
        End If

        If Me.FilteredInOrders Is Nothing Then
            Return False
        End If

        If Me.Current Is Nothing Then
            Return False
        End If

        Dim i = Me.FilteredInOrders.IndexOf(Me._Origin)

        Return 0 < i
    End Function

    ''' <summary>
    ''' Mirror of NextMethod, stepping back one row when not already at the first.
    ''' </summary>
    Private Sub Preview()
        If Me._Origin Is Nothing OrElse Me.FilteredInOrders Is Nothing Then
            Return
        End If

        Dim i = Me.FilteredInOrders.IndexOf(Me._Origin)

        If i > 0 Then
            Me.Current = Me.FilteredInOrders(i - 1)
        End If

        Me.PreviewCommand.RaiseCanExecuteChanged()
        Me.NextCommand.RaiseCanExecuteChanged()
    End Sub

#End Region

#Region "Private Events"

    ''' <summary>
    ''' Refreshes the registration date from the server clock on each tick.
    ''' </summary>
    Private Sub OnTimerTick(sender As Object, e As System.EventArgs)
        Me.RegistDate = ServerDate.Now
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' The driver deliveries are grouped by DriverId, and one DeliverManager per driver registers
    ''' that driver's rows. Example: rows for drivers 7, 7 and 9 produce two managers, one with two
    ''' rows and one with a single row.
    ''' </summary>
    Private Sub InterruptDriver(orderId As Integer, updateDate As Date)
        If Me.DriverDeliveries Is Nothing Then
            Return
        End If

        Dim driverIds = (From d In Me.DriverDeliveries _
                            Select d.DriverId).Distinct

        For Each Id In driverIds
            With Id
                ' The query is deferred, so it is evaluated when the manager reads Deliveries,
                ' against DriverDeliveries as it stands then.
                Dim target = From d In Me.DriverDeliveries _
                             Where d.DriverId = Id

                Dim manager As New DeliverManager(Me.OperatorInfo, orderId, _
                                                     SlipStatus.Accepted, _
                                                     Id, updateDate) With _
                    {.Deliveries = target}

                manager.InterruptHomeDelivery()
            End With
        Next
    End Sub

    Private Sub UpdateDriver(orderId As Integer)

    End Sub

    ''' <summary>
    ''' Returns the zero-based position in _OriginOrders of the first row that Object.Equals
    ''' considers equal to Current, or -1 when there is none or the list is empty.
    ''' </summary>
    Private Function GetIndex() As Integer
        Dim index As Integer = -1

        Dim find = Me._OriginOrders _
                    .Select(Function(b, position) New With {.Order = b, .Position = position}) _
                    .FirstOrDefault(Function(b) Object.Equals(b.Order, Me.Current))

        If find IsNot Nothing Then
            index = find.Position
        End If

        Return index
    End Function

    ''' <summary>
    ''' Assembles the order from every child view model. Client, Account, Payment, Schedule, Charge
    ''' and PatternInfo must all be non-null before this runs.
    ''' </summary>
    Private Function GetOrder() As SpotOrder
        Dim client = Me.ClientViewModel.Customer
        ' A client without an account id takes the id of the selected account customer, so the
        ' saved order always carries an account link.
        If client.AccountId = 0 Then
            client.AccountId = Me.AccountViewModel.CustomerId
        End If

        ' The delivery and receipt addresses are deep copies of the client, each stamped with its
        ' own OrderNo, while the client itself is passed by reference. Both use the same
        ' scheduler.
        Dim order = New SpotOrder With _
                {
                    .OrderId = Me.OrderId,
                    .SlipType = Me.SlipType,
                    .AccountDate = Me.AccountDate,
                    .AccountNote = Me.AccountNote,
                    .OrderNote = Me.OrderNote,
                    .UpdateDate = Me.UpdateDate,
                    .Client = Me.ClientViewModel.Customer,
                    .Deliver = CommonModule.DeepCopy(Me.ClientViewModel.Customer)
                }

        order.Deliver.OrderNo = DeliveryOrderNo.Deliver
        order.DeliverScheduler = Me.ScheduleViewModel.Scheduler

        order.Receipt = CommonModule.DeepCopy(Me.ClientViewModel.Customer)
        order.Receipt.OrderNo = DeliveryOrderNo.Receipt
        order.ReceiptScheduler = Me.ScheduleViewModel.Scheduler

        order.Account = Me.AccountViewModel.Customer

        order.PaymentWay = Me.PaymentViewModel.PaymentWay
        order.AccountInfo = Me.PaymentViewModel.Account
        order.StopAtTable = Nothing
        order.ChargeTable = Me.Charge.GetTable

        order.PriceOptions = Me.Charge.PriceOptions
        order.HomeDeliveries = Me.Charge.HomeDeliveries
        order.DriverDeliveries = Me.DriverDeliveries

        order.PatternId = Me.PatternInfo.Id

        ' A reservation date is set only when the scheduled day is strictly after today. Example:
        ' a schedule for today leaves ReserveDate unset.
        If Me.ScheduleViewModel.Schedule IsNot Nothing _
                AndAlso Me.ScheduleViewModel.Schedule.Value.Date > Date.Today Then
            order.ReserveDate = Me.ScheduleViewModel.Schedule
        End If

        Return order
    End Function

    ''' <summary>
    ''' Chooses between the registration and the correction titles by IsNewly. Clear's prompt and
    ''' SetTitle both use the result.
    ''' </summary>
    Private Function GetTitle() As String
        Dim result = "宅配便修正/確定"

        If Me.IsNewly Then
            result = "宅配便登録"
        End If

        Return result
    End Function

    Public Sub Initialize()
        Me.RaiseCanExecuteChanged()

        If Me.IsNewly Then

        End If

        Mouse.OverrideCursor = Nothing
    End Sub

    ''' <summary>
    ''' Reloads the delivery templates and selects the first one. When none exist it returns before
    ''' creating a Charge, so Charge keeps its previous value, which is Nothing at construction.
    ''' </summary>
    Private Sub InitializeDeliveries()
        Me.TemplateDeliveries = HomeDeliveries.Create()

        If Me.TemplateDeliveries Is Nothing OrElse _
                Not Me.TemplateDeliveries.Any Then
            Return
        End If

        Me.TemplateDelivery = Me.TemplateDeliveries.First

        If Me.Charge IsNot Nothing Then
            ' The old Charge is disposed before being replaced, so only one Charge is alive at a
            ' time.
            Me.Charge.Dispose()
        End If

        Me.Charge = New Charge
        Me.Charge.SetTaxRate(Me.RegistDate)
    End Sub

    ''' <summary>
    ''' Passes availability changes on to all ten commands. Each command property creates its
    ''' command on first access, so this also creates them.
    ''' </summary>
    Public Overrides Sub RaiseCanExecuteChanged()
        MyBase.RaiseCanExecuteChanged()

        Me.AcceptCommand.RaiseCanExecuteChanged()
        Me.AddDeliveryCommand.RaiseCanExecuteChanged()
        Me.AddDriverCommand.RaiseCanExecuteChanged()
        Me.ClearCommand.RaiseCanExecuteChanged()
        Me.DeleteCommand.RaiseCanExecuteChanged()
        Me.DeleteDeliveryCommand.RaiseCanExecuteChanged()
        Me.DeleteDriverCommand.RaiseCanExecuteChanged()
        Me.InterruptCommand.RaiseCanExecuteChanged()
        Me.NextCommand.RaiseCanExecuteChanged()
        Me.PreviewCommand.RaiseCanExecuteChanged()
    End Sub

    ''' <summary>
    ''' Asks HomeDeliveries for the customer's preferred template among those loaded. When no match
    ''' is found the current template stays selected.
    ''' </summary>
    Private Sub SetDefaultDelivery(customerId As Integer)
        Dim find = HomeDeliveries _
                    .SelectDelivery(customerId, Me.TemplateDeliveries)

        If find Is Nothing Then
            Return
        End If

        Me.TemplateDelivery = find
    End Sub

    ''' <summary>
    ''' The first pattern becomes the default. Through the PatternInfo setter, it also sets the
    ''' Charge's rate manager when a Charge exists.
    ''' </summary>
    Private Sub SetPatterns(info As OperatorInfo)
        Me.Patterns = PatternInfos.Create(info, False)

        If Me.Patterns.Any Then
            Me.PatternInfo = Me.Patterns.First
        End If
    End Sub

    ''' <summary>
    ''' Builds the window title as "title - [division - operator]". It does nothing until an
    ''' operator is known.
    ''' </summary>
    Protected Overrides Sub SetTitle()
        If Me._OperatorInfo Is Nothing Then
            Return
        End If

        Me.Title = String.Format("{0} - [{1} - {2}]", _
            Me.GetTitle(), _
            Me._OperatorInfo.DivisionName, _
            Me._OperatorInfo.OperatorName)
    End Sub

    Private Sub SetViewModels(info As OperatorInfo)
        Me.ClientViewModel = New CustomerViewModel(info) With _
            {
                .CustomerType = CustomerType.Client
            }

        ' With IsClientAccount, choosing a client fills the account from that client's AccountId,
        ' as handled in the listener below.
        Me.AccountViewModel = New CustomerViewModel(info) With _
            {
                .CustomerType = CustomerType.Account,
                .CustomerRelayMode = CustomerRelayMode.IsClientAccount
            }

        Me.PaymentViewModel = New PaymentViewModel

        Dim listener As _
                New PropertyChangedWeakEventListener(Me.ClientViewModel)
        ' Relays client selection to the account view model according to its relay mode: IsClient
        ' uses the client's own Id and IsClientAccount uses its AccountId. An empty or missing
        ' client only re-evaluates the commands.
        listener.Add(NameOf(CustomerViewModel.Customer),
            Sub(sender, e)
                If Me.AccountViewModel Is Nothing Then
                    Return
                End If

                If Me.ClientViewModel.Customer Is Nothing Then
                    Me.RaiseCanExecuteChanged()
                    Return
                End If

                If Me.ClientViewModel.Customer.IsEmpty Then
                    Me.RaiseCanExecuteChanged()
                    Return
                End If

                Select Case Me.AccountViewModel.CustomerRelayMode
                    Case CustomerRelayMode.IsClient
                        Me.AccountViewModel.Customer = Customer.Create(Me.ClientViewModel.Customer.Id)

                    Case CustomerRelayMode.IsClientAccount
                        Me.AccountViewModel.Customer = Customer.Create(Me.ClientViewModel.Customer.AccountId)

                End Select
            End Sub)

        Me.CompositeDisposable.Add(listener)

        listener = New PropertyChangedWeakEventListener(Me.AccountViewModel)
        ' A change of account customer reloads the payment settings for that account under the
        ' current pattern. Until a pattern exists the change is ignored.
        listener.Add(NameOf(CustomerViewModel.Customer),
            Sub(sender, e)
                If Me.PaymentViewModel Is Nothing OrElse Me.PatternInfo Is Nothing Then
                    Return
                End If

                Me.PaymentViewModel.SetAccont(Me.AccountViewModel.Customer.Id, Me.PatternInfo.Id)

                Me.RaiseCanExecuteChanged()
            End Sub)

        Me.CompositeDisposable.Add(listener)

        ' The schedule starts at the current server time, in reference mode, for the delivery
        ' side.
        Me.ScheduleViewModel = New ScheduleViewModel With _
            {
                .DeliveryOrderNo = DeliveryOrderNo.Deliver,
                .EditStatus = EditState.Reference,
                .Schedule = ServerDate.Now
            }
    End Sub

    ''' <summary>
    ''' Async Sub: the caller continues at once while IsWorking is true, and every command checks
    ''' IsWorking, so they stay disabled until loading finishes.
    ''' </summary>
    Private Async Sub SetOrder(order As OrderRow)
        Me.IsWorking = True

        Await Task.Run(Sub()
                           Me.OrderId = order.伝票ID
                           Me.OrderCode = order.伝票番号
                           Me.SlipType = order.伝票種別ID
                           Me.StatusName = order.配送状態
                           Me.AccountDate = order.請求基準日
                           Me.OrderNote = order.伝票備考
                           Me.AccountNote = order.請求備考
                           Me.RegistDate = order.登録日時
                           Me.RegistName = order.登録者名
                           Me.UpdateDate = order.更新日時
                           Me.UpdateName = order.更新者名

                           ' The stored ids are written onto the customers after assignment, and
                           ' the client's AccountId is looked up from the client id, so account
                           ' relaying has a value to work with.
                           Me.ClientViewModel.Customer = order.OrderClient
                           Me.ClientViewModel.Customer.Id = order.依頼主ID
                           Me.ClientViewModel.Customer.AccountId = Customer.GetAccountId(order.依頼主ID)

                           Me.AccountViewModel.Customer = order.OrderAccount
                           Me.AccountViewModel.Customer.Id = order.請求先ID

                           Me.PaymentViewModel.SetAccont(order.請求先ID, order.配送種別ID)

                           Me.PaymentViewModel.PaymentWay = order.支払方法ID


                           ' First with a predicate throws when no loaded pattern has the order's
                           ' 配送種別ID, so the order's pattern must be among those loaded for the
                           ' operator.
                           Me.PatternInfo = Me.Patterns.First( _
                                               Function(p)
                                                   Return p.Id = order.配送種別ID
                                               End Function)

                           If Me.Charge IsNot Nothing Then
                               Me.Charge.Dispose()
                           End If

                           ' A new Charge bound to this order id replaces the old one. Its rate
                           ' manager must be set before SetTaxRate and SetData load the stored
                           ' charges.
                           Me.Charge = New Charge With _
                               {
                                   .OrderId = order.伝票ID
                               }

                           Me.Charge.SetRateManager(Me.PatternInfo.Id)
                           Me.Charge.SetTaxRate()

                           Me.Charge.SetData()

                           Me.DriverDeliveries = dss.Business.DriverDeliveries _
                                                   .Create(order.伝票ID)
                       End Sub)

        ' Invoke blocks until the empty delegate runs at ApplicationIdle priority, which comes
        ' after queued binding and render work. IsWorking is therefore cleared only once the
        ' screen has caught up.
        DispatcherHelper.UIDispatcher.Invoke(Sub()
                                             End Sub, _
                                             DispatcherPriority.ApplicationIdle)

        Me.IsWorking = False
    End Sub

    ''' <summary>
    ''' Home deliveries must be unique by the pair of HomeDeliveryId and UnitPrice. Example: two
    ''' rows of the same delivery at 500 give one distinct pair against a count of two, so the check
    ''' fails and a warning is shown.
    ''' </summary>
    Private Function ValidateDuplicate() As Boolean
        Dim result = True

        If (From h In Me.Charge.HomeDeliveries).Any Then
            result = (From h In Me.Charge.HomeDeliveries _
                     Select h.HomeDeliveryId, h.UnitPrice).Distinct.Count = Me.Charge.HomeDeliveries.Count

            If result = False Then
                Dim owner As New Window With _
                    {
                        .Topmost = True
                    }

                MessageBox.Show(owner, _
                    "同じ配送(宅配便と単価)が重複しています。確認してください。", _
                    "宅配便登録", _
                    MessageBoxButton.OK, _
                    MessageBoxImage.Exclamation)
                owner.Close()
            End If
        End If

        ' Driver rows are checked only when the home deliveries passed, using the pair of DriverId
        ' and DeliveryName, so at most one warning appears per call.
        If result AndAlso (From d In Me.DriverDeliveries).Any Then
            result = (From d In Me.DriverDeliveries _
                      Select d.DriverId, d.DeliveryName).Distinct.Count = Me.DriverDeliveries.Count

            If result = False Then
                Dim owner As New Window With _
                    {
                        .Topmost = True
                    }

                MessageBox.Show(owner, _
                    "ドライバーの配送が重複しています。確認してください。", _
                    "宅配便登録", _
                    MessageBoxButton.OK, _
                    MessageBoxImage.Exclamation)
                owner.Close()
            End If
        End If

        Return result
    End Function

#End Region

End Class
