using System;
using System.Linq;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Sales;
using Xunit;

namespace Belmeren.Tests.Sales
{
    /// <summary>
    /// The collection schedule (menu 3040/16050): per account, its last bill of the period and the
    /// charges of all its bills in the period, by payment date or by submit date.
    /// </summary>
    /// <remarks>
    /// The screen's search runs the query through WPF's dispatcher (Dispatcher.Invoke(Action), which
    /// Mono's WindowsBase lacks), so the tests hand the view model's period and date type to the
    /// query the search runs.
    /// </remarks>
    [Collection("Database")]
    public class ScheduleSummaryTests : IDisposable
    {
        public ScheduleSummaryTests()
        {
            SalesData.Prepare();
        }

        public void Dispose()
        {
            SalesData.Clear();
        }

        private static ScheduleSummary[] Search(ScheduleSummaryViewModel viewModel)
        {
            return ScheduleSummaries.GetCollection(viewModel.BeginDate, viewModel.EndDate, viewModel.DateType.Type)
                .Where(summary => summary.CustomerCode.StartsWith("SLS")).ToArray();
        }

        [Fact]
        public void ByPaymentDateEachAccountShowsItsLastBillAndTheChargesDueInThePeriod()
        {
            var viewModel = new ScheduleSummaryViewModel();
            viewModel.Initialize();
            Assert.Equal(SearchDateType.PayPlan, viewModel.DateType.Type);
            viewModel.BeginDate = new DateTime(2024, 5, 1);
            viewModel.EndDate = new DateTime(2024, 6, 30);

            var summaries = Search(viewModel);

            Assert.Equal(new[] { SalesData.North, SalesData.South }, summaries.Select(summary => summary.CustomerCode));
            var north = summaries[0];
            Assert.Equal("SLS-BA05", north.BillCode);
            Assert.Equal("北商事", north.CustomerName);
            Assert.Equal("キタショウジ", north.CustomerKana);
            Assert.Equal("東京都千代田区丸の内1-1ビル", north.Address);
            Assert.Equal(new DateTime(2024, 6, 1), north.SubmitDate);
            Assert.Equal(new DateTime(2024, 6, 30), north.PayPlanDate);
            // April's bill (due 5/31) and May's (due 6/30): 11,000 + 22,500.
            Assert.Equal(33500m, north.PaymentPrice);
            Assert.Equal(5500m + 8500m, summaries[1].PaymentPrice);
        }

        [Fact]
        public void BySubmitDateOnlyTheBillsSubmittedInThePeriodCount()
        {
            var viewModel = new ScheduleSummaryViewModel();
            viewModel.DateType = viewModel.DateTypes.Single(type => type.Type == SearchDateType.Submit);
            viewModel.BeginDate = new DateTime(2024, 5, 1);
            viewModel.EndDate = new DateTime(2024, 5, 31);

            var summaries = Search(viewModel);

            // Only April's bills were submitted in May (5/1); May's were submitted on 6/1.
            Assert.Equal(new[] { "SLS-BA04", "SLS-BB04" }, summaries.Select(summary => summary.BillCode));
            Assert.Equal(new[] { 11000m, 5500m }, summaries.Select(summary => summary.PaymentPrice));
        }

        [Fact]
        public void ABeginDateAfterTheEndDateStopsTheSearchUntilOneOfThemIsMended()
        {
            var viewModel = new ScheduleSummaryViewModel();
            viewModel.EndDate = new DateTime(2024, 5, 31);
            viewModel.BeginDate = new DateTime(2024, 6, 1);

            Assert.False(viewModel.SearchCommand.CanExecute);
            Assert.Equal("開始日が終了日以後に設定されてます。", viewModel["BeginDate"]);

            // Mending the other date clears the error of the date that was wrong.
            viewModel.EndDate = new DateTime(2024, 6, 30);
            Assert.True(viewModel.SearchCommand.CanExecute);
            Assert.Null(viewModel["BeginDate"]);
            Assert.Null(viewModel["EndDate"]);
        }
    }
}
