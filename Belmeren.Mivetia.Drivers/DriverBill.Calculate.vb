Imports Belmeren.dss.Forms2
Imports Belmeren.dss.Business

' The bill's totals, which DriverBill.vb's setters and loads call and no file of the part held.
Partial Public NotInheritable Class DriverBill

    ''' <summary>
    ''' 請負金額・諸掛・手当から課税額小計、消費税、請求(支払)金額を計算する。税率は締日の税率。
    ''' 締日が設定されていなければ何もしない。
    ''' </summary>
    Public Sub Calculate()
        ' An end date before 2000, such as the Date default, means no closing date is set, so
        ' nothing is calculated and no tax rate is looked up.
        If _endDate.Year < 2000 Then Return
        ' Passing Nothing makes the overload below call SetAllowances without arguments.
        Calculate(Tax.Create(_endDate).Rate, Nothing)
    End Sub

    ''' <summary>
    ''' 税率と手当を与えて計算する (手当は OriginAllowances がまだないときだけ使われる)。
    ''' </summary>
    Public Sub Calculate(ByVal rate As Decimal, ByVal allowances As IEnumerable(Of BillAllowance))
        ' This overload is public, so it checks the closing date again.
        If _endDate.Year < 2000 Then Return

        ' 請負金額の割引 (負の値で持つ)
        AgreedDiscount = Math.Ceiling(_agreedTotal * _AgreedPercent / 100D) * -1
        ' The discount is rounded up and then negated. For example, 10,001 at 5% is 500.05, which
        ' becomes 501 and then -501.
        ContractSubtotal = _ContractBase + _agreedTotal + _AgreedDiscount

        ' 諸掛
        ExtraSubtotal = _extra1 + _extra2 + _extra3 + _extra4 + _allowance1 + _allowance2

        ' 手当 (請負小計・売上小計への乗率で計算): 課税のものは課税額に、非課税のものは税の後に
        If allowances Is Nothing Then
            ' The allowances must be set here, because the two sums below read SalesAllowances and
            ' AdvanceAllowances.
            SetAllowances()
        Else
            SetAllowances(allowances)
        End If
        SalesAllowanceTotal = SalesAllowances.Sum(Function(a) a.Price)
        AdvanceAllowanceTotal = AdvanceAllowances.Sum(Function(a) a.Price)
        ' Only sales allowances count toward the taxable extras; advance allowances are added in
        ' Total after tax.
        ExtraSubtotal += SalesAllowanceTotal

        ' 課税対象
        SubTotal = ContractSubtotal + ExtraSubtotal

        ' 消費税: 内税の請求・システムが内税のときは加えない
        _TaxRate = rate
        If _IsTaxInclude OrElse SystemInfo.TaxType = TaxType.Inside Then
            SalesTax = 0
            TaxLabel = String.Format("内消費税({0:0}％)", rate)
            TaxIncludeValue = String.Format("({0:#,##0})", Tax.Create(_endDate, SubTotal).Inclusive)
        Else
            SalesTax = Tax.Calculate(SubTotal, rate)
            TaxLabel = String.Format("消費税({0:0}％)", rate)
            TaxIncludeValue = ""
        End If

        ' 値引・出精値引は正の値で持ち、差し引く
        Dim deductionTotal As Decimal = _discount1 + _discount2 + _discount3 + _discount4 + _deduction
        ' For example, subtotal 100,000, tax 10,000, advance 3,000, adjustment 0, advance
        ' allowances 2,000 and deductions 5,000 give 110,000.
        Total = SubTotal + SalesTax + _advance + _adjustment + AdvanceAllowanceTotal - deductionTotal
    End Sub

End Class
