/*
 * Tests the spot-order list of the delivery screen against the database. Orders are loaded through
 * SpotDeliveries.Create and then allocated, mailed, cancelled, moved between statuses, deleted or
 * ended through SpotDelivery. Each result is read back by reloading the list or by plain SQL.
 * Every write is checked against the UpdateDate the order was loaded with, so a changed row
 * refuses all of them. The last two tests use a small BaseDeliveryViewModel subclass to check,
 * without the database, how overlapping filters and repeated listings behave.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Delivery;
using Xunit;
using static Belmeren.Tests.Delivery.DeliveryTesting;

namespace Belmeren.Tests.Delivery
{
    /// <summary>
    /// The delivery screen's spot orders: the list, allocating a driver, status changes, cancel,
    /// delete and ending, each against the update date the order was loaded with.
    /// </summary>
    [Collection("Database")]
    public class SpotDeliveryTests
    {
        /// <summary>
        /// xUnit creates the class once per test, so Prepare runs before each test.
        /// </summary>
        public SpotDeliveryTests()
        {
            Prepare();
        }

        /// <summary>
        /// Builds the whole list and picks the order. It returns null when the order is not listed,
        /// which the delete test relies on.
        /// </summary>
        private static SpotDelivery Load(int orderId)
        {
            return SpotDeliveries.Create().SingleOrDefault(d => d.OrderId == orderId);
        }

        [Fact]
        public void TheListShowsAnOpenSpotOrderWithItsStopsAndStatus()
        {
            var pattern = NewPattern("スポット便" + Unique(4));
            var orderId = NewOrder(10, patternId: pattern);

            var delivery = Load(orderId);

            Assert.NotNull(delivery);
            Assert.Equal(SlipStatus.NotYet, delivery.Status);
            Assert.Equal("荷受商店", delivery.ReceiptName);
            Assert.Equal("荷届倉庫", delivery.DeliverName);
            Assert.Equal(DateTime.Today.AddHours(17), delivery.DeliverSchedule);
            Assert.StartsWith("スポット便", delivery.PatternName);
            // A freshly made order carries the update date the helpers seed it with, which later
            // writes are expected to change.
            Assert.Equal(SeededUpdateDate, delivery.UpdateDate);
            Assert.False(delivery.IsCanceld);
        }

        [Fact]
        public void AnOrderWithoutAnUpdateDateStillLoads()
        {
            var orderId = NewOrder(10);
            // With no update date in the row, the order must still come through the list instead
            // of being dropped.
            Execute("update d_denpyou set update_date = null where id = @p0", orderId);

            Assert.NotNull(Load(orderId));
        }

        [Fact]
        public void ACarNumberChangedBackPastArrivalIsSavedBack()
        {
            var delivery = Load(NewOrder(30));
            var loaded = delivery.CarNumber;

            // Each setter call is expected to reach the database. Setting the number and then
            // restoring it must leave the loaded number in the row, as the reload shows.
            delivery.CarNumber = "品川100あ5678";
            delivery.CarNumber = loaded;

            Assert.Equal(loaded, Load(delivery.OrderId).OriginCarNumber);
        }

        [Fact]
        public void AllocatingGivesTheOrderToTheDriverOfTheCodeTyped()
        {
            var code = "7" + Unique(3);
            var driverId = NewDriver(code, "配車 太郎");
            var delivery = Load(NewOrder(10));
            // The typed code is what Alocate resolves to a driver, so the driver's id and name
            // come back from that code.
            delivery.DriverInput = code;
            delivery.Agreed = 8000m;
            delivery.CarNumber = "品川100あ1234";

            Assert.True(delivery.Alocate(SignedIn));

            var reloaded = Load(delivery.OrderId);
            Assert.Equal(SlipStatus.Arrange, reloaded.Status);
            Assert.Equal(driverId, reloaded.DriverId);
            Assert.Equal("配車 太郎", reloaded.DriverName);
            Assert.Equal(8000m, reloaded.Agreed);
            Assert.Equal("品川100あ1234", reloaded.OriginCarNumber);
            // A successful allocation moves the update date on, so a copy still holding the old
            // date is refused afterwards.
            Assert.NotEqual(SeededUpdateDate, reloaded.UpdateDate);
        }

        [Fact]
        public void TheAllocationMailGoesToADriverWithAMailAddressOnly()
        {
            var code = "7" + Unique(3);
            var address = "d" + Unique() + "@example.jp";
            NewDriver(code, "メール 四郎", mail: address);
            var mailed = Allocate(NewOrder(10), code);
            var other = "7" + Unique(3);
            NewDriver(other, "宛先なし 五郎", mail: "");
            var unmailed = Allocate(NewOrder(10), other);

            Assert.True(Load(mailed.OrderId).SendMail(SignedIn));
            // SendMail reports false for the driver whose mail address is empty, and no message
            // naming that order is captured.
            Assert.False(Load(unmailed.OrderId).SendMail(SignedIn));

            var mails = Mails();
            Assert.Contains(mails, m => m.Contains("To: " + address) && m.Contains(mailed.OrderCode));
            Assert.DoesNotContain(mails, m => m.Contains(unmailed.OrderCode));
        }

        [Fact]
        public void AnOrderChangedSinceItWasLoadedIsLeftAlone()
        {
            var code = "7" + Unique(3);
            NewDriver(code, "遅延 次郎");
            var delivery = Load(NewOrder(10));
            // Moving update_date past the loaded value makes every operation below see a changed
            // row. Each one returns false, and the reload shows the order unchanged: not yet
            // handled, no driver and not cancelled.
            Execute("update d_denpyou set update_date = now() where id = @p0", delivery.OrderId);
            delivery.DriverInput = code;

            Assert.False(delivery.Alocate(SignedIn));
            Assert.False(delivery.UpdateOrderStatus(SignedIn, SlipStatus.Deliver));
            Assert.False(delivery.Cancel(SignedIn, 1000m));
            Assert.False(delivery.Delete(SignedIn));

            var reloaded = Load(delivery.OrderId);
            Assert.Equal(SlipStatus.NotYet, reloaded.Status);
            Assert.Equal(0, reloaded.DriverId);
            Assert.False(reloaded.IsCanceld);
        }

        [Fact]
        public void AnUnknownDriverCodeAllocatesNothing()
        {
            var delivery = Load(NewOrder(10));
            delivery.DriverInput = "X" + Unique(3);

            // A code that matches no driver makes Alocate return false and leaves the status as it
            // was.
            Assert.False(delivery.Alocate(SignedIn));
            Assert.Equal(SlipStatus.NotYet, Load(delivery.OrderId).Status);
        }

        [Fact]
        public void CancellingChargesTheFeeAndMovingBackBeforeCompletionTakesItAway()
        {
            var delivery = Load(NewOrder(40));

            Assert.True(delivery.Cancel(SignedIn, 3000m));

            var cancelled = Load(delivery.OrderId);
            Assert.True(cancelled.IsCanceld);
            Assert.Equal(SlipStatus.Cancel, cancelled.Status);
            Assert.Equal(3000m, Convert.ToDecimal(Scalar("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = 11", delivery.OrderId)));
            // The total row must equal the fee plus whatever the tax row holds, so the test does
            // not depend on the tax rate.
            var tax = Convert.ToDecimal(Scalar("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = 41", delivery.OrderId));
            Assert.Equal(3000m + tax, Convert.ToDecimal(Scalar("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = 49", delivery.OrderId)));

            // Moving a cancelled order back to delivering clears cancel_flg and IsCanceld.
            Assert.True(cancelled.UpdateOrderStatus(SignedIn, SlipStatus.Deliver));

            var reopened = Load(delivery.OrderId);
            Assert.Equal(SlipStatus.Deliver, reopened.Status);
            Assert.False(reopened.IsCanceld);
            Assert.Equal(0L, Convert.ToInt64(Scalar("select cancel_flg from d_denpyou where id = @p0", delivery.OrderId)));
        }

        [Fact]
        public void ACancelledOrderCompletedKeepsItsFee()
        {
            var delivery = Load(NewOrder(40));
            Assert.True(delivery.Cancel(SignedIn, 2000m));

            // Completing a cancelled order keeps cancel_flg = 1 and the fee row of 2000.
            Assert.True(Load(delivery.OrderId).UpdateOrderStatus(SignedIn, SlipStatus.Finish));

            Assert.Equal(1L, Convert.ToInt64(Scalar("select cancel_flg from d_denpyou where id = @p0", delivery.OrderId)));
            Assert.Equal(2000m, Convert.ToDecimal(Scalar("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = 11", delivery.OrderId)));
        }

        [Fact]
        public void DeletingTakesTheOrderOffTheListAndFreesItsDriver()
        {
            var code = "7" + Unique(3);
            NewDriver(code, "削除 三郎");
            var delivery = Allocate(NewOrder(10), code);

            Assert.True(Load(delivery.OrderId).Delete(SignedIn));

            Assert.Null(Load(delivery.OrderId));
            // Deleting also removes the order's rows in d_denpyou_rider, so no driver stays
            // attached to it.
            Assert.Equal(0L, Convert.ToInt64(Scalar("select count(*) from d_denpyou_rider where denpyou_id = @p0", delivery.OrderId)));
        }

        [Fact]
        public void EndingAWaitCompletesTheOrderAndUnticksIt()
        {
            var delivery = Load(NewOrder(40));
            delivery.IsChecked = true;

            // TerminateOrder writes the finished status and clears IsChecked on this same object,
            // not only in the database.
            Assert.True(delivery.TerminateOrder(SignedIn));

            Assert.False(delivery.IsChecked);
            Assert.Equal((int)SlipStatus.Finish, Convert.ToInt32(Scalar("select denpyou_status from d_denpyou where id = @p0", delivery.OrderId)));
        }

        [Fact]
        public void AnEarlierFilterThatEndsLastDoesNotReplaceTheList()
        {
            var vm = new TwoFilters { Patterns = new ObservableCollection<Belmeren.dss.Business.PatternInfo> { new Belmeren.dss.Business.PatternInfo { Id = 1 } } };
            vm.OriginDeliveries = new ObservableCollection<SpotDelivery> { new SpotDelivery(), new SpotDelivery() };

            // The first request reaches the gated filter call. Entered confirms that call has
            // started and is blocked before the second request is made, so the second request is
            // certainly the later one.
            vm.SetDeliveries();
            Assert.True(vm.Entered.Wait(10000));
            vm.SetDeliveries();
            // The later request runs its filter without the gate and finishes, giving both slips,
            // before the earlier filter is let go.
            Assert.True(SpinWait.SpinUntil(() => !vm.IsWorking, 10000));
            vm.Gate.Set();

            // SpinUntil returns false when the condition never holds within the second. The stale
            // one-slip result from the released filter must therefore never replace the two-slip
            // list.
            Assert.False(SpinWait.SpinUntil(() => vm.Deliveries.Count == 1, 1000));
            Assert.Equal(2, vm.Deliveries.Count);
        }

        [Fact]
        public void ASlipListedAgainRaisesOneCheckChangePerTick()
        {
            var vm = new TwoFilters();
            var delivery = new SpotDelivery();
            vm.Deliveries = new ObservableCollection<SpotDelivery> { delivery };
            // Listing the same slip in a second collection must not leave two handlers on it, so
            // one tick raises ChangeIsChecked exactly once.
            vm.Deliveries = new ObservableCollection<SpotDelivery> { delivery };
            var raised = 0;
            vm.ChangeIsChecked += (sender, e) => raised++;

            delivery.IsChecked = true;

            Assert.Equal(1, raised);
        }

        /// <summary>Its first filter on a worker waits for the gate and keeps one slip; the others keep all.</summary>
        private sealed class TwoFilters : BaseDeliveryViewModel<SpotDelivery>
        {
            /// <summary>
            /// Entered tells the test the gated filter has started; Gate is set by the test to let
            /// it return.
            /// </summary>
            public readonly ManualResetEventSlim Entered = new ManualResetEventSlim(), Gate = new ManualResetEventSlim();
            /// <summary>
            /// Counts filter calls across threads, which is why the count is taken with
            /// Interlocked.Increment.
            /// </summary>
            private int _calls;

            protected override ObservableCollection<SpotDelivery> Filter(IEnumerable<SpotDelivery> origin)
            {
                // Only the second call is held. For example, with two slips the held call returns
                // one slip and every other call returns both.
                if (Interlocked.Increment(ref _calls) != 2) return new ObservableCollection<SpotDelivery>(origin);
                Entered.Set();
                Gate.Wait();
                return new ObservableCollection<SpotDelivery>(origin.Take(1));
            }

            /// <summary>
            /// The abstract actions are stubbed, since these tests only exercise filtering and
            /// check changes.
            /// </summary>
            public override bool CanAlocate() => false;
            public override void Alocate() { }
            public override void Detail() { }
            public override void Update() { }
        }
    }
}
