using System;
using System.Linq;
using Belmeren.Mivetia.Sales;
using Belmeren.Mivetia.Sales.ViewModels;
using Xunit;

namespace Belmeren.Tests.Sales
{
    /// <summary>
    /// The customer ledger (menu 4020/16010): the customers the conditions pick, page by page, each
    /// with its fixed slips of the period, and its print.
    /// </summary>
    /// <remarks>
    /// The screen's search picks the customers through WPF's dispatcher (Dispatcher.Invoke(Action),
    /// which Mono's WindowsBase lacks), so the tests give the view model the customers the search
    /// would; paging to the next and previous customer runs as the screen runs it.
    /// </remarks>
    [Collection("Database")]
    public class CustomerLedgerTests : IDisposable
    {
        public CustomerLedgerTests()
        {
            SalesData.Prepare();
        }

        public void Dispose()
        {
            SalesData.Clear();
        }

        private static CustomerLedgerViewModel Open(DateTime beginDate, DateTime endDate)
        {
            var viewModel = new CustomerLedgerViewModel();
            viewModel.Initialize();
            viewModel.BeginDate = beginDate;
            viewModel.EndDate = endDate;
            viewModel.BeginCode = SalesData.North;
            viewModel.EndCode = SalesData.South;
            return viewModel;
        }

        private static void Pick(CustomerLedgerViewModel viewModel)
        {
            viewModel.ClientCodes = ClientInfos.GetAccountCodeCollection(viewModel.BeginDate, viewModel.EndDate, viewModel.BeginCode,
                viewModel.EndCode, viewModel.IsUsed, viewModel.HasBalance, viewModel.IsPaymented);
        }

        [Fact]
        public void EachCustomerWithABalanceGetsAPageOfItsFixedSlips()
        {
            var viewModel = Open(new DateTime(2024, 4, 1), new DateTime(2024, 5, 31));
            viewModel.IsUsed = false;
            viewModel.HasBalance = true;

            Pick(viewModel);

            Assert.Equal(SalesData.North, viewModel.ClientInfo.CustomerCode);
            Assert.Equal("北商事", viewModel.ClientInfo.CustomerName);
            Assert.Equal("月極(請求)", viewModel.ClientInfo.Payway);
            Assert.Equal("末日締", viewModel.ClientInfo.CloseDay);
            Assert.Equal("末日払", viewModel.ClientInfo.PayDay);
            Assert.Equal("2024/04/01 ～ 2024/05/31", viewModel.ClientInfo.SearchPeriod);
            Assert.Equal("01 / 02", viewModel.PageCaption);
            Assert.False(viewModel.CanPreview());

            viewModel.Next();
            SalesData.WaitWhile(() => viewModel.IsWorking);
            Assert.Equal(SalesData.South, viewModel.ClientInfo.CustomerCode);
            Assert.Equal("02 / 02", viewModel.PageCaption);
            Assert.False(viewModel.CanNext());
            // The cash slip of 5/22 is on no bill but is fixed too; the receipts are not sales.
            Assert.Equal(new[] { "SLS-B1", "SLS-B2", "SLS-B3" }, viewModel.Ledgers.Select(ledger => ledger.OrderCode));
            Assert.Equal(-300m, viewModel.Ledgers.ElementAt(1).BestDiscount);

            viewModel.Preview();
            SalesData.WaitWhile(() => viewModel.IsWorking);
            Assert.Equal("01 / 02", viewModel.PageCaption);
            var ledgers = viewModel.Ledgers.ToArray();
            Assert.Equal(new[] { "SLS-A1", "SLS-A2" }, ledgers.Select(ledger => ledger.OrderCode));
            var may = ledgers[1];
            Assert.Equal(new DateTime(2024, 5, 12), may.AccountDate);
            Assert.Equal("月極(請求)", may.PaymentName);
            Assert.Equal("荷受商店", may.Receipt);
            Assert.Equal("荷届倉庫", may.Deliver);
            // One line per charge up to the regular ones: basic and extra.
            Assert.Equal("基本\r割増", may.SalesName);
            Assert.Equal(SalesData.Money(18000m) + "\n" + SalesData.Money(2000m), may.Sales);
            Assert.Equal(500m, may.Advance);
            Assert.Equal(2000m, may.Tax);
            Assert.Equal(22500m, may.Total);
            Assert.Equal(2, may.RowSize);
        }

        [Fact]
        public void TheConditionsPickCustomersInUseOrWithABalanceInThePeriod()
        {
            // June deliveries: 南運輸's fixed, 北商事's finished but not yet fixed.
            SalesData.AddSlip("SLS-B4", SalesData.SouthId, SalesData.South, new DateTime(2024, 6, 5), 901, 2, sales: 1000m, tax: 100m);
            SalesData.AddSlip("SLS-A4", SalesData.NorthId, SalesData.North, new DateTime(2024, 6, 6), 901, 2, sales: 1000m, tax: 100m, status: 50);
            var viewModel = Open(new DateTime(2024, 6, 1), new DateTime(2024, 6, 30));

            // The default condition: customers in use, i.e. with fixed slips in the period.
            Pick(viewModel);
            Assert.Equal(new[] { SalesData.South }, viewModel.ClientCodes);

            // No bill closes in June.
            viewModel.IsUsed = false;
            viewModel.HasBalance = true;
            Pick(viewModel);
            Assert.Empty(viewModel.ClientCodes);
        }

        [Fact]
        public void TheSalesColumnsTotalAddsEveryAmountOfEachMultiLineCell()
        {
            var calculator = new SalesPriceCalculator();
            calculator.BeginCalculation(null);
            Assert.Equal(0, calculator.EndCalculation(null));

            calculator.Aggregate(SalesData.Money(18000m) + "\n" + SalesData.Money(2000m), null, null);
            calculator.Aggregate(SalesData.Money(10000m), null, null);
            calculator.Aggregate(null, null, null);

            Assert.Equal(30000m, calculator.EndCalculation(null));
            Assert.True(calculator.CanProcessDataType(typeof(string)));
            Assert.False(calculator.CanProcessDataType(typeof(decimal)));
        }

        [Fact]
        public void TheLedgerPrintsTheCustomerItsSlipsAndTheirTotals()
        {
            var viewModel = Open(new DateTime(2024, 4, 1), new DateTime(2024, 5, 31));
            viewModel.IsUsed = false;
            viewModel.HasBalance = true;
            Pick(viewModel);
            viewModel.Next();
            SalesData.WaitWhile(() => viewModel.IsWorking);
            viewModel.Preview();
            SalesData.WaitWhile(() => viewModel.IsWorking);
            var info = viewModel.ClientInfo;

            using (var report = new CustomerLedgerReport(info.CustomerCode, info.CustomerName, info.Payway, info.CloseDay, info.PayDay, info.SearchPeriod, viewModel.Ledgers.ToList()))
            {
                report.Run();

                var page = SalesData.Texts(report, 1);
                Assert.Contains(SalesData.North, page);
                Assert.Contains("北商事", page);
                Assert.Contains("末日締", page);
                Assert.Contains("2024/04/01 ～ 2024/05/31", page);
                Assert.Contains("ドライバー", page);
                Assert.Contains("SLS-A2", page);
                Assert.Contains(SalesData.Money(18000m) + "\n" + SalesData.Money(2000m), page);
                // The totals: sales added from the cells' lines, tax and total by the report's grand totals.
                Assert.Contains("【 総 合 計 】", page);
                Assert.Contains(SalesData.Money(30000m), page);
                Assert.Contains(SalesData.Money(3000m), page);
                Assert.Contains(SalesData.Money(33500m), page);
            }
        }
    }
}
