Imports Belmeren.Mivetia.Common
Imports Xunit

Namespace Drivers

    ''' <summary>
    ''' How a driver's bill is totalled (DriverBill.Calculate) and which lines it is printed with (GetSummaries).
    ''' </summary>
    <Collection("Database")>
    Public Class DriverBillTests
        Implements IDisposable

        ''' <summary>
        ''' xUnit creates a new instance of the class for each test and disposes it afterwards, so
        ''' every test's drivers, slips, bills and changed settings are removed even when its
        ''' asserts fail.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            DriverData.Restore()
        End Sub

        <Fact>
        Public Sub TheAgreedDiscountAndPercentAllowancesRoundUpAndUntaxedAllowancesDiscountsAndTheDeductionFollowTheTax()
            ' Prepare clears the DRV rows left by earlier runs before the test adds its own, so
            ' SearchBills finds only this test's driver.
            DriverData.Prepare()
            Dim rider = DriverData.AddDriver("DRV11", "下払四郎")
            DriverData.AddSalary(rider, 0D, deduction:=1000D)
            DriverData.AddSlip("RPT-D021", rider, #5/15/2024#, 12345D, 10000D)
            ' The taxed allowance is a percent of the slip's sales (3% of 12,345). The untaxed one
            ' is a fixed 2,000 with no percent, and AddAllowance writes both to the master and to
            ' the driver's own row.
            DriverData.AddAllowance(rider, "DRV売上手当", True, 3D, 0D)
            DriverData.AddAllowance(rider, "DRV通勤手当", False, 0D, 2000D)

            ' Single fails unless the search yields exactly one DRV bill, the one for this
            ' driver's only slip.
            Dim bill = DriverData.SearchBills().Single()
            ' The percent and discount are set on the searched bill, and the asserts below read
            ' the totals afterwards. So the bill's totals must follow these values rather than
            ' stay as the search left them.
            bill.AgreedPercent = 3.5D
            bill.Discount1 = 300D

            ' 3.5% of 10,000 is 350; 3% of the sales 12,345 is 370.35, so 371.
            Assert.Equal({-350D, 9650D, 371D}, {bill.AgreedDiscount, bill.ContractSubtotal, bill.SalesAllowanceTotal})
            ' Taxed: 9,650 + 371 = 10,021, tax 1,002; then the untaxed 2,000, less the discount 300 and the deduction 1,000.
            Assert.Equal({10021D, 1002D, 2000D, 11723D}, {bill.SubTotal, bill.SalesTax, bill.AdvanceAllowanceTotal, bill.Total})
        End Sub

        ''' <summary>
        ''' The tax is 10% of 10,021, which is 1,002.1, and it is expected as 1,002 (rounded down),
        ''' while the sales allowance 370.35 is rounded up to 371.
        ''' </summary>
        <Fact>
        Public Sub ATaxIncludedDriversBillAddsNoTaxAndShowsTheTaxItHolds()
            DriverData.Prepare()
            ' With tax included, the agreed 11,000 already holds its tax: 11,000 × 10 / 110 =
            ' 1,000. So SalesTax stays 0 and the total equals the subtotal.
            Dim rider = DriverData.AddDriver("DRV12", "下払五郎", DriverType.Individual, taxIncluded:=True)
            DriverData.AddSlip("RPT-D022", rider, #5/15/2024#, 15000D, 11000D)

            Dim bill = DriverData.SearchBills().Single()
            Assert.Equal({11000D, 0D, 11000D}, {bill.SubTotal, bill.SalesTax, bill.Total})
            ' The summary values are formatted strings, so this match depends on the thousands
            ' separator and on the parentheses that mark the included tax.
            Assert.Contains(New KeyValuePair(Of String, Object)("内消費税(10％)", "(1,000)"), bill.GetSummaries())
        End Sub

        <Fact>
        Public Sub ASalariedDriversBillIsPrintedAsPayWithoutATaxLineAndACorporationsAsABillWithIt()
            DriverData.Prepare()
            Dim salaried = DriverData.AddDriver("DRV13", "下払六郎", DriverType.Salary)
            Dim corporation = DriverData.AddDriver("DRV14", "下払運送", DriverType.Corporation)
            ' Both slips have the same sales and agreed amount, so only the driver type differs
            ' between the two printed bills.
            DriverData.AddSlip("RPT-D023", salaried, #5/15/2024#, 8000D, 5000D)
            DriverData.AddSlip("RPT-D024", corporation, #5/16/2024#, 8000D, 5000D)

            Dim bills = DriverData.SearchBills()
            ' Only the keys are compared, and Assert.Equal on sequences also checks their order.
            Dim salary = bills.Single(Function(b) b.DriverCode = "DRV13").GetSummaries().Select(Function(s) s.Key)
            Dim billed = bills.Single(Function(b) b.DriverCode = "DRV14").GetSummaries().Select(Function(s) s.Key)
            Assert.Equal({"基本給", "売上手当", "給与小計", "支払金額"}, salary)
            Assert.Equal({"基本請負額", "請負金額", "課税額小計", "消費税(10％)", "請求金額"}, billed)
        End Sub

        <Fact>
        Public Sub TheDeductionIsTheOneOfTheSalaryRowInForceAtTheClosingDateThoughALaterRowIsEntered()
            DriverData.Prepare()
            Dim rider = DriverData.AddDriver("DRV15", "下払七郎")
            DriverData.AddSalary(rider, 0D, deduction:=1000D)
            ' A second salary row, for the following year and with a deduction of 2,000, is
            ' entered after the row AddSalary writes. The bill must take the row whose begin and
            ' end dates cover the closing date, not the last one entered.
            ReportData.Execute("insert into m_rider_salary (rider_id, contract_base, rate, deduction, begin_date, end_date) values (@p0, 0, 100, 2000, '2025-01-01', '2025-12-31')", rider)
            DriverData.AddSlip("RPT-D025", rider, #5/15/2024#, 12000D, 10000D)

            ' Had the later row been used, the total would be 11,000 − 2,000 = 9,000 instead of
            ' 10,000.
            Dim bill = DriverData.SearchBills().Single()
            ' 10,000 taxed (1,000), less the deduction of the row of 2024.
            Assert.Equal({1000D, 10000D}, {bill.Deduction, bill.Total})
        End Sub

    End Class

End Namespace
