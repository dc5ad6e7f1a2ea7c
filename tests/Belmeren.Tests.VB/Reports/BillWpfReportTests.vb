Imports Belmeren.dss.Business
Imports Xunit

''' <summary>
''' The bill of the bill detail window: the window's figures handed over in a report supporter,
''' printed over the slip's bill lines.
''' </summary>
<Collection("Database")>
Public Class BillWpfReportTests
    Implements IDisposable

    ''' <summary>
    ''' Restore pairs with the Prepare call that opens each test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ReportData.Restore()
    End Sub

    <Fact>
    Public Sub TheDetailWindowsBillPrintsItsFiguresAndTheTotalsAfterTheLastLine()
        ReportData.Prepare()
        ReportData.AddCustomer("RPT001", "ベルメ商事", "1000005")
        ' AddSlip's result is turned into the orders the report prints as its lines.
        Dim orders = BillOrders.Create(ReportData.AddSlip("RPT-1001", "RPT001", #5/10/2024#, 10000D))
        Dim customer As New BillCustomer With {.AccountCode = "RPT001"}
        ' As the window's print command fills it.
        Dim supporter As New BillReportSupporter With {
            .AccountCode = customer.AccountCode, .AccountId = customer.AccountId,
            .BeginDate = #5/1/2024#, .EndDate = #5/31/2024#, .SubmitDate = #6/1/2024#, .IsHistory = False,
            .CarryOver = 2000D, .Sales = orders.Sum(Function(order) order.Sales), .Total = orders.Sum(Function(order) order.Total),
            .PreviousBalance = 5000D, .PreviousReceipt = 3000D, .PresentCharge = 11000D, .PresentBalance = 13000D,
            .FooterTypes = "【売 上 合 計】", .FooterPrices = ReportData.Money(10000D),
            .PayPlanDate = BillingCommon.GetPaymentDate(#5/31/2024#, customer.ClosingDay, customer.PaymentSite, customer.PaymentDay)}

        ' The supporter carries the figures the searched statement gives the plain bill: 5,000
        ' billed before, 3,000 paid, 2,000 carried, 11,000 charged and 13,000 in all.
        Using report As New BillWpfReport(False, ReportData.AddBiller("RPT本社"), customer, supporter)
            ' DataSource is set before Run; the lines come from it and the figures from the
            ' supporter.
            report.DataSource = orders
            report.Run()

            Dim page = ReportData.Texts(report, 1)
            ' The six figures read as on the searched bill, though none came from a search here.
            Assert.Equal({11000D, 5000D, 3000D, 0D, 2000D, 13000D}.Select(AddressOf ReportData.Money), page.SkipWhile(Function(t) t <> "今回残高").Skip(1).Take(6))
            Assert.Contains(page, Function(text) text.StartsWith("RPT-1001"))
            Assert.Single(page.Where(Function(text) text = "【売 上 合 計】"))
            ' The footer given in FooterTypes prints once, after the slip's line.
            Assert.True(page.IndexOf("【売 上 合 計】") > page.FindIndex(Function(text) text.StartsWith("RPT-1001")))
        End Using
    End Sub

    <Fact>
    Public Sub TheDetailWindowsCombinedBillPrintsNoBarcodeForAZipCodeWrittenWithAHyphen()
        ReportData.Prepare()
        ReportData.AddCustomer("RPT001", "ベルメ商事", "100-0005")
        ' Same slip as above, but the customer's zip code is written with a hyphen.
        Dim orders = BillOrders.Create(ReportData.AddSlip("RPT-1001", "RPT001", #5/10/2024#, 10000D))
        Dim customer As New BillCustomer With {.AccountCode = "RPT001"}
        ' Only the period and this slip's figures are filled in; the previous balance and payment
        ' are left at their defaults.
        Dim supporter As New BillReportSupporter With {
            .AccountCode = customer.AccountCode, .AccountId = customer.AccountId,
            .BeginDate = #5/1/2024#, .EndDate = #5/31/2024#, .SubmitDate = #6/1/2024#, .IsHistory = False,
            .Sales = 10000D, .Total = 11000D, .PresentCharge = 11000D, .PresentBalance = 11000D}

        Using report As New BillAllDeliverWpfReport(False, ReportData.AddBiller("RPT本社"), customer, supporter)
            report.DataSource = orders
            report.Run()

            Dim page = ReportData.Texts(report, 1)
            Assert.Contains("お客様コード No. RPT001", page)
            ' The barcode's placeholder, which stands until a seven-digit zip code replaces it.
            Assert.DoesNotContain("0000000", page)
        End Using
    End Sub

    <Fact>
    Public Sub ACustomerWithoutAZipCodeGetsNoBarcode()
        ReportData.Prepare()
        ' A customer with no zip code.
        ReportData.AddCustomer("RPT001", "ベルメ商事", "")
        Dim orders = BillOrders.Create(ReportData.AddSlip("RPT-1001", "RPT001", #5/10/2024#, 10000D))
        Dim customer As New BillCustomer With {.AccountCode = "RPT001"}
        ' The supporter holds the period alone, with no figures.
        Dim supporter As New BillReportSupporter With {
            .AccountCode = customer.AccountCode, .AccountId = customer.AccountId,
            .BeginDate = #5/1/2024#, .EndDate = #5/31/2024#, .SubmitDate = #6/1/2024#, .IsHistory = False}

        Using report As New BillWpfReport(False, ReportData.AddBiller("RPT本社"), customer, supporter)
            report.DataSource = orders
            report.Run()

            ' The barcode's placeholder text is not printed on the first page.
            Assert.DoesNotContain("0000000", ReportData.Texts(report, 1))
        End Using
    End Sub

End Class
