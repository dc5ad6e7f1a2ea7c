Imports Belmeren.Tools.Utilities
Imports GrapeCity.Win.MultiRow

''' <summary>
''' 請求書検索 (BillSearchForm) から開くときの納品書兼請求書: 一覧で選んだ請求先 (Account) と請求処理の期間・請求日
''' (Submitter) を受け取り、検索なしでその請求の明細を読み込みます (SetData)。
''' </summary>
Partial Public NotInheritable Class WithBillSettingViewModel

    ''' <summary>発行済みの請求 (請求履歴) の明細か。False は期間の伝票から作る新しい請求です。</summary>
    Public Property IsHistory As Boolean

    ''' <summary>請求処理の条件 (期間・請求日)。</summary>
    Public Property Submitter As BillSubmitter

    ''' <summary>請求先を選んだ一覧。Account がないときは、その選ばれている行の請求先 (kokyaku_id) の明細を読みます。</summary>
    Public Property MultiRow As GcMultiRow

    ''' <summary>
    ''' 請求先 (Account、なければ MultiRow の選ばれている行の請求先) の、BeginDate から EndDate までの明細と合計を読み込み、
    ''' 請求日は Submitter の請求日 (なければ IssueDate) にします。
    ''' </summary>
    Public Sub SetData()
        ' When no Account has been given, the customer is read from the kokyaku_id cell of the
        ' list's current row.
        If Account Is Nothing AndAlso MultiRow IsNot Nothing AndAlso MultiRow.CurrentRow IsNot Nothing Then
            Account = Global.Belmeren.dss.Business.Customer.Create(CInt(MultiRow.CurrentRow.Cells("kokyaku_id").Value))
        End If
        ' A fresh statement on every call means totals from an earlier call never carry over, even
        ' when no account is found.
        _statement = New BillStatement With {.IsHistory = IsHistory}
        If Account Is Nothing OrElse Account.Id = 0 Then
            Details = Nothing
        Else
            AccountCode = Account.Code
            Dim billCustomer As New BillCustomer With {.AccountCode = Account.Code}
            ' The Submitter's date replaces IssueDate only when it has a value. Otherwise
            ' IssueDate keeps its current value, which is today by default.
            If Submitter IsNot Nothing AndAlso Submitter.SubmitDate.HasValue Then
                IssueDate = Submitter.SubmitDate.Value
            End If
            _statement.AccountCode = Account.Code
            _statement.BeginDate = BeginDate.Date
            _statement.EndDate = DateTimeExtension.DateEnd(EndDate)
            _statement.SubmitDate = IssueDate
            _statement.PaymentDate = BillingCommon.GetPaymentDate(EndDate, billCustomer.ClosingDay, billCustomer.PaymentSite, billCustomer.PaymentDay)
            _statement.SetOrderData(Nothing, False)
            Details = _statement.DetailTable
        End If
        ' These properties have no setters and read _statement or Account, so they are notified
        ' here once the new statement is in place.
        For Each name In {"BillCode", "FullAddress", "PaymentDate", "PriceAdvance", "PriceSales", "PriceTax", "PriceTotal", "FooterPriceTypes", "FooterPrices"}
            RaisePropertyChanged(name)
        Next
    End Sub

End Class
