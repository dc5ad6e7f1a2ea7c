using System;
using System.Collections.Generic;
using System.Linq;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Gantt.Models;
using Xunit;
using static Belmeren.Tests.Gantt.GanttTestData;

namespace Belmeren.Tests.Gantt
{
    /// <summary>
    /// The delivery gantt (menu 12040): a day's drivers with their deliveries, the unassigned ones,
    /// and saving deliveries moved between drivers.
    /// </summary>
    [Collection("Database")]
    public class DeliveryGanttTests
    {
        private static readonly DateTime Today = DateTime.Today.AddHours(10);

        public DeliveryGanttTests()
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) SystemInfo.Reset(db);
        }

        /// <summary>
        /// The screen's day (what its Initialize and Search load; the view model's own methods read
        /// the ClickOnce deployment, which Mono lacks): the driver with the order given to him, and
        /// the order nobody has yet in the unassigned list.
        /// </summary>
        [Fact]
        public void TheDayShowsEachDriversDeliveriesAndTheUnassignedOnes()
        {
            var driver = NewDriver(NewGroup());
            var assigned = NewOrder(Today, driver);
            var unassigned = NewOrder(Today);

            var row = Drivers.Create(Today).Single(d => d.Id == driver);
            var rest = Deliveries.Create(Today, 0);

            Assert.True(row.IsAttend);
            Assert.Equal(new[] { 0, 19 }, row.Deliveries.Where(d => d.OrderId == assigned).Select(d => d.OrderNo).OrderBy(n => n));
            Assert.Equal(2, rest.Count(d => d.OrderId == unassigned));
            Assert.DoesNotContain(rest, d => d.OrderId == assigned);
        }

        /// <summary>
        /// Accepting an order dropped on a driver gives it to him with the chosen status and his
        /// vehicle; the day then shows it under him.
        /// </summary>
        [Fact]
        public void AnOrderMovedToADriverIsDispatchedToHim()
        {
            var driver = NewDriver(NewGroup(), "品川100あ1234");
            var order = NewOrder(Today);
            var drivers = Drivers.Create(Today);
            var stops = Deliveries.Create(Today, 0).Where(d => d.OrderId == order).ToList();
            var row = drivers.Single(d => d.Id == driver);
            foreach (var stop in stops)
            {
                stop.Parrent = row.Deliveries;
                row.Deliveries.Add(stop);
                stop.DriverId = driver;
            }

            Assert.True(stops.All(d => d.IsModified));
            Assert.True(Deliveries.Accept(drivers, stops, new OperatorInfo(), SlipStatus.Dispatch));

            Assert.Equal(2, Deliveries.Create(Today, driver).Count(d => d.OrderId == order));
            Assert.DoesNotContain(Deliveries.Create(Today, 0), d => d.OrderId == order);
            Assert.Equal(20, Convert.ToInt32(Read("select denpyou_status from d_denpyou where id = @p0", order)));
            Assert.Equal("品川100あ1234", Read("select number from d_denpyou_number where denpyou_id = @p0", order));
        }

        /// <summary>
        /// An order taken off its driver (left with driver 0) goes back to the unassigned list as
        /// accepted (受付).
        /// </summary>
        [Fact]
        public void AnOrderTakenOffItsDriverIsUnassignedAgain()
        {
            var driver = NewDriver(NewGroup());
            var order = NewOrder(Today, driver);
            var stops = Deliveries.Create(Today, driver).Where(d => d.OrderId == order).ToList();
            stops.ForEach(d => d.DriverId = 0);

            Assert.True(Deliveries.Accept(Drivers.Create(Today), stops, new OperatorInfo(), SlipStatus.Dispatch));

            Assert.Equal(2, Deliveries.Create(Today, 0).Count(d => d.OrderId == order));
            Assert.Equal(10, Convert.ToInt32(Read("select denpyou_status from d_denpyou where id = @p0", order)));
        }

        /// <summary>
        /// An order changed by someone else since the screen read it is not saved, and Accept says so.
        /// </summary>
        [Fact]
        public void AnOrderChangedElsewhereIsNotSaved()
        {
            var driver = NewDriver(NewGroup());
            var order = NewOrder(Today);
            var stops = Deliveries.Create(Today, 0).Where(d => d.OrderId == order).ToList();
            Run("update d_denpyou set update_date = '2024-01-02 09:00:00' where id = @p0", order);
            stops.ForEach(d => d.DriverId = driver);

            Assert.False(Deliveries.Accept(Drivers.Create(Today), stops, new OperatorInfo(), SlipStatus.Dispatch));

            Assert.Equal(10, Convert.ToInt32(Read("select denpyou_status from d_denpyou where id = @p0", order)));
            Assert.Equal(0L, Convert.ToInt64(Read("select count(*) from d_denpyou_rider where denpyou_id = @p0", order)));
        }
    }
}
