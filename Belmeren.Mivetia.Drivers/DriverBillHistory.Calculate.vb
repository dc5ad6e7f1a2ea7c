Imports Belmeren.dss.Forms2

' The totals of a submitted bill, which DriverBillHistory.vb's loads call and no file of the part held.
Partial Public NotInheritable Class DriverBillHistory

    ''' <summary>
    ''' 保存された金額から課税額小計、消費税、請求(支払)金額を計算する。税率は締日の税率。
    ''' 締日が設定されていなければ何もしない。
    ''' </summary>
    Public Sub Calculate()
        ' As in DriverBill, an end date before 2000 counts as not set.
        If _endDate.Year < 2000 Then Return
        Calculate(Tax.Create(_endDate).Rate)
    End Sub

    ''' <summary>
    ''' 税率を与えて計算する。割引額・手当は保存されたまま (再計算しない)。
    ''' </summary>
    Public Sub Calculate(ByVal rate As Decimal)
        ' Unlike DriverBill, the agreed discount is not recomputed here; the stored negative
        ' _AgreedDiscount is used as is.
        If _endDate.Year < 2000 Then Return

        ' 割引額は負の値で持つ
        ContractSubtotal = _ContractBase + _agreedTotal + _AgreedDiscount
        ExtraSubtotal = _extra1 + _extra2 + _extra3 + _extra4 + _allowance1 + _allowance2
        ' A missing allowance list counts as 0, so a bill without loaded allowances still totals.
        SalesAllowanceTotal = If(SalesAllowances Is Nothing, 0D, SalesAllowances.Sum(Function(a) a.Price))
        AdvanceAllowanceTotal = If(AdvanceAllowances Is Nothing, 0D, AdvanceAllowances.Sum(Function(a) a.Price))
        ' Sales allowances join the taxable subtotal, while advance allowances are only added to
        ' Total.
        ExtraSubtotal += SalesAllowanceTotal
        SubTotal = ContractSubtotal + ExtraSubtotal

        TaxRate = rate
        If _IsTaxInclude OrElse SystemInfo.TaxType = TaxType.Inside Then
            SalesTax = 0
            ' With a rate of 8, the label reads "内消費税(8％)".
            TaxLabel = String.Format("内消費税({0:0}％)", rate)
            TaxIncludeValue = String.Format("({0:#,##0})", Tax.Create(_endDate, SubTotal).Inclusive)
        Else
            SalesTax = Tax.Calculate(SubTotal, rate)
            TaxLabel = String.Format("消費税({0:0}％)", rate)
            TaxIncludeValue = ""
        End If

        ' The deductions are kept positive in DiscountTotal and subtracted once. For example,
        ' discounts 1,000 and 500 plus a deduction of 200 remove 1,700.
        DiscountTotal = _discount1 + _discount2 + _discount3 + _discount4 + _deduction
        Total = SubTotal + SalesTax + _advance + _adjustment + AdvanceAllowanceTotal - DiscountTotal
    End Sub

End Class
