/*
 * Database tests of the delivery screen's lists other than spot orders: charter orders, drivers at
 * work and vehicles. Each test seeds its own rows through DeliveryTesting, using codes with unique
 * suffixes. It reads a list through its static Create and picks out its own row by id or code, so
 * other rows in the shared database do not disturb it.
 */
using System;
using System.Linq;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Delivery;
using Xunit;
using static Belmeren.Tests.Delivery.DeliveryTesting;

namespace Belmeren.Tests.Delivery
{
    /// <summary>
    /// The delivery screen's other lists: charter orders, the drivers at work and the vehicles.
    /// </summary>
    [Collection("Database")]
    public class DispatchListTests
    {
        public DispatchListTests()
        {
            Prepare();
        }

        [Fact]
        public void ACharterOrderIsListedAndAllocatingStartsItsWork()
        {
            var title = "常駐便" + Unique(4);
            // The b_teikibin row's title is what the charter shows as its order type name.
            Execute("insert into b_teikibin (title, pattern_id) values (@p0, 0)", title);
            var teikibin = Convert.ToInt32(Scalar("select max(id) from b_teikibin where title = @p0", title));
            // Slip type 120 and the teikibin id make the order a charter, and status 10 is read as
            // SlipStatus.NotYet.
            var orderId = NewOrder(10, slipType: 120, teikibinId: teikibin);
            var code = "8" + Unique(3);
            var driverId = NewDriver(code, "常駐 四郎");

            var charter = CharterDeliveries.Create().Single(d => d.OrderId == orderId);
            Assert.Equal(SlipStatus.NotYet, charter.Status);
            Assert.Equal(title, charter.OrderTypeName);

            charter.DriverInput = code;
            Assert.True(charter.Alocate(SignedIn));

            // A fresh read is needed to see the change. Allocating a charter takes it straight to
            // Start with the driver's id, whereas an allocated spot order reads as Arrange.
            var started = CharterDeliveries.Create().Single(d => d.OrderId == orderId);
            Assert.Equal(SlipStatus.Start, started.Status);
            Assert.Equal(driverId, started.DriverId);
        }

        [Fact]
        public void ADriverAtWorkIsListedWithTheOrdersAllocatedToHim()
        {
            var code = "6" + Unique(3);
            var driverId = NewDriver(code, "出勤 五郎", "足立500か55");
            // The spot delivery read after this has already been allocated, so its status is
            // Arrange.
            var orderId = NewOrderFor(code);
            var delivery = SpotDeliveries.Create().Single(d => d.OrderId == orderId);

            var deliverer = Deliverers.Create().Single(d => d.DriverId == driverId);

            Assert.Equal(code, deliverer.DriverCode);
            Assert.Equal("足立500か55", deliverer.CarNumber);
            // The order allocated to him is counted once.
            Assert.Equal(1, deliverer.Count);
            Assert.Equal(SlipStatus.Arrange, delivery.Status);
        }

        [Fact]
        public void ADriverOnHisFirstShiftShowsTheTimeSinceHeCameIn()
        {
            var code = "7" + Unique(3);
            var driverId = NewDriver(code, "初日 六郎");
            // An attendance row from 90 minutes ago is his only one, so Passage shows the time
            // since then as "01:30".
            Execute("insert into log_rider_attendance (rider_id, rider_kintai_id, created) values (@p0, 1, now() - interval 90 minute)", driverId);

            Assert.Equal("01:30", Deliverers.Create().Single(d => d.DriverId == driverId).Passage);
        }

        /// <summary>An order allocated to the driver of the code.</summary>
        private static int NewOrderFor(string code)
        {
            // Allocate returns the delivery as loaded before allocating; only its order id is
            // used.
            return Allocate(NewOrder(10), code).OrderId;
        }

        [Fact]
        public void AVehicleOnAnOrderUnderWayIsOperatingAndTheOthersWait()
        {
            var busy = "V" + Unique(5);
            var free = "V" + Unique(5);
            var type = "車種" + Unique(4);
            Execute("insert into m_vehicle_type (name, order_no) values (@p0, 1)", type);
            var typeId = Convert.ToInt32(Scalar("select max(id) from m_vehicle_type where name = @p0", type));
            // Two vehicles of one new type are inserted; only the first is linked to an order
            // below.
            Execute("insert into m_vehicle (code, name, vehicle_type_id, sakujo_flg) values (@p0, '4tウイング', @p1, 0), (@p2, '2t平', @p1, 0)", busy, typeId, free);
            var orderId = NewOrder(30);
            // The order's number row carries the busy vehicle's code, linking the vehicle to the
            // order by code.
            Execute("insert into d_denpyou_number (denpyou_id, number, number2) values (@p0, @p1, '')", orderId, busy);
            var busyId = Convert.ToInt32(Scalar("select id from m_vehicle where code = @p0", busy));
            // The distance and sales are stored against the vehicle's id and read back as 120 and
            // 15000.
            Execute("insert into d_denpyou_vehicle (denpyou_id, vehicle_id, distance, sales) values (@p0, @p1, 120, 15000)", orderId, busyId);
            var deliveries = SpotDeliveries.Create().Where(d => d.OrderId == orderId).ToList();

            // A vehicle counts as operating only through the deliveries passed in, here just this
            // order's.
            var vehicles = Vehicles.Create(deliveries);

            var operating = vehicles.Single(v => v.Code == busy);
            var waiting = vehicles.Single(v => v.Code == free);
            Assert.True(operating.IsOperating);
            Assert.Equal("稼働中", operating.Status);
            Assert.Equal(120, operating.Distance);
            Assert.Equal(15000m, operating.Sales);
            Assert.Equal(type, operating.VehicleTypeName);
            Assert.False(waiting.IsOperating);
            Assert.Equal("待機中", waiting.Status);
            // Waiting vehicles are listed before operating ones.
            Assert.True(vehicles.IndexOf(waiting) < vehicles.IndexOf(operating));
            // A null list of deliveries gives an empty result rather than an exception.
            Assert.Empty(Vehicles.Create(null));
        }
    }
}
