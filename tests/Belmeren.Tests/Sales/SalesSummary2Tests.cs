using System;
using System.Linq;
using Belmeren.Mivetia.Sales;
using Belmeren.Mivetia.Sales.ViewModels;
using Xunit;

namespace Belmeren.Tests.Sales
{
    /// <summary>
    /// The monthly sales summary (menu 16021): per customer, the balance carried from the last bill
    /// before the month, the month's bills and cash sales, the receipts, fees and offsets, what
    /// remains; and its print.
    /// </summary>
    /// <remarks>
    /// The receipts query names a column "offset", a reserved word in MariaDB since 10.6 (MySQL takes
    /// it), and given SQL stays as written: the month's search fails on this database, so its test
    /// waits for that to be settled (quoted as `offset`, it passes), and the print is checked over the
    /// rows that search gives for the seeded May, written out.
    /// </remarks>
    [Collection("Database")]
    public class SalesSummary2Tests : IDisposable
    {
        public SalesSummary2Tests()
        {
            SalesData.Prepare();
        }

        public void Dispose()
        {
            SalesData.Clear();
        }

        private static SalesSummary2[] Search(SalesSummary2ViewModel viewModel)
        {
            viewModel.TergetDate = new DateTime(2024, 5, 15);
            viewModel.SearchCommand.Execute();
            SalesData.WaitWhile(() => viewModel.IsWorking);
            return viewModel.Summaries.Where(summary => summary.CustomerCode.StartsWith("SLS")).ToArray();
        }

        [Fact]
        public void EachCustomersMonthRunsFromTheBalanceCarriedToWhatRemains()
        {
            var summaries = Search(new SalesSummary2ViewModel());

            Assert.Equal(new[] { SalesData.North, SalesData.South }, summaries.Select(summary => summary.CustomerCode));
            var north = summaries[0];
            Assert.Equal("北商事", north.CustomerName);
            Assert.Equal(11000m, north.Balance);
            Assert.Equal(22500m, north.Sales);
            Assert.Equal(0m, north.Cash);
            Assert.Equal(11000m, north.Receipt);
            Assert.Equal(22500m, north.Total);
            var south = summaries[1];
            Assert.Equal(5500m, south.Balance);
            // May's bill and the cash slip no bill holds.
            Assert.Equal(8500m + 3300m, south.Sales);
            Assert.Equal(3300m, south.Cash);
            Assert.Equal(2670m, south.Receipt);
            Assert.Equal(330m, south.Fee);
            Assert.Equal(5500m + 11800m - 3300m - 2670m - 330m, south.Total);
        }

        /// <summary>
        /// The receipts between the last bill and the month are taken off that bill's balance once,
        /// however many they are: July carries May's 11,000 less June's 4,000 and 1,000.
        /// </summary>
        [Fact]
        public void ReceiptsAfterTheLastBillLowerItsBalanceCarriedOnce()
        {
            SalesData.AddReceipt("SLS-RB3", SalesData.SouthId, SalesData.South, new DateTime(2024, 6, 15), 71, 1000m);
            var viewModel = new SalesSummary2ViewModel { TergetDate = new DateTime(2024, 7, 15) };

            viewModel.SearchCommand.Execute();
            SalesData.WaitWhile(() => viewModel.IsWorking);

            Assert.Equal(6000m, viewModel.Summaries.Single(summary => summary.CustomerCode == SalesData.South).Balance);
        }

        [Fact]
        public void TheSummaryPrintsTheMonthTheCustomersAndTheirTotals()
        {
            var summaries = new[]
            {
                new SalesSummary2 { CustomerId = SalesData.NorthId, CustomerCode = SalesData.North, CustomerName = "北商事", Balance = 11000m, Sales = 22500m, Receipt = 11000m },
                new SalesSummary2 { CustomerId = SalesData.SouthId, CustomerCode = SalesData.South, CustomerName = "南運輸", Balance = 5500m, Sales = 11800m, Cash = 3300m, Receipt = 2670m, Fee = 330m },
            };

            using (var report = new SalesSummary2Report(summaries, new DateTime(2024, 5, 15)))
            {
                report.Run();

                var page = SalesData.Texts(report, 1);
                Assert.Contains("2024/05/01 ～ 2024/05/31", page);
                Assert.Contains(SalesData.North, page);
                Assert.Contains("南運輸", page);
                Assert.Contains(SalesData.Money(2670m), page);
                // Each row's remainder (22,500 and 11,000) and the grand totals: remaining 33,500, sales 34,300.
                Assert.Contains(SalesData.Money(11000m), page.SkipWhile(text => text != "南運輸"));
                Assert.Contains(SalesData.Money(33500m), page);
                Assert.Contains(SalesData.Money(34300m), page);
            }
        }
    }
}
