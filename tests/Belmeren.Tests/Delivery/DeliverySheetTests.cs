/*
 * Database tests of three things an order's screens produce: the loading-place list saved through
 * LoadingPlaces, the day's completed orders with their printed report, and the transport request
 * with its report and saved number. Each test seeds its own driver and order through
 * DeliveryTesting, using Unique codes and names. It then finds its own rows by id or name, so rows
 * left in the shared database by other tests do not disturb the assertions.
 */
using System;
using System.Linq;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Delivery;
using Xunit;
using static Belmeren.Tests.Delivery.DeliveryTesting;

namespace Belmeren.Tests.Delivery
{
    /// <summary>
    /// The loading places, the completed orders' report and the transport request an order's
    /// detail reissues.
    /// </summary>
    [Collection("Database")]
    public class DeliverySheetTests
    {
        public DeliverySheetTests()
        {
            // xUnit builds a new instance for each test, so Prepare runs before every test.
            Prepare();
        }

        [Fact]
        public void APlaceAddedOnTheListIsSavedWithTheOthersAndANameCannotBeAddedTwice()
        {
            var viewModel = new PlaceListViewModel { OperatorInfo = SignedIn };
            // The count is taken after Initialize loads the stored places, so the assertion below
            // counts only this test's addition.
            viewModel.Initialize();
            var before = viewModel.Places.Count;
            // The unique suffix keeps the name from matching a place saved by an earlier run,
            // which the duplicate check would refuse.
            var name = "車庫" + Unique(4);
            viewModel.PlaceName = name;
            viewModel.PlaceAddress = "東京都江東区青海1-1";
            viewModel.Priority = 2;

            Assert.True(viewModel.CanAdd());
            viewModel.Add();
            viewModel.PlaceName = name;
            viewModel.PlaceAddress = "東京都江東区青海2-2";
            // The same name is added again with a different address. This second add must be
            // refused.
            viewModel.Add();

            // The second name is refused and stays typed.
            Assert.Equal(before + 1, viewModel.Places.Count);
            Assert.Equal(name, viewModel.PlaceName);
            // Update saves the view model's whole Places list and reports success with true.
            Assert.True(LoadingPlaces.Update(viewModel.Places));
            // Single fails if the name was stored twice. The address and priority read back must
            // be the first add's.
            var saved = LoadingPlaces.Create().Single(p => p.Name == name);
            Assert.Equal("東京都江東区青海1-1", saved.Address);
            Assert.Equal(2, saved.Priority);
        }

        [Fact]
        public void TheCompletedOrdersOfTheDayArePrintedWithTheirTimes()
        {
            var code = "4" + Unique(3);
            NewDriver(code, "完了 七郎");
            // NewOrder seeds stops 0 and 19 with planned times of 09:00 and 17:00.
            var orderId = NewOrder(10);
            var delivery = Allocate(orderId, code);
            // Stop 0 is completed at 10:00 and stop 19 at 12:00, after the planned times, so the
            // report is shown to use completion times.
            Execute("update d_denpyou_kokyaku set kanryou_date = date_add(curdate(), interval 10 hour) where denpyou_id = @p0 and order_no = 0", orderId);
            Execute("update d_denpyou_kokyaku set kanryou_date = date_add(curdate(), interval 12 hour) where denpyou_id = @p0 and order_no = 19", orderId);
            // The order is moved to status 50 before the day's completed orders are read.
            Execute("update d_denpyou set denpyou_status = 50 where id = @p0", orderId);

            var orders = CompleteOrders.Create(DateTime.Today);

            var order = orders.Single(o => o.OrderId == orderId);
            Assert.Equal("10:00", order.ReceiptTime);
            Assert.Equal("12:00", order.EndTime);
            Assert.Equal("完了 七郎", order.DriverName);
            // The operating time runs between the two completion times: 12:00 minus 10:00 gives
            // two hours.
            Assert.Equal(TimeSpan.FromHours(2), order.OperatingTime);
            using (var report = new CompleteOrdersReport(orders, DateTime.Today))
            {
                report.Run(false);
                // The pages are joined into one text so the order code and the date header can be
                // found on any page.
                var text = string.Join("\n", report.Document.Pages.Select(p => p.ToString()));
                Assert.Contains(order.OrderCode, text);
                // The report prints the day given to its constructor in the yyyy年M月d日 pattern.
                Assert.Contains(DateTime.Today.ToString("yyyy年M月d日"), text);
            }
        }

        [Fact]
        public void TheTransportRequestOfAnOrderNamesItsDriverAndStopsAndIsSaved()
        {
            var code = "3" + Unique(3);
            var driverId = NewDriver(code, "依頼 八郎");
            var orderId = NewOrder(10);
            // An extra stop with order number 1 and stop type 2 sits between pickup stop 0 and
            // delivery stop 19.
            AddStop(orderId, 1, "立寄工場", "大田区羽田1-1", DateTime.Today.AddHours(12), 2);

            var viewModel = new RequestTransportViewModel { OperatorInfo = SignedIn, OrderId = orderId };
            // Once the driver is set after the order, RequestTranporter's driver line starts with
            // his name and 様.
            viewModel.DriverId = driverId;

            Assert.Equal("配車指示書", viewModel.RequestTranporter.ReportTitle);
            Assert.StartsWith("依頼 八郎 様", viewModel.RequestTranporter.DriverInfo);
            // Only stop 0 is a receipt, so the requester at stop -1 is not listed. Delivers lists
            // stop 1 and then stop 19, following order number.
            Assert.Equal(new[] { "荷受商店" }, viewModel.Receipts.Select(c => c.Name).ToArray());
            Assert.Equal(new[] { "立寄工場", "荷届倉庫" }, viewModel.Delivers.Select(c => c.Name).ToArray());
            // The address shows the prefecture of juusho1_id 13 before the stored text
            // "品川区東品川2-2".
            Assert.Equal("東京都品川区東品川2-2", viewModel.Delivers.Last().Address);
            using (var report = viewModel.CreateReport())
            {
                report.Run(false);
                var text = string.Join("\n", report.Document.Pages.Select(p => p.ToString()));
                Assert.Contains("積地名称", text);
                Assert.Contains("荷受商店", text);
                // The second delivery place is numbered 2 on the printed sheet.
                Assert.Contains("納入場所名称 2　荷届倉庫", text);
                Assert.Contains("依頼 八郎 様", text);
            }

            // The request number is the one edited field. Its presence lets CanUpdate pass and
            // Update save it.
            viewModel.RequestTranporter.Number = "No." + orderId;
            Assert.True(viewModel.CanUpdate());
            viewModel.Update();

            // A new view model for the same order reads the number back from the database, so
            // Update stored it.
            var reopened = new RequestTransportViewModel { OperatorInfo = SignedIn, OrderId = orderId };
            Assert.Equal("No." + orderId, reopened.RequestTranporter.Number);
        }
    }
}
