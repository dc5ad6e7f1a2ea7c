using System.Linq;
using Belmeren.Mivetia.Business;
using Belmeren.Tests.Delivery;
using Xunit;

namespace Belmeren.Tests.Business
{
    /// <summary>
    /// The order drivers window (menu 11070): its view model lists the drivers of the order whose id it is given.
    /// </summary>
    [Collection("Database")]
    public class OrderDriversWindowTests
    {
        [Fact]
        public void TheWindowListsTheDriversOfTheOrderGiven()
        {
            DeliveryTesting.Prepare();
            var driverId = DeliveryTesting.NewDriver("OD" + DeliveryTesting.Unique(), "伝票ドライバー");
            var orderId = DeliveryTesting.NewOrder(20);
            DeliveryTesting.Execute("insert into d_denpyou_rider (denpyou_id, rider_id, rider_order_no, denpyou_status_begin_date, delivery_status_begin_date) values (@p0, @p1, 1, now(), now())", orderId, driverId);

            var vm = new OrderDriversViewModel { OperatorInfo = DeliveryTesting.SignedIn, OrderId = orderId };
            vm.Initialize();

            Assert.Equal(new[] { driverId }, vm.OrderDrivers.Select(d => d.DriverId));
        }
    }
}
