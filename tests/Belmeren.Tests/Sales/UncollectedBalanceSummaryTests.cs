using System;
using System.Linq;
using Belmeren.Mivetia.Sales;
using Xunit;

namespace Belmeren.Tests.Sales
{
    /// <summary>
    /// The uncollected balances (menu 3050/16060): what each customer still owes on the bills due in
    /// the period whose grace days have passed, and its print.
    /// </summary>
    /// <remarks>
    /// The screen's search runs the query through WPF's dispatcher (Dispatcher.Invoke(Action), which
    /// Mono's WindowsBase lacks), so the tests hand the view model's conditions to the query the
    /// search runs.
    /// </remarks>
    [Collection("Database")]
    public class UncollectedBalanceSummaryTests : IDisposable
    {
        public UncollectedBalanceSummaryTests()
        {
            SalesData.Prepare();
        }

        public void Dispose()
        {
            SalesData.Clear();
        }

        private static UncollectedBalanceSummary[] Search(UncollectedBalanceSummaryViewModel viewModel)
        {
            return UncollectedBalanceSummaries.Create(viewModel.BeginDate, viewModel.EndDate, viewModel.BeginCustomerCode,
                viewModel.EndCustomerCode, viewModel.Delay).OrderBy(summary => summary.CustomerCode).ToArray();
        }

        [Fact]
        public void EachCustomerOwesWhatItsOverdueBillsStillHold()
        {
            var viewModel = new UncollectedBalanceSummaryViewModel();
            viewModel.Initialize();
            viewModel.BeginCustomerCode = SalesData.North;
            viewModel.EndCustomerCode = SalesData.South;

            var summaries = Search(viewModel);

            Assert.Equal(new[] { SalesData.North, SalesData.South }, summaries.Select(summary => summary.CustomerCode));
            var north = summaries[0];
            // April's bill is paid; May's is owed in full.
            Assert.Equal(22500m, north.UncollectedBalance);
            Assert.Equal(new DateTime(2024, 6, 30), north.PaymentDate);
            Assert.Equal("北商事", north.CustomerName);
            Assert.Equal("北村", north.CustomerPerson);
            Assert.Equal("03-1111-0001", north.CustomerTelephone);
            Assert.Equal("東京都千代田区丸の内1-1ビル", north.CustomerAddress);
            Assert.Equal(1, north.Site);
            // What is left of April's bill and May's: 2,500 + 8,500.
            Assert.Equal(11000m, summaries[1].UncollectedBalance);
        }

        [Fact]
        public void ABillIsOverdueOnlyOnceItsGraceDaysHavePassed()
        {
            var due = DateTime.Today.AddDays(-10);
            SalesData.Execute("insert into d_seikyuu (seikyuu_code, account_code, end_date, submit_date, pay_plan_date) values ('SLS-BA99', @p0, @p1, @p1, @p1)", SalesData.North, due);
            SalesData.Execute("insert into d_seikyuu_detail (id, present_charge, present_balance, balance) select id, 1000, 1000, 1000 from d_seikyuu where seikyuu_code = 'SLS-BA99'");
            var viewModel = new UncollectedBalanceSummaryViewModel();
            viewModel.Initialize();
            viewModel.BeginCustomerCode = viewModel.EndCustomerCode = SalesData.North;

            Assert.Equal(30, viewModel.Delay);
            Assert.Equal(22500m, Assert.Single(Search(viewModel)).UncollectedBalance);

            viewModel.Delay = 10;
            var north = Assert.Single(Search(viewModel));
            Assert.Equal(23500m, north.UncollectedBalance);
            Assert.Equal(due, north.PaymentDate);
        }

        [Fact]
        public void TheListPrintsEachCustomerWithTheDateAndGraceDaysAsked()
        {
            var viewModel = new UncollectedBalanceSummaryViewModel();
            viewModel.Initialize();
            viewModel.BeginCustomerCode = SalesData.North;
            viewModel.EndCustomerCode = SalesData.South;

            using (var report = new UncollectedBalanceSummaryReport("2024/07/31", "30", Search(viewModel)))
            {
                report.Run();

                var page = SalesData.Texts(report, 1);
                Assert.Contains("2024/07/31", page);
                Assert.Contains("30", page);
                var north = page.SkipWhile(text => text != "北商事").ToList();
                Assert.Contains(SalesData.North, page);
                Assert.Contains("03-1111-0001", north);
                // The balance box has no output format: the amount prints as read (two decimals).
                Assert.Contains("22500.00", north);
                Assert.Contains("11000.00", page.SkipWhile(text => text != "南運輸"));
            }
        }
    }
}
