/*
 * Tests the bill submit window's print and totals against the database. Submit builds a biller, a
 * corporate driver and two May slips, then opens the window for that driver with the biller and
 * the submit date chosen. Both reports are then given that window's Bill, and its Details where
 * the report takes them, before Run. The texts of the first page are collected through
 * SalesData.Texts. The last test reads a driver's bill directly through DriverBills.Create to
 * check which salary row supplies the deduction.
 */
using System;
using System.Linq;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Drivers2;
using Belmeren.Tests.Sales;
using Xunit;

namespace Belmeren.Tests.Drivers2
{
    /// <summary>
    /// The bill submit window's print: the bill with its slips through part 009's DriverBillReport,
    /// given this part's bill and the lines the window shows, or without the slips as a statement of
    /// its totals (DriverBillNoDatailReport); the reports are run as the window's preview runs them.
    /// </summary>
    [Collection("Database")]
    public class DriverBillSubmitTests : IDisposable
    {
        private readonly OperatorInfo _operator;

        public DriverBillSubmitTests()
        {
            _operator = Drivers2Testing.Prepare();
        }

        public void Dispose()
        {
            Drivers2Testing.Clear();
        }

        /// <summary>
        /// With slips billed at 10000 and 6000, the window's bill comes to 16000, 1600 tax and
        /// 17600 in total.
        /// </summary>
        private DriverBillSubmitViewModel Submit()
        {
            Drivers2Testing.NewBiller("D2本社");
            var group = Drivers2Testing.NewGroup("D2班");
            var driver = Drivers2Testing.NewDriver("D2001", "請求一郎", group);
            Drivers2Testing.Execute("update m_rider set driver_type = @p0 where id = @p1", (int)DriverType.Corporation, driver);
            Drivers2Testing.NewSlip(driver, new DateTime(2024, 5, 10, 9, 0, 0), 15000m, 10000m);
            Drivers2Testing.NewSlip(driver, new DateTime(2024, 5, 20, 9, 0, 0), 9000m, 6000m);
            var viewModel = Drivers2Testing.Submit(_operator, driver);
            viewModel.SelectedBiller = viewModel.Billers.Single(b => b.Name == "D2本社");
            viewModel.Bill.SubmitDate = new DateTime(2024, 5, 31);
            return viewModel;
        }

        [Fact]
        public void TheBillIsPrintedWithItsSlipsAndEndsInTheBilledTotal()
        {
            var viewModel = Submit();
            // Both May slips are listed in the window.
            Assert.Equal(2, viewModel.Details.Count());

            using (var report = new Belmeren.Mivetia.Drivers.DriverBillReport(viewModel.SelectedBiller, viewModel.Driver, false, true, false))
            {
                report.OperatorInfo = _operator;
                report.Bill = viewModel.Bill;
                report.Details = viewModel.Details;
                report.Run();

                var page = SalesData.Texts(report, 1);
                Assert.Contains("請求一郎", page);
                Assert.Equal(2, page.Count(text => text == "荷受商店"));
                // The six texts in a row after the first subtotal label: 10000 + 6000 = 16000, 10%
                // tax of 1600, and 17600 billed.
                Assert.Equal(new[] { "課税額小計", SalesData.Money(16000m), "消費税(10％)", SalesData.Money(1600m), "請求金額", SalesData.Money(17600m) },
                    page.SkipWhile(text => text != "課税額小計").Take(6));
            }
        }

        [Fact]
        public void WithoutItsSlipsTheBillIsAStatementOfItsTotals()
        {
            var viewModel = Submit();

            // This report is given no Details, only the Bill and the operator.
            using (var report = new DriverBillNoDatailReport(viewModel.SelectedBiller, viewModel.Driver, false, false) { Bill = viewModel.Bill, OperatorInfo = _operator })
            {
                report.Run();

                var page = SalesData.Texts(report, 1);
                Assert.Contains("D2本社", page);
                Assert.Contains("〒100-0005", page);
                Assert.Contains("請求一郎", page);
                Assert.Contains("2024/05/31", page);
                Assert.Contains(SalesData.Money(16000m), page);
                // The charge at the top and the total at the bottom.
                Assert.Equal(2, page.Count(text => text == SalesData.Money(17600m)));
            }
        }

        [Fact]
        public void AnAdvanceTypedIntoTheBillIsAddedToItsTotal()
        {
            var viewModel = Submit();

            // Typing an advance of 500 makes the total 18100.
            viewModel.Bill.Advance = 500m;

            Assert.Equal(17600m + 500m, viewModel.Bill.Total);
        }

        [Fact]
        public void TheDeductionIsTheOneOfTheSalaryRowInForceAtTheClosingDayThoughALaterRowIsEntered()
        {
            var driver = Drivers2Testing.NewDriver("D2002", "控除二郎", Drivers2Testing.NewGroup("D2班"));
            // The two salary rows cover 2024 and 2025 with deductions of 1000 and 2000.
            Drivers2Testing.Execute("insert into m_rider_salary (rider_id, contract_base, rate, deduction, begin_date, end_date) " +
                                    "values (@p0, 0, 100, 1000, '2024-01-01', '2024-12-31'), (@p0, 0, 100, 2000, '2025-01-01', '2025-12-31')", driver);
            Drivers2Testing.NewSlip(driver, new DateTime(2024, 5, 10, 9, 0, 0), 15000m, 10000m);

            var bill = DriverBills.Create(new DateTime(2024, 5, 1), new DateTime(2024, 5, 31), driver).Single();

            // A May 2024 bill falls within the 2024 row, so its deduction is 1000 even though the
            // 2025 row was entered later.
            Assert.Equal(1000m, bill.Deduction);
        }
    }
}
