' Holds one driver's bill as a bindable view model. It carries the bill's identity and period
' fields, its payment status, the charge amounts read from a bill row, and the allowance lists
' split into taxable and advance items. SetCharges is how amounts get loaded: it clears the charge
' fields, copies the row's columns straight into backing fields without raising notifications,
' obtains the allowance list through SetAllowancesHistory, and then calls Calculate. GetSummaries
' turns the loaded amounts into an ordered list of label and value pairs, so it needs the
' allowance lists to be set first. The paid flag and the payment date each keep an original value
' beside the edited one, and IsModifiedPaid and IsModifiedPaymentDate compare the two. Update
' writes the edited values to d_seikyuu_rider and, on success, makes them the new originals.
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports Belmeren.Database
Imports MySql.Data.MySqlClient
Imports Belmeren.Tools.Sql
Imports System.Text

Partial Public NotInheritable Class DriverBillHistory
    Inherits Livet.NotificationObject
    Implements IDriverBill

#Region " Constructor "

    ''' <summary>
    ''' Does nothing, so every field starts at its type's default: Nothing, 0, False, or
    ''' Date.MinValue for the plain Date fields. Memo is the exception and starts as an empty
    ''' string.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

#Region "AccountGroup変更通知プロパティ"
    Private _AccountGroup As String

    ''' <summary>
    ''' One of the few string properties here that raises PropertyChanged, and only when the new
    ''' value differs under Object.Equals.
    ''' </summary>
    Public Property AccountGroup() As String Implements IDriverBill.AccountGroup
        Get
            Return Me._AccountGroup
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(Me._AccountGroup, value) Then
                Me._AccountGroup = value
                Me.RaisePropertyChanged("AccountGroup")
            End If
        End Set
    End Property

    ''' <summary>
    ''' AccountNumber, BankCode, BranchCode, PayMemo and Payee are stored without change
    ''' notification, so a bound view shows a new value only when it reads the property again.
    ''' </summary>
    Private _AccountNumber As String

    Public Property AccountNumber() As String
        Get
            Return Me._AccountNumber
        End Get
        Set(value As String)
            If Not Object.Equals(Me._AccountNumber, value) Then
                Me._AccountNumber = value
            End If
        End Set
    End Property

    Private _BankCode As String

    Public Property BankCode() As String
        Get
            Return Me._BankCode
        End Get
        Set(value As String)
            If Not Object.Equals(Me._BankCode, value) Then
                Me._BankCode = value
            End If
        End Set
    End Property

#End Region

#Region "BillId変更通知プロパティ"
    ''' <summary>
    ''' Update uses BillId in its where clause, and SetAllowancesHistory(db) passes it to
    ''' BillAllowances.GetHistories, so it must be set before either runs. The setter raises no
    ''' notification.
    ''' </summary>
    Private _bill_Id As Integer

    Public Property BillId() As Integer Implements IDriverBill.BillId
        Get
            Return Me._bill_Id
        End Get
        Set(ByVal value As Integer)
            If Me._bill_Id = value Then
                Return
            End If
            Me._bill_Id = value
        End Set
    End Property

    Private _BranchCode As String

    Public Property BranchCode() As String
        Get
            Return Me._BranchCode
        End Get
        Set(value As String)
            If Not Object.Equals(Me._BranchCode, value) Then
                Me._BranchCode = value
            End If
        End Set
    End Property

#End Region

#Region "DriverCode変更通知プロパティ"
    Private _DriverCode As String

    Public Property DriverCode() As String
        Get
            Return Me._DriverCode
        End Get
        Set(ByVal value As String)
            ' VB's = operator treats Nothing and "" as equal on strings. Setting "" while the
            ' field is Nothing therefore returns early, and the field stays Nothing.
            If Me._DriverCode = value Then
                Return
            End If
            Me._DriverCode = value
        End Set
    End Property

#End Region

#Region "DriverId変更通知プロパティ"
    Private _driverId As Integer

    Public Property DriverId() As Integer Implements IDriverBill.DriverId
        Get
            Return Me._driverId
        End Get
        Set(ByVal value As Integer)
            If Me._driverId = value Then
                Return
            End If
            Me._driverId = value
        End Set
    End Property

#End Region

#Region "DriverType変更通知プロパティ"
    ''' <summary>
    ''' GetSummaries chooses labels from this value. Salary and Remuneration each get their own
    ''' subtotal label, and only Corporation and Individual get a tax line and the billed-amount
    ''' label on Total.
    ''' </summary>
    Private _DriverType As DriverType

    ''' <summary>
    ''' ドライバー区分を取得、設定します。
    ''' </summary>
    Public Property DriverType As DriverType Implements IDriverBill.DriverType
        Get
            Return Me._DriverType
        End Get
        Set(value As DriverType)
            If Me._DriverType = value Then
                Exit Property
            End If
            Me._DriverType = value
            Me.RaisePropertyChanged("DriverType")
        End Set
    End Property

#End Region

#Region "BeginDate変更通知プロパティ"
    Private _beginDate As Date

    Public Property BeginDate() As Date Implements IDriverBill.BeginDate
        Get
            Return Me._beginDate
        End Get
        Set(ByVal value As Date)
            If Me._beginDate = value Then
                Return
            End If
            Me._beginDate = value
        End Set
    End Property

#End Region

#Region "EndDate変更通知プロパティ"
    ''' <summary>
    ''' EndDate is stored without notification. GetDeduction uses it to pick the salary record whose
    ''' date range contains it.
    ''' </summary>
    Private _endDate As Date

    Public Property EndDate() As Date Implements IDriverBill.EndDate
        Get
            Return Me._endDate
        End Get
        Set(ByVal value As Date)
            If Me._endDate = value Then
                Return
            End If
            Me._endDate = value
        End Set
    End Property

#End Region

#Region "GroupId変更通知プロパティ"
    Private _GroupId As Integer

    ''' <summary>
    ''' グループIDを取得、設定します。
    ''' </summary>
    Public Property GroupId As Integer Implements IDriverBill.GroupId
        Get
            Return Me._GroupId
        End Get
        Set(value As Integer)
            If Me._GroupId = value Then
                Exit Property
            End If
            Me._GroupId = value
            Me.RaisePropertyChanged("GroupId")
        End Set
    End Property

#End Region

#Region " IsChecked変更通知プロパティ "

    Private _IsChecked As Boolean

    ''' <summary>
    ''' チェックフラグを取得、設定します。
    ''' </summary>
    Public Property IsChecked As Boolean Implements IDriverBill.IsChecked
        Get
            Return Me._IsChecked
        End Get
        Set(value As Boolean)
            If Me._IsChecked <> value Then
                Me._IsChecked = value
                Me.RaisePropertyChanged("IsChecked")
            End If
        End Set
    End Property

#End Region

#Region " IsHistory変更通知プロパティ "

    Private _IsHistory As Boolean

    ''' <summary>
    ''' 履歴データかどうかを取得、設定します。
    ''' </summary>
    Public Property IsHistory As Boolean Implements IDriverBill.IsHistory
        Get
            Return Me._IsHistory
        End Get
        Set(value As Boolean)
            If Me._IsHistory = value Then
                Exit Property
            End If
            Me._IsHistory = value
            Me.RaisePropertyChanged("IsHistory")
        End Set
    End Property

#End Region

#Region " IsIssued変更通知プロパティ "

    Private _IsIssued As Boolean

    ''' <summary>
    ''' 発行するフラグを取得、設定します。
    ''' </summary>
    Public Property IsIssued As Boolean Implements IDriverBill.IsIssued
        Get
            Return Me._IsIssued
        End Get
        Set(value As Boolean)
            If Me._IsIssued = value Then
                Exit Property
            End If
            Me._IsIssued = value
            Me.RaisePropertyChanged("IsIssued")
        End Set
    End Property

#End Region

#Region "IsModifiedPaidプロパティ"
    ''' <summary>
    ''' True when IsPaid differs from IsOriginPaid. The setter is private and is driven only by the
    ''' IsPaid setter's comparison.
    ''' </summary>
    Private _IsModifiedPaid As Boolean

    Public Property IsModifiedPaid As Boolean
        Get
            Return Me._IsModifiedPaid
        End Get
        Private Set(value As Boolean)
            If Me._IsModifiedPaid = value Then
                Exit Property
            End If
            Me._IsModifiedPaid = value
            Me.RaisePropertyChanged("IsModifiedPaid")
        End Set
    End Property
#End Region

#Region "IsModifiedPaymentDateプロパティ"
    ''' <summary>
    ''' True when PaymentDate differs from OriginPaymentDate, recomputed by the PaymentDate setter.
    ''' </summary>
    Private _IsModifiedPaymentDate As Boolean

    Public Property IsModifiedPaymentDate() As Boolean
        Get
            Return Me._IsModifiedPaymentDate
        End Get
        Private Set(ByVal value As Boolean)
            If Me._IsModifiedPaymentDate = value Then
                Return
            End If
            Me._IsModifiedPaymentDate = value

            Me.RaisePropertyChanged("IsModifiedPaymentDate")
        End Set
    End Property
#End Region

#Region "IsOriginPaid"
    ''' <summary>
    ''' The paid flag as last loaded or saved; IsPaid is compared against it.
    ''' </summary>
    Private _IsOriginPaid As Boolean

    Public Property IsOriginPaid As Boolean
        Get
            Return Me._IsOriginPaid
        End Get
        Set(ByVal value As Boolean)
            ' The original is stored before IsPaid is assigned, so the comparison in the IsPaid
            ' setter already sees the new original and IsModifiedPaid becomes False. Example:
            ' origin True and IsPaid False; setting IsOriginPaid to False puts False in both and
            ' clears the modified flag.
            Me._IsOriginPaid = value
            Me.IsPaid = value
        End Set
    End Property
#End Region

#Region "IsPaid"

    Private _IsPaid As Boolean

    ''' <summary>
    ''' There is no equality guard, so every assignment recomputes IsModifiedPaid and raises
    ''' PropertyChanged, even if the value is unchanged.
    ''' </summary>
    Public Property IsPaid As Boolean Implements IDriverBill.IsPaid
        Get
            Return Me._IsPaid
        End Get
        Set(value As Boolean)
            Me._IsPaid = value
            ' Example: loaded with IsOriginPaid True. Setting IsPaid to False gives True <> False,
            ' so IsModifiedPaid becomes True. Setting it back to True makes it False again.
            Me.IsModifiedPaid = (Me._IsPaid <> Me._IsOriginPaid)

            Me.RaisePropertyChanged("IsPaid")

        End Set
    End Property

#End Region

#Region "IsTexInclude変更通知プロパティ"
    Private _IsTaxInclude As Boolean

    Public Property IsTaxInclude() As Boolean Implements IDriverBill.IsTaxInclude
        Get
            Return Me._IsTaxInclude
        End Get
        Set(ByVal value As Boolean)
            If Me._IsTaxInclude = value Then
                Return
            End If
            Me._IsTaxInclude = value

            Me.RaisePropertyChanged("IsTaxInclude")
        End Set
    End Property

#End Region

#Region " Memo プロパティ "
    Private _memo As String = ""

    ''' <summary>
    ''' メモを取得、設定します。
    ''' </summary>
    Public Property Memo As String Implements IDriverBill.Memo
        Get
            Return _memo
        End Get
        Set(value As String)
            _memo = value
        End Set
    End Property
#End Region

#Region " OriginPaymentDate プロパティ "

    ''' <summary>
    ''' The payment date as last loaded or saved; PaymentDate is compared against it.
    ''' </summary>
    Private _OriginPaymentDate As Date?

    Public Property OriginPaymentDate As Date?
        Get
            Return _OriginPaymentDate
        End Get
        Set(value As Date?)
            ' The original is assigned first so that the PaymentDate setter on the next line
            ' compares against the new original, leaving IsModifiedPaymentDate False.
            _OriginPaymentDate = value

            Me.PaymentDate = value
        End Set
    End Property

#End Region

#Region " PayMemo プロパティ "
    Private _PayMemo As String
    ''' <summary>
    ''' 支払納品書備考を取得、設定します。
    ''' </summary>
    Public Property PayMemo As String
        Get
            Return Me._PayMemo
        End Get
        Set(value As String)
            If Not Object.Equals(Me._PayMemo, value) Then
                Me._PayMemo = value
            End If
        End Set
    End Property
#End Region

#Region "PaymentDate変更通知プロパティ"
    Private _PaymentDate As Date?
    ''' <summary>
    ''' 支払予定日を取得、設定します。
    ''' </summary>
    Public Property PaymentDate() As Date?
        Get
            Return Me._PaymentDate
        End Get
        Set(ByVal value As Date?)
            ' Like IsPaid, there is no equality guard here, so every assignment recomputes the
            ' modified flag and raises PropertyChanged.
            Me._PaymentDate = value

            ' Object.Equals on the two Date? values works as follows: two empty values are equal,
            ' one empty and one set differ, and two identical dates are equal. Example: with
            ' original Nothing, assigning a date sets the flag True, and assigning Nothing again
            ' sets it False.
            Me.IsModifiedPaymentDate = Not Object.Equals(Me._PaymentDate, Me._OriginPaymentDate)

            Me.RaisePropertyChanged("PaymentDate")
        End Set
    End Property
#End Region

#Region " Payee プロパティ "
    Private _Payee As String

    ''' <summary>
    ''' 振込先を取得、設定します。
    ''' </summary>
    Public Property Payee As String
        Get
            Return Me._Payee
        End Get
        Set(value As String)
            If Not Object.Equals(Me._Payee, value) Then
                Me._Payee = value
            End If
        End Set
    End Property
#End Region

#Region "SubmitDate変更通知プロパティ"
    ''' <summary>
    ''' Written to submit_date by Update. There is no change notification.
    ''' </summary>
    Private _submitDate As Date

    Public Property SubmitDate() As Date Implements IDriverBill.SubmitDate
        Get
            Return Me._submitDate
        End Get
        Set(ByVal value As Date)
            If Me._submitDate = value Then
                Return
            End If
            Me._submitDate = value
        End Set
    End Property

#End Region

#Region " TaxIncludeValue プロパティ "
    ''' <summary>
    ''' A string rather than a Decimal. GetSummaries places it in the tax line in place of SalesTax
    ''' when IsTaxInclude is True.
    ''' </summary>
    Private _TaxIncludeValue As String

    ''' <summary>
    ''' 内税額を取得、設定します。
    ''' </summary>
    Public Property TaxIncludeValue As String
        Get
            Return Me._TaxIncludeValue
        End Get
        Set(value As String)
            If Not Object.Equals(Me._TaxIncludeValue, value) Then
                Me._TaxIncludeValue = value
                Me.RaisePropertyChanged("TaxIncludeValue")
            End If
        End Set
    End Property

#End Region

#Region " TaxLabel プロパティ "
    Private _TaxLabel As String

    ''' <summary>
    ''' 消費税ラベルを取得、設定します。
    ''' </summary>
    Public Property TaxLabel As String
        Get
            Return Me._TaxLabel
        End Get
        Set(value As String)
            If Not Object.Equals(Me._TaxLabel, value) Then
                Me._TaxLabel = value
                Me.RaisePropertyChanged("TaxLabel")
            End If
        End Set
    End Property

#End Region

#Region " AgreedDiscount プロパティ "

    ''' <summary>
    ''' SetCharges stores this negated: an agreed_discount of 1200 in the row becomes -1200 here.
    ''' </summary>
    Private _AgreedDiscount As Decimal

    Public Property AgreedDiscount As Decimal Implements IDriverBill.AgreedDiscount
        Get
            Return Me._AgreedDiscount
        End Get
        Set(value As Decimal)
            If Me._AgreedDiscount = value Then
                Exit Property
            End If
            Me._AgreedDiscount = value
            Me.RaisePropertyChanged("AgreedDiscount")
        End Set
    End Property

#End Region

#Region " AgreedPercent プロパティ "

    Private _AgreedPercent As Decimal

    Public Property AgreedPercent As Decimal Implements IDriverBill.AgreedPercent
        Get
            Return Me._AgreedPercent
        End Get
        Set(value As Decimal)
            If Me._AgreedPercent = value Then
                Exit Property
            End If
            Me._AgreedPercent = value
            Me.RaisePropertyChanged("AgreedPercent")
        End Set
    End Property

#End Region

#Region " AgreedTotal プロパティ "
    ''' <summary>
    ''' AgreedTotal, Extra1 to Extra4, SalesSubtotal and AdvanceSubtotal have no setters. SetCharges
    ''' fills their backing fields from the row, and ClearCharge zeros them.
    ''' </summary>
    Private _agreedTotal As Decimal

    Public ReadOnly Property AgreedTotal As Decimal Implements IDriverBill.AgreedTotal
        Get
            Return Me._agreedTotal
        End Get
    End Property

#End Region

#Region "Allowance1"
    Private _allowance1 As Decimal

    Public Property Allowance1() As Decimal Implements IDriverBill.Allowance1
        Get
            Return Me._allowance1
        End Get
        Set(ByVal value As Decimal)
            If Me._allowance1 = value Then
                Return
            End If
            Me._allowance1 = value

            Me.RaisePropertyChanged("Allowance1")
        End Set
    End Property
#End Region

#Region "Allowance2"
    Private _allowance2 As Decimal

    Public Property Allowance2() As Decimal Implements IDriverBill.Allowance2
        Get
            Return Me._allowance2
        End Get
        Set(ByVal value As Decimal)
            If Me._allowance2 = value Then
                Return
            End If
            Me._allowance2 = value

            Me.RaisePropertyChanged("Allowance2")
        End Set
    End Property
#End Region

#Region " ContractBase プロパティ "
    Private _ContractBase As Decimal

    ''' <summary>
    ''' 契約基準額を取得、設定します。
    ''' </summary>
    Public Property ContractBase As Decimal Implements IDriverBill.ContractBase
        Get
            Return Me._ContractBase
        End Get
        Set(value As Decimal)
            If Me._ContractBase = value Then
                Exit Property
            End If
            Me._ContractBase = value
            Me.RaisePropertyChanged("ContractBase")
        End Set
    End Property

#End Region

#Region " ContractSubTotal プロパティ "
    Private _ContractSubTotal As Decimal

    ''' <summary>
    ''' 契約基準外集計を取得、設定します。
    ''' </summary>
    Public Property ContractSubtotal As Decimal Implements IDriverBill.ContractSubtotal
        Get
            Return _ContractSubTotal
        End Get
        Private Set(value As Decimal)
            If Me._ContractSubTotal = value Then
                Exit Property
            End If
            Me._ContractSubTotal = value
            Me.RaisePropertyChanged("ContractSubtotal")
        End Set
    End Property

#End Region

#Region " DriverSales プロパティ "
    Private _DriverSales As Decimal

    ''' <summary>
    ''' 精算内報酬を取得、設定します。
    ''' </summary>
    Public Property DriverSales As Decimal
        Get
            Return Me._DriverSales
        End Get
        Set(value As Decimal)
            If Me._DriverSales = value Then
                Exit Property
            End If
            Me._DriverSales = value
            Me.RaisePropertyChanged("DriverSales")
        End Set
    End Property

#End Region

#Region "Extra1"
    ''' <summary>
    ''' Extra1 to Extra4 appear in GetSummaries only when nonzero, labelled by
    ''' SystemInfo.DriverBillExtraCharge1 to 4.
    ''' </summary>
    Private _extra1 As Decimal

    Public ReadOnly Property Extra1() As Decimal Implements IDriverBill.Extra1
        Get
            Return Me._extra1
        End Get
    End Property
#End Region

#Region "Extra2"
    Private _extra2 As Decimal

    Public ReadOnly Property Extra2() As Decimal Implements IDriverBill.Extra2
        Get
            Return Me._extra2
        End Get
    End Property
#End Region

#Region "Extra3"
    Private _extra3 As Decimal
    Public ReadOnly Property Extra3() As Decimal Implements IDriverBill.Extra3
        Get
            Return Me._extra3
        End Get
    End Property
#End Region

#Region "Extra4"
    Private _extra4 As Decimal
    Public ReadOnly Property Extra4() As Decimal Implements IDriverBill.Extra4
        Get
            Return Me._extra4
        End Get
    End Property
#End Region

#Region "明細SubTotal変更通知プロパティ"
    Private _salesSubTotal As Decimal
    Public ReadOnly Property SalesSubtotal() As Decimal Implements IDriverBill.SalesSubtotal
        Get
            Return Me._salesSubTotal
        End Get
    End Property
#End Region

#Region "Deduction変更予定通知通知プロパティ"
    ''' <summary>
    ''' Loaded from the row's deduction column. GetSummaries shows it negated under its own label.
    ''' </summary>
    Private _deduction As Decimal = 0

    Public Property Deduction() As Decimal Implements IDriverBill.Deduction
        Get
            Return Me._deduction
        End Get
        Set(ByVal value As Decimal)
            If Me._deduction = value Then
                Return
            End If
            Me._deduction = value
            Me.RaisePropertyChanged("Deduction")
        End Set
    End Property
#End Region

#Region "Discount1変更通知プロパティ"
    Private _discount1 As Decimal

    Public Property Discount1() As Decimal Implements IDriverBill.Discount1
        Get
            Return Me._discount1
        End Get
        Set(ByVal value As Decimal)
            If Me._discount1 = value Then
                Return
            End If
            Me._discount1 = value

            Me.RaisePropertyChanged("Discount1")
        End Set
    End Property
#End Region

#Region "Discount2変更通知プロパティ"
    Private _discount2 As Decimal

    Public Property Discount2() As Decimal Implements IDriverBill.Discount2
        Get
            Return Me._discount2
        End Get
        Set(ByVal value As Decimal)
            If Me._discount2 = value Then
                Return
            End If
            Me._discount2 = value

            Me.RaisePropertyChanged("Discount2")
        End Set
    End Property
#End Region

#Region "Discount3変更通知プロパティ"
    Private _discount3 As Decimal

    Public Property Discount3() As Decimal Implements IDriverBill.Discount3
        Get
            Return Me._discount3
        End Get
        Set(ByVal value As Decimal)
            If Me._discount3 = value Then
                Return
            End If
            Me._discount3 = value

            Me.RaisePropertyChanged("Discount3")
        End Set
    End Property
#End Region

#Region "Discount4変更通知プロパティ"
    Private _discount4 As Decimal

    Public Property Discount4() As Decimal Implements IDriverBill.Discount4
        Get
            Return Me._discount4
        End Get
        Set(ByVal value As Decimal)
            If Me._discount4 = value Then
                Return
            End If
            Me._discount4 = value

            Me.RaisePropertyChanged("Discount4")
        End Set
    End Property
#End Region

#Region "DiscountTotal変更通知プロパティ"
    ''' <summary>
    ''' Neither ClearCharge nor SetCharges touches this property, so its value survives reloading a
    ''' row.
    ''' </summary>
    Private _DiscountTotal As Decimal

    Public Property DiscountTotal() As Decimal
        Get
            Return Me._DiscountTotal
        End Get
        Set(ByVal value As Decimal)
            If Me._DiscountTotal = value Then
                Return
            End If
            Me._DiscountTotal = value
            Me.RaisePropertyChanged("DiscountTotal")
        End Set
    End Property

#End Region

#Region "Allowances変更通知プロパティ"
    ''' <summary>
    ''' Deferred filter over OriginAllowances holding the items whose IsTax is False. It stays
    ''' Nothing until SetAllowancesHistory runs.
    ''' </summary>
    Private _AdvanceAllowances As IEnumerable(Of BillAllowance)

    Public Property AdvanceAllowances As IEnumerable(Of BillAllowance) Implements IDriverBill.AdvanceAllowances
        Get
            Return _AdvanceAllowances
        End Get
        Private Set(value As IEnumerable(Of BillAllowance))
            _AdvanceAllowances = value
        End Set
    End Property
#End Region

#Region " AdvanceAllowanceTotal変更通知プロパティ "
    Private _AdvanceAllowanceTotal As Decimal

    ''' <summary>
    ''' 立替対象合計を取得、設定します。
    ''' </summary>
    Public Property AdvanceAllowanceTotal As Decimal Implements IDriverBill.AdvanceAllowanceTotal
        Get
            Return Me._AdvanceAllowanceTotal
        End Get
        Private Set(value As Decimal)
            If Not Object.Equals(Me._AdvanceAllowanceTotal, value) Then
                Me._AdvanceAllowanceTotal = value
                Me.RaisePropertyChanged("AdvanceAllowanceTotal")
            End If
        End Set
    End Property

#End Region

#Region "Allowances変更通知プロパティ"
    ''' <summary>
    ''' The full allowance list. Once it is non-Nothing, SetAllowancesHistory keeps it and ignores
    ''' any list offered later, and ClearCharge does not reset it.
    ''' </summary>
    Private _OriginAllowances As IEnumerable(Of BillAllowance)

    Public Property OriginAllowances As IEnumerable(Of BillAllowance) Implements IDriverBill.OriginAllowances
        Get
            Return Me._OriginAllowances
        End Get
        Set(value As IEnumerable(Of BillAllowance))
            If Not Object.Equals(Me._OriginAllowances, value) Then
                Me._OriginAllowances = value
            End If
        End Set
    End Property

#End Region

#Region "Allowances変更通知プロパティ"
    ''' <summary>
    ''' Deferred filter over OriginAllowances holding the items whose IsTax is True. GetSummaries
    ''' lists each nonzero one after the fixed allowances.
    ''' </summary>
    Private _SalesAllowances As IEnumerable(Of BillAllowance)

    Public Property SalesAllowances As IEnumerable(Of BillAllowance) Implements IDriverBill.SalesAllowances
        Get
            Return Me._SalesAllowances
        End Get
        Private Set(value As IEnumerable(Of BillAllowance))
            Me._SalesAllowances = value
        End Set
    End Property
#End Region

#Region "BillAllowancesTotal変更通知プロパティ"
    ''' <summary>
    ''' SalesAllowanceTotal and AdvanceAllowanceTotal have private setters, and ClearCharge does not
    ''' zero either of them.
    ''' </summary>
    Private _SalesAllowanceTotal As Decimal

    Public Property SalesAllowanceTotal() As Decimal Implements IDriverBill.SalesAllowanceTotal
        Get
            Return Me._SalesAllowanceTotal
        End Get
        Private Set(ByVal value As Decimal)
            If Me._SalesAllowanceTotal = value Then
                Return
            End If
            Me._SalesAllowanceTotal = value
            Me.RaisePropertyChanged("SalesAllowanceTotal")
        End Set
    End Property
#End Region

#Region " Adjustment 変更通知プロパティ "
    Private _adjustment As Decimal

    Public Property Adjustment As Decimal Implements IDriverBill.Adjustment
        Get
            Return _adjustment
        End Get
        Set(value As Decimal)
            If _adjustment = value Then
                Return
            End If
            _adjustment = value
            Me.RaisePropertyChanged("Adjustment")
        End Set
    End Property

#End Region

#Region " Advance 変更通知プロパティ "
    ''' <summary>
    ''' Loaded from the row's advance column. GetSummaries shows it under its own label only when
    ''' nonzero.
    ''' </summary>
    Private _advance As Decimal

    Public Property Advance As Decimal Implements IDriverBill.Advance
        Get
            Return Me._advance
        End Get
        Set(value As Decimal)
            ' There is no equality guard, so every assignment raises PropertyChanged; the existing
            ' note gives the reason.
            Me._advance = value

            ' 「立替」の表示のときに内報表を変更すると内報表PDFに内報表の内容が出力されないため ☆☆☆
            ' 　　　そのため OnPropertyChanged が呼ばれる　'14/10/23
            Me.RaisePropertyChanged("Advance")
        End Set
    End Property

#End Region

#Region "AdvanceSubtotal 変更通知プロパティ"
    Private _advancesubTotal As Decimal

    Public ReadOnly Property AdvanceSubtotal() As Decimal Implements IDriverBill.AdvanceSubtotal
        Get
            Return Me._advancesubTotal
        End Get
    End Property
#End Region

#Region " ExtraSubtotal プロパティ "
    Private _ExtraSubtotal As Decimal

    ''' <summary>
    ''' 諸集計を取得、設定します。
    ''' </summary>
    Public Property ExtraSubtotal As Decimal Implements IDriverBill.ExtraSubtotal
        Get
            Return Me._ExtraSubtotal
        End Get
        Private Set(value As Decimal)
            If Me._ExtraSubtotal = value Then
                Exit Property
            End If
            Me._ExtraSubtotal = value
            Me.RaisePropertyChanged("ExtraSubtotal")
        End Set
    End Property

#End Region

#Region " SalesTax プロパティ "
    Private _SalesTax As Decimal

    ''' <summary>
    ''' 消費税を取得、設定します。
    ''' </summary>
    Public Property SalesTax() As Decimal Implements IDriverBill.SalesTax
        Get
            Return Me._SalesTax
        End Get
        Private Set(ByVal value As Decimal)
            If Me._SalesTax = value Then
                Return
            End If
            Me._SalesTax = value
            Me.RaisePropertyChanged("SalesTax")
        End Set
    End Property

#End Region

#Region " SubTotal プロパティ "
    Private _SubTotal As Decimal

    Public Property SubTotal As Decimal Implements IDriverBill.SubTotal
        Get
            Return Me._SubTotal
        End Get
        Private Set(value As Decimal)
            If Me._SubTotal = value Then
                Exit Property
            End If
            Me._SubTotal = value
            Me.RaisePropertyChanged("SubTotal")
        End Set
    End Property

#End Region

#Region "TaxRate 税率"
    ''' <summary>
    ''' Private setter that raises no change notification.
    ''' </summary>
    Private _TaxRate As Decimal

    Public Property TaxRate As Decimal Implements IDriverBill.TaxRate
        Get
            Return Me._TaxRate
        End Get
        Private Set(value As Decimal)
            If Me._TaxRate = value Then
                Exit Property
            End If

            Me._TaxRate = value
        End Set
    End Property
#End Region

#Region "Total変更通知プロパティ"
    ''' <summary>
    ''' Total, SubTotal, SalesTax and ContractSubtotal have private setters, and ClearCharge zeros
    ''' their backing fields. ExtraSubtotal is also privately set but is not cleared there.
    ''' </summary>
    Private _Total As Decimal

    Public Property Total As Decimal Implements IDriverBill.Total
        Get
            Return Me._Total
        End Get
        Private Set(ByVal value As Decimal)
            If Me._Total = value Then
                Return
            End If
            Me._Total = value
            Me.RaisePropertyChanged("Total")
        End Set
    End Property

#End Region

#Region " DeliveryCount プロパティ "
    Private _DeliveryCount As Integer

    ''' <summary>
    ''' 納品書枚数を取得、設定します。
    ''' </summary>
    Public Property DeliveryCount As Integer
        Get
            Return Me._DeliveryCount
        End Get
        Set(value As Integer)
            If Me._DeliveryCount = value Then
                Exit Property
            End If
            Me._DeliveryCount = value
            Me.RaisePropertyChanged("DeliveryCount")
        End Set
    End Property

#End Region

#Region " DeliveryName プロパティ "
    Private _DeliveryName As String

    ''' <summary>
    ''' 納品書単価名を取得、設定します。
    ''' </summary>
    Public Property DeliveryName As String
        Get
            Return Me._DeliveryName
        End Get
        Set(value As String)
            ' The same VB string comparison applies here: setting "" while the field is Nothing is
            ' a no-op. ClearCharge writes "" to the field directly.
            If Me._DeliveryName = value Then
                Exit Property
            End If
            Me._DeliveryName = value
            Me.RaisePropertyChanged("DeliveryName")
        End Set
    End Property

#End Region

#Region " DeliveryPrice プロパティ "
    Private _DeliveryPrice As Decimal

    ''' <summary>
    ''' 納品書単価を取得、設定します。
    ''' </summary>
    Public Property DeliveryPrice As Decimal
        Get
            Return Me._DeliveryPrice
        End Get
        Set(value As Decimal)
            If Me._DeliveryPrice = value Then
                Exit Property
            End If

            Me._DeliveryPrice = value
            Me.RaisePropertyChanged("DeliveryPrice")
        End Set
    End Property

#End Region

#Region "Clear Method"
    ''' <summary>
    ''' Zeros the charge fields through their backing fields, so no PropertyChanged is raised here.
    ''' It leaves AgreedPercent, AgreedDiscount, DiscountTotal, ExtraSubtotal, TaxRate, both
    ''' allowance totals and the allowance lists as they are. SetCharges calls it first so that
    ''' fields the row does not supply, such as SubTotal, SalesTax, Total and the delivery fields,
    ''' start from zero.
    ''' </summary>
    Public Sub ClearCharge()
        Me._salesSubTotal = 0
        Me._advancesubTotal = 0
        Me._ContractBase = 0
        Me._agreedTotal = 0
        Me._ContractSubTotal = 0
        Me._DriverSales = 0
        Me._extra1 = 0
        Me._extra2 = 0
        Me._extra3 = 0
        Me._extra4 = 0
        Me._advance = 0
        Me._allowance1 = 0
        Me._allowance2 = 0
        Me._SubTotal = 0
        Me._SalesTax = 0
        Me._DeliveryCount = 0
        Me._DeliveryName = ""
        Me._DeliveryPrice = 0
        Me._discount1 = 0
        Me._discount2 = 0
        Me._discount3 = 0
        Me._discount4 = 0
        Me._deduction = 0
        Me._adjustment = 0
        Me._Total = 0

        ' Memo is reset to an empty string, not Nothing, matching its initial value.
        Me._memo = ""

    End Sub

#End Region

#Region "Get Deduction"
    ''' <summary>
    ''' Returns the deduction from the salary master for this driver. It selects the record where
    ''' rider_id equals DriverId, EndDate lies in the record's date range, and the record is not
    ''' flagged deleted. DriverId and EndDate must be set first.
    ''' </summary>
    Private Function GetDeduction() As Decimal
        Dim result As Decimal = 0

        Dim sbSql As New StringBuilder

        Call Database.DbModule.SetMethodAndDatabaseName(sbSql, System.Reflection.MethodBase.GetCurrentMethod)

        sbSql.AppendLine("select ")
        ' coalesce turns a null deduction column into 0, so a matching record never yields DBNull
        ' for CDec.
        sbSql.AppendLine("	coalesce(mrs.deduction, 0) as deduction ")
        sbSql.AppendLine("from ")
        sbSql.AppendLine("	m_rider_salary mrs ")
        sbSql.AppendLine("where  ")
        sbSql.AppendLine("	mrs.rider_id = @rider_id ")
        sbSql.AppendLine("   -- 請求期間締日を基に給与レコードを選択する  2015/02/12 ")
        ' between is inclusive at both ends, so an EndDate equal to a record's begin_date or
        ' end_date still selects that record.
        sbSql.AppendLine("	and @end_date between mrs.begin_date and mrs.end_date ")
        sbSql.AppendLine("   and mrs.sakujo_flg = 0 ")

        ' Driver id and end date are sent as command parameters rather than placed in the SQL
        ' text.
        Using cmd As New MySqlCommand(sbSql.ToString)
            cmd.Parameters.AddWithValue("@rider_id", Me._driverId)
            cmd.Parameters.AddWithValue("@end_date", Me._endDate)
            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                result = CDec(db.ExecuteScalar(cmd))
            End Using
        End Using

        Return result
    End Function

#End Region

#Region " 集計データを作成します。 "

    ''' <summary>
    ''' Builds the label and value pairs in a fixed display order: subtotal, extras, fixed
    ''' allowances, taxable allowances, tax, advance, adjustment, advance allowances, discounts,
    ''' deduction, then total. Optional lines are skipped when zero, while subtotal and total always
    ''' appear. It enumerates SalesAllowances and AdvanceAllowances, which are Nothing until
    ''' SetAllowancesHistory has run, and For Each over Nothing throws.
    ''' </summary>
    Public Function GetSummaries() As List(Of KeyValuePair(Of String, Object)) Implements IDriverBill.GetSummaries

        Dim result As New List(Of KeyValuePair(Of String, Object))


        '小計追加処理 '13/08/07
        If Me.DriverType = DriverType.Salary Then
            ' The subtotal label depends on DriverType. Any type other than Salary and
            ' Remuneration gets the taxable-subtotal label.
            result.Add(New KeyValuePair(Of String, Object)("給与小計", Me.SubTotal))
        ElseIf Me.DriverType = DriverType.Remuneration Then
            result.Add(New KeyValuePair(Of String, Object)("報酬小計", Me.SubTotal))
        Else
            result.Add(New KeyValuePair(Of String, Object)("課税額小計", Me.SubTotal))

        End If


        If Me.Extra1 <> 0 Then
            result.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillExtraCharge1, Me.Extra1))
        End If

        If Me.Extra2 <> 0 Then
            result.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillExtraCharge2, Me.Extra2))
        End If

        If Me.Extra3 <> 0 Then
            result.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillExtraCharge3, Me.Extra3))
        End If

        If Me.Extra4 <> 0 Then
            result.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillExtraCharge4, Me.Extra4))
        End If

        If Me.Allowance1 <> 0 Then
            result.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillAllowance1, Me.Allowance1))
        End If

        If Me.Allowance2 <> 0 Then
            result.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillAllowance2, Me.Allowance2))
        End If

        ' 課税対象手当追加処理
        For Each allow As BillAllowance In Me.SalesAllowances
            ' Only nonzero allowances are listed, each labelled with its own AllowanceName.
            If allow.Price <> 0 Then
                result.Add(New KeyValuePair(Of String, Object)(allow.AllowanceName, allow.Price))
            End If
        Next

        ' The tax line appears only for Corporation and Individual, and for them it appears even
        ' when the tax is zero.
        If (Me.DriverType = DriverType.Corporation OrElse Me.DriverType = DriverType.Individual) Then
            If (Me.IsTaxInclude = True) Then
                ' With IsTaxInclude the value is the string TaxIncludeValue instead of the Decimal
                ' SalesTax, so readers of this list must accept either type under the tax label.
                result.Add(New KeyValuePair(Of String, Object)(Me.TaxLabel, Me.TaxIncludeValue))
            Else
                result.Add(New KeyValuePair(Of String, Object)(Me.TaxLabel, Me.SalesTax))

            End If

        End If

        ' 立替関係
        If Me.Advance <> 0 Then
            ' Advance is added as stored, with a positive sign, unlike the discounts below.
            result.Add(New KeyValuePair(Of String, Object)("立替合計", Me.Advance))
        End If

        If Me.Adjustment <> 0 Then
            result.Add(New KeyValuePair(Of String, Object)("調整額", Me.Adjustment))
        End If
        ' Advance allowances follow the adjustment and, like the taxable ones, are listed only
        ' when nonzero.
        For Each allow As BillAllowance In Me.AdvanceAllowances
            If (allow.Price <> 0) Then
                result.Add(New KeyValuePair(Of String, Object)(allow.AllowanceName, allow.Price))
            End If
        Next

        If Me.Discount1 <> 0 Then
            ' Discounts are stored positive and listed negated: a Discount1 of 500 produces an
            ' entry of -500.
            result.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillDiscountName1, Me.Discount1 * -1))
        End If

        If Me.Discount2 <> 0 Then
            result.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillDiscountName2, Me.Discount2 * -1))
        End If

        If Me.Discount3 <> 0 Then
            result.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillDiscountName3, Me.Discount3 * -1))
        End If

        If Me.Discount4 <> 0 Then
            result.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillDiscountName4, Me.Discount4 * -1))
        End If

        If Me.Deduction <> 0 Then
            result.Add(New KeyValuePair(Of String, Object)("出精値引", Me.Deduction * -1))
        End If

        ' 20140801 内報金額追加
        If Me.DriverType = DriverType.Corporation OrElse Me.DriverType = DriverType.Individual Then
            ' For Corporation and Individual, Total is labelled as the billed amount; every other
            ' type gets the paid-amount label.
            result.Add(New KeyValuePair(Of String, Object)("請求金額", Me.Total))
        Else
            result.Add(New KeyValuePair(Of String, Object)("支払金額", Me.Total))
        End If

        Return result
    End Function
#End Region

#Region " AcPost から呼ばれるメソッド "

    ''' <summary>
    ''' Loads one bill row into the charge fields and recalculates. Writing the backing fields
    ''' avoids a notification per field. The row must contain every column read here. When db is
    ''' Nothing, no allowances are loaded, and GetSummaries then depends on an earlier load having
    ''' set OriginAllowances.
    ''' </summary>
    Public Sub SetCharges(row As DataRow, Optional db As MySqlFacade = Nothing)

        ' Clears first so that fields the row does not supply, such as SubTotal, SalesTax, Total
        ' and the delivery fields, do not carry over from a previous row.
        Me.ClearCharge()
        Me._salesSubTotal = row.ToDecimal("subtotal_price")
        Me._advancesubTotal = row.ToDecimal("subtotal_advance")

        Me._DriverSales = row.ToDecimal("driver_sales")
        Me._ContractBase = row.ToDecimal("contract_base")
        Me._agreedTotal = row.ToDecimal("agreed_value")
        Me._extra1 = row.ToDecimal("extra_charge1")
        Me._extra2 = row.ToDecimal("extra_charge2")
        Me._extra3 = row.ToDecimal("extra_charge3")
        Me._extra4 = row.ToDecimal("extra_charge4")
        Me._advance = row.ToDecimal("advance")
        Me._allowance1 = row.ToDecimal("allowance1")
        Me._allowance2 = row.ToDecimal("allowance2")
        Me._AgreedPercent = row.ToDecimal("agreed_discount_rate")
        ' Sign flip: a stored agreed_discount of 1200 becomes -1200 in AgreedDiscount.
        Me._AgreedDiscount = row.ToDecimal("agreed_discount") * -1
        Me._discount1 = row.ToDecimal("discount1")
        Me._discount2 = row.ToDecimal("discount2")
        Me._discount3 = row.ToDecimal("discount3")
        Me._discount4 = row.ToDecimal("discount4")
        ' 出精値引を追加 
        Me._deduction = row.ToDecimal("deduction")

        ' The memo read below uses ToString, so a DBNull memo becomes an empty string rather than
        ' throwing.
        Me._adjustment = row.ToDecimal("adjustment")
        ' メモを追加
        Me._memo = row("memo").ToString

        ' Needs BillId to be set. If OriginAllowances is already set from an earlier load, it is
        ' reused and db is not queried.
        Me.SetAllowancesHistory(db)

        ' Runs last, after every amount and the allowance lists are in place.
        Me.Calculate()


    End Sub


    ''' <summary>
    ''' Same loading steps as the overload above, but it takes the allowance list and a rate from
    ''' the caller instead of a database, then calls Calculate with that rate.
    ''' </summary>
    Public Sub SetCharges(row As DataRow, rate As Decimal, allowances As IEnumerable(Of BillAllowance))

        Me.ClearCharge()
        Me._salesSubTotal = row.ToDecimal("subtotal_price")
        Me._advancesubTotal = row.ToDecimal("subtotal_advance")

        Me._DriverSales = row.ToDecimal("driver_sales")
        Me._ContractBase = row.ToDecimal("contract_base")
        Me._agreedTotal = row.ToDecimal("agreed_value")
        Me._extra1 = row.ToDecimal("extra_charge1")
        Me._extra2 = row.ToDecimal("extra_charge2")
        Me._extra3 = row.ToDecimal("extra_charge3")
        Me._extra4 = row.ToDecimal("extra_charge4")
        Me._advance = row.ToDecimal("advance")
        Me._allowance1 = row.ToDecimal("allowance1")
        Me._allowance2 = row.ToDecimal("allowance2")
        Me._AgreedPercent = row.ToDecimal("agreed_discount_rate")
        Me._AgreedDiscount = row.ToDecimal("agreed_discount") * -1
        Me._discount1 = row.ToDecimal("discount1")
        Me._discount2 = row.ToDecimal("discount2")
        Me._discount3 = row.ToDecimal("discount3")
        Me._discount4 = row.ToDecimal("discount4")
        ' 出精値引を追加 
        Me._deduction = row.ToDecimal("deduction")

        Me._adjustment = row.ToDecimal("adjustment")
        ' メモを追加
        Me._memo = row("memo").ToString

        Me.SetAllowancesHistory(allowances)

        Me.Calculate(rate)


    End Sub


    ''' <summary>
    ''' BillIdを使わないSetAllowances() メソッド
    ''' </summary>
    ''' <param name="allowances"></param>
    ''' <remarks></remarks>
    Public Sub SetAllowancesHistory(allowances As IEnumerable(Of BillAllowance))


        ' SetCharges によりすでに設定されていてもここで再設定 ☆☆☆
        If Me.OriginAllowances Is Nothing Then
            ' Only the first non-Nothing list is kept. If OriginAllowances is already set, the
            ' allowances argument is ignored.
            Me.OriginAllowances = allowances
        End If

        ' Where is deferred, so both filters run again each time the lists are enumerated. If
        ' OriginAllowances is still Nothing here, Where throws ArgumentNullException.
        Me.AdvanceAllowances = Me.OriginAllowances.Where(Function(a) Not a.IsTax)
        Me.SalesAllowances = Me.OriginAllowances.Where(Function(a) a.IsTax)


    End Sub


    Public Sub SetAllowancesHistory(db As MySqlFacade)
        ' A Nothing db returns before anything is assigned, leaving all three lists as they were,
        ' which may be Nothing.
        If db Is Nothing Then
            Exit Sub
        End If

        If Me.OriginAllowances Is Nothing Then
            ' The list is fetched by BillId, so BillId must hold the bill's id before this call.
            Me.OriginAllowances = BillAllowances.GetHistories(db, Me.BillId)
        End If

        ' The same deferred split as the other overload: non-tax items become advance allowances,
        ' and tax items become sales allowances.
        Me.AdvanceAllowances = Me.OriginAllowances.Where(Function(a) Not a.IsTax)
        Me.SalesAllowances = Me.OriginAllowances.Where(Function(a) a.IsTax)

    End Sub

    ''' <summary>
    ''' Saves the submit date, the paid flag and the payment date for BillId, stamping the update
    ''' time and operator. Returns True only when exactly one row was affected.
    ''' </summary>
    Public Function Update(info As OperatorInfo) As Boolean
        Dim result As Boolean = False

        Dim sbSql As New StringBuilder

        ' Only these columns are written. The charge amounts held in this object are not saved
        ' here.
        sbSql.AppendLine("update d_seikyuu_rider ")
        sbSql.AppendLine("	set  ")
        sbSql.AppendLine("		submit_date = @submit_date, ")
        ' 中央債務処理 ☆☆☆
        sbSql.AppendLine("		is_paid = @is_paid, ")
        sbSql.AppendLine("		payment_date = @payment_date, ")
        sbSql.AppendLine("		update_date = now(), ")
        sbSql.AppendLine("		update_operator_id = @update_operator_id ")
        sbSql.AppendLine("where id = @id; ")

        Using cmd As New MySqlCommand(sbSql.ToString)
            cmd.Parameters.AddWithValue("@submit_date", Me.SubmitDate)

            ' 中央債務処理 ☆☆☆
            cmd.Parameters.AddWithValue("@is_paid", Me.IsPaid)
            ' PaymentDate is a Date?, so an empty payment date is passed as a null parameter
            ' value.
            cmd.Parameters.AddWithValue("@payment_date", Me.PaymentDate)

            cmd.Parameters.AddWithValue("@update_operator_id", info.OperatorId)
            cmd.Parameters.AddWithValue("@id", Me.BillId)

            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Try
                    ' Exactly one affected row counts as success. A BillId that matches no row
                    ' returns False without an exception.
                    result = (db.ExecuteNonQuery(cmd) = 1)

                    db.Commit()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    ' Rolls back before any branch, so both the retry and the rethrow start from
                    ' an undone transaction.
                    db.Rollback()

                    ' 1213 is MySQL's deadlock error. The transaction has already been rolled
                    ' back above, and the whole update is issued again with the same values; its
                    ' result is passed on to the caller.
                    If ex.Number = 1213 Then
                        ' The retry is a nested call that opens its own connection while this
                        ' call's Using block is still open. A repeating deadlock nests one more
                        ' call each time.
                        result = Me.Update(info)

                    ElseIf ex.Number = 1064 OrElse ex.Number = 1149 Then
                        ' 1064 42000/1064: You have an error in your SQL syntax
                        ' 1149 42000/1149: %s とその直後は、2千バイト以下の文字列である必要があります。
                        System.Windows.MessageBox.Show(String.Format("不正なクエリが検出されました。開発元に連絡してください。{0}{1}{2}", vbCrLf, vbCrLf, ex.Message), "下払請求履歴更新", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning)
                        ' The bare Throw rethrows the same exception with its original stack trace
                        ' after the message box is shown.
                        Throw
                    Else

                        Throw
                    End If

                Catch ex As System.Exception
                    ' Any other exception is also rolled back and rethrown unchanged.
                    db.Rollback()

                    ' キャッチした例外をスロー
                    Throw
                End Try
            End Using
        End Using

        ' Originals are updated only after a successful save. This clears IsModifiedPaid and
        ' IsModifiedPaymentDate and raises PropertyChanged for IsPaid and PaymentDate. When the
        ' result is False, the edits stay marked as modified.
        If result Then

            Me.IsOriginPaid = Me.IsPaid
            Me.OriginPaymentDate = Me.PaymentDate
        End If

        Return result
    End Function


#End Region

End Class
