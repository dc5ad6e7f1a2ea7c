/*
 * Tests regular (定期便) contracts against the database, each built by RegularTesting.Register with
 * stored customers. The calendar view model is given the regular and initialized, then a driver,
 * an amount and dates are set. Its register command works in the background, so the tests poll
 * IsWorking before reading the slips back through RegularManager.GetRegularOrders, whose tuples
 * carry the slip id in Item1 and its date in Item2. The other tests call RegularManager directly
 * for listing, price and deletion, and drive the close view model on an open connection.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Master;
using Belmeren.Tests.Bill;
using Belmeren.Tests.Vehicles2;
using Xunit;

namespace Belmeren.Tests.Master
{
    /// <summary>
    /// Regular orders (menu 5070/19080): the calendar window registers the regular's slips for the
    /// days chosen, with the driver; RegularManager lists a regular's slips from an account date,
    /// reads its price, closes its month with a closing slip (through the early-cancellation
    /// window's view model) and deletes it.
    /// </summary>
    [Collection("Database")]
    public class RegularOrderTests
    {
        private readonly OperatorInfo _operator = BillTesting.Prepare();

        [Fact]
        public void TheCalendarRegistersASlipForEachDayChosenWithTheDriver()
        {
            // The regular runs thirty days from today, which covers the chosen days three and five
            // days ahead.
            var regular = RegularTesting.Register(SlipTypes.Regular, DateTime.Today, DateTime.Today.AddDays(30));
            var driverId = RegularTesting.NewDriver();
            var days = new[] { DateTime.Today.AddDays(3), DateTime.Today.AddDays(5) };
            var shown = new List<string>();
            var viewModel = new RegularCalendarViewModel { OperatorInfo = _operator };
            var answers = BillTesting.Answer(viewModel, true, shown);
            viewModel.Regular = regular;
            // Drivers is read after Initialize, which runs with the regular already set.
            viewModel.Initialize();
            viewModel.SelectedDriver = viewModel.Drivers.Single(d => d.DriverId == driverId);
            viewModel.Agreed = 3000m;
            viewModel.SelectedDates = days;
            // Setting SelectedDates updates Message at once with the count of days chosen, here 2.
            Assert.Equal("選択された日数は 2 日です。", viewModel.Message);

            viewModel.RegistCommand.Execute();
            // WaitFor polls until IsWorking clears, since the slips are written in the background.
            VehicleTesting.WaitFor(() => !viewModel.IsWorking);

            GC.KeepAlive(answers);
            Assert.Equal(new[] { "選択した日付で定期便伝票を登録します。よろしいですか?", "2 件の定期便伝票を登録しました。" }, shown);
            var orders = RegularManager.GetRegularOrders(regular.RegularId, DateTime.Today).ToList();
            // The sorted dates must equal the two chosen days exactly: one slip per day and none
            // for any other day.
            Assert.Equal(days, orders.Select(o => o.Item2.Date).OrderBy(d => d));
            foreach (var order in orders)
            {
                // Each slip has a rider row naming the chosen driver.
                Assert.Equal(driverId, Convert.ToInt32(BillTesting.Read("select rider_id from d_denpyou_rider where denpyou_id = @p0", order.Item1)));
            }
        }

        [Fact]
        public void WithNoDriverChosenTheCalendarRegistersTheSlipsWithoutOne()
        {
            var regular = RegularTesting.Register(SlipTypes.Regular, DateTime.Today, DateTime.Today.AddDays(30));
            var shown = new List<string>();
            var viewModel = new RegularCalendarViewModel { OperatorInfo = _operator };
            var answers = BillTesting.Answer(viewModel, true, shown);
            viewModel.Regular = regular;
            viewModel.Initialize();
            viewModel.SelectedDates = new[] { DateTime.Today.AddDays(4) };

            // The command is enabled with no driver chosen.
            Assert.True(viewModel.RegistCommand.CanExecute);
            viewModel.RegistCommand.Execute();
            VehicleTesting.WaitFor(() => !viewModel.IsWorking);

            GC.KeepAlive(answers);
            Assert.Contains("1 件の定期便伝票を登録しました。", shown);
            var order = RegularManager.GetRegularOrders(regular.RegularId, DateTime.Today).Single();
            // Read yields null here: the slip has no rider row, or one without a driver.
            Assert.Null(BillTesting.Read("select rider_id from d_denpyou_rider where denpyou_id = @p0", order.Item1));
        }

        [Fact]
        public void TheSlipsListedAreThoseNotDeletedFromTheAccountDate()
        {
            var regular = RegularTesting.Register(SlipTypes.Regular, DateTime.Today.AddDays(-10), DateTime.Today.AddDays(30));
            // Each pair holds a day offset from today and a deleted flag. The slips fall at 09:00
            // two days back, today and four days ahead, plus a deleted one six days ahead.
            foreach (var (day, deleted) in new[] { (-2, 0), (0, 0), (4, 0), (6, 1) })
            {
                BillTesting.Execute("insert into d_denpyou (denpyou_code, denpyou_status, denpyou_shubetsu_id, teikibin_id, sakujo_flg, touroku_date, account_date) values (@p0, 10, 110, @p1, @p2, now(), @p3)",
                    "RT" + Guid.NewGuid().ToString("N").Substring(0, 8), regular.RegularId, deleted, DateTime.Today.AddDays(day).AddHours(9));
            }

            // The account date is today at 15:00, later than today's 09:00 slip, yet that slip is
            // listed, so the bound works by date. Traced: -2 falls before it, 0 and 4 are kept,
            // and 6 is flagged deleted, which leaves today and day 4.
            var orders = RegularManager.GetRegularOrders(regular.RegularId, DateTime.Today.AddHours(15));

            Assert.Equal(new[] { DateTime.Today, DateTime.Today.AddDays(4) }, orders.Select(o => o.Item2.Date).OrderBy(d => d));
        }

        [Fact]
        public void ClosingTheMonthRegistersAClosingSlipOfThePrice()
        {
            // With a discount of 0, the price read back is the full 30000.
            var regular = RegularTesting.Register(SlipTypes.RegularMonthly, DateTime.Today.AddDays(-10), DateTime.Today.AddDays(30), price: 30000m, discount: 0m);
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                Assert.Equal(30000m, RegularManager.GetRegularPrice(db, regular));
            }

            // The early-cancellation window closes the month with the amount it was given.
            var shown = new List<string>();
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                // Price 12000 is the amount the window was given, not the regular's 30000, and the
                // stored amounts below follow it.
                var close = new RegularCloseViewModel(db) { OperatorInfo = _operator, Regular = regular, Price = 12000m };
                var answers = BillTesting.Answer(close, true, shown);
                close.RegistCommand.Execute();
                GC.KeepAlive(answers);
                Assert.True(close.IsRegist);
            }
            // Only the question is captured, with no completion text after it.
            Assert.Equal(new[] { "月極定期便を途中解約します。よろしいですか?" }, shown);

            // The slip that the regular's OrderId points at now has the closing type and the
            // client's account.
            var row = BillTesting.Rows("select id, denpyou_shubetsu_id, account_id from d_denpyou where id = @p0", regular.OrderId).Rows[0];
            Assert.Equal((int)SlipTypes.Close, Convert.ToInt32(row["denpyou_shubetsu_id"]));
            Assert.Equal(regular.AccountId, Convert.ToInt32(row["account_id"]));
            // The same 12000 is stored twice: as the tax-free sales subtotal and as the monthly
            // regular price.
            Assert.Equal(12000m, Convert.ToDecimal(BillTesting.Read("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = @p1", regular.OrderId, (int)PriceTypes.SalesSubtotalTF)));
            Assert.Equal(12000m, Convert.ToDecimal(BillTesting.Read("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = @p1", regular.OrderId, (int)PriceTypes.RegularMonthly)));
        }

        [Fact]
        public void ADeletedRegularIsMarkedDeletedAndAnUnknownOneIsNot()
        {
            var regular = RegularTesting.Register(SlipTypes.Regular, DateTime.Today, DateTime.Today.AddDays(30));

            // Delete flags the row (sakujo_flg 1) rather than removing it, and
            // Regulars.Create(false) no longer lists it.
            Assert.True(RegularManager.Delete(regular, _operator));
            Assert.Equal(1, Convert.ToInt32(BillTesting.Read("select sakujo_flg from b_teikibin where id = @p0", regular.RegularId)));
            Assert.DoesNotContain(Regulars.Create(false), r => r.RegularId == regular.RegularId);

            // An id that no row has makes Delete return false.
            Assert.False(RegularManager.Delete(new Regular { RegularId = -1 }, _operator));
        }
    }
}
