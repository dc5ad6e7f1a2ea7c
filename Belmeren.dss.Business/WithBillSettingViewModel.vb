Imports Livet.Commands
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Reports
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Win32

''' <summary>
''' 納品書兼請求書 (WithBIllReport) を作ります。請求先コードと期間でその期間の伝票を読み込み、
''' 合計とフッターを揃えて、発行日とメッセージを付けて印刷します。
''' </summary>
Public NotInheritable Class WithBillSettingViewModel
    Inherits BaseViewModel

    ''' <summary>
    ''' 読み込んだ請求の明細と合計。
    ''' </summary>
    Private _statement As New BillStatement

    ''' <summary>
    ''' The period defaults to the first day of the current month through today. The backing fields
    ''' are set directly, so no notifications are raised during construction.
    ''' </summary>
    Public Sub New()
        _BeginDate = New Date(Today.Year, Today.Month, 1)
        _EndDate = Today
        _IssueDate = Today
    End Sub

#Region "入力"

    Private _AccountCode As String

    ''' <summary>
    ''' 請求先コード。
    ''' </summary>
    Public Property AccountCode As String
        Get
            Return _AccountCode
        End Get
        Set(value As String)
            ' Object.Equals also compares correctly when either side is Nothing. SearchCommand is
            ' refreshed because CanSearch reads AccountCode.
            If Not Object.Equals(_AccountCode, value) Then
                _AccountCode = value
                RaisePropertyChanged("AccountCode")
                SearchCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    Private _BeginDate As Date

    ''' <summary>
    ''' 期間の初日。
    ''' </summary>
    Public Property BeginDate As Date
        Get
            Return _BeginDate
        End Get
        Set(value As Date)
            ' CanSearch compares BeginDate with EndDate, so each date change re-evaluates whether
            ' searching is allowed.
            If _BeginDate <> value Then
                _BeginDate = value
                RaisePropertyChanged("BeginDate")
                SearchCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    Private _EndDate As Date

    ''' <summary>
    ''' 期間の末日 (締め日)。
    ''' </summary>
    Public Property EndDate As Date
        Get
            Return _EndDate
        End Get
        Set(value As Date)
            If _EndDate <> value Then
                _EndDate = value
                RaisePropertyChanged("EndDate")
                SearchCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    Private _IssueDate As Date

    ''' <summary>
    ''' 発行日。
    ''' </summary>
    Public Property IssueDate As Date
        Get
            Return _IssueDate
        End Get
        Set(value As Date)
            ' IssueDate is not checked by either command, so only its own change is raised.
            If _IssueDate <> value Then
                _IssueDate = value
                RaisePropertyChanged("IssueDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty string rather than Nothing.
    ''' </summary>
    Private _Message As String = ""

    ''' <summary>
    ''' 一枚目のフッターに印刷するメッセージ。
    ''' </summary>
    Public Property Message As String
        Get
            Return _Message
        End Get
        Set(value As String)
            If Not Object.Equals(_Message, value) Then
                _Message = value
                RaisePropertyChanged("Message")
            End If
        End Set
    End Property

#End Region

#Region "読み込んだ請求"

    Private _Account As Customer

    ''' <summary>
    ''' 請求先。
    ''' </summary>
    Public Property Account As Customer
        Get
            Return _Account
        End Get
        Set(value As Customer)
            ' Assigned without an equality check, so every set raises the notification.
            _Account = value
            RaisePropertyChanged("Account")
        End Set
    End Property

    ''' <summary>
    ''' 請求書番号 (新しい請求ではまだありません)。
    ''' </summary>
    Public ReadOnly Property BillCode As String
        Get
            ' A new bill has no code yet, and Nothing is shown as an empty string.
            Return If(_statement.BillCode, "")
        End Get
    End Property

    Private _Details As DataTable

    ''' <summary>
    ''' 明細 (deliver, distance, ryoukin_kubun, prices, service_date, denpyou2 ほか)。
    ''' </summary>
    Public Property Details As DataTable
        Get
            Return _Details
        End Get
        Private Set(value As DataTable)
            _Details = value
            RaisePropertyChanged("Details")
            ' CanPrint reads Details. Search assigns Account before Details, so this refresh sees
            ' both new values.
            PrintCommand.RaiseCanExecuteChanged()
        End Set
    End Property

    ''' <summary>
    ''' 請求先の住所。
    ''' </summary>
    Public ReadOnly Property FullAddress As String
        Get
            Return If(Account Is Nothing, "", Account.FullAddress)
        End Get
    End Property

    ''' <summary>
    ''' 入金予定日 (請求先の締め日・支払サイト・支払日から)。
    ''' </summary>
    Public ReadOnly Property PaymentDate As Date
        Get
            Return _statement.PaymentDate
        End Get
    End Property

    ''' <summary>立替の合計。</summary>
    Public ReadOnly Property PriceAdvance As Decimal
        Get
            Return _statement.StatementSum.PriceAdvance
        End Get
    End Property

    ''' <summary>売上の合計。</summary>
    Public ReadOnly Property PriceSales As Decimal
        Get
            Return _statement.StatementSum.PriceSales
        End Get
    End Property

    ''' <summary>消費税の合計。</summary>
    Public ReadOnly Property PriceTax As Decimal
        Get
            Return _statement.StatementSum.PriceTax
        End Get
    End Property

    ''' <summary>請求の合計。</summary>
    Public ReadOnly Property PriceTotal As Decimal
        Get
            Return _statement.StatementSum.PriceTotal
        End Get
    End Property

    ''' <summary>フッターの料金区分 (一行に一つ)。</summary>
    Public ReadOnly Property FooterPriceTypes As String
        Get
            Return _statement.StatementSum.SumPriceTypeString
        End Get
    End Property

    ''' <summary>フッターの金額 (料金区分と同じ行)。</summary>
    Public ReadOnly Property FooterPrices As String
        Get
            Return _statement.StatementSum.SumPricesString
        End Get
    End Property

#End Region

#Region "SearchCommand"

    Private _SearchCommand As ViewModelCommand

    ''' <summary>
    ''' 請求先と期間の明細を読み込みます。請求先が見つからないときは明細を空にします。
    ''' </summary>
    Public ReadOnly Property SearchCommand As ViewModelCommand
        Get
            ' Created on first use and then kept. The property setters call RaiseCanExecuteChanged
            ' on this same instance that the view binds to.
            If _SearchCommand Is Nothing Then
                _SearchCommand = New ViewModelCommand(AddressOf Search, AddressOf CanSearch)
            End If
            Return _SearchCommand
        End Get
    End Property

    Private Function CanSearch() As Boolean
        ' Whitespace-only codes disable searching. Dates are compared by day only, so a one-day
        ' period (BeginDate equal to EndDate) is allowed.
        Return Not String.IsNullOrWhiteSpace(AccountCode) AndAlso BeginDate.Date <= EndDate.Date
    End Function

    Private Sub Search()
        ' The code is trimmed before lookup. An Id of 0 is treated below as "not found".
        Dim customer = Global.Belmeren.dss.Business.Customer.Create(AccountCode.Trim())
        _statement = New BillStatement
        If customer.Id = 0 Then
            Account = Nothing
            Details = Nothing
            ' On a missing customer, Account and Details are both cleared first, which also
            ' disables printing before the message is shown.
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), $"請求先 {AccountCode} が見つかりません。", "納品書兼請求書",
                                            NativeMethods.MessageBoxType.MB_OK, 0, Nothing)
        Else
            Dim billCustomer As New BillCustomer With {.AccountCode = customer.Code}
            _statement.AccountCode = customer.Code
            _statement.BeginDate = BeginDate.Date
            ' BeginDate is cut to its date, and EndDate is passed through DateEnd before the
            ' statement reads the period's slips.
            _statement.EndDate = DateTimeExtension.DateEnd(EndDate)
            _statement.SubmitDate = IssueDate
            ' The payment date is worked out from EndDate and the billCustomer's ClosingDay,
            ' PaymentSite and PaymentDay.
            _statement.PaymentDate = BillingCommon.GetPaymentDate(EndDate, billCustomer.ClosingDay, billCustomer.PaymentSite, billCustomer.PaymentDay)
            _statement.SetOrderData(Nothing, False)
            ' Account is set before Details so that the Details setter's PrintCommand refresh sees
            ' the new account.
            Account = customer
            Details = _statement.DetailTable
        End If
        ' Raised on both branches, so a failed search also clears the totals and footer shown for
        ' the previous customer.
        For Each name In {"BillCode", "FullAddress", "PaymentDate", "PriceAdvance", "PriceSales", "PriceTax", "PriceTotal", "FooterPriceTypes", "FooterPrices"}
            RaisePropertyChanged(name)
        Next
    End Sub

#End Region

#Region "PrintCommand"

    Private _PrintCommand As ViewModelCommand

    ''' <summary>
    ''' 読み込んだ明細で納品書兼請求書を印刷 (プレビュー) します。
    ''' </summary>
    Public ReadOnly Property PrintCommand As ViewModelCommand
        Get
            If _PrintCommand Is Nothing Then
                _PrintCommand = New ViewModelCommand(AddressOf Print, AddressOf CanPrint)
            End If
            Return _PrintCommand
        End Get
    End Property

    Private Function CanPrint() As Boolean
        ' Printing needs an account and at least one detail row.
        Return Account IsNot Nothing AndAlso Details IsNot Nothing AndAlso Details.Rows.Count > 0
    End Function

    Private Sub Print()
        ' The report reads its data through ViewModel = Me. It is disposed once PrintPreview
        ' returns.
        Using report As New WithBIllReport With {.ViewModel = Me}
            ReportWindow.PrintPreview(report, "納品書兼請求書", OperatorInfo, False)
        End Using
    End Sub

#End Region

    Protected Overrides Sub SetTitle()
        ' The title is set only after operator info exists, and then shows the division name and
        ' operator name.
        If _OperatorInfo IsNot Nothing Then
            Title = String.Format("納品書兼請求書 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

End Class
