using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Reflection;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Gantt.Models;
using Belmeren.Mivetia.Gantt.ViewModels;
using Livet.Messaging;
using Xunit;
using static Belmeren.Tests.Gantt.GanttTestData;

namespace Belmeren.Tests.Gantt
{
    /// <summary>
    /// Delivery areas (menu 12050 and the gantt's area button): the areas with their address
    /// prefixes, deleting them, and allocating the day's unassigned orders to the drivers of the
    /// area their address falls in.
    /// </summary>
    [Collection("Database")]
    public class DeliveryAreaTests
    {
        public DeliveryAreaTests()
        {
            WpfStandIns.Install();
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) SystemInfo.Reset(db);
        }

        private static DeliveryArea NewArea(string prefix, params string[] exclusions)
        {
            var area = new DeliveryArea { Name = "エリア" + NewId(), Summary = "テスト" };
            area.Addresses.Add(prefix);
            foreach (var exclusion in exclusions) area.Exclusions.Add(exclusion);
            area.Regist();
            return area;
        }

        /// <summary>
        /// The area list shows a registered area with its addresses and exclusions; a checked area
        /// is deleted, its address rows with it, once the confirmation is answered Yes.
        /// </summary>
        [Fact]
        public void TheAreaListShowsAreasAndDeletesTheCheckedOneWhenConfirmed()
        {
            var area = NewArea("東京都千代田区", "東京都千代田区皇居外苑");
            using (var vm = new AreaListViewModel { OperatorInfo = new OperatorInfo() })
            {
                vm.Initialize();
                var shown = vm.DeliveryAreas.Single(a => a.Name == area.Name);
                Assert.Equal(new[] { "東京都千代田区" }, shown.Addresses);
                Assert.Equal(new[] { "東京都千代田区皇居外苑" }, shown.Exclusions);
                Assert.False(vm.DeleteCommand.CanExecute);

                shown.IsChecked = true;
                Assert.True(vm.DeleteCommand.CanExecute);
                ConfirmationMessage asked = null;
                Action<InteractionMessage> answer = message => { asked = (ConfirmationMessage)message; asked.Response = true; };
                typeof(InteractionMessenger).GetMethod("Subscribe", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(vm.Messenger, new object[] { answer });

                vm.DeleteCommand.Execute();

                GC.KeepAlive(answer);
                Assert.Equal("ConfirmBox", asked.MessageKey);
                Assert.DoesNotContain(vm.DeliveryAreas, a => a.Name == area.Name);
                Assert.Equal(0L, Convert.ToInt64(Read("select count(*) from m_delivery_area_address where area_name = @p0", area.Name)));
            }
        }

        /// <summary>
        /// Allocating the day's pickups gives each unassigned order to the driver of the area whose
        /// address prefix it starts with, unless an exclusion of that area matches too; the given
        /// orders leave the unassigned list.
        /// </summary>
        [Fact]
        public void AllocationGivesOrdersToTheDriverOfTheirAreaButNotExcludedOnes()
        {
            var town = "千代田区神田" + NewId();
            var today = DateTime.Today.AddHours(10);
            var driver = NewDriver(NewGroup());
            var area = NewArea("東京都" + town, "東京都" + town + "三丁目");
            Run("insert into m_delivery_area_driver values (@p0, @p1)", area.Name, driver);
            var inside = NewOrder(today, receiptAddress: town + "一丁目1");
            var excluded = NewOrder(today, receiptAddress: town + "三丁目1");
            var drivers = Drivers.Create(today);
            var unassigned = Deliveries.Create(today, 0);

            Allocator.Execute(unassigned, drivers, DeliverType.Receipt, today);

            var row = drivers.Single(d => d.Id == driver);
            Assert.True(row.Deliveries.Where(d => d.OrderId == inside).All(d => d.IsModified && d.DriverId == driver));
            Assert.NotEmpty(row.Deliveries.Where(d => d.OrderId == inside));
            Assert.DoesNotContain(unassigned, d => d.OrderId == inside);
            Assert.DoesNotContain(row.Deliveries, d => d.OrderId == excluded);
            Assert.Contains(unassigned, d => d.OrderId == excluded);
        }

        /// <summary>
        /// Renaming an area keeps the drivers it is given to (their rows follow the area's name).
        /// </summary>
        [Fact]
        public void ARenamedAreaKeepsItsDrivers()
        {
            var driver = NewDriver(NewGroup());
            var area = NewArea("東京都港区");
            Assert.True(new DriverArea { AreaName = area.Name, DriverId = driver }.Regist());
            var newName = "改名" + NewId();

            area.Update(newName);

            Assert.Contains(DriverAreas.Create(), d => d.AreaName == newName && d.DriverId == driver);
            Assert.Equal(new[] { "東京都港区" }, DeliveryAreas.Create().Single(a => a.Name == newName).Addresses);
        }
    }
}
