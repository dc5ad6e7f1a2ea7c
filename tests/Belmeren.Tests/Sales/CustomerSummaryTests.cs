using System;
using System.Linq;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Sales.Reports;
using Belmeren.Mivetia.Sales.ViewModels;
using Xunit;

namespace Belmeren.Tests.Sales
{
    /// <summary>
    /// The customer list (menu 4031/16040): the fixed customers the conditions find, and its print.
    /// </summary>
    /// <remarks>
    /// The screen's search runs through WPF's dispatcher (Dispatcher.Invoke(Action), which Mono's
    /// WindowsBase lacks), so the test hands the view model's conditions to the search it runs.
    /// </remarks>
    [Collection("Database")]
    public class CustomerSummaryTests : IDisposable
    {
        public CustomerSummaryTests()
        {
            SalesData.Prepare();
        }

        public void Dispose()
        {
            SalesData.Clear();
        }

        [Fact]
        public void TheCustomersFoundPrintWithTheirAddressAndTelephone()
        {
            var viewModel = new CustomerSummaryViewModel();
            viewModel.Initialize();
            // Any prefecture until one is chosen.
            Assert.Equal(-1, viewModel.Customer.PrefectureId);
            Assert.Equal("", viewModel.Prefectures.First().Name);
            viewModel.Customer.Code = "SLS";

            var customers = new CustomerSearcher(viewModel.Customer).GetCollection(false, true, 31, false);

            Assert.Equal(new[] { SalesData.North, SalesData.South }, customers.Select(customer => customer.Code));
            using (var report = new CustomerSummaryReport(customers))
            {
                report.Run();

                var page = SalesData.Texts(report, 1);
                Assert.Contains("北商事", page);
                Assert.Contains("東京都千代田区丸の内1-1ビル", page);
                Assert.Contains("03-2222-0002", page);
                Assert.Contains("南田", page);
            }
        }
    }
}
