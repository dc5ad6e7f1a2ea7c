using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using Belmeren.dss.Business;
using Belmeren.Tests.Delivery;
using Belmeren.Tests.Vehicles2;
using Xunit;

namespace Belmeren.Tests.Business
{
    /// <summary>
    /// The driver master's record: a copy taken to register a new driver from an existing one, and
    /// the attendance registered for it.
    /// </summary>
    [Collection("Database")]
    public class DriverTests
    {
        [Fact]
        public void ACloneHasItsOwnPaymentsAndLeavesTheSourcesStored()
        {
            var source = new Driver { Paiments = new ObservableCollection<Paiment> { new Paiment { Id = 7, Rate = 0.1m } } };

            var clone = source.Clone();

            Assert.Equal(7, source.Paiments[0].Id);
            Assert.Equal(0, clone.Paiments[0].Id);
            Assert.Equal(0.1m, clone.Paiments[0].Rate);
            Assert.NotSame(source.Paiments[0], clone.Paiments[0]);
        }

        [Fact]
        public void ADriverWithASlipToDoTodayStaysOnDutyInViewWhenSigningOffIsDeclined()
        {
            DeliveryTesting.Prepare();
            var driverId = DeliveryTesting.NewDriver("DA" + DeliveryTesting.Unique(), "稼働中ドライバー");
            var orderId = DeliveryTesting.NewOrder(20);
            DeliveryTesting.Execute("insert into d_denpyou_rider (denpyou_id, rider_id, rider_order_no) values (@p0, @p1, 1)", orderId, driverId);
            var driver = new Driver { DriverId = driverId, IsAttend = false };
            var changed = new List<string>();
            driver.PropertyChanged += (sender, e) => changed.Add(e.PropertyName);

            var asked = VehicleTesting.Answering(() => Assert.False(driver.UpdateAttend()), "いいえ");

            Assert.Contains("退勤しますか", asked.Single());
            Assert.True(driver.IsAttend);
            // A binding reads the flag again on its own name or on all properties (an empty name).
            Assert.Contains(changed, name => string.IsNullOrEmpty(name) || name == nameof(Driver.IsAttend));
        }
    }
}
