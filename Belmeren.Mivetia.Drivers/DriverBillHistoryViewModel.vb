' Backs a WPF screen that shows a driver's bill history one bill at a time, with its detail lines,
' carryover amount, tax caption and page counter, and that reprints or prints those bills. The
' owner calls Initialize to load billers and captions, assigns Bills, then sets Bill and
' afterwards Driver; the Driver setter reads the current bill, so that order matters. Assigning
' Bill reloads everything shown for that bill, and the Next and Preview commands move through the
' original collection by the position GetIndex finds. DrawupBill confirms, saves the submit date
' through Update and then prints the bill reports in Drawup. PrintCommand prints the grid itself.
Imports System.Collections.ObjectModel
Imports System.Threading.Tasks
Imports GrapeCity.ActiveReports
Imports Infragistics.Windows.DataPresenter
Imports Livet.Commands
Imports Belmeren.Mivetia.Reports
Imports Belmeren.Mivetia.Windows
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Presentation.Windows
Imports Belmeren.Tools.Utilities
Imports System.Windows.Controls
Imports Infragistics.Windows.Reporting
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading

''' <summary>
''' 下払請求照会画面のViewModelです。
''' </summary>
Public NotInheritable Class DriverBillHistoryViewModel
    Inherits BaseViewModel

#Region "Fields"

    ''' <summary>
    ''' Backing fields for the bound properties. The caption fields (extra, allowance, discount,
    ''' advance names) are filled once from SystemInfo by SetCaptions and Initialize, not per bill.
    ''' </summary>
    Private _Allowance1Name As String
    Private _Allowance2Name As String
    Private _Bill As DriverBillHistory
    ''' <summary>
    ''' _Bills holds the deep copy exposed for binding. _OriginBills keeps the instance the caller
    ''' passed, and navigation, page numbering and Update all work on that instance.
    ''' </summary>
    Private _Bills As IEnumerable(Of DriverBillHistory)
    Private _OriginBills As IEnumerable(Of DriverBillHistory)
    Private _Billers As IEnumerable(Of Biller)
    Private _Carryover As Decimal
    ''' <summary>
    ''' Passed to DriverBillCarryOver.GetPrice together with the bill, and later joined one per line
    ''' into the DrawupBill warning.
    ''' </summary>
    Private _Carryovers() As String
    Private _Details As IEnumerable(Of DriverBillDetail)
    Private _Discount1Name As String
    Private _Discount2Name As String
    Private _Discount3Name As String
    Private _Discount4Name As String
    Private _Driver As Driver
    Private _DriverAdvanceName As String
    Private _Extra1Name As String
    Private _Extra2Name As String
    Private _Extra3Name As String
    Private _Extra4Name As String
    Private _IsEnterAgreedDiscount As Boolean
    Private _IsEnterSubtotal As Boolean
    Private _IsEnterTax As Boolean
    Private _IsEnterTotal As Boolean
    Private _IsHiddenTax As Boolean

    ''' <summary>
    ''' These two flags are set as a pair by the constructor. Unlike most setters here, theirs raise
    ''' PropertyChanged even when the value does not change.
    ''' </summary>
    Private _IsHomeDelivery As Boolean
    Private _IsNotHomeDelivery As Boolean
    Private _IsReissue As Boolean
    Private _IsShowNoCharge As Boolean
    ''' <summary>
    ''' Holds the unfiltered detail lines of the current bill. Details is either this same sequence
    ''' or a filtered array built from it.
    ''' </summary>
    Private _OriginDetails As IEnumerable(Of DriverBillDetail)
    Private _PageCaption As String
    Private _Period As String
    Private _SelectedBiller As Biller
    Private _SubmitDate As DateTime
    Private _TaxLabel As String
    Private _ValidPeriod As String

#End Region ' Fields

#Region "Constructors"

    ''' <summary>
    ''' コンストラクタです。
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Starts as an empty collection so the grid has a non-null source before any bill is
        ' shown.
        Me.Details = New ObservableCollection(Of DriverBillDetail)()
        Me.SetCaptions()

        ' Without a SystemInfo instance, IsShowNoCharge and both delivery flags keep their default
        ' False.
        If SystemInfo.HasInstance Then
            ' Setting this calls SetDetails, but OriginDetails is still Nothing at this point, so
            ' Details keeps the empty collection.
            Me.IsShowNoCharge = SystemInfo.ShowNoChargeOfDriverBillDetail
            Me.IsHomeDelivery = False
            Me.IsNotHomeDelivery = True
        End If
    End Sub

#End Region ' Constructors

#Region "Destructors"
    ''' <summary>
    ''' デストラクタです。
    ''' </summary>
    ''' <param name="disposing">Dispose() メソッドから呼ばれた時、True</param>
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#End Region ' Destructors

#Region "Properties"

    ''' <summary>
    ''' The caption properties in this region only raise PropertyChanged when Object.Equals reports
    ''' a different value. They carry no other logic.
    ''' </summary>
    Public Property Allowance1Name As String
        Get
            Return Me._Allowance1Name
        End Get
        Set(value As String)
            If Not Object.Equals(Me._Allowance1Name, value) Then
                Me._Allowance1Name = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Allowance1Name))
            End If
        End Set
    End Property

    Public Property Allowance2Name As String
        Get
            Return Me._Allowance2Name
        End Get
        Set(value As String)
            If Not Object.Equals(Me._Allowance2Name, value) Then
                Me._Allowance2Name = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Allowance2Name))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 表示中の請求情報を取得または設定します。
    ''' </summary>
    Public Property Bill As DriverBillHistory
        Get
            Return Me._Bill
        End Get
        Set(ByVal value As DriverBillHistory)
            If Not Object.Equals(Me._Bill, value) Then
                Me._Bill = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Bill))
                ' Carryover is reset before anything else. If the new Bill is Nothing, the
                ' carryover stays 0 while the previous details, period and captions remain on
                ' screen.
                Me.Carryover = 0 ' 繰越をクリア

                If Me._Bill IsNot Nothing Then
                    ' Detail lines are reloaded for each bill shown. SetDetails must run after
                    ' this assignment because it filters this sequence.
                    Me.OriginDetails = DriverBillDetails.GetHistories(Me._Bill.BillId, True)
                    Me.SetDetails()

                    ' The driver's allowances are rebuilt onto the bill each time it is shown, not
                    ' cached.
                    Me._Bill.OriginAllowances = BillAllowances.Create(Me._Bill.DriverId)

                    ' Any nonzero amount here makes DrawupBill show the carryover warning before
                    ' it prints.
                    Me.Carryover = DriverBillCarryOver.GetPrice(Me._Bill.DriverId, Me._Bill.EndDate, Me.Carryovers) '繰越額

                    ' Both dates are formatted as year/month/day followed by the abbreviated
                    ' weekday of the current culture, and joined by a full-width tilde.
                    Me.Period = $"{Me._Bill.BeginDate:yyyy/MM/dd (ddd)} ～ {Me._Bill.EndDate:yyyy/MM/dd (ddd)}"
                    Me.SubmitDate = Me._Bill.SubmitDate
                    ' Only the Rate of the tax info is used. The "0" format rounds it to a whole
                    ' number, so a Rate of 10 gives "消費税(10％) (G)".
                    Dim taxInfo = Tax.Create(Me._Bill.EndDate, Me._Bill.SubTotal)
                    Me.TaxLabel = $"消費税({taxInfo.Rate:0}％) (G)"
                    ' The page caption depends on GetIndex, which needs the new Bill, so it is
                    ' refreshed here after assignment.
                    Me.SetPageNumber()

                    ' This refreshes only DrawupBill and Print. NextMethod and Preview refresh the
                    ' Next and Preview commands themselves.
                    Me.RaiseCanExecuteChanged()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' 請求情報コレクションを取得または設定します。
    ''' </summary>
    Public Property Bills As IEnumerable(Of DriverBillHistory)
        Get
            Return Me._Bills
        End Get
        Set(ByVal value As IEnumerable(Of DriverBillHistory))
            If Not Object.Equals(Me._Bills, value) Then
                ' The incoming sequence is kept as the original, and a deep copy becomes the bound
                ' Bills. Edits made through the grid binding therefore do not reach the objects
                ' that navigation hands to Bill.
                Me._OriginBills = value
                Me._Bills = CommonModule.DeepCopy(value)
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Bills))
                ' The page caption and command states are refreshed so that the counter reflects
                ' the new count.
                Me.SetPageNumber()
                Me.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' 請求元情報コレクションを取得または設定します。
    ''' </summary>
    Public Property Billers As IEnumerable(Of Biller)
        Get
            Return Me._Billers
        End Get
        Set(ByVal value As IEnumerable(Of Biller))
            If Not Object.Equals(Me._Billers, value) Then
                Me._Billers = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Billers))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 繰越額を取得または設定します。
    ''' </summary>
    Public Property Carryover As Decimal
        Get
            Return Me._Carryover
        End Get
        Set(ByVal value As Decimal)
            If Me._Carryover <> value Then
                Me._Carryover = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Carryover))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 以前の未請求伝票IDを取得または設定します。
    ''' </summary>
    Public Property Carryovers As String()
        Get
            Return Me._Carryovers
        End Get
        Set(value As String())
            ' The comparison is by reference, so assigning a new array with the same IDs still
            ' raises PropertyChanged.
            If Me._Carryovers IsNot value Then
                Me._Carryovers = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Carryovers))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 表示中の請求情報明細コレクションを取得または設定します。
    ''' </summary>
    Public Property Details As IEnumerable(Of DriverBillDetail)
        Get
            Return Me._Details
        End Get
        Set(ByVal value As IEnumerable(Of DriverBillDetail))
            If Not Object.Equals(Me._Details, value) Then
                Me._Details = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Details))
            End If
        End Set
    End Property

    Public Property Discount1Name As String
        Get
            Return Me._Discount1Name
        End Get
        Set(value As String)
            If Not Object.Equals(Me._Discount1Name, value) Then
                Me._Discount1Name = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Discount1Name))
            End If
        End Set
    End Property

    Public Property Discount2Name As String
        Get
            Return Me._Discount2Name
        End Get
        Set(value As String)
            If Not Object.Equals(Me._Discount2Name, value) Then
                Me._Discount2Name = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Discount2Name))
            End If
        End Set
    End Property

    Public Property Discount3Name As String
        Get
            Return Me._Discount3Name
        End Get
        Set(value As String)
            If Not Object.Equals(Me._Discount3Name, value) Then
                Me._Discount3Name = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Discount3Name))
            End If
        End Set
    End Property

    Public Property Discount4Name As String
        Get
            Return Me._Discount4Name
        End Get
        Set(value As String)
            If Not Object.Equals(Me._Discount4Name, value) Then
                Me._Discount4Name = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Discount4Name))
            End If
        End Set
    End Property

    ''' <summary>
    ''' ドライバー情報を取得または設定します。
    ''' </summary>
    Public Property Driver As Driver
        Get
            Return Me._Driver
        End Get
        Set(value As Driver)
            If Not Object.Equals(Me._Driver, value) Then
                Me._Driver = value
                ' The driver takes its DriverType from the bill currently shown, so Bill must be
                ' assigned before Driver. NextMethod and Preview follow that order.
                If Me._Driver IsNot Nothing Then
                    Me._Driver.DriverType = Me._Bill.DriverType
                    Me.ValidPeriod = Me._Driver.Period
                End If
                ' The event is raised after DriverType and ValidPeriod are updated, so bindings
                ' see the adjusted driver.
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Driver))
            End If
        End Set
    End Property

    Public Property DriverAdvanceName As String
        Get
            Return Me._DriverAdvanceName
        End Get
        Set(value As String)
            If Not Object.Equals(Me._DriverAdvanceName, value) Then
                Me._DriverAdvanceName = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.DriverAdvanceName))
            End If
        End Set
    End Property

    Public Property Extra1Name As String
        Get
            Return Me._Extra1Name
        End Get
        Set(value As String)
            If Not Object.Equals(Me._Extra1Name, value) Then
                Me._Extra1Name = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Extra1Name))
            End If
        End Set
    End Property

    Public Property Extra2Name As String
        Get
            Return Me._Extra2Name
        End Get
        Set(value As String)
            If Not Object.Equals(Me._Extra2Name, value) Then
                Me._Extra2Name = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Extra2Name))
            End If
        End Set
    End Property

    Public Property Extra3Name As String
        Get
            Return Me._Extra3Name
        End Get
        Set(value As String)
            If Not Object.Equals(Me._Extra3Name, value) Then
                Me._Extra3Name = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Extra3Name))
            End If
        End Set
    End Property

    Public Property Extra4Name As String
        Get
            Return Me._Extra4Name
        End Get
        Set(value As String)
            If Not Object.Equals(Me._Extra4Name, value) Then
                Me._Extra4Name = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Extra4Name))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 入力合意額かどうかを取得または設定します。
    ''' </summary>	
    Public Property IsEnterAgreedDiscount As Boolean
        Get
            Return Me._IsEnterAgreedDiscount
        End Get
        Set(ByVal value As Boolean)
            If Me._IsEnterAgreedDiscount <> value Then
                Me._IsEnterAgreedDiscount = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.IsEnterAgreedDiscount))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 入力小計かどうかを取得または設定します。
    ''' </summary>	
    Public Property IsEnterSubtotal As Boolean
        Get
            Return Me._IsEnterSubtotal
        End Get
        Set(ByVal value As Boolean)
            If Me._IsEnterSubtotal <> value Then
                Me._IsEnterSubtotal = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.IsEnterSubtotal))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 入力消費税額かどうかを取得または設定します。
    ''' </summary>	
    Public Property IsEnterTax As Boolean
        Get
            Return Me._IsEnterTax
        End Get
        Set(ByVal value As Boolean)
            If Me._IsEnterTax <> value Then
                Me._IsEnterTax = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.IsEnterTax))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 入力請求額かどうかを取得または設定します。
    ''' </summary>	
    Public Property IsEnterTotal As Boolean
        Get
            Return Me._IsEnterTotal
        End Get
        Set(ByVal value As Boolean)
            If Me._IsEnterTotal <> value Then
                Me._IsEnterTotal = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.IsEnterTotal))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 消費税を伏せるかどうかを取得または設定します。
    ''' </summary>	
    Public Property IsHiddenTax As Boolean
        Get
            Return Me._IsHiddenTax
        End Get
        Set(ByVal value As Boolean)
            If Me._IsHiddenTax <> value Then
                Me._IsHiddenTax = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.IsHiddenTax))
            End If
        End Set
    End Property

    Public Property IsHomeDelivery As Boolean
        Get
            Return Me._IsHomeDelivery
        End Get
        Set(value As Boolean)
            ' No equality check is made, so every assignment notifies, even one with the same
            ' value.
            Me._IsHomeDelivery = value
            Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.IsHomeDelivery))
        End Set
    End Property

    Public Property IsNotHomeDelivery As Boolean
        Get
            Return Me._IsNotHomeDelivery
        End Get
        Set(value As Boolean)
            Me._IsNotHomeDelivery = value
            Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.IsNotHomeDelivery))
        End Set
    End Property

    ''' <summary>
    ''' 再発行かどうかを取得または設定します。
    ''' </summary>	
    Public Property IsReissue As Boolean
        Get
            Return Me._IsReissue
        End Get
        Set(ByVal value As Boolean)
            If Me._IsReissue <> value Then
                Me._IsReissue = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.IsReissue))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 料金0円を表示するかどうかを取得または設定します。
    ''' </summary>
    Public Property IsShowNoCharge As Boolean
        Get
            Return Me._IsShowNoCharge
        End Get
        Set(ByVal value As Boolean)
            If Me._IsShowNoCharge <> value Then
                Me._IsShowNoCharge = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.IsShowNoCharge))
                ' Toggling the zero-charge flag refilters Details at once from OriginDetails.
                Me.SetDetails()
            End If
        End Set
    End Property

    Public Property OriginDetails As IEnumerable(Of DriverBillDetail)
        Get
            Return Me._OriginDetails
        End Get
        Set(ByVal value As IEnumerable(Of DriverBillDetail))
            ' This property raises no PropertyChanged. It is only read by SetDetails.
            If Not Object.Equals(Me._OriginDetails, value) Then
                Me._OriginDetails = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ページキャプションを取得または設定します。
    ''' </summary>
    Public Property PageCaption As String
        Get
            Return Me._PageCaption
        End Get
        Set(value As String)
            If Not Object.Equals(Me._PageCaption, value) Then
                Me._PageCaption = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.PageCaption))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 対象期間を取得または設定します。
    ''' </summary>
    Public Property Period As String
        Get
            Return Me._Period
        End Get
        Set(value As String)
            If Not Object.Equals(Me._Period, value) Then
                Me._Period = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.Period))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 選択中の請求元を取得または設定します。
    ''' </summary>
    Public Property SelectedBiller As Biller
        Get
            Return Me._SelectedBiller
        End Get
        Set(ByVal value As Biller)
            If Not Object.Equals(Me._SelectedBiller, value) Then
                Me._SelectedBiller = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.SelectedBiller))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 払出日を取得または設定します。	
    ''' </summary>
    Public Property SubmitDate As Date
        Get
            Return Me._SubmitDate
        End Get
        Set(value As Date)
            If Me._SubmitDate <> value Then
                Me._SubmitDate = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.SubmitDate))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 消費税キャプションを取得または設定します。
    ''' </summary>
    Public Property TaxLabel As String
        Get
            Return Me._TaxLabel
        End Get
        Set(value As String)
            If Not Object.Equals(Me._TaxLabel, value) Then
                Me._TaxLabel = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.TaxLabel))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 有効期間終了日を文字列で取得または設定します。
    ''' </summary>
    Public Property ValidPeriod As String
        Get
            Return Me._ValidPeriod
        End Get
        Set(value As String)
            If Not Object.Equals(Me._ValidPeriod, value) Then
                Me._ValidPeriod = value
                Me.RaisePropertyChanged(NameOf(DriverBillHistoryViewModel.ValidPeriod))
            End If
        End Set
    End Property

    Private _DrawupBillCommand As ViewModelCommand
    Public ReadOnly Property DrawupBillCommand As ViewModelCommand
        Get
            ' The command is created lazily on first access. Its CanExecute is CanDrawupBill.
            If _DrawupBillCommand Is Nothing Then
                _DrawupBillCommand = New ViewModelCommand(New Action(AddressOf DrawupBill), AddressOf CanDrawupBill)
            End If
            Return _DrawupBillCommand
        End Get
    End Property

    ''' <summary>
    ''' Reprinting is only possible when a bill is shown and that bill is already marked as issued.
    ''' </summary>
    Private Function CanDrawupBill() As Boolean
        If Me.Bill Is Nothing Then
            Return False
        Else
            Return Me.Bill.IsIssued
        End If
    End Function

    Private Sub DrawupBill()
        ' Confirmation has two stages. The carryover list is only shown when Carryover is nonzero.
        ' In the second dialog, No is the default button. Because of AndAlso, Update runs only
        ' after Yes, and Drawup runs only if Update returns True, so a failed save prints nothing.
        If Me.Carryover = 0 OrElse MessageWindow.Show($"締日以前に下記の未確定伝票が存在します。{vbCrLf}このまま更新してよろしいですか?", String.Join(vbCrLf, Me.Carryovers), "請求書印刷", MessageBoxButton.YesNo, MessageBoxImage.Exclamation) = MessageBoxResult.Yes Then
            If MessageBox.Show($"請求書を印刷します。{vbCrLf}よろしいですか?{vbCrLf}{vbCrLf}" _
                                    & $"なお請求データにつきましては「発行日」「支払日」「支払済」のみ更新いたします。", "請求書印刷", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) = MessageBoxResult.Yes _
                    AndAlso Me.Update Then
                Me.Drawup()
            End If
        End If
    End Sub

    ''' <summary>
    ''' 次の請求を表示します。
    ''' </summary>
    Private _NextCommand As ViewModelCommand

    Public ReadOnly Property NextCommand As ViewModelCommand
        Get
            If _NextCommand Is Nothing Then
                _NextCommand = New ViewModelCommand(New Action(AddressOf NextMethod), AddressOf CanNext)
            End If
            Return _NextCommand
        End Get
    End Property

    ''' <summary>
    ''' CanNext compares the position GetIndex finds with the last index of Bills. For example, with
    ''' 3 bills, position 1 gives 1 &lt; 2, so it is enabled; position 2 gives False.
    ''' </summary>
    Private Function CanNext() As Boolean
        If Me.Bills Is Nothing Then
            Return False
        ElseIf Me.Bill Is Nothing Then
            Return False
        End If
        Dim index = GetIndex()
        Return index < Bills.Count - 1
    End Function

    ''' <summary>
    ''' NextMethod takes the next bill from _OriginBills, not from the deep copy, so Bill always
    ''' refers to an original object after navigating.
    ''' </summary>
    Private Sub NextMethod()
        If Me._OriginBills IsNot Nothing AndAlso Me.Bills IsNot Nothing Then
            Me.IsWorking = True
            Try
                Dim index = Me.GetIndex()
                If Me.Bills.Count - 1 > index Then
                    ' Bill is assigned before Driver because the Driver setter copies the bill's
                    ' DriverType.
                    Me.Bill = Me._OriginBills(index + 1)
                    Me.Driver = Driver.Create(Me.Bill.DriverId)
                End If
            Finally
                Me.IsWorking = False
                Me.PreviewCommand.RaiseCanExecuteChanged()
                Me.NextCommand.RaiseCanExecuteChanged()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' 前の請求に戻ります。
    ''' </summary>
    Private _PreviewCommand As ViewModelCommand

    Public ReadOnly Property PreviewCommand As ViewModelCommand
        Get
            If _PreviewCommand Is Nothing Then
                _PreviewCommand = New ViewModelCommand(New Action(AddressOf Preview), AddressOf CanPreview)
            End If
            Return _PreviewCommand
        End Get
    End Property

    ''' <summary>
    ''' A position of 0, or -1 when the bill is not found, disables moving back.
    ''' </summary>
    Private Function CanPreview() As Boolean
        If Me.Bills Is Nothing Then
            Return False
        ElseIf Me.Bill Is Nothing Then
            Return False
        End If
        Dim index = Me.GetIndex()
        Return index > 0
    End Function

    ''' <summary>
    ''' Mirrors NextMethod but steps one position back in _OriginBills.
    ''' </summary>
    Private Sub Preview()
        If Me._OriginBills IsNot Nothing AndAlso Me.Bills IsNot Nothing Then
            Me.IsWorking = True
            Try
                Dim index = Me.GetIndex()
                If index > 0 Then
                    Me.Bill = Me._OriginBills(index - 1)
                    Me.Driver = Driver.Create(Me.Bill.DriverId)
                End If
            Finally
                Me.IsWorking = False
                Me.PreviewCommand.RaiseCanExecuteChanged()
                Me.NextCommand.RaiseCanExecuteChanged()
            End Try
        End If
    End Sub

    '------Print ------------------------------
    Private _PrintCommand As ViewModelCommand

    ''' <summary>
    ''' 帳票を印刷します。
    ''' </summary>
    Public ReadOnly Property PrintCommand As ViewModelCommand
        Get
            If Me._PrintCommand Is Nothing Then
                ' Printing shares its enabling rule with any other grid command that uses
                ' CanGridCommandExecute.
                Me._PrintCommand = New ViewModelCommand(New Action(AddressOf Me.Print), AddressOf Me.CanGridCommandExecute)
            End If
            Return Me._PrintCommand
        End Get
    End Property


    ''' <summary>
    ''' CanGridCommandExecute returns False while work is running, when no DataPresenter is
    ''' attached, when the grid has no records, or when no record passes the grid's current filter.
    ''' </summary>
    Private Function CanGridCommandExecute() As Boolean
        If Me.IsWorking Then
            Return False
        ElseIf Me.DataPresenter Is Nothing Then
            Return False
        ElseIf Not Me.DataPresenter.Records.Any Then
            Return False
        Else
            Return DataPresenterHelper.GetFilteredInItems(Of DriverBillDetail)(Me.DataPresenter).Any
        End If
    End Function

    ''' <summary>
    ''' Drawup prints the lines that pass the grid's current filter, so the printout matches what
    ''' the user filtered. Without a presenter, details stays Nothing. The caption reads
    ''' Driver.Name, so Driver must already be set.
    ''' </summary>
    Private Sub Drawup()
        Dim caption = $"請求書再発行 - [{Me.Driver.Name}]"
        Dim details As IEnumerable(Of DriverBillDetail) = Nothing
        If Me.DataPresenter IsNot Nothing AndAlso Me.DataPresenter.ViewableRecords IsNot Nothing Then
            details = DataPresenterHelper.GetFilteredInItems(Of DriverBillDetail)(Me.DataPresenter).ToArray
        End If

        ' A home delivery bill (配送) is printed again as the home delivery report, the exhibit and then the copy.
        If Me.IsHomeDelivery Then
            ' Runs once with the exhibit flag True and once with it False, in that order.
            For Each isExhibit In {True, False}
                Using rep = New DriverBillHomeDeliveryReport(Me.SelectedBiller, Me.Driver, True, isExhibit, Me.IsReissue) With {.Bill = Me.Bill, .Details = details, .OperatorInfo = Me.OperatorInfo}
                    ReportWindow.PrintPreview(rep, caption, Me.OperatorInfo, False)
                End Using
            Next
            ' Returning here skips every report below for home delivery bills.
            Return
        End If

        ' When prices are visible, a DriverBillReport with details is printed with its fourth
        ' argument True. Otherwise DriverBillNoDatailReport is printed, and it receives no detail
        ' lines.
        If SystemInfo.IsDriverBillPriceVisible Then
            Using rep = New DriverBillReport(Me.SelectedBiller, Me.Driver, True, True, Me.IsReissue, Me.IsHiddenTax)
                rep.OperatorInfo = Me.OperatorInfo
                rep.Bill = Me.Bill
                rep.Details = details
                ReportWindow.PrintPreview(rep, caption, Me.OperatorInfo, False)
            End Using

        Else
            Using rep = New DriverBillNoDatailReport(Me.SelectedBiller, Me.Driver, True, Me.IsReissue)
                rep.Bill = Me.Bill
                rep.OperatorInfo = Me.OperatorInfo
                ReportWindow.PrintPreview(rep, caption, Me.OperatorInfo, False)
            End Using
        End If

        ' A second report always follows the first: DriverBillAdvanceReport when that flag is set,
        ' otherwise another DriverBillReport with its fourth argument False. Each Using disposes
        ' its report once PrintPreview returns.
        If SystemInfo.IsDalronoDriverBillRerport Then
            Using rep = New DriverBillAdvanceReport(Me.SelectedBiller, Me.Driver, True, False, Me.IsReissue)
                rep.OperatorInfo = Me.OperatorInfo
                rep.Bill = Me.Bill
                rep.Details = details
                ReportWindow.PrintPreview(rep, caption, Me.OperatorInfo, False)
            End Using
        Else
            Using rep = New DriverBillReport(Me.SelectedBiller, Me.Driver, True, False, Me.IsReissue, Me.IsHiddenTax)
                rep.OperatorInfo = Me.OperatorInfo
                rep.Bill = Me.Bill
                rep.Details = details
                ReportWindow.PrintPreview(rep, caption, Me.OperatorInfo, False)
            End Using
        End If
    End Sub


    ''' <summary>
    ''' Initialize must be called by the owner. Without it, SelectedBiller stays Nothing for the
    ''' reports and IsReissue stays False. With no SystemInfo instance, nothing is set.
    ''' </summary>
    Public Sub Initialize()
        If SystemInfo.HasInstance Then
            If SystemInfo.IsChangeAdvanceToTollwayOfDriverBill Then
                Me.DriverAdvanceName = "高速料金"
            Else
                Me.DriverAdvanceName = "立替額"
            End If
            ' The Global qualifier is needed because this class's Billers property hides the type
            ' of the same name.
            Me.Billers = Global.Belmeren.dss.Business.Billers.Create()

            If Me.Billers IsNot Nothing AndAlso Me.Billers.Any Then
                Me.SelectedBiller = Me.Billers.First
            End If
            ' Every report in Drawup receives this flag, so prints from this screen are passed as
            ' reissues by default.
            Me.IsReissue = True

        End If
    End Sub

    ''' <summary>
    ''' インデックスを取得します。
    ''' </summary>	
    Private Function GetIndex() As Integer
        ' GetIndex pairs each original bill with its position and takes the first pair whose
        ' BillId matches the shown bill. When none matches, FirstOrDefault yields the default
        ' tuple (0, 0), which is mapped to -1. For example, with IDs 5, 7, 9 and Bill 7, the pair
        ' is (7, 1) and 1 is returned. _OriginBills and Bill must not be Nothing.
        Dim index = Me._OriginBills.Select(Function(b, position) (b.BillId, position)).FirstOrDefault(Function(b) b.BillId = Me.Bill.BillId)
        If index.Equals((0, 0)) Then
            Return -1
        Else
            Return index.position
        End If
    End Function

    ''' <summary>
    ''' すべてのコマンドの実行可能状態を更新します。
    ''' </summary>
    Public Overrides Sub RaiseCanExecuteChanged()
        ' Refreshes the base commands, DrawupBill and Print, but not Next or Preview.
        MyBase.RaiseCanExecuteChanged()
        Me.DrawupBillCommand.RaiseCanExecuteChanged()

        Me.PrintCommand.RaiseCanExecuteChanged()
    End Sub

    ''' <summary>
    ''' Extra charge names get 合計 appended. Allowance and discount names are used verbatim. Without
    ''' a SystemInfo instance, all of them stay Nothing.
    ''' </summary>
    Private Sub SetCaptions()
        If SystemInfo.HasInstance Then
            Me.Extra1Name = $"{SystemInfo.DriverBillExtraCharge1}合計"
            Me.Extra2Name = $"{SystemInfo.DriverBillExtraCharge2}合計"
            Me.Extra3Name = $"{SystemInfo.DriverBillExtraCharge3}合計"
            Me.Extra4Name = $"{SystemInfo.DriverBillExtraCharge4}合計"
            Me.Allowance1Name = SystemInfo.DriverBillAllowance1
            Me.Allowance2Name = SystemInfo.DriverBillAllowance2
            Me.Discount1Name = SystemInfo.DriverBillDiscountName1
            Me.Discount2Name = SystemInfo.DriverBillDiscountName2
            Me.Discount3Name = SystemInfo.DriverBillDiscountName3
            Me.Discount4Name = SystemInfo.DriverBillDiscountName4

        End If
    End Sub

    ''' <summary>
    ''' 配達詳細コレクションを設定します。
    ''' </summary>	
    Private Sub SetDetails()
        ' When OriginDetails is Nothing, Details is left unchanged. Otherwise every line is shown,
        ' or only the lines whose Total or DriverAdvance is nonzero; for example, a line with
        ' Total 0 and DriverAdvance 500 is kept.
        If Me.OriginDetails IsNot Nothing Then
            If Me.IsShowNoCharge Then
                Me.Details = OriginDetails

            Else
                Me.Details = (From d In OriginDetails Where d.Total <> 0 OrElse d.DriverAdvance <> 0).ToArray()
            End If
        End If
    End Sub

    ''' <summary>
    ''' ページ番号を設定します。
    ''' </summary>	
    Private Sub SetPageNumber()
        ' Without Bills, the caption is fixed at "01 / 01". Otherwise it is the position plus one
        ' over the original count, each padded to two digits, so position 2 of 12 gives "03 / 12".
        ' Values of 100 and above print all their digits.
        If Me._Bills Is Nothing Then
            Me.PageCaption = "01 / 01"
        Else
            Dim p = GetIndex() + 1
            Me.PageCaption = $"{p:00} / {Me._OriginBills.Count:00}"
        End If
    End Sub

    ''' <summary>
    ''' タイトルを設定します。
    ''' </summary>
    Protected Overrides Sub SetTitle()
        ' The title is only set when operator info exists. Otherwise the previous title stays.
        If Me._OperatorInfo IsNot Nothing Then
            Me.Title = $"下払請求履歴詳細 - [{Me._OperatorInfo.DivisionName} - {Me._OperatorInfo.OperatorName}]"
        End If
    End Sub

    ''' <summary>
    ''' 請求情報を更新します。
    ''' </summary>
    Private Function Update() As Boolean
        ' The save runs on a deep copy carrying the edited SubmitDate, so a failed update leaves
        ' Bill untouched.
        Dim updated = CommonModule.DeepCopy(Me.Bill)
        updated.SubmitDate = Me.SubmitDate

        Dim result = updated.Update(Me.OperatorInfo)
        ' Only on success are the submit date, paid flag and payment date copied back, with IsPaid
        ' going into IsOriginPaid, both onto Bill and onto its match in _OriginBills. When Bill
        ' came from _OriginBills, both writes hit the same object.
        If result Then
            Me.Bill.SubmitDate = updated.SubmitDate
            Me.Bill.IsOriginPaid = updated.IsPaid
            Me.Bill.OriginPaymentDate = updated.PaymentDate

            ' First throws if no original bill has this BillId.
            Dim original = Me._OriginBills.First(Function(b) b.BillId = updated.BillId)

            original.SubmitDate = updated.SubmitDate
            original.IsOriginPaid = updated.IsPaid
            original.OriginPaymentDate = updated.PaymentDate

        End If
        Return result
    End Function

    ''' <summary>
    ''' グリッドの内容を印刷します。
    ''' </summary>
    Private Async Sub Print()
        ' Shows the wait cursor and sets IsWorking, which CanGridCommandExecute reads, while the
        ' preview is built.
        Mouse.OverrideCursor = Cursors.Wait
        Me.IsWorking = True
        ' The work is queued to a pool thread but immediately marshalled back to the UI thread
        ' with Send priority, because the report embeds the live DataPresenter. ShowDialog blocks
        ' that pool task until the preview closes, and only then does the Await resume.
        Await Task.Run(Sub()
                           Application.Current.Dispatcher.Invoke(New Action(Sub()
                                                                                Dim report = New Report()
                                                                                ' Mosaic pagination splits a grid too wide for the
                                                                                ' page across several pages. The Thickness values
                                                                                ' are left 10, top 30, right 24 and bottom 30.
                                                                                report.ReportSettings.HorizontalPaginationMode = HorizontalPaginationMode.Mosaic
                                                                                report.ReportSettings.Margin = New Thickness(10, 30, 24, 30)
                                                                                report.ReportSettings.PageOrientation = PageOrientation.Portrait
                                                                                Dim section = New EmbeddedVisualReportSection(Me.DataPresenter)
                                                                                report.Sections.Add(section)
                                                                                Dim window = New PreviewWindow(Me.Title)
                                                                                ' The page footer comes from the application
                                                                                ' resource keyed "FooterTemplate", so that resource
                                                                                ' must exist when printing.
                                                                                report.PageFooterTemplate = CType(Application.Current.Resources("FooterTemplate"), DataTemplate)
                                                                                window.Preview.GeneratePreview(report, False, True)
                                                                                window.ShowDialog()
                                                                            End Sub), DispatcherPriority.Send)
                       End Sub)
        ' Runs after the preview window closes, restoring the default cursor and the idle state.
        Me.IsWorking = False
        Mouse.OverrideCursor = Nothing
    End Sub

#End Region ' Properties

End Class
