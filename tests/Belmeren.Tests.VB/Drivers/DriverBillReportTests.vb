Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Drivers
Imports Belmeren.Tests.VB.Forms
Imports Xunit

Namespace Drivers

    ''' <summary>
    ''' The drivers' bills as printed: the bill with its slips, without them, with the advances, with the home
    ''' deliveries, the cover of a batch, and the list of submitted bills.
    ''' </summary>
    <Collection("Database")>
    Public Class DriverBillReportTests
        Implements IDisposable

        ''' <summary>
        ''' Runs after every fact to undo the driver data that DriverData.Prepare set up.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            DriverData.Restore()
        End Sub

        ''' <summary>A driver of the given type with two slips of the period: agreed 8,000 (extra 500) and 10,000 (advance 700).</summary>
        Private Shared Function AddDriverWithSlips(code As String, name As String, Optional type As DriverType = DriverType.Corporation) As Integer
            ' The driver type defaults to Corporation, and only the salaried-driver test passes
            ' another type.
            Dim rider = DriverData.AddDriver(code, name, type)
            DriverData.AddSlip("RPT-" & code & "1", rider, #5/10/2024#, 12000D, 8000D, extra1:=500D)
            DriverData.AddSlip("RPT-" & code & "2", rider, #5/20/2024#, 15000D, 10000D, advance:=700D)
            Return rider
        End Function

        Private Shared Function Details(bill As DriverBill) As IEnumerable(Of DriverBillDetail)
            ' The details are loaded for the bill's driver over the bill's own period, which is
            ' what the reports take as their Details.
            Return DriverBillDetails.Create(bill.DriverId, bill.BeginDate, bill.EndDate)
        End Function

        <Fact>
        Public Sub TheBillPrintsTheDriversSlipsAndItsSummaryLinesEndingInTheBilledTotal()
            DriverData.Prepare()
            Dim rider = AddDriverWithSlips("DRV21", "下払七郎")
            Dim bill = DriverData.SearchBills().Single()
            ' The submit date is only set on the object for printing; the bill is not registered.
            bill.SubmitDate = #6/1/2024#

            Using report As New DriverBillReport(ReportData.AddBiller("RPT本社"), Driver.Create(rider), False, True, False) With {.Bill = bill, .Details = Details(bill)}
                report.Run()
                ' Texts gives the texts printed on the report's first page.
                Dim page = ReportData.Texts(report, 1)
                Assert.Contains("下払七郎", page)
                ' The text appears twice, once for each of the helper's two slips.
                Assert.Equal(2, page.Where(Function(text) text = "荷受商店").Count())
                ' 8,000 + 500 + 10,000 taxed (1,850), and the advance.
                Assert.Equal({"課税額小計", ReportData.Money(18500D), "消費税(10％)", ReportData.Money(1850D), "立替合計", ReportData.Money(700D), "請求金額", ReportData.Money(21050D)},
                             page.SkipWhile(Function(text) text <> "課税額小計").Take(8))
            End Using
        End Sub

        <Fact>
        Public Sub WithoutDetailsASalariedDriversBillIsAPaymentStatementOfItsTotalsAlone()
            DriverData.Prepare()
            Dim rider = AddDriverWithSlips("DRV22", "下払八郎", DriverType.Salary)
            Dim bill = DriverData.SearchBills().Single()

            ' No Details are set, so the report can print only the bill's totals.
            Using report As New DriverBillNoDatailReport(ReportData.AddBiller("RPT本社"), Driver.Create(rider), False, False) With {.Bill = bill}
                report.Run()
                Dim page = ReportData.Texts(report, 1)
                Assert.Contains("支払明細書", page)
                Assert.Contains("基本給", page)
                Assert.Contains(ReportData.Money(bill.Total), page)
                ' Without details, nothing from the slips reaches the page.
                Assert.DoesNotContain("荷受商店", page)
            End Using
        End Sub

        <Fact>
        Public Sub TheAdvanceBillPrintsEachSlipsAdvanceAndTheTotal()
            DriverData.Prepare()
            Dim rider = AddDriverWithSlips("DRV23", "下払九郎")
            Dim bill = DriverData.SearchBills().Single()

            Using report As New DriverBillAdvanceReport(ReportData.AddBiller("RPT本社"), Driver.Create(rider), False, False, False) With {.Bill = bill, .Details = Details(bill)}
                report.Run()
                Dim page = ReportData.Texts(report, 1)
                ' The advance of 700 comes from the second slip, and 21,050 is the billed total,
                ' as on the plain bill.
                Assert.Contains(ReportData.Money(700D), page)
                Assert.Contains(ReportData.Money(21050D), page)
            End Using
        End Sub

        <Fact>
        Public Sub AHomeDeliveryBillPrintsTheDeliveriesOfEachSlip()
            ' Prepare is given a setting and its value, which this test needs for home deliveries.
            DriverData.Prepare("UseHomeDelivery", "1")
            Dim rider = DriverData.AddDriver("DRV24", "下払十郎")
            Dim slip = DriverData.AddSlip("RPT-DRV241", rider, #5/10/2024#, 6000D, 4000D)
            ' The quantity 12 given here is the text the page is checked for below.
            DriverData.AddHomeDelivery(slip, "RPT宅配60", 12, 2400D)
            Dim bill = DriverData.SearchBills().Single()

            Using report As New DriverBillHomeDeliveryReport(ReportData.AddBiller("RPT本社"), Driver.Create(rider), False, True, False) With {.Bill = bill, .Details = Details(bill)}
                report.Run()
                Dim page = ReportData.Texts(report, 1)
                Assert.Contains("RPT宅配60", page)
                Assert.Contains("12", page)
            End Using
        End Sub

        <Fact>
        Public Sub TheBatchCoverListsEachDriversBillAndTheirSum()
            DriverData.Prepare()
            AddDriverWithSlips("DRV25", "下払一号")
            AddDriverWithSlips("DRV26", "下払二号")
            Dim bills = DriverData.SearchBills()

            ' The cover receives the bills of both drivers found by the search.
            Using report As New DriverBillCoverReport(ReportData.AddBiller("RPT本社"), "RPT協力会", #6/1/2024#) With {.Bills = bills}
                report.Run()
                Dim page = ReportData.Texts(report, 1)
                Assert.Contains("RPT協力会 様", page)
                Assert.Contains("下払一号", page)
                Assert.Contains("下払二号", page)
                ' Each bill's total, their sum at the top and in the totals line (the yen sign as the report's culture writes it).
                Assert.Equal(2, page.Where(Function(text) text.EndsWith("21,050")).Count())
                ' 42,100 is the two bills' 21,050 added together.
                Assert.Equal(2, page.Where(Function(text) text.EndsWith("42,100")).Count())
            End Using
        End Sub

        <Fact>
        Public Sub TheSubmittedBillsListPrintsEachBillAndTheTotalsOfThePeriod()
            DriverData.Prepare()
            AddDriverWithSlips("DRV27", "下払三号")
            AddDriverWithSlips("DRV28", "下払四号")
            ' Both bills are registered, because the history query reads only submitted bills.
            For Each bill In DriverData.SearchBills()
                bill.SubmitDate = #6/1/2024#
                Assert.True(New DriverBillRegister(bill).Regist(FormTesting.SignedIn.OperatorId))
            Next

            ' As the history list window's report command reads them: by closing date.
            Dim table As DataTable
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                ' Passing Nothing for the driver reads the submitted bills of every driver, with
                ' False selecting the search by closing date.
                table = db.GetDataTable(DriverBillSelector.GetDriverBillHistory(DriverData.BeginDate, DriverData.EndDate, Nothing, False))
            End Using
            Using report As New DriverBillHistoryReport("2024/05/01 ～ 2024/05/31", table)
                report.Run()
                Dim page = ReportData.Texts(report, 1)
                Assert.Contains("下払三号", page)
                Assert.Contains("下払四号", page)
                Assert.Contains("【 合　計 】", page)
                ' 37,000 is 2 × 18,500, the taxed subtotal of each of the two bills.
                Assert.Contains("37,000", page)
            End Using
        End Sub

        <Fact>
        Public Sub TheBillPrintsADiscountWithTheMinusAfterTheYenSignAsTheReportsCultureWritesIt()
            DriverData.Prepare()
            Dim rider = AddDriverWithSlips("DRV29", "下払五号")
            Dim bill = DriverData.SearchBills().Single()
            ' The discount is set on the searched bill just before printing.
            bill.Discount1 = 300D

            Using report As New DriverBillReport(ReportData.AddBiller("RPT本社"), Driver.Create(rider), False, True, False) With {.Bill = bill, .Details = Details(bill)}
                report.Run()
                ' The expected text is built from the culture's own currency symbol followed by
                ' -300.
                Assert.Contains(ReportData.Japanese.NumberFormat.CurrencySymbol & "-300", ReportData.Texts(report, 1))
            End Using
        End Sub

        <Fact>
        Public Sub TheSubmittedBillsListTotalsTheDiscountsItLists()
            DriverData.Prepare()
            AddDriverWithSlips("DRV51", "下払五号")
            AddDriverWithSlips("DRV52", "下払六号")
            For Each bill In DriverData.SearchBills()
                bill.SubmitDate = #6/1/2024#
                ' The discount is set before Regist, so it is stored with each bill and the
                ' history query reads it back.
                bill.Discount1 = 300D
                Assert.True(New DriverBillRegister(bill).Regist(FormTesting.SignedIn.OperatorId))
            Next

            Dim table As DataTable
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                table = db.GetDataTable(DriverBillSelector.GetDriverBillHistory(DriverData.BeginDate, DriverData.EndDate, Nothing, False))
            End Using
            Using report As New DriverBillHistoryReport("2024/05/01 ～ 2024/05/31", table)
                report.Run()
                ' Each bill's discount of 300, and their total in the totals line.
                Assert.Contains("600", ReportData.Texts(report, 1))
            End Using
        End Sub

        <Fact>
        Public Sub TheSubmittedBillsListRoundsTheTaxOfABaseContractOnlyBillAsSet()
            ' The tax rounding setting is set to round up before any bill is computed.
            DriverData.Prepare("TaxRoundType", "ceil")
            Dim rider = DriverData.AddDriver("DRV53", "下払七号")
            ' The driver has a salary and no slips, so the bill is made of the base contract
            ' alone.
            DriverData.AddSalary(rider, 10005D)
            Dim bill = DriverData.SearchBills().Single()
            bill.SubmitDate = #6/1/2024#
            Assert.True(New DriverBillRegister(bill).Regist(FormTesting.SignedIn.OperatorId))

            Dim row As DataRow
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                ' Passing the driver's id limits the history query to this one bill, whose first
                ' row is read.
                row = db.GetDataTable(DriverBillSelector.GetDriverBillHistory(DriverData.BeginDate, DriverData.EndDate, rider, False)).Rows(0)
            End Using
            ' 10% of 10,005 is 1,000.5, rounded up as on the bill issued.
            Assert.Equal({1001D, 1001D, 11006D}, {bill.SalesTax, CDec(row("sales_tax")), CDec(row("charge"))})
        End Sub

    End Class

End Namespace
