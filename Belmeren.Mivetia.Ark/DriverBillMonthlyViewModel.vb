' Builds one driver's monthly bill screen: once a driver is set, each change of AccountDate
' reloads the billers, the month's date range, the daily bill lines and their total. Setting
' Driver alone loads nothing, so AccountDate must change after Driver is set for SetData to run.
' PrintCommand is enabled only while Bills has items. Print copies the selected biller, the
' driver, the lines and the title into a DriverBillMonthlyReportViewModel and sends it out twice
' for two reports. The window title is built from _OperatorInfo.
Imports System.Collections.ObjectModel
Imports Belmeren.Mivetia.Windows
Imports Belmeren.dss.Business
Imports Livet.Commands
Imports Livet.Messaging
Imports Livet.Messaging.Windows
Imports System.Data

Public NotInheritable Class DriverBillMonthlyViewModel
    Inherits BaseViewModel

    ''' <summary>
    ''' Starting with an empty collection lets CanPrint call Any without a null check, so printing
    ''' starts disabled; the assignment also creates PrintCommand through the Bills setter.
    ''' </summary>
    Public Sub New()
        Bills = New ObservableCollection(Of DriverDailyBill)
    End Sub

#Region "プロパティ"

#Region "AccountDate変更通知プロパティ"
    Private _AccountDate As Date

    ''' <summary>
    ''' 請求日
    ''' </summary>
    Public Property AccountDate() As Date
        Get
            Return _AccountDate
        End Get
        Set(ByVal value As Date)
            If (Not ( _AccountDate = value ) ) Then
                _AccountDate = value
                RaisePropertyChanged("AccountDate")
                ' Only the date triggers a reload. Driver's setter does not call SetData, so with
                ' no driver the date is just stored, and after a driver change the screen
                ' refreshes only when a different date is set.
                If ( Driver IsNot Nothing ) Then SetData( Driver )
            End If
        End Set
    End Property
#End Region

#Region "AccountPeriod変更通知プロパティ"
    Private _AccountPeriod As String

    ''' <summary>
    ''' 集計期間
    ''' </summary>
    Public Property AccountPeriod() As String
        Get
            Return _AccountPeriod
        End Get
        Set(ByVal value As String)
            If (Not Object.Equals(_AccountPeriod, value)) Then
                _AccountPeriod = value
                RaisePropertyChanged("AccountPeriod")
            End If
        End Set
    End Property
#End Region

#Region "Billers変更通知プロパティ"
    Private _Billers As IEnumerable(Of Biller)

    ''' <summary>
    ''' 請求者一覧
    ''' </summary>
    Public Property Billers() As IEnumerable(Of Biller)
        Get
            Return _Billers
        End Get
        Set(ByVal value As IEnumerable(Of Biller))
            If (Not Object.Equals(_Billers, value)) Then
                _Billers = value
                RaisePropertyChanged("Billers")
            End If
        End Set
    End Property
#End Region

#Region "Bills変更通知プロパティ"
    Private _Bills As ObservableCollection(Of DriverDailyBill)

    ''' <summary>
    ''' 日次請求金額明細
    ''' </summary>
    Public Property Bills() As ObservableCollection(Of DriverDailyBill)
        Get
            Return _Bills
        End Get
        Set(ByVal value As ObservableCollection(Of DriverDailyBill))
            If (Not Object.Equals(_Bills, value)) Then
                _Bills = value
                RaisePropertyChanged("Bills")
                ' A new collection may change whether printing is allowed, so the command
                ' re-queries CanPrint; items added to the same collection do not pass through
                ' here.
                PrintCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property
#End Region

#Region "BeginDate変更通知プロパティ"
    Private _BeginDate As Date

    ''' <summary>
    ''' 開始日付
    ''' </summary>
    Public Property BeginDate() As Date
        Get
            Return _BeginDate
        End Get
        Set(ByVal value As Date)
            If (Not ( _BeginDate = value ) ) Then
                _BeginDate = value
                RaisePropertyChanged("BeginDate")
            End If
        End Set
    End Property
#End Region

#Region "Driver変更通知プロパティ"
    Private _Driver As Driver

    ''' <summary>
    ''' ドライバー
    ''' </summary>
    Public Property Driver() As Driver
        Get
            Return _Driver
        End Get
        Set(ByVal value As Driver)
            If (Not Object.Equals(_Driver, value)) Then
                _Driver = value
                RaisePropertyChanged("Driver")
            End If
        End Set
    End Property
#End Region

#Region "EndDate変更通知プロパティ"
    Private _EndDate As Date

    ''' <summary>
    ''' 終了日付
    ''' </summary>
    Public Property EndDate() As Date
        Get
            Return _EndDate
        End Get
        Set(ByVal value As Date)
            If (Not ( _EndDate = value ) ) Then
                _EndDate = value
                RaisePropertyChanged("EndDate")
            End If
        End Set
    End Property
#End Region

#Region "MonthlyBillInfo変更通知プロパティ"
    Private _MonthlyBillInfo As IEnumerable(Of DriverMonthlyBillInfo)

    ''' <summary>
    ''' 月次請求金額明細
    ''' </summary>
    Public Property MonthlyBillInfo() As IEnumerable(Of DriverMonthlyBillInfo)
        Get
            Return _MonthlyBillInfo
        End Get
        Set(ByVal value As IEnumerable(Of DriverMonthlyBillInfo))
            If (Not Object.Equals(_MonthlyBillInfo, value)) Then
                _MonthlyBillInfo = value
                RaisePropertyChanged("MonthlyBillInfo")
            End If
        End Set
    End Property
#End Region

#Region "SelectedBiller変更通知プロパティ"
    Private _SelectedBiller As Biller

    ''' <summary>
    ''' 選択された請求者
    ''' </summary>
    Public Property SelectedBiller() As Biller
        Get
            Return _SelectedBiller
        End Get
        Set(ByVal value As Biller)
            If (Not Object.Equals(_SelectedBiller, value)) Then
                _SelectedBiller = value
                RaisePropertyChanged("SelectedBiller")
            End If
        End Set
    End Property
#End Region

#Region "Total変更通知プロパティ"
    Private _Total As Decimal

    ''' <summary>
    ''' 月額合計金額
    ''' </summary>
    Public Property Total() As Decimal
        Get
            Return _Total
        End Get
        Set(ByVal value As Decimal)
            If (Not ( _Total = value ) ) Then
                _Total = value
                RaisePropertyChanged("Total")
            End If
        End Set
    End Property
#End Region

#End Region

#Region "コマンド"

#Region "PrintCommand"
    Private _PrintCommand As ViewModelCommand
    Public ReadOnly Property PrintCommand() As ViewModelCommand
        Get
            If _PrintCommand Is Nothing Then
                _PrintCommand = New ViewModelCommand(AddressOf Print, AddressOf CanPrint)
            End If
            Return _PrintCommand
        End Get
    End Property

    Private Function CanPrint() As Boolean
        ' True once the loaded month has at least one daily line, so an empty month disables
        ' printing.
        Return Bills.Any()
    End Function

    Private Sub Print()
        ' Reads SelectedBiller and Driver, which SetData fills, and passes Bills by reference. The
        ' bill date is the month's last day, EndDate.
        Dim viewModel = New DriverBillMonthlyReportViewModel With {.AccountDate = EndDate,
                                                                   .AccountZipcode = SelectedBiller.Zipcode,
                                                                   .AccountAddress = SelectedBiller.Address,
                                                                   .AccountName = SelectedBiller.Name,
                                                                   .Bills = Bills,
                                                                   .DriverCode = Driver.DriverCode,
                                                                   .DriverName = Driver.Name,
                                                                   .Title = Title}

        ' The same instance is sent twice under the PrintCommand key, with only ReportTitle
        ' changing between sends, so the invoice and the payment statement carry the same biller,
        ' driver and line data.
        viewModel.ReportTitle = "請求書"
        Me.Messenger.Raise(New TransitionMessage(viewModel, "PrintCommand"))

        viewModel.ReportTitle = "支払明細書"
        Me.Messenger.Raise(New TransitionMessage(viewModel, "PrintCommand"))
    End Sub

#End Region

#End Region

#Region "メソッド"

    ''' <summary>
    ''' viewModelの初期化
    ''' </summary>
    Public Sub Initialize()
    End Sub

    Private Sub SetData(ByVal driver As Driver)
        ' This guard keeps the non-null rule for any caller, since the AccountDate setter already
        ' checks Driver before calling.
        If ( driver Is Nothing ) Then Throw New ArgumentNullException("driver")

        ' Billers is replaced on every reload, and its first entry becomes the selection,
        ' discarding any earlier choice; First throws if Create returns no billers.
        Billers = Belmeren.dss.Business.Billers.Create
        SelectedBiller = Billers.First

        ' The period starts on day 1 of the AccountDate month; the day and time of AccountDate are
        ' dropped because only the year and month are kept.
        BeginDate = New Date(_AccountDate.Year,
                             _AccountDate.Month,
                             1)

        ' Adding a month to day 1 and stepping back one day gives the month's last day whatever
        ' its length; for a February start in a leap year, the next month's 1st minus one day is
        ' the 29th.
        EndDate = BeginDate.AddMonths(1).AddDays(-1)
        AccountPeriod = String.Format("{0: yyyy年M月dd日} ～ {1:yyyy年M月dd日}",
                                      BeginDate,
                                      EndDate)

        ' 単価系 設定
        Bills = DriverDailyBills.Create(driver, BeginDate, EndDate)
        ' Sums each daily line's Total. Sum over an empty Decimal sequence gives 0, so a month
        ' with no lines shows a zero total.
        Total = Bills.Select(Function(bill) bill.Total).Sum
    End Sub

    Protected Overrides Sub SetTitle()
        ' When _OperatorInfo is Nothing, Title keeps whatever value it had before.
        If _OperatorInfo IsNot Nothing Then
            Title = String.Format("ドライバー月額請求明細書 - [{0} - {1}]",
                                  _OperatorInfo.DivisionName,
                                  _OperatorInfo.OperatorName)
        End If
    End Sub
#End Region

End Class
