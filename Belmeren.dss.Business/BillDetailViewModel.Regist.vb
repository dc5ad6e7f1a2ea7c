' BillDetailViewModel's registration, which its RegistCommand names: the bill is registered as the bill search's detail form registers it.
Imports Belmeren.Database
Imports Belmeren.Tools.Utilities

Partial Public Class BillDetailViewModel

    ''' <summary>
    ''' 表示している請求先と請求期間の請求を、出精値引と発行日を付けて登録します。
    ''' 登録できたら、もう一度は登録できません。
    ''' </summary>
    Private Sub Regist()
        ' Without a bill or its customer there are no account code, closing day or payment terms
        ' to build the statement from, so nothing is registered.
        If Bill Is Nothing OrElse Bill.Customer Is Nothing Then
            Return
        End If
        ' The period starts at midnight of BeginDate, and its end comes from DateEnd rather than
        ' from a plain date.
        Dim statement As New BillStatement With {
            .AccountCode = Bill.Customer.AccountCode,
            .BeginDate = BeginDate.Date,
            .EndDate = DateTimeExtension.DateEnd(EndDate),
            .SubmitDate = SubmitDate,
            .BestDiscount = DiscountPrice,
            .DiscountRate = DiscountRate}
        ' The payment date is worked from the statement's EndDate set just above, so this line
        ' must stay after the initializer.
        statement.PaymentDate = BillingCommon.GetPaymentDate(statement.EndDate, Bill.Customer.ClosingDay, Bill.Customer.PaymentSite, Bill.Customer.PaymentDay)
        statement.SetOrderData(Nothing, False)

        Dim registrar As New BillRegister(statement, New BillSubmitter())
        ' CanRegist and the command change only when Regist reports success. A failed registration
        ' leaves the command available for another try.
        If registrar.Regist(OperatorInfo.OperatorId) Then
            CanRegist = False
            ' Raising this lets anything bound to RegistCommand re-read whether it can run, now
            ' that CanRegist is False.
            RegistCommand.RaiseCanExecuteChanged()
        End If
    End Sub

End Class
