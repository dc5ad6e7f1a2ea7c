/*
 * Runs the balance list's view model against the SalesData rows. The constructor seeds them and
 * Dispose removes them, so every test starts from the same bills and receipts. Search sets the end
 * date, starts the search command, waits for IsWorking to fall, and keeps only the SLS customers
 * sorted by code, so index 0 is 北商事 and index 1 is 南運輸.
 */
using System;
using System.Linq;
using Belmeren.Mivetia.Sales;
using Xunit;

namespace Belmeren.Tests.Sales
{
    /// <summary>
    /// The balance list (menu 4010/16030): each customer's last bill up to the date, less the
    /// receipts no bill holds yet.
    /// </summary>
    [Collection("Database")]
    public class BalanceSummaryTests : IDisposable
    {
        public BalanceSummaryTests()
        {
            SalesData.Prepare();
        }

        public void Dispose()
        {
            SalesData.Clear();
        }

        private static BalanceSummary[] Search(BalanceSummaryViewModel viewModel, DateTime? endDate)
        {
            viewModel.EndDate = endDate;
            viewModel.SearchCommand.Execute();
            // The command runs on a worker, so the results are read only once IsWorking has
            // fallen; WaitWhile throws after 30 seconds.
            SalesData.WaitWhile(() => viewModel.IsWorking);
            return viewModel.BalanceSummaries.Where(summary => summary.CustomerCode.StartsWith("SLS")).OrderBy(summary => summary.CustomerCode).ToArray();
        }

        [Fact]
        public void EachCustomerShowsItsLastBillOfTheDate()
        {
            var viewModel = new BalanceSummaryViewModel();
            viewModel.Initialize();

            // May 31 makes the May bills, SLS-BA05 and SLS-BB05, each customer's last.
            var summaries = Search(viewModel, new DateTime(2024, 5, 31));

            Assert.Equal(new[] { SalesData.North, SalesData.South }, summaries.Select(summary => summary.CustomerCode));
            var north = summaries[0];
            Assert.Equal("北商事", north.CustomerName);
            Assert.Equal("SLS-BA05", north.AccountCode);
            Assert.Equal(new DateTime(2024, 5, 31), north.AccountDate);
            Assert.Equal(22500m, north.PresentCharge);
            Assert.Equal(22500m, north.PresentBalance);
            // May's receipts are on May's bill, so nothing more is taken off.
            Assert.Equal(0m, north.Receipt);
            Assert.Equal(22500m, north.Balance);
            // 南運輸's 11,000 is SLS-BB05's present balance (8,500 charged plus 2,500 left from
            // April), not its 8,500 balance column.
            Assert.Equal(11000m, summaries[1].Balance);
            Assert.Contains("2024/05/31", viewModel.ReceiptToolTip);
        }

        [Fact]
        public void AReceiptNoBillHoldsYetIsTakenOffTheLastBillsBalance()
        {
            var viewModel = new BalanceSummaryViewModel();

            // No bill closes in June, so SLS-BB05 stays the last bill, and the 4,000 cash receipt
            // of 6/10 is on no bill: 11,000 − 4,000 = 7,000.
            var south = Search(viewModel, new DateTime(2024, 6, 30))[1];

            Assert.Equal("SLS-BB05", south.AccountCode);
            Assert.Equal(4000m, south.Receipt);
            Assert.Equal(11000m - 4000m, south.Balance);
        }

        [Fact]
        public void ACustomerWithNothingOwedIsShownOnlyWhenAsked()
        {
            SalesData.AddCustomer("SLS003", "東倉庫", "ヒガシソウコ", "東山", "03-3333-0003");
            // A bill with nothing charged, nothing owed and no slips.
            SalesData.AddBill("SLS-BC05", "SLS003", 5, charge: 0m, presentBalance: 0m, balance: 0m, slips: new int[0]);
            var viewModel = new BalanceSummaryViewModel();

            Assert.DoesNotContain(Search(viewModel, new DateTime(2024, 5, 31)), summary => summary.CustomerCode == "SLS003");

            viewModel.ShowEnptyData = true;
            Assert.Contains(Search(viewModel, new DateTime(2024, 5, 31)), summary => summary.CustomerCode == "SLS003" && summary.Balance == 0m);
        }

        [Fact]
        public void WithoutAnEndDateTheSearchWaits()
        {
            var viewModel = new BalanceSummaryViewModel();
            viewModel.Initialize();
            Assert.True(viewModel.SearchCommand.CanExecute);

            // Without an end date the command is disabled and the indexer reports the error for
            // EndDate; setting a date clears both.
            viewModel.EndDate = null;

            Assert.False(viewModel.SearchCommand.CanExecute);
            Assert.Equal("終了日が設定されていません。", viewModel["EndDate"]);

            viewModel.EndDate = new DateTime(2024, 5, 31);
            Assert.True(viewModel.SearchCommand.CanExecute);
            Assert.Null(viewModel["EndDate"]);
        }
    }
}
