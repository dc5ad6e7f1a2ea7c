Imports Belmeren.dss.Business
Imports Xunit

''' <summary>
''' The bill and the combined bill, made as the bill search and bill detail screens make them:
''' a customer's statement for a period read from the database, printed for a biller.
''' </summary>
<Collection("Database")>
Public Class BillReportTests
    Implements IDisposable

    ''' <summary>
    ''' Each test begins with ReportData.Prepare and ends here with Restore, pairing the two for
    ''' every test of the class.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ReportData.Restore()
    End Sub

    ''' <summary>
    ''' Customer RPT001 gets an April bill of 5,000, slips of 10,000 each dated in May, and a 3,000
    ''' receipt, then is searched for May with June 1 as the submit date. Slip numbers run from
    ''' RPT-1001, so the fortieth is RPT-1040.
    ''' </summary>
    Private Shared Function Statement(Optional slips As Integer = 1) As BillStatement
        ReportData.AddCustomer("RPT001", "ベルメ商事", "1000005")
        ReportData.AddBill("RPT001", #4/1/2024#, #4/30/2024#, 5000D)
        For index = 1 To slips
            ReportData.AddSlip(String.Format("RPT-1{0:000}", index), "RPT001", #5/10/2024#, 10000D)
        Next
        ReportData.AddReceipt("RPT-2001", "RPT001", #5/20/2024#, 3000D)
        Return ReportData.SearchStatement("RPT001", #5/1/2024#, #5/31/2024#, #6/1/2024#)
    End Function

    <Fact>
    Public Sub TheSearchedCustomersBillListsItsSlipsAndCarriesTheBalance()
        ReportData.Prepare()
        Dim bill = Statement()

        Using report As New BillReport(False, ReportData.AddBiller("RPT本社"), New BillCustomer With {.AccountCode = "RPT001"}, bill)
            report.Run()

            ' One slip and one receipt fit on a single page.
            Assert.Equal(1, report.Document.Pages.Count)
            Dim page = ReportData.Texts(report, 1)
            ' This period: 10,000 of sales and 10% tax. The last bill's 5,000 less the 3,000 paid carries 2,000.
            Assert.Equal({"今回ご請求額", "前回ご請求額", "ご入金額", "調整額", "繰越金額", "今回残高"}, page.SkipWhile(Function(t) t <> "今回ご請求額").Take(6))
            ' The figures follow 今回残高 in the order of their six captions. The balance is the
            ' carried 2,000 plus this period's 11,000, which gives 13,000.
            Assert.Equal({11000D, 5000D, 3000D, 0D, 2000D, 13000D}.Select(AddressOf ReportData.Money), page.SkipWhile(Function(t) t <> "今回残高").Skip(1).Take(6))
            Assert.Contains("お客様コード No. RPT001", page)
            Assert.Contains(page, Function(text) text.StartsWith("RPT-1001"))
            Assert.Contains(page, Function(text) text.StartsWith("RPT-2001"))
            ' The totals: sales, the sum with tax, and what is billed.
            Assert.Contains(String.Join(Environment.NewLine, {10000D, 11000D, 11000D}.Select(AddressOf ReportData.Money)), page)
        End Using
    End Sub

    <Fact>
    Public Sub TheCombinedBillLeavesOutPaymentsWhenTheDetailScreenSaysSo()
        ReportData.Prepare()
        Dim bill = Statement()

        Using report As New BillAllDeliverReport(False, ReportData.AddBiller("RPT本社"), New BillCustomer With {.AccountCode = "RPT001"}, bill) With {
            .IsHiddenPayment = True}
            report.Run()

            Dim page = ReportData.Texts(report, 1)
            Assert.Contains(page, Function(text) text.StartsWith("RPT-1001"))
            Assert.DoesNotContain(page, Function(text) text.StartsWith("RPT-2001"))
            Assert.Contains(ReportData.Money(13000D), page)
        End Using
    End Sub

    <Fact>
    Public Sub ALongBillPrintsTheBalancesOnTheFirstPageAndTheTotalsOnceAtTheEnd()
        ReportData.Prepare()
        ' Forty slips of 10,000 are enough to run past one page.
        Dim bill = Statement(slips:=40)

        Using report As New BillReport(False, ReportData.AddBiller("RPT本社"), New BillCustomer With {.AccountCode = "RPT001"}, bill)
            report.Run()

            Dim count = report.Document.Pages.Count
            Assert.True(count >= 2)
            Dim pages = Enumerable.Range(1, count).Select(Function(number) ReportData.Texts(report, number)).ToList()
            ' On each page, the first text holding " / " is the page number over the page count,
            ' from 1 / n to n / n.
            Assert.Equal(Enumerable.Range(1, count).Select(Function(number) String.Format("{0} / {1}", number, count)), pages.Select(Function(page) page.First(Function(text) text.Contains(" / "))))
            Assert.Contains(ReportData.Money(2000D), pages.First())
            Assert.All(pages.Skip(1), Sub(page) Assert.DoesNotContain(ReportData.Money(2000D), page))
            ' Forty slips and one receipt give the 41 lines that start with RPT-, summed over all
            ' pages.
            Assert.Equal(41, pages.Sum(Function(page) page.Where(Function(text) text.StartsWith("RPT-")).Count()))
            ' The caption row repeats on every page; the totals print once, after the last slip.
            Assert.All(pages, Sub(page) Assert.Contains("日付", page))
            ' Only the last page number carries the sales total.
            Assert.Equal({count}, Enumerable.Range(1, count).Where(Function(number) pages(number - 1).Any(Function(text) text.StartsWith("【売 上 合 計】"))))
        End Using
    End Sub

    <Fact>
    Public Sub WithoutChargeThisPeriodTheBillShowsOnlyTheBalances()
        ReportData.Prepare()
        ReportData.AddCustomer("RPT001", "ベルメ商事", "1000005")
        ReportData.AddBill("RPT001", #4/1/2024#, #4/30/2024#, 5000D)
        ReportData.AddReceipt("RPT-2001", "RPT001", #5/20/2024#, 3000D)
        ' No slips this time, only the carried balance.
        Dim bill = ReportData.SearchStatement("RPT001", #5/1/2024#, #5/31/2024#, #6/1/2024#)

        Using report As New BillReport(False, ReportData.AddBiller("RPT本社"), New BillCustomer With {.AccountCode = "RPT001"}, bill)
            report.Run()

            Dim page = ReportData.Texts(report, 1)
            ' With nothing charged, the detail captions are left out and only the carried 2,000
            ' shows.
            Assert.Equal(0D, bill.PresentCharge)
            Assert.Contains(ReportData.Money(2000D), page)
            Assert.DoesNotContain("日付", page)
            Assert.DoesNotContain("料金種別", page)
        End Using
    End Sub

    <Fact>
    Public Sub WithTaxInsideThePricesTheBillNotesTheTaxItsSalesHold()
        ReportData.Prepare("ZeiType", "inside")
        Dim bill = Statement()

        Using report As New BillReport(False, ReportData.AddBiller("RPT本社"), New BillCustomer With {.AccountCode = "RPT001"}, bill)
            report.Run()

            Dim page = ReportData.Texts(report, 1)
            ' The 10,000 charged already hold their tax: 10,000 × 10 / 110 = 909.
            Assert.Equal(10000D, bill.PresentCharge)
            Assert.Contains(String.Format("内消費税10％ ({0})", ReportData.Money(909D)), page)
        End Using
    End Sub

    <Fact>
    Public Sub TheCombinedBillsHeaderNamesTheTaxRateOfItsClosingDay()
        ReportData.Prepare("IsVisiblePreviousCharge", "0", "IsShowTaxOfBillHeader", "1")
        ReportData.AddCustomer("RPT001", "ベルメ商事", "1000005")
        ReportData.AddSlip("RPT-1001", "RPT001", #5/10/2019#, 10000D)
        ' The slip and the period both fall in May 2019.
        Dim bill = ReportData.SearchStatement("RPT001", #5/1/2019#, #5/31/2019#, #6/1/2019#)

        Using report As New BillAllDeliverReport(False, ReportData.AddBiller("RPT本社"), New BillCustomer With {.AccountCode = "RPT001"}, bill)
            report.Run()

            ' The period closed before the rate went from 8% to 10% on 2019-10-01.
            Assert.Contains("内消費税(8%)", ReportData.Texts(report, 1))
        End Using
    End Sub

End Class
