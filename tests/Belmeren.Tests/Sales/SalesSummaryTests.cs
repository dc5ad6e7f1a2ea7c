using System;
using System.Linq;
using Belmeren.Mivetia.Sales;
using Xunit;

namespace Belmeren.Tests.Sales
{
    /// <summary>
    /// The sales summary (menu 4030/16020): each customer's fixed slips of the period added up per
    /// delivery pattern, with the tax of the end date's rate, for the patterns and payment ways chosen.
    /// </summary>
    [Collection("Database")]
    public class SalesSummaryTests : IDisposable
    {
        public SalesSummaryTests()
        {
            SalesData.Prepare();
        }

        public void Dispose()
        {
            SalesData.Clear();
        }

        /// <summary>The screen as it opens for the signed-in operator: every pattern ticked.</summary>
        private static SalesSummaryViewModel Open()
        {
            var viewModel = new SalesSummaryViewModel { OperatorInfo = SalesData.Operator };
            viewModel.Initialize();
            viewModel.BeginDate = new DateTime(2024, 4, 1);
            viewModel.EndDate = new DateTime(2024, 5, 31);
            viewModel.BeginCustomerCode = SalesData.North;
            viewModel.EndCustomerCode = SalesData.South;
            return viewModel;
        }

        private static SalesSummary[] Search(SalesSummaryViewModel viewModel)
        {
            viewModel.SearchCommand.Execute();
            SalesData.WaitWhile(() => viewModel.IsWorking);
            return viewModel.SalesSummaries.OrderBy(summary => summary.CustomerCode).ToArray();
        }

        [Fact]
        public void EachCustomersSlipsAreAddedUpPerPatternWithTheTaxOfTheEndDate()
        {
            var viewModel = Open();
            Assert.True(viewModel.Patterns.Where(pattern => pattern.Name.StartsWith("SLS")).All(pattern => pattern.IsChecked));

            var summaries = Search(viewModel);

            Assert.Equal(new[] { SalesData.North, SalesData.South }, summaries.Select(summary => summary.CustomerCode));
            var north = summaries[0];
            // The name is followed by the branch and post lines, empty here.
            Assert.Equal("北商事\n\n", north.CustomerName);
            Assert.Equal(2, north.Count);
            Assert.Equal(30000m, north.Sales);
            Assert.Equal(3000m, north.Tax);
            Assert.Equal(500m, north.Advance);
            Assert.Equal(33500m, north.Total);
            Assert.Equal(new[] { "SLS一般便", "SLSチャーター便" }, north.Summaries.Select(summary => summary.PatternName));
            Assert.Equal(new[] { 11000m, 22500m }, north.Summaries.Select(summary => summary.Total));
            var south = summaries[1];
            // Two monthly slips and the cash one: 5,000 + 8,000 + 3,000, less the discount of 300.
            Assert.Equal(3, south.Count);
            Assert.Equal(16000m, south.Sales);
            Assert.Equal(-300m, south.Discount);
            Assert.Equal(1600m, south.Tax);
            Assert.Equal(17300m, south.Total);
        }

        /// <summary>
        /// A slip with a best discount besides its total is counted once, and its total takes the
        /// discount off.
        /// </summary>
        [Fact]
        public void ASlipWithABestDiscountIsCountedOnce()
        {
            var slip = Convert.ToInt32(Bill.BillTesting.Read("select id from d_denpyou where denpyou_code = 'SLS-A1'"));
            SalesData.Execute("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, price) values (@p0, 81, -100)", slip);

            var north = Search(Open())[0];

            Assert.Equal(2, north.Count);
            Assert.Equal(30000m, north.Sales);
            Assert.Equal(33400m, north.Total);
        }

        [Fact]
        public void APatternLeftUncheckedDropsItsSlipsButNotTheCustomer()
        {
            var viewModel = Open();
            viewModel.Patterns.Single(pattern => pattern.Name == "SLSチャーター便").IsChecked = false;

            var north = Search(viewModel)[0];

            Assert.Equal(SalesData.North, north.CustomerCode);
            Assert.Equal(1, north.Count);
            Assert.Equal(11000m, north.Total);
            Assert.Equal("SLS一般便", Assert.Single(north.Summaries).PatternName);
        }

        /// <summary>
        /// Summed by bill, each customer's total is brought to its own May bill, the difference taken
        /// off the tax, whatever the other customers' bills are.
        /// </summary>
        [Fact]
        public void ByBillEachCustomersTotalIsBroughtToItsOwnBill()
        {
            SalesData.Execute("update d_seikyuu_detail set present_charge = 22400 where id = (select id from d_seikyuu where seikyuu_code = 'SLS-BA05')");
            var viewModel = Open();
            viewModel.BeginDate = new DateTime(2024, 5, 1);
            viewModel.IsAccountBase = true;

            var north = Search(viewModel)[0];

            Assert.Equal(22400m, north.Total);
            Assert.Equal(1900m, north.Tax);
        }

        [Fact]
        public void CashOnlyLeavesOutTheSlipsBilledMonthly()
        {
            var viewModel = Open();
            viewModel.IsMonthly = false;

            var south = Assert.Single(Search(viewModel));

            Assert.Equal(SalesData.South, south.CustomerCode);
            Assert.Equal(1, south.Count);
            Assert.Equal(3300m, south.Total);

            viewModel.IsCash = false;
            Assert.Empty(Search(viewModel));
        }
    }
}
