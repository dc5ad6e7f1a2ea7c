' View model for a screen that totals one driver's delivery slips for a single date and confirms
' them as a daily bill. Choosing an operator loads the active drivers, and choosing a driver
' clears every total. The search command then loads that driver's slips for AccountDate, unless a
' bill for that date is already registered. Loading or editing slips runs SetSum, whose property
' assignments cascade: Agreed sets DailyWages and MonthlyWages against the driver's daily cap,
' ReallyTollway sets AdvanceTollway, and several amounts re-run SetBalance. Register posts the
' totals under the searched date, stores the returned bill number and blocks a second registration
' until the next successful search.
Imports Livet
Imports Livet.EventListeners
Imports Livet.EventListeners.WeakEvents
Imports Livet.Commands
Imports Livet.Messaging
Imports Livet.Messaging.Windows

Imports MySql.Data.MySqlClient

Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.IO

Imports Belmeren
Imports Belmeren.Mivetia
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Presentation
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2

Public NotInheritable Class DriverBillDailyViewModel
    Inherits BaseViewModel

    Public Sub New()
        ' Assigning Orders goes through its setter, which creates RegisterCommand and runs SetSum.
        ' With an empty collection every sum is 0, and with no Driver the wage steps do nothing,
        ' so the totals stay at their zero defaults.
        Me.Orders = New ObservableCollection(Of DriverOrder)()
        Me.AccountCode = "請求番号"
    End Sub

    Private _AccountCode As String
    Public Property AccountCode As String
        Get
            Return Me._AccountCode
        End Get
        Set(value As String)
            If Not Object.Equals(Me._AccountCode, value) Then
                Me._AccountCode = value
                RaisePropertyChanged(NameOf(AccountCode))
            End If
        End Set
    End Property

    Private _AccountDate As Date?
    Public Property AccountDate As Date?
        Get
            Return Me._AccountDate
        End Get
        Set(value As Date?)
            ' A comparison with Nothing on either side yields Nothing, which GetValueOrDefault
            ' turns into False. Any assignment involving Nothing is therefore stored and raised
            ' even when both sides are Nothing.
            If Not (Me._AccountDate = value).GetValueOrDefault() Then
                Me._AccountDate = value
                RaisePropertyChanged(NameOf(AccountDate))
                SearchCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    Private _Driver As Driver
    Public Property Driver As Driver
        Get
            Return Me._Driver
        End Get
        Set(value As Driver)
            If Not (Object.Equals(Me._Driver, value)) Then
                Me._Driver = value
                RaisePropertyChanged(NameOf([Driver]))
                ' Switching drivers discards the previous driver's slips and totals, so Register
                ' can never post one driver's sums under another driver's id.
                Me.Clear()
                SearchCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    Private _Drivers As ObservableCollection(Of Driver)
    Public Property Drivers As ObservableCollection(Of Driver)
        Get
            Return Me._Drivers
        End Get
        Set(value As ObservableCollection(Of Driver))
            If Not (Object.Equals(Me._Drivers, value)) Then
                Me._Drivers = value
                RaisePropertyChanged(NameOf(Drivers))
            End If
        End Set
    End Property

    Private _IsReference As Boolean
    Public Property IsReference As Boolean
        Get
            Return Me._IsReference
        End Get
        Set(value As Boolean)
            If Me._IsReference <> value Then
                Me._IsReference = value
                RaisePropertyChanged(NameOf(IsReference))
            End If
        End Set
    End Property

    Private _IsRegistered As Boolean
    Public Property IsRegistered As Boolean
        Get
            Return Me._IsRegistered
        End Get
        Set(value As Boolean)
            If Me._IsRegistered <> value Then
                Me._IsRegistered = value
                RaisePropertyChanged(NameOf(IsRegistered))
            End If
        End Set
    End Property

    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return Me._OperatorInfo
        End Get
        Set(value As OperatorInfo)
            If Not (Object.Equals(Me._OperatorInfo, value)) Then
                Me._OperatorInfo = value
                RaisePropertyChanged(NameOf([OperatorInfo]))
                If Not (Me._OperatorInfo Is Nothing) Then
                    ' Only active drivers are offered. Setting the operator to Nothing keeps the
                    ' previous driver list.
                    Me.Drivers = Global.Belmeren.dss.Business.Drivers.Create(Me._OperatorInfo, DriverAciveType.Active)
                End If
                ' Runs even when the operator became Nothing, but SetTitle then leaves the title
                ' unchanged.
                Me.SetTitle()
            End If
        End Set
    End Property

    Private _Order As DriverOrder
    Private _OrderListener As PropertyChangedWeakEventListener
    Public Property Order As DriverOrder
        Get
            Return Me._Order
        End Get
        Set(value As DriverOrder)
            If Not (Object.Equals(Me._Order, value)) Then
                Me._Order = value
                RaisePropertyChanged(NameOf([Order]))
                ' Disposing the old listener first keeps edits on a slip that is no longer
                ' selected from re-running the sums.
                Me._OrderListener?.Dispose()
                Me._OrderListener = Nothing
                If Not (Me._Order Is Nothing) Then
                    ' The selected slip gets a weak listener so edits to that slip re-run the
                    ' sums. The previous slip's listener is released when the selection changes;
                    ' the current one is held in CompositeDisposable and released with the view
                    ' model.
                    Dim wpcl As New PropertyChangedWeakEventListener(Me._Order)
                    wpcl.Add(
                        Sub(sender, e)
                            Me.SetSum()
                        End Sub)
                    CompositeDisposable.Add(wpcl)
                    Me._OrderListener = wpcl
                End If
            End If
        End Set
    End Property

    Private _Orders As ObservableCollection(Of DriverOrder)
    Public Property Orders As ObservableCollection(Of DriverOrder)
        Get
            Return Me._Orders
        End Get
        Set(value As ObservableCollection(Of DriverOrder))
            If Not (Object.Equals(Me._Orders, value)) Then
                Me._Orders = value
                RaisePropertyChanged(NameOf(Orders))
                ' Registration depends on whether the new collection has slips. The totals are
                ' rebuilt from scratch for the new collection.
                RegisterCommand.RaiseCanExecuteChanged()
                Me.SetSum()
            End If
        End Set
    End Property

    Private _Advance As Decimal
    Public Property Advance As Decimal
        Get
            Return Me._Advance
        End Get
        Set(value As Decimal)
            If Me._Advance <> value Then
                Me._Advance = value
                RaisePropertyChanged(NameOf(Advance))
                ' Advance, AdvanceTollway, Cash and DailyWages all feed the amount owed, so each
                ' of their setters re-runs SetBalance.
                Me.SetBalance()
            End If
        End Set
    End Property

    Private _AdvanceTollway As Decimal
    Public Property AdvanceTollway As Decimal
        Get
            Return Me._AdvanceTollway
        End Get
        Set(value As Decimal)
            If Me._AdvanceTollway <> value Then
                Me._AdvanceTollway = value
                RaisePropertyChanged(NameOf(AdvanceTollway))
                Me.SetBalance()
            End If
        End Set
    End Property

    Private _Agreed As Decimal
    Public Property Agreed As Decimal
        Get
            Return Me._Agreed
        End Get
        Set(value As Decimal)
            If Me._Agreed <> value Then
                Me._Agreed = value
                RaisePropertyChanged(NameOf(Agreed))
                ' DailyWages must be set before MonthlyWages only in the sense that both read the
                ' same cap. Each derives its value independently from Agreed, so together they
                ' always add up to Agreed when Agreed exceeds the cap.
                Me.SetDailyWages()
                Me.SetMonthlyWages()
            End If
        End Set
    End Property

    Private _Base As Decimal
    Public Property Base As Decimal
        Get
            Return Me._Base
        End Get
        Set(value As Decimal)
            If Me._Base <> value Then
                Me._Base = value
                RaisePropertyChanged(NameOf([Base]))
            End If
        End Set
    End Property

    Private _Balance As Decimal
    Public Property Balance As Decimal
        Get
            Return Me._Balance
        End Get
        Set(value As Decimal)
            If Me._Balance <> value Then
                Me._Balance = value
                RaisePropertyChanged(NameOf([Balance]))
            End If
        End Set
    End Property

    Private _Cash As Decimal
    Public Property Cash As Decimal
        Get
            Return Me._Cash
        End Get
        Set(value As Decimal)
            If Me._Cash <> value Then
                Me._Cash = value
                RaisePropertyChanged(NameOf(Cash))
                Me.SetBalance()
            End If
        End Set
    End Property

    Private _DailyWages As Decimal
    Public Property DailyWages As Decimal
        Get
            Return Me._DailyWages
        End Get
        Set(value As Decimal)
            If Me._DailyWages <> value Then
                Me._DailyWages = value
                RaisePropertyChanged(NameOf(DailyWages))
                Me.SetBalance()
            End If
        End Set
    End Property

    Private _Extra1 As Decimal
    Public Property Extra1 As Decimal
        Get
            Return Me._Extra1
        End Get
        Set(value As Decimal)
            If Me._Extra1 <> value Then
                Me._Extra1 = value
                RaisePropertyChanged(NameOf(Extra1))
            End If
        End Set
    End Property

    Private _Extra2 As Decimal
    Public Property Extra2 As Decimal
        Get
            Return Me._Extra2
        End Get
        Set(value As Decimal)
            If Me._Extra2 <> value Then
                Me._Extra2 = value
                RaisePropertyChanged(NameOf(Extra2))
            End If
        End Set
    End Property

    Private _Extra3 As Decimal
    Public Property Extra3 As Decimal
        Get
            Return Me._Extra3
        End Get
        Set(value As Decimal)
            If Me._Extra3 <> value Then
                Me._Extra3 = value
                RaisePropertyChanged(NameOf(Extra3))
            End If
        End Set
    End Property

    Private _Extra4 As Decimal
    Public Property Extra4 As Decimal
        Get
            Return Me._Extra4
        End Get
        Set(value As Decimal)
            If Me._Extra4 <> value Then
                Me._Extra4 = value
                RaisePropertyChanged(NameOf(Extra4))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing (undecided) and only becomes True or False once SetBalance runs with a
    ''' driver selected.
    ''' </summary>
    Private _IsReceipt As New Boolean?
    Public Property IsReceipt As Boolean?
        Get
            Return Me._IsReceipt
        End Get
        Set(value As Boolean?)
            If Not (Me._IsReceipt = value).GetValueOrDefault() Then
                Me._IsReceipt = value
                RaisePropertyChanged(NameOf(IsReceipt))
            End If
        End Set
    End Property

    Private _MonthlyWages As Decimal
    Public Property MonthlyWages As Decimal
        Get
            Return Me._MonthlyWages
        End Get
        Set(value As Decimal)
            If Me._MonthlyWages <> value Then
                Me._MonthlyWages = value
                RaisePropertyChanged(NameOf(MonthlyWages))
            End If
        End Set
    End Property

    Private _OrderTollway As Decimal
    Public Property OrderTollway As Decimal
        Get
            Return Me._OrderTollway
        End Get
        Set(value As Decimal)
            If Me._OrderTollway <> value Then
                Me._OrderTollway = value
                RaisePropertyChanged(NameOf(OrderTollway))
            End If
        End Set
    End Property

    Private _ReallyTollway As Decimal
    Public Property ReallyTollway As Decimal
        Get
            Return Me._ReallyTollway
        End Get
        Set(value As Decimal)
            If Me._ReallyTollway <> value Then
                Me._ReallyTollway = value
                RaisePropertyChanged(NameOf(ReallyTollway))
                ' Only the part of the actual toll above the toll charged on the slips becomes
                ' AdvanceTollway. For example, OrderTollway 1,000 and ReallyTollway 1,500 give
                ' 500, while ReallyTollway 800 gives 0. A later change to OrderTollway alone does
                ' not recompute this, which is why SetSum assigns OrderTollway first.
                If Me._ReallyTollway > OrderTollway Then
                    AdvanceTollway = Me._ReallyTollway - OrderTollway
                Else
                    AdvanceTollway = 0
                End If
            End If
        End Set
    End Property

    Private _Sales As Decimal
    Public Property Sales As Decimal
        Get
            Return Me._Sales
        End Get
        Set(value As Decimal)
            If Me._Sales <> value Then
                Me._Sales = value
                RaisePropertyChanged(NameOf(Sales))
            End If
        End Set
    End Property

    Private _RegisterCommand As ViewModelCommand
    Public ReadOnly Property RegisterCommand As ViewModelCommand
        Get
            If Me._RegisterCommand Is Nothing Then Me._RegisterCommand = New ViewModelCommand(AddressOf Register, AddressOf CanRegister)
            Return Me._RegisterCommand
        End Get
    End Property

    ''' <summary>
    ''' Registration needs at least one loaded slip and no earlier successful registration of this
    ''' load. IsRegistered is reset by Search and Clear.
    ''' </summary>
    Private Function CanRegister() As Boolean
        Return (Me.Orders.Any AndAlso Not Me.IsRegistered)
    End Function

    ' Date of the currently loaded slips; set by Search.
    Private _SearchedDate As Date

    Private Sub Register()


        ' The bill is confirmed under the date the loaded slips were searched for.
        Dim targetDate As Date = Me._SearchedDate
        ' Every total is passed as currently displayed, including any manual edits made after the
        ' last SetSum.
        Dim code As String =
            DriverOrders.Regist(OperatorInfo, Driver.DriverId, targetDate, Driver.Rate,
                                OrderTollway, ReallyTollway, AdvanceTollway,
                                Base, Sales, Agreed,
                                Extra1, Extra2, Extra3, Extra4,
                                0, DailyWages, MonthlyWages)

        ' An empty or null code is treated as a failed registration: no message is shown and the
        ' state is left unchanged, so the user can retry.
        If Not String.IsNullOrEmpty(code) Then

            ShowMessage($"請求が確定されました。{vbCrLf}{vbCrLf}請求番号 : {code}",
                        "ドライバー請求(日次)")

            Me.AccountCode = code

            ' Marks the load as confirmed so CanRegister turns false. The following call makes any
            ' bound button pick that up.
            Me.IsRegistered = True

            RegisterCommand.RaiseCanExecuteChanged()
        End If
    End Sub

    Private _SearchCommand As ViewModelCommand
    Public ReadOnly Property SearchCommand As ViewModelCommand
        Get
            If Me._SearchCommand Is Nothing Then Me._SearchCommand = New ViewModelCommand(AddressOf Search, AddressOf CanSearch)
            Return Me._SearchCommand
        End Get
    End Property

    Private Function CanSearch() As Boolean
        ' In reference mode the screen never searches. Otherwise both a driver and a date must be
        ' chosen.
        If IsReference Then Return False
        Return Driver IsNot Nothing AndAlso Me.AccountDate IsNot Nothing
    End Function

    Private Sub Search()
        ' CanSearch already requires AccountDate, so the current-time fallback only applies if
        ' Search is called without that check.
        Dim targetDate As Date = Me.AccountDate.GetValueOrDefault(Date.Now)
        Dim registered As Boolean =
                DriverOrders.IsRegistered(Me.Driver.DriverId, targetDate)

        ' An existing bill for this driver and date stops the load before anything is touched. The
        ' previously loaded slips and _SearchedDate remain as they were.
        If registered Then
            ShowMessage("請求は確定済みです。",
                        "ドライバー請求(日次)")
            Return
        End If

        ' Stored only after the registered check passes, so Register always posts under a date
        ' that was not yet billed at search time.
        Me._SearchedDate = targetDate
        ' Replacing the collection runs the Orders setter, which recomputes every total from the
        ' new slips.
        Me.Orders = DriverOrders.Create(Me.Driver.DriverId, Me.AccountDate.GetValueOrDefault(Date.Now))
        If Me.Orders.Any Then
            Me.IsRegistered = False
            RegisterCommand.RaiseCanExecuteChanged()
        Else
            ShowMessage("該当する伝票がありません。",
                        "ドライバー請求(日次)")
        End If
    End Sub

    ' Shows a message box over a topmost owner window, which is closed afterwards so it does not
    ' stay in the application's windows. The history screen shows its messages through it too.
    Friend Shared Function ShowMessage(text As String, caption As String,
                                       Optional button As MessageBoxButton = MessageBoxButton.OK,
                                       Optional icon As MessageBoxImage = MessageBoxImage.None,
                                       Optional defaultResult As MessageBoxResult = MessageBoxResult.None) As MessageBoxResult
        Dim owner As New Window With {.Topmost = True}
        ' The Finally block closes the owner window even if MessageBox.Show throws.
        Try
            Return MessageBox.Show(owner, text, caption, button, icon, defaultResult)
        Finally
            owner.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the screen to its freshly constructed state: no slips, the placeholder bill number,
    ''' and zero amounts.
    ''' </summary>
    Private Sub Clear()
        ' Clears the existing collection in place rather than replacing it, so the Orders setter
        ' and SetSum do not run here.
        Me.Orders?.Clear()
        Me.AccountCode = "請求番号"
        Me.Base = 0
        Me.Sales = 0
        Me.Agreed = 0
        Me.Cash = 0
        Me.Advance = 0
        Me.OrderTollway = 0
        Me.ReallyTollway = 0
        Me.AdvanceTollway = 0
        Me.Extra1 = 0
        Me.Extra2 = 0
        Me.Extra3 = 0
        Me.Extra4 = 0
        Me.DailyWages = 0
        Me.MonthlyWages = 0
        ' The zero assignments above may re-run SetBalance and set IsReceipt and Balance.
        ' Resetting those two last leaves them at Nothing and 0.
        Me.IsReceipt = New Boolean?
        Me.IsRegistered = False
        Me.Balance = 0
        RegisterCommand.RaiseCanExecuteChanged()
    End Sub

    ''' <summary>
    ''' Has no body, so any initialization entry point on this view model does nothing.
    ''' </summary>
    Public Sub Initialize()

    End Sub

    ''' <summary>
    ''' Computes what the driver owes as the daily wage, capped at the driver's MaxDailyWages, plus
    ''' Advance and AdvanceTollway. Balance is the absolute difference from Cash, and IsReceipt
    ''' tells whether Cash covers the amount owed. For example, with a cap of 10,000, DailyWages
    ''' 8,000, Advance 1,000, AdvanceTollway 500 and Cash 12,000, the amount owed is 9,500, so
    ''' Balance is 2,500 and IsReceipt is True. Without a driver, nothing changes.
    ''' </summary>
    Private Sub SetBalance()
        If Not Me.Driver Is Nothing Then
            'max
            Dim max As Decimal = Me.Driver.MaxDailyWages

            ' When DailyWages equals the cap, the else branch uses the cap, which gives the same
            ' figures as the first branch.
            If Me.DailyWages < max Then
                'balance
                Me.Balance = Math.Abs(Me.Cash - ((Me.DailyWages + Me.Advance) + Me.AdvanceTollway))

                Me.IsReceipt = ((Me.Cash) >= ((Me.DailyWages + Me.Advance) + Me.AdvanceTollway))
            Else
                'balance
                Me.Balance = Math.Abs(Me.Cash - ((max + Me.Advance) + Me.AdvanceTollway))

                Me.IsReceipt = ((Me.Cash) >= ((max + Me.Advance) + Me.AdvanceTollway))
            End If
        End If
    End Sub

    ''' <summary>
    ''' DailyWages is Agreed capped at the driver's MaxDailyWages. For example, a cap of 10,000 and
    ''' Agreed 13,000 give 10,000, while Agreed 7,000 gives 7,000.
    ''' </summary>
    Private Sub SetDailyWages()
        If Not Me.Driver Is Nothing Then
            'max
            Dim max As Decimal = Me.Driver.MaxDailyWages

            If max >= Me.Agreed Then
                Me.DailyWages = Me.Agreed
            Else
                Me.DailyWages = max
            End If
        End If
    End Sub

    ''' <summary>
    ''' MonthlyWages takes whatever part of Agreed exceeds the daily cap. A cap of 10,000 and Agreed
    ''' 13,000 give 3,000; Agreed at or under the cap gives 0.
    ''' </summary>
    Private Sub SetMonthlyWages()
        If Not Me.Driver Is Nothing Then
            Dim max As Decimal = Me.Driver.MaxDailyWages

            If max >= Me.Agreed Then
                Me.MonthlyWages = 0
            Else
                Me.MonthlyWages = Me.Agreed - max
            End If
        End If
    End Sub


    'SetSum
    Private Sub SetSum()
        ' A missing collection resets everything through Clear. Its own Orders?.Clear() then does
        ' nothing.
        If Me.Orders Is Nothing Then Me.Clear() : Return

        'base
        Me.Base =
                Me.Orders.Select(Function(o) o.PriceBase).Sum()
        'sales
        Me.Sales =
                Me.Orders.Select(Function(o) o.PriceSales).Sum()
        'agreed
        Me.Agreed =
                Me.Orders.Select(Function(o) o.Agreed).Sum()

        'cash
        Me.Cash =
                Me.Orders.Where(
                            Function(o)
                                ' Only slips whose PaymentWay equals the cash literal count, and
                                ' each contributes its sales price, not its base price.
                                Return (o.PaymentWay = "現金")
                            End Function).Select(
                                        Function(o)
                                            Return o.PriceSales
                                        End Function).Sum()

        'advance
        Me.Advance =
                Me.Orders.Select(Function(o) o.Advance).Sum()

        'ordertollway
        Me.OrderTollway =
                Me.Orders.Select(Function(o) o.OrderTollway).Sum()
        ' Assigned after OrderTollway so the ReallyTollway setter derives AdvanceTollway from this
        ' load's order toll rather than the previous one.
        Me.ReallyTollway =
                Me.Orders.Select(Function(o) o.ReallyTollway).Sum()

        'extras
        Me.Extra1 =
                Me.Orders.Select(Function(o) o.Extra1).Sum()
        ' The four extras are only summed for display and registration. None of them affects
        ' DailyWages or Balance.
        Me.Extra2 =
                Me.Orders.Select(Function(o) o.Extra2).Sum()
        Me.Extra3 =
                Me.Orders.Select(Function(o) o.Extra3).Sum()
        ' Each assignment in this method may trigger SetBalance with a mix of new and old totals.
        ' The figures are consistent only after the whole method finishes.
        Me.Extra4 =
                Me.Orders.Select(Function(o) o.Extra4).Sum()

        ' A new daily wage recomputes the balance, so an edit of the agreed amount alone moves it
        ' too. These final calls cover a new driver whose cap changed while Agreed stayed the same.
        Me.SetDailyWages()

        Me.SetMonthlyWages()
    End Sub

#Region " SetTitle "
    ''' <summary>
    ''' Leaves the title untouched when there is no operator. Otherwise it shows the screen name
    ''' with the operator's division and operator name.
    ''' </summary>
    Protected Overrides Sub SetTitle()
        If Not Me._OperatorInfo Is Nothing Then
            Me.Title =
            String.Format(
                "ドライバー請求(日次) - [{0} - {1}]",
                Me._OperatorInfo.DivisionName,
                Me._OperatorInfo.OperatorName
            )
        End If
    End Sub
#End Region

End Class
