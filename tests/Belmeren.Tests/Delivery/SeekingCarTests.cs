/*
 * Tests the seeking-car request of a spot order against the database. Each test makes its own
 * driver groups and order and writes the request through DeliverManager.UpdateSeekingCar. It then
 * changes columns with plain SQL, to act as if the request mail had gone out or as if a group had
 * left the seeking list. Finally it reloads the order through SpotDeliveries.Create and opens
 * SeekingCarViewModel to check what it offers. The Database collection runs these tests one at a
 * time with the other classes in that collection, since they share the tables.
 */
using System;
using System.Linq;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Delivery;
using Xunit;
using static Belmeren.Tests.Delivery.DeliveryTesting;

namespace Belmeren.Tests.Delivery
{
    /// <summary>
    /// Seeking a car for a spot order among the seeking-car driver groups: the request is written
    /// per group, the order shows its price and vehicle class, and the groups already mailed are
    /// unticked when the request is opened again.
    /// </summary>
    [Collection("Database")]
    public class SeekingCarTests
    {
        /// <summary>
        /// xUnit builds a new instance for every test, so Prepare runs before each one.
        /// </summary>
        public SeekingCarTests()
        {
            Prepare();
        }

        /// <summary>
        /// Adds a group flagged for mail and for seeking cars and not deleted, then reads its id
        /// back as the largest id with that name. The random suffix callers append keeps the name
        /// unique, so max(id) is the row just inserted.
        /// </summary>
        private static int NewGroup(string name)
        {
            Execute("insert into m_driver_group (group_mei, order_no, is_send_mail, is_seeking_car, sakujo_flg) values (@p0, 1, 1, 1, 0)", name);
            return Convert.ToInt32(Scalar("select max(id) from m_driver_group where group_mei = @p0", name));
        }

        [Fact]
        public void ASeekingRequestIsWrittenPerGroupAndReopenedWithTheMailedGroupsUnticked()
        {
            // The three groups cover each case. The mailed group is in both writes and gets its
            // row marked as mailed. The other group only appears in the second write, and the
            // dropped group only in the first.
            var mailed = NewGroup("求車A" + Unique(4));
            var other = NewGroup("求車B" + Unique(4));
            var dropped = NewGroup("求車C" + Unique(4));
            var orderId = NewOrder(10);
            // The order is loaded through the list so that its UpdateDate is the one the status
            // change below is checked against.
            var delivery = SpotDeliveries.Create().Single(d => d.OrderId == orderId);

            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                DeliverManager.UpdateSeekingCar(db, delivery.OrderId, new[] { mailed, dropped }, "品川100あ1", "4tウイング", 20000m, true, 3000m, "至急", SignedIn.OperatorId);
            }
            // Marks only the mailed group's row as sent, as if its request mail had gone out.
            Execute("update d_denpyou_seeking_car set is_sendmail = 1 where denpyou_id = @p0 and target_driver_group_id = @p1", delivery.OrderId, mailed);
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                // The second write and the status change share one transaction. UpdateOrderStatus
                // must accept the UpdateDate loaded before both writes, or the assertion fails.
                db.BeginTransaction();
                DeliverManager.UpdateSeekingCar(db, delivery.OrderId, new[] { mailed, other }, "品川100あ1", "4tウイング", 21000m, true, 3000m, "至急", SignedIn.OperatorId);
                Assert.True(new DeliverManager(SignedIn, delivery.OrderId, SlipStatus.Seeking, 0, delivery.UpdateDate).UpdateOrderStatus(db));
                db.Commit();
            }

            // A group left out of the second write keeps its row, flagged is_deleted = 1, while
            // the newly added group's row is live (0).
            Assert.Equal(0L, Convert.ToInt64(Scalar("select is_deleted from d_denpyou_seeking_car where denpyou_id = @p0 and target_driver_group_id = @p1", delivery.OrderId, other)));
            Assert.Equal(1L, Convert.ToInt64(Scalar("select is_deleted from d_denpyou_seeking_car where denpyou_id = @p0 and target_driver_group_id = @p1", delivery.OrderId, dropped)));
            // Reloaded so the order shows the second write's price of 21000, not the first write's
            // 20000.
            var seeking = SpotDeliveries.Create().Single(d => d.OrderId == delivery.OrderId);
            Assert.Equal(SlipStatus.Seeking, seeking.Status);
            Assert.Equal(21000m, seeking.Agreed);
            Assert.Equal("4tウイング", seeking.OriginCarNumber2);
            Assert.Equal("品川100あ1", seeking.OriginCarNumber);

            var viewModel = new SeekingCarViewModel { OperatorInfo = SignedIn, Delivery = seeking };
            viewModel.Initialize();

            // Opened on an order with a request, the view model is in edit mode. It unticks the
            // group already mailed and keeps the other group ticked.
            Assert.True(viewModel.IsEdit);
            Assert.Equal(21000m, viewModel.Payment);
            Assert.Equal("4tウイング", viewModel.Number2);
            Assert.False(viewModel.DriverGroups.Single(g => g.GroupId == mailed).IsChecked);
            Assert.True(viewModel.DriverGroups.Single(g => g.GroupId == other).IsChecked);
        }

        [Fact]
        public void ARequestOpensAgainAfterAMailedGroupStoppedSeekingCars()
        {
            var mailed = NewGroup("求車D" + Unique(4));
            var orderId = NewOrder(10);
            var delivery = SpotDeliveries.Create().Single(d => d.OrderId == orderId);
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                // The single group's request is written without the flag and extra amount the
                // other test passes.
                DeliverManager.UpdateSeekingCar(db, delivery.OrderId, new[] { mailed }, "品川100あ1", "4tウイング", 20000m, false, 0m, "", SignedIn.OperatorId);
            }
            Execute("update d_denpyou_seeking_car set is_sendmail = 1 where denpyou_id = @p0", delivery.OrderId);
            // After its row is marked mailed, the group stops seeking cars, so the view model must
            // not list it at all, neither ticked nor unticked.
            Execute("update m_driver_group set is_seeking_car = 0 where id = @p0", mailed);

            var viewModel = new SeekingCarViewModel { OperatorInfo = SignedIn, Delivery = delivery };
            viewModel.Initialize();

            Assert.DoesNotContain(viewModel.DriverGroups, g => g.GroupId == mailed);
        }
    }
}
