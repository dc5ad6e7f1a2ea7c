Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports Xunit

''' <summary>
''' The total bill of a customer group, made as the bill total screens make it: the group's
''' bills of the period read from the database, summed per customer.
''' </summary>
<Collection("Database")>
Public Class BillTotalReportTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        ReportData.Restore()
    End Sub

    <Fact>
    Public Sub TheTotalBillListsEachCustomersChargeWithItsTaxAndSumsThem()
        ReportData.Prepare()
        ReportData.AddCustomer("RPT101", "東商事", "1000005", company:="RPTK")
        ReportData.AddCustomer("RPT102", "西商事", "1000005", company:="RPTK")
        ReportData.AddIssuedBill("RPT101", #5/1/2024#, #5/31/2024#, charge:=11300D, sales:=10000D, advance:=500D, discount:=-200D)
        ReportData.AddIssuedBill("RPT102", #5/1/2024#, #5/31/2024#, charge:=22000D, sales:=20000D, advance:=0D, discount:=0D)
        ' April's bill lies outside the period and is not summed.
        ReportData.AddIssuedBill("RPT101", #4/1/2024#, #4/30/2024#, charge:=5500D, sales:=5000D, advance:=0D, discount:=0D)
        Dim table As DataTable
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            table = db.GetDataTable(BillSelector.GetBillingCompanyTotal("RPTK", #5/1/2024#, #5/31/2024#))
        End Using

        Dim bills = TotalBills.Create(table, #5/1/2024#, #5/31/2024#)
        Using report As New BillTotalReport(bills, ReportData.AddBiller("RPT本社"), "RPTK", "東西グループ", "2024/05/01 ～ 2024/05/31")
            report.Run()

            Dim page = ReportData.Texts(report, 1)
            ' Each row: code, name, sales, tax, advance, discount, charge. Tax is what the charge holds
            ' beyond sales, advance and discount: 11,300 - (10,000 + 500 - 200).
            Dim first = page.SkipWhile(Function(text) text <> "RPT101").Take(7)
            Assert.Equal({"RPT101", "東商事", ReportData.Money(10000D), ReportData.Money(1000D), ReportData.Money(500D), ReportData.Money(-200D), ReportData.Money(11300D)}, first.Select(Function(text) text.Trim()))
            Dim second = page.SkipWhile(Function(text) text <> "RPT102").Take(7)
            Assert.Equal({"RPT102", "西商事", ReportData.Money(20000D), ReportData.Money(2000D), ReportData.Money(0D), ReportData.Money(0D), ReportData.Money(22000D)}, second.Select(Function(text) text.Trim()))
            Assert.Contains(ReportData.Money(33300D), page)
            Assert.Contains("東西グループ", page)
        End Using
    End Sub

End Class
