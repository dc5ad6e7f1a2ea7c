' Holds one driver's bill for a period as a bindable object. Charge amounts come from a data row
' in one of two ways: SetCharges loads a live bill and either queries the salary deduction or
' receives it, while SetChargesHistory loads a stored bill, including its discounts, adjustment,
' memo and stored allowance items. Each of these loads first zeroes the charge fields through
' ClearCharge, then writes the backing fields directly, then calls Calculate once. Allowance items
' live in OriginAllowances and are split by IsTax into SalesAllowances and AdvanceAllowances.
' GetSummaries turns the figures into an ordered list of label and amount pairs that depends on
' DriverType.
Imports System.Text
Imports System.Windows.Forms
Imports Livet
Imports MySql.Data.MySqlClient
Imports Belmeren.dss.Business
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports Belmeren.Tools.Utilities.DateTimeExtension

Partial Public NotInheritable Class DriverBill
    Inherits NotificationObject
    Implements IDriverBill

    ''' <summary>
    ''' Resets every per-bill amount to zero (Nothing for a Decimal is 0) and the memo to an empty
    ''' string before a reload. AgreedPercent, AgreedDiscount, TaxRate, the allowance lists and the
    ''' allowance and extra totals are not touched, so they keep their previous values across a
    ''' reload.
    ''' </summary>
    Public Sub ClearCharge()
        _salesSubTotal = Nothing
        _advancesubTotal = Nothing
        _ContractBase = Nothing
        _agreedTotal = Nothing
        _ContractSubTotal = Nothing
        _DriverSales = Nothing
        _extra1 = Nothing
        _extra2 = Nothing
        _extra3 = Nothing
        _extra4 = Nothing
        _advance = Nothing
        _allowance1 = Nothing
        _allowance2 = Nothing
        _SubTotal = Nothing
        _SalesTax = Nothing
        _discount1 = Nothing
        _discount2 = Nothing
        _discount3 = Nothing
        _discount4 = Nothing
        _deduction = Nothing
        _adjustment = Nothing
        _Total = Nothing
        ' The memo is reset to an empty string rather than Nothing, so Memo never returns Nothing
        ' after a reload.
        _memo = ""
    End Sub


    ''' <summary>
    ''' Reads the deduction stored on the driver's salary row that is current at _endDate, so
    ''' DriverId and EndDate must be set before this runs. It opens its own connection for the
    ''' single scalar query.
    ''' </summary>
    Private Function GetDeduction() As Decimal
        Dim result As Decimal = Nothing
        Dim sql As New StringBuilder
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("-- 請求締日を基に給与レコードを選択する  2015/02/12 ")
        sql.AppendLine("select ")
        ' coalesce turns a stored NULL deduction into 0, so a matching row with no deduction
        ' yields zero rather than a database null.
        sql.AppendLine("	coalesce(mrs1.deduction, 0) as deduction ")
        sql.AppendLine("from m_rider_salary mrs1 ")
        ' The row taken is the rider's non-deleted row with the latest begin_date among those
        ' that span @end_date, as in DriverBillSelector.GetDriverBill.
        sql.AppendLine("	inner join (select mrs.rider_id, max(mrs.begin_date) as latest from m_rider_salary mrs where mrs.rider_id = @rider_id and @end_date between mrs.begin_date and mrs.end_date and mrs.sakujo_flg = 0  group by mrs.rider_id) mrs2 ")
        sql.AppendLine("		on mrs1.rider_id = @rider_id and mrs1.rider_id = mrs2.rider_id and mrs1.begin_date = mrs2.latest ")
        sql.AppendLine("			and @end_date between mrs1.begin_date and mrs1.end_date and mrs1.sakujo_flg = 0; ")

        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Using cm = New MySqlCommand(sql.ToString())
                ' Both values are bound as parameters and the same two names are reused in the
                ' subquery and the outer join condition, so one binding serves both places.
                cm.Parameters.AddWithValue("@rider_id", _driverId)
                cm.Parameters.AddWithValue("@end_date", _endDate)
                ' CDec converts the scalar result to a Decimal; a Nothing result becomes 0 under
                ' Visual Basic conversion rules.
                result = CDec(db.ExecuteScalar(cm))
            End Using
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Builds the bill's display lines in a fixed order: base amount, agreed amount, extras,
    ''' allowances, sales allowance items, subtotal, tax, advance, adjustment, advance allowance
    ''' items, discounts, deduction, and finally the total. Optional lines appear only when their
    ''' amount is nonzero.
    ''' </summary>
    Public Function GetSummaries() As List(Of KeyValuePair(Of String, Object)) _
        Implements IDriverBill.GetSummaries
        Dim summaries As New List(Of KeyValuePair(Of String, Object))

        ' Salary and Remuneration drivers get their own labels. Every other DriverType value,
        ' Corporation and Individual among them, falls into the Else branch and its labels.
        If DriverType = DriverType.Salary Then
            summaries.Add(New KeyValuePair(Of String, Object)("基本給", ContractBase))
            ' AgreedDiscount is held as a negative number (SetChargesHistory negates the stored
            ' column), so this sum nets the discount off the agreed value. For example, 100000 +
            ' (-5000) shows as 95000.
            summaries.Add(New KeyValuePair(Of String, Object)("売上手当", AgreedTotal + AgreedDiscount))
        ElseIf DriverType = DriverType.Remuneration Then
            summaries.Add(New KeyValuePair(Of String, Object)("役員報酬", ContractBase))
            summaries.Add(New KeyValuePair(Of String, Object)("売上手当", AgreedTotal + AgreedDiscount))
        Else
            summaries.Add(New KeyValuePair(Of String, Object)("基本請負額", ContractBase))
            summaries.Add(New KeyValuePair(Of String, Object)("請負金額", AgreedTotal + AgreedDiscount))
        End If

        ' A Decimal compared with Nothing is compared with 0, so an extra charge of exactly zero
        ' produces no line. A negative amount still produces one.
        If Extra1 <> Nothing Then
            summaries.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillExtraCharge1, Extra1))
        End If
        If Extra2 <> Nothing Then
            summaries.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillExtraCharge2, Extra2))
        End If
        If Extra3 <> Nothing Then
            summaries.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillExtraCharge3, Extra3))
        End If
        If Extra4 <> Nothing Then
            summaries.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillExtraCharge4, Extra4))
        End If

        If Allowance1 <> Nothing Then
            summaries.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillAllowance1, Allowance1))
        End If
        If Allowance2 <> Nothing Then
            summaries.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillAllowance2, Allowance2))
        End If

        ' SalesAllowances and AdvanceAllowances are enumerated without a null check. One of the
        ' SetAllowances or SetAllowancesHistory calls must therefore have assigned them first;
        ' SetAllowancesHistory given a Nothing db assigns neither.
        Dim allowance As BillAllowance
        For Each allowance In SalesAllowances
            If allowance.Price <> Nothing Then
                summaries.Add(New KeyValuePair(Of String, Object)(allowance.AllowanceName, allowance.Price))
            End If
        Next

        If DriverType = DriverType.Salary Then
            summaries.Add(New KeyValuePair(Of String, Object)("給与小計", SubTotal))
        ElseIf DriverType = DriverType.Remuneration Then
            summaries.Add(New KeyValuePair(Of String, Object)("報酬小計", SubTotal))
        Else
            summaries.Add(New KeyValuePair(Of String, Object)("課税額小計", SubTotal))
        End If

        ' The tax line is emitted only for Corporation and Individual drivers; Salary and
        ' Remuneration bills have no tax entry.
        If DriverType = DriverType.Corporation OrElse DriverType = DriverType.Individual Then
            ' With IsTaxInclude set, the line carries the TaxIncludeValue string in place of the
            ' SalesTax number, which is why the pair's value type is Object.
            If IsTaxInclude Then
                summaries.Add(New KeyValuePair(Of String, Object)(TaxLabel, TaxIncludeValue))
            Else
                summaries.Add(New KeyValuePair(Of String, Object)(TaxLabel, SalesTax))
            End If
        End If

        If Advance <> Nothing Then
            summaries.Add(New KeyValuePair(Of String, Object)("立替合計", Advance))
        End If

        If Adjustment <> Nothing Then
            summaries.Add(New KeyValuePair(Of String, Object)("調整額", Adjustment))
        End If

        For Each allowance In AdvanceAllowances
            If allowance.Price <> Nothing Then
                summaries.Add(New KeyValuePair(Of String, Object)(allowance.AllowanceName, allowance.Price))
            End If
        Next

        ' Discounts and the deduction are stored as positive amounts and negated only here for
        ' display. A Discount1 of 500 is shown as -500.
        If Discount1 <> Nothing Then
            summaries.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillDiscountName1, Discount1 * -1))
        End If
        If Discount2 <> Nothing Then
            summaries.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillDiscountName2, Discount2 * -1))
        End If
        If Discount3 <> Nothing Then
            summaries.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillDiscountName3, Discount3 * -1))
        End If
        If Discount4 <> Nothing Then
            summaries.Add(New KeyValuePair(Of String, Object)(SystemInfo.DriverBillDiscountName4, Discount4 * -1))
        End If

        If Deduction <> Nothing Then
            summaries.Add(New KeyValuePair(Of String, Object)("出精値引", Deduction * -1))
        End If

        ' Only the closing label differs by driver type; both branches show the same Total.
        If DriverType = DriverType.Corporation OrElse DriverType = DriverType.Individual Then
            summaries.Add(New KeyValuePair(Of String, Object)("請求金額", Total))
        Else
            summaries.Add(New KeyValuePair(Of String, Object)("支払金額", Total))
        End If

        Return summaries
    End Function

    ''' <summary>
    ''' Loads a live bill from a summary row. Fields are written directly, skipping the property
    ''' setters, so Calculate runs once at the end rather than after each field and no change
    ''' notifications are raised during loading.
    ''' </summary>
    Public Sub SetCharges(ByVal row As DataRow)
        Call ClearCharge()
        ' Allowance1, Allowance2, the four discounts and the adjustment are not read from this
        ' row, so they stay at the zero ClearCharge gave them.
        _DriverSales = row.ToDecimal("driver_sales")
        _salesSubTotal = row.ToDecimal("subtotal_price")
        _advancesubTotal = row.ToDecimal("subtotal_advance")
        _ContractBase = row.ToDecimal("contract_base")
        _agreedTotal = row.ToDecimal("agreed_value")
        _extra1 = row.ToDecimal("extra_charge1")
        _extra2 = row.ToDecimal("extra_charge2")
        _extra3 = row.ToDecimal("extra_charge3")
        _extra4 = row.ToDecimal("extra_charge4")
        _advance = row.ToDecimal("advance")
        ' This opens a database connection for every bill loaded this way. The overload below
        ' accepts a deduction already fetched instead.
        _deduction = GetDeduction()
        Call Calculate()
    End Sub


    ''' <summary>
    ''' Same load as SetCharges(row), but the deduction comes from the caller instead of
    ''' GetDeduction. The rate and allowance items are passed on to the Calculate overload.
    ''' </summary>
    Public Sub SetCharges(ByVal row As DataRow, ByVal deduction As Decimal, ByVal rate As Decimal, ByVal allowances As IEnumerable(Of BillAllowance))
        Call ClearCharge()
        _DriverSales = row.ToDecimal("driver_sales")
        _salesSubTotal = row.ToDecimal("subtotal_price")
        _advancesubTotal = row.ToDecimal("subtotal_advance")
        _ContractBase = row.ToDecimal("contract_base")
        _agreedTotal = row.ToDecimal("agreed_value")
        _extra1 = row.ToDecimal("extra_charge1")
        _extra2 = row.ToDecimal("extra_charge2")
        _extra3 = row.ToDecimal("extra_charge3")
        _extra4 = row.ToDecimal("extra_charge4")
        _advance = row.ToDecimal("advance")
        _deduction = deduction
        Call Calculate(rate, allowances)
    End Sub


    ''' <summary>
    ''' Loads a stored bill. Unlike the live loaders it also reads allowances, the agreed discount
    ''' and rate, the discounts, the deduction, the adjustment and the memo from the row. db is used
    ''' only to fetch the stored allowance items.
    ''' </summary>
    Public Sub SetChargesHistory(ByVal row As DataRow, Optional db As MySqlFacade = Nothing)
        Call ClearCharge()
        _DriverSales = row.ToDecimal("driver_sales")
        _salesSubTotal = row.ToDecimal("subtotal_price")
        _advancesubTotal = row.ToDecimal("subtotal_advance")
        _ContractBase = row.ToDecimal("contract_base")
        _agreedTotal = row.ToDecimal("agreed_value")
        _extra1 = row.ToDecimal("extra_charge1")
        _extra2 = row.ToDecimal("extra_charge2")
        _extra3 = row.ToDecimal("extra_charge3")
        _extra4 = row.ToDecimal("extra_charge4")
        _advance = row.ToDecimal("advance")
        _allowance1 = row.ToDecimal("allowance1")
        _allowance2 = row.ToDecimal("allowance2")
        _AgreedPercent = row.ToDecimal("agreed_discount_rate")
        ' The stored agreed_discount is a positive amount and is negated here, so AgreedDiscount
        ' is held negative: a stored 5000 becomes -5000.
        _AgreedDiscount = row.ToDecimal("agreed_discount") * -1
        _discount1 = row.ToDecimal("discount1")
        _discount2 = row.ToDecimal("discount2")
        _discount3 = row.ToDecimal("discount3")
        _discount4 = row.ToDecimal("discount4")
        _deduction = row.ToDecimal("deduction")
        _adjustment = row.ToDecimal("adjustment")
        ' row.Item(...).ToString turns a DBNull memo into an empty string rather than failing.
        _memo = row.Item("memo").ToString
        ' The allowance lists are filled before Calculate is called, so they are already in place
        ' when it runs. With db Nothing they keep whatever was assigned earlier.
        Call SetAllowancesHistory(db)
        Call Calculate()
    End Sub


    ''' <summary>
    ''' Loads the detail rows for the driver between _beginDate at midnight and _endDate passed
    ''' through DateEnd. DriverId, BeginDate and EndDate must be set first.
    ''' </summary>
    Public Sub SetDetailTable()
        Try
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                _driverBillTable = db.GetDataTable(DriverBillSelector.GetDriverBillDetail(_beginDate.Date, _endDate.DateEnd, _driverId))
            End Using
        Catch ex As Exception
            ' A throwaway TopMost form is used as the owner so the message box is shown above
            ' other windows. It is disposed as soon as the box closes.
            Using owner As New Form With {.TopMost = True}
                MessageBox.Show(owner, "下払請求明細データの取得に失敗しました。", "下払請求", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Using
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as SetDetailTable, but selects the stored detail rows by _bill_Id, so BillId
    ''' must be set first.
    ''' </summary>
    Public Sub SetHistoryDetailTable()
        Try
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                _driverBillTable = db.GetDataTable(DriverBillSelector.GetDriverBillHistoryDetail(_bill_Id))
            End Using
        Catch ex As Exception
            Using owner As New Form With {.TopMost = True}
                MessageBox.Show(owner, "下払請求明細データの取得に失敗しました。", "下払請求", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Using
        End Try
    End Sub


    ''' <summary>
    ''' Fetches the driver's allowance items only on the first call and reuses them afterwards.
    ''' Later calls only reprice the items and rebuild the two filtered lists.
    ''' </summary>
    Public Sub SetAllowances()
        If OriginAllowances Is Nothing Then
            OriginAllowances = BillAllowances.Create(DriverId)
        End If
        ' 金額を再計算
        For Each al In OriginAllowances
            Select Case al.CalculateSubjectType
                Case CalculateSubjectType.ContractSubtotal
                    ' Percentage items are priced from the current subtotals and rounded up to a
                    ' whole unit. For example, 123456 × 3 / 100 = 3703.68 becomes 3704.
                    ' Math.Ceiling rounds toward positive infinity, so a negative base such as
                    ' -3703.68 becomes -3703.
                    al.Price = Math.Ceiling(ContractSubtotal * al.SubjectPercent / 100.0D)
                Case CalculateSubjectType.SalesSubtotal
                    al.Price = Math.Ceiling(SalesSubtotal * al.SubjectPercent / 100.0D)
                ' Fixed-amount items (None) keep the Price they already carry, so no rounding is applied
                ' to them.
                Case CalculateSubjectType.None
            End Select
        Next
        ' Where is deferred, so both lists stay filters over OriginAllowances that are evaluated
        ' on each enumeration rather than copied now. Non-taxed items are the advance group and
        ' taxed items the sales group.
        AdvanceAllowances = OriginAllowances.Where(Function(a) a.IsTax = False)
        SalesAllowances = OriginAllowances.Where(Function(a) a.IsTax = True)
    End Sub

    ''' <summary>
    ''' Same repricing as SetAllowances(), but the given items are used only if none are stored yet.
    ''' Once OriginAllowances is set, the argument is ignored.
    ''' </summary>
    Public Sub SetAllowances(ByVal allowances As IEnumerable(Of BillAllowance))
        If OriginAllowances Is Nothing Then
            OriginAllowances = allowances
        End If
        ' 金額を再計算
        For Each al In OriginAllowances
            Select Case al.CalculateSubjectType
                Case CalculateSubjectType.ContractSubtotal
                    al.Price = Math.Ceiling(ContractSubtotal * al.SubjectPercent / 100.0D)
                Case CalculateSubjectType.SalesSubtotal
                    al.Price = Math.Ceiling(SalesSubtotal * al.SubjectPercent / 100.0D)
                Case CalculateSubjectType.None
            End Select
        Next
        AdvanceAllowances = OriginAllowances.Where(Function(a) a.IsTax = False)
        SalesAllowances = OriginAllowances.Where(Function(a) a.IsTax = True)
    End Sub


    ''' <summary>
    ''' Stored bills keep the prices saved with them, so unlike SetAllowances nothing is repriced
    ''' here.
    ''' </summary>
    Public Sub SetAllowancesHistory(ByVal db As MySqlFacade)
        ' This reads as (db Is Nothing) = False, so the whole body runs only when a connection is
        ' supplied.
        If db Is Nothing = False Then
            If OriginAllowances Is Nothing Then
                OriginAllowances = BillAllowances.GetHistories(db, BillId)
            End If
            AdvanceAllowances = OriginAllowances.Where(Function(a) a.IsTax = False)
            SalesAllowances = OriginAllowances.Where(Function(a) a.IsTax = True)
        End If
    End Sub
    ''' <summary>
    ''' Caller-supplied counterpart of the history loader. As with the other loaders, the argument
    ''' is used only when OriginAllowances is still Nothing.
    ''' </summary>
    Public Sub SetAllowancesHistory(ByVal allowances As IEnumerable(Of BillAllowance))
        If OriginAllowances Is Nothing Then
            OriginAllowances = allowances
        End If
        AdvanceAllowances = OriginAllowances.Where(Function(a) a.IsTax = False)
        SalesAllowances = OriginAllowances.Where(Function(a) a.IsTax = True)
    End Sub

#Region "プロパティ"

#Region "属性"

    ' NOTE [MIVETIA2-565] 口座グループ 2014/07/15
    Public Property AccountGroup As String _
        Implements IDriverBill.AccountGroup
        Get
            Return _AccountGroup
        End Get
        Set(ByVal value As String)
            ' Object.Equals tells Nothing apart from an empty string. Changing between them
            ' therefore counts as a change and raises a notification.
            If Object.Equals(_AccountGroup, value) Then
                Return
            End If
            _AccountGroup = value
            Me.RaisePropertyChanged("AccountGroup")
        End Set
    End Property

    ''' <summary>
    ''' 下払請求ID
    ''' </summary>
    Public Property BillId As Integer _
        Implements IDriverBill.BillId
        Get
            Return _bill_Id
        End Get
        Set(ByVal value As Integer)
            ' BillId, DriverCode, DriverId, DriverName, BeginDate, EndDate and SubmitDate update
            ' silently, without PropertyChanged, so bound views do not refresh when they change.
            If _bill_Id = value Then
                Return
            End If
            _bill_Id = value
        End Set
    End Property

    ''' <summary>
    ''' 下払いコード
    ''' </summary>
    Public Property DriverCode As String
        Get
            Return _DriverCode
        End Get
        Set(ByVal value As String)
            ' Visual Basic string = treats Nothing and "" as equal, so assigning "" while the
            ' field is Nothing returns early and leaves it Nothing.
            If _DriverCode = value Then
                Return
            End If
            _DriverCode = value
        End Set
    End Property


    Public Property DriverId As Integer _
        Implements IDriverBill.DriverId
        Get
            Return _driverId
        End Get
        Set(ByVal value As Integer)
            If _driverId = value Then
                Return
            End If
            _driverId = value
        End Set
    End Property

    ''' <summary>
    ''' 下払い名
    ''' </summary>
    Public Property DriverName As String
        Get
            Return _DriverName
        End Get
        Set(ByVal value As String)
            If _DriverName = value Then
                Return
            End If
            _DriverName = value
        End Set
    End Property

    ''' <summary>
    ''' 下払区分
    ''' </summary>
    Public Property DriverType As DriverType _
        Implements IDriverBill.DriverType
        Get
            Return _DriverType
        End Get
        Set(ByVal value As DriverType)
            ' There is no equality check and no notification. Changing the type does not
            ' recalculate anything; it affects only later GetSummaries output.
            _DriverType = value
        End Set
    End Property


    ''' <summary>
    ''' 表示した請求データの開始日
    ''' </summary>
    Public Property BeginDate As Date _
        Implements IDriverBill.BeginDate
        Get
            Return _beginDate
        End Get
        Set(ByVal value As Date)
            If _beginDate = value Then
                Return
            End If
            _beginDate = value
        End Set
    End Property

    ''' <summary>
    ''' 表示した請求データの終了日
    ''' </summary>
    Public Property EndDate As Date _
        Implements IDriverBill.EndDate
        Get
            Return _endDate
        End Get
        Set(ByVal value As Date)
            If _endDate = value Then
                Return
            End If
            _endDate = value
        End Set
    End Property


    ''' <summary>
    ''' グループID  2014/02/28
    ''' </summary>
    Public Property GroupId As Integer _
        Implements IDriverBill.GroupId
        Get
            Return _GroupId
        End Get
        Set(ByVal value As Integer)
            If _GroupId = value Then
                Return
            End If
            _GroupId = value
            ' GroupId, IsChecked, IsHistory, IsTaxInclude, IsIssued, IsPaid and PayMemo raise
            ' PropertyChanged on change but do not call Calculate.
            Me.RaisePropertyChanged("GroupId")
        End Set
    End Property

    ''' <summary>
    ''' チェック状態
    ''' </summary>
    Public Property IsChecked As Boolean _
        Implements IDriverBill.IsChecked
        Get
            Return _IsChecked
        End Get
        Set(ByVal value As Boolean)
            If _IsChecked = value Then
                Return
            End If
            _IsChecked = value
            Me.RaisePropertyChanged("IsChecked")
        End Set
    End Property

    ''' <summary>
    ''' 履歴データか
    ''' </summary>
    Public Property IsHistory As Boolean _
        Implements IDriverBill.IsHistory
        Get
            Return _IsHistory
        End Get
        Set(ByVal value As Boolean)
            If _IsHistory = value Then
                Return
            End If
            _IsHistory = value
            Me.RaisePropertyChanged("IsHistory")
        End Set
    End Property

    ''' <summary>
    ''' 消費税を含める
    ''' </summary>
    Public Property IsTaxInclude As Boolean _
        Implements IDriverBill.IsTaxInclude
        Get
            Return _IsTaxInclude
        End Get
        Set(ByVal value As Boolean)
            If _IsTaxInclude = value Then
                Return
            End If
            _IsTaxInclude = value
            Me.RaisePropertyChanged("IsTaxInclude")
        End Set
    End Property

    ''' <summary>
    ''' 発行済み
    ''' </summary>
    Public Property IsIssued As Boolean _
        Implements IDriverBill.IsIssued
        Get
            Return _IsIssued
        End Get
        Set(ByVal value As Boolean)
            If _IsIssued = value Then
                Return
            End If
            _IsIssued = value
            Me.RaisePropertyChanged("IsIssued")
        End Set
    End Property


    ''' <summary>
    ''' 支払済み
    ''' </summary>
    Public Property IsPaid As Boolean _
        Implements IDriverBill.IsPaid
        Get
            Return _IsPaid
        End Get
        Set(ByVal value As Boolean)
            If _IsPaid = value Then
                Return
            End If
            _IsPaid = value
            Me.RaisePropertyChanged("IsPaid")
        End Set
    End Property


    ''' <summary>
    ''' 備考
    ''' </summary>
    Public Property Memo As String _
        Implements IDriverBill.Memo
        Get
            Return _memo
        End Get
        Set(ByVal value As String)
            ' Assigned without a check or notification. The loaders and ClearCharge write _memo
            ' directly as well.
            _memo = value
        End Set
    End Property

    ''' <summary>
    ''' 支払メモ
    ''' </summary>
    Public Property PayMemo As String
        Get
            Return _PayMemo
        End Get
        Set(ByVal value As String)
            If Object.Equals(_PayMemo, value) Then
                Return
            End If
            _PayMemo = value
            Me.RaisePropertyChanged("PayMemo")
        End Set
    End Property

    ''' <summary>
    ''' 登録日
    ''' </summary>
    Public Property SubmitDate As Date _
        Implements IDriverBill.SubmitDate
        Get
            Return _submitDate
        End Get
        Set(ByVal value As Date)
            If _submitDate = value Then
                Return
            End If
            _submitDate = value
        End Set
    End Property


    Public Property AgreedDiscount As Decimal _
        Implements IDriverBill.AgreedDiscount
        Get
            Return _AgreedDiscount
        End Get
        Set(ByVal value As Decimal)
            ' Unlike AgreedPercent, changing AgreedDiscount does not call Calculate; it only
            ' raises PropertyChanged.
            If _AgreedDiscount = value Then
                Return
            End If
            _AgreedDiscount = value
            Me.RaisePropertyChanged("AgreedDiscount")
        End Set
    End Property


    Public Property AgreedPercent As Decimal _
        Implements IDriverBill.AgreedPercent
        Get
            Return _AgreedPercent
        End Get
        Set(ByVal value As Decimal)
            If _AgreedPercent = value Then
                Return
            End If
            _AgreedPercent = value
            ' Calculate runs before PropertyChanged is raised, so handlers of the notification
            ' already see the recalculated figures. The other amount setters that call Calculate
            ' follow the same order.
            Call Calculate()
            Me.RaisePropertyChanged("AgreedPercent")
        End Set
    End Property


    ''' <summary>
    ''' Read-only; the value comes only from the agreed_value column through the SetCharges loaders.
    ''' </summary>
    Public ReadOnly Property AgreedTotal As Decimal _
        Implements IDriverBill.AgreedTotal
        Get
            Return _agreedTotal
        End Get
    End Property

    Public Property Allowance1 As Decimal _
        Implements IDriverBill.Allowance1
        Get
            Return _allowance1
        End Get
        Set(ByVal value As Decimal)
            If _allowance1 = value Then
                Return
            End If
            _allowance1 = value
            Call Calculate()
            Me.RaisePropertyChanged("Allowance1")
        End Set
    End Property


    Public Property Allowance2 As Decimal _
        Implements IDriverBill.Allowance2
        Get
            Return _allowance2
        End Get
        Set(ByVal value As Decimal)
            If _allowance2 = value Then
                Return
            End If
            _allowance2 = value
            Call Calculate()
            Me.RaisePropertyChanged("Allowance2")
        End Set
    End Property


    Public Property ContractBase As Decimal _
        Implements IDriverBill.ContractBase
        Get
            Return _ContractBase
        End Get
        Set(ByVal value As Decimal)
            If _ContractBase = value Then
                Return
            End If
            _ContractBase = value
            Call Calculate()
            Me.RaisePropertyChanged("ContractBase")
        End Set
    End Property


    Public Property ContractSubtotal As Decimal _
        Implements IDriverBill.ContractSubtotal
        Get
            ' ClearCharge zeroes this value and no loader reads it from the row, yet SetAllowances
            ' prices ContractSubtotal-based items from it. Its value at the time SetAllowances is
            ' called decides those prices.
            Return _ContractSubTotal
        End Get
        Set(ByVal value As Decimal)
            If _ContractSubTotal = value Then
                Return
            End If
            _ContractSubTotal = value
            Me.RaisePropertyChanged("ContractSubtotal")
        End Set
    End Property

    Public Property DriverSales As Decimal
        Get
            Return _DriverSales
        End Get
        Set(ByVal value As Decimal)
            If _DriverSales = value Then
                Return
            End If
            _DriverSales = value
            Me.RaisePropertyChanged("DriverSales")
        End Set
    End Property


    ''' <summary>
    ''' Extra charges can only be set by loading a row; there is no setter to change them
    ''' afterwards.
    ''' </summary>
    Public ReadOnly Property Extra1 As Decimal _
        Implements IDriverBill.Extra1
        Get
            Return _extra1
        End Get
    End Property


    Public ReadOnly Property Extra2 As Decimal _
        Implements IDriverBill.Extra2
        Get
            Return _extra2
        End Get
    End Property


    Public ReadOnly Property Extra3 As Decimal _
        Implements IDriverBill.Extra3
        Get
            Return _extra3
        End Get
    End Property


    Public ReadOnly Property Extra4 As Decimal _
        Implements IDriverBill.Extra4
        Get
            Return _extra4
        End Get
    End Property

    Public ReadOnly Property SalesSubtotal As Decimal _
        Implements IDriverBill.SalesSubtotal
        Get
            Return _salesSubTotal
        End Get
    End Property


    Public Property Deduction As Decimal _
        Implements IDriverBill.Deduction
        Get
            Return _deduction
        End Get
        Set(ByVal value As Decimal)
            If _deduction = value Then
                Return
            End If
            _deduction = value
            Call Calculate()
            Me.RaisePropertyChanged("Deduction")
        End Set
    End Property


    Public Property Discount1 As Decimal _
        Implements IDriverBill.Discount1
        Get
            Return _discount1
        End Get
        Set(ByVal value As Decimal)
            If _discount1 = value Then
                Return
            End If
            _discount1 = value
            Call Calculate()
            Me.RaisePropertyChanged("Discount1")
        End Set
    End Property


    Public Property Discount2 As Decimal _
        Implements IDriverBill.Discount2
        Get
            Return _discount2
        End Get
        Set(ByVal value As Decimal)
            If _discount2 = value Then
                Return
            End If
            _discount2 = value
            Call Calculate()
            Me.RaisePropertyChanged("Discount2")
        End Set
    End Property


    Public Property Discount3 As Decimal _
        Implements IDriverBill.Discount3
        Get
            Return _discount3
        End Get
        Set(ByVal value As Decimal)
            If _discount3 = value Then
                Return
            End If
            _discount3 = value
            Call Calculate()
            Me.RaisePropertyChanged("Discount3")
        End Set
    End Property


    Public Property Discount4 As Decimal _
        Implements IDriverBill.Discount4
        Get
            Return _discount4
        End Get
        Set(ByVal value As Decimal)
            If _discount4 = value Then
                Return
            End If
            _discount4 = value
            Call Calculate()
            Me.RaisePropertyChanged("Discount4")
        End Set
    End Property


    ''' <summary>
    ''' The allowance list setters assign without a check or notification. The loaders normally
    ''' assign them as Where filters over OriginAllowances.
    ''' </summary>
    Public Property AdvanceAllowances As IEnumerable(Of BillAllowance) _
        Implements IDriverBill.AdvanceAllowances
        Get
            Return _AdvanceAllowances
        End Get
        Set(ByVal value As IEnumerable(Of BillAllowance))
            _AdvanceAllowances = value
        End Set
    End Property


    Public Property AdvanceAllowanceTotal As Decimal _
        Implements IDriverBill.AdvanceAllowanceTotal
        Get
            Return _AdvanceAllowanceTotal
        End Get
        Set(ByVal value As Decimal)
            If _AdvanceAllowanceTotal = value Then
                Return
            End If
            _AdvanceAllowanceTotal = value
            Me.RaisePropertyChanged("AdvanceAllowanceTotal")
        End Set
    End Property


    Public Property OriginAllowances As IEnumerable(Of BillAllowance) _
        Implements IDriverBill.OriginAllowances
        Get
            Return _OriginAllowances
        End Get
        Set(ByVal value As IEnumerable(Of BillAllowance))
            ' Object.Equals here checks the same instance, so reassigning the sequence already
            ' held changes nothing.
            If Object.Equals(_OriginAllowances, value) Then
                Return
            End If
            _OriginAllowances = value
        End Set
    End Property

    Public Property SalesAllowances As IEnumerable(Of BillAllowance) _
        Implements IDriverBill.SalesAllowances
        Get
            Return _SalesAllowances
        End Get
        Set(ByVal value As IEnumerable(Of BillAllowance))
            _SalesAllowances = value
        End Set
    End Property

    Public Property SalesAllowanceTotal As Decimal _
        Implements IDriverBill.SalesAllowanceTotal
        Get
            Return _SalesAllowanceTotal
        End Get
        Set(ByVal value As Decimal)
            If _SalesAllowanceTotal = value Then
                Return
            End If
            _SalesAllowanceTotal = value
            Me.RaisePropertyChanged("SalesAllowanceTotal")
        End Set
    End Property


    Public Property Adjustment As Decimal _
        Implements IDriverBill.Adjustment
        Get
            Return _adjustment
        End Get
        Set(ByVal value As Decimal)
            If _adjustment = value Then
                Return
            End If
            _adjustment = value
            Call Calculate()
            Me.RaisePropertyChanged("Adjustment")
        End Set
    End Property


    ''' <summary>
    ''' 立替合計
    ''' </summary>
    Public Property Advance As Decimal _
        Implements IDriverBill.Advance
        Get
            Return _advance
        End Get
        Set(ByVal value As Decimal)
            If _advance = value Then
                Return
            End If
            ' Like the other amounts, setting the advance calls Calculate so the totals derived
            ' from it stay in step.
            _advance = value
            Call Calculate()
            Me.RaisePropertyChanged("Advance")
        End Set
    End Property

    ''' <summary>
    ''' 立替小計
    ''' </summary>
    Public ReadOnly Property AdvanceSubtotal As Decimal _
        Implements IDriverBill.AdvanceSubtotal
        Get
            Return _advancesubTotal
        End Get
    End Property


    ''' <summary>
    ''' 下払請求明細用テーブル
    ''' </summary>
    Public ReadOnly Property DriverBillTable As DataTable
        Get
            Return _driverBillTable
        End Get
    End Property

    ''' <summary>
    ''' ExtraSubtotal, SalesTax, SubTotal and Total raise PropertyChanged but do not call Calculate
    ''' when set.
    ''' </summary>
    Public Property ExtraSubtotal As Decimal _
        Implements IDriverBill.ExtraSubtotal
        Get
            Return _ExtraSubtotal
        End Get
        Set(ByVal value As Decimal)
            If _ExtraSubtotal = value Then
                Return
            End If
            _ExtraSubtotal = value
            Me.RaisePropertyChanged("ExtraSubtotal")
        End Set
    End Property


    Public Property SalesTax As Decimal _
        Implements IDriverBill.SalesTax
        Get
            Return _SalesTax
        End Get
        Set(ByVal value As Decimal)
            If _SalesTax = value Then
                Return
            End If
            _SalesTax = value
            Me.RaisePropertyChanged("SalesTax")
        End Set
    End Property


    Public Property SubTotal As Decimal _
        Implements IDriverBill.SubTotal
        Get
            Return _SubTotal
        End Get
        Set(ByVal value As Decimal)
            If _SubTotal = value Then
                Return
            End If
            _SubTotal = value
            Me.RaisePropertyChanged("SubTotal")
        End Set
    End Property


    Public Property TaxRate As Decimal _
        Implements IDriverBill.TaxRate
        Get
            Return _TaxRate
        End Get
        Set(ByVal value As Decimal)
            If _TaxRate = value Then
                Return
            End If
            _TaxRate = value
        End Set
    End Property

    ''' <summary>
    ''' GetSummaries shows this value as the final line under a label chosen by driver type.
    ''' </summary>
    Public Property Total As Decimal _
        Implements IDriverBill.Total
        Get
            Return _Total
        End Get
        Set(ByVal value As Decimal)
            If _Total = value Then
                Return
            End If
            _Total = value
            Me.RaisePropertyChanged("Total")
        End Set
    End Property


#End Region

#Region "DBから取り出すプロパティ"

#Region "個別プロパティ"

    ''' <summary>
    ''' A string, not a Decimal. GetSummaries shows it in place of SalesTax when IsTaxInclude is
    ''' set, paired with TaxLabel.
    ''' </summary>
    Public Property TaxIncludeValue As String
        Get
            Return _TaxIncludeValue
        End Get
        Set(ByVal value As String)
            If Object.Equals(_TaxIncludeValue, value) Then
                Return
            End If
            _TaxIncludeValue = value
            Me.RaisePropertyChanged("TaxIncludeValue")
        End Set
    End Property


    Public Property TaxLabel As String
        Get
            Return _TaxLabel
        End Get
        Set(ByVal value As String)
            If Object.Equals(_TaxLabel, value) Then
                Return
            End If
            _TaxLabel = value
            Me.RaisePropertyChanged("TaxLabel")
        End Set
    End Property

#End Region


#End Region


#End Region

#Region "プライベートメンバー"


#Region "属性"

    ''' <summary>
    ''' Descriptive fields set through the properties above; none of them is zeroed by ClearCharge.
    ''' </summary>
    Private _AccountGroup As String
    Private _bill_Id As Integer
    Private _DriverCode As String
    Private _driverId As Integer
    Private _DriverName As String
    Private _DriverType As DriverType
    Private _beginDate As Date
    Private _endDate As Date
    Private _GroupId As Integer
    Private _IsChecked As Boolean
    Private _IsHistory As Boolean
    Private _IsTaxInclude As Boolean
    Private _IsIssued As Boolean
    Private _IsPaid As Boolean
    ''' <summary>
    ''' Initialised to empty so Memo is non-null even before any load.
    ''' </summary>
    Private _memo As String = ""

    Private _PayMemo As String = ""
    Private _submitDate As Date

#End Region

#Region "DBから取り出すもの"

    ''' <summary>
    ''' Amounts read from the bill row by the loaders. AgreedDiscount is held negative, and
    ''' AgreedPercent survives ClearCharge.
    ''' </summary>
    Private _AgreedDiscount As Decimal
    Private _AgreedPercent As Decimal
    Private _agreedTotal As Decimal
    Private _allowance1 As Decimal
    Private _allowance2 As Decimal
    Private _ContractBase As Decimal
    Private _ContractSubTotal As Decimal
    Private _DriverSales As Decimal
    Private _extra1 As Decimal
    Private _extra2 As Decimal
    Private _extra3 As Decimal
    Private _extra4 As Decimal
    Private _salesSubTotal As Decimal

#End Region

#Region "DBから取り出した後計算するもの"

    ''' <summary>
    ''' Nothing here is 0. The deduction comes from GetDeduction, from the caller, or from the
    ''' stored row, depending on which loader ran.
    ''' </summary>
    Private _deduction As Decimal = Nothing
    Private _discount1 As Decimal
    Private _discount2 As Decimal
    Private _discount3 As Decimal
    Private _discount4 As Decimal

#End Region

#Region "その他"

    ''' <summary>
    ''' OriginAllowances holds the items once loaded; the advance and sales lists are filters over
    ''' it, split by IsTax.
    ''' </summary>
    Private _AdvanceAllowances As IEnumerable(Of BillAllowance)
    Private _AdvanceAllowanceTotal As Decimal
    Private _OriginAllowances As IEnumerable(Of BillAllowance)
    Private _SalesAllowances As IEnumerable(Of BillAllowance)
    Private _SalesAllowanceTotal As Decimal

    Private _adjustment As Decimal
    Private _advance As Decimal
    Private _advancesubTotal As Decimal
    ''' <summary>
    ''' Stays Nothing until SetDetailTable or SetHistoryDetailTable succeeds.
    ''' </summary>
    Private _driverBillTable As DataTable
    Private _ExtraSubtotal As Decimal
    Private _SalesTax As Decimal
    Private _SubTotal As Decimal
    Private _TaxIncludeValue As String
    Private _TaxLabel As String
    Private _TaxRate As Decimal
    Private _Total As Decimal

#End Region


#End Region

End Class
