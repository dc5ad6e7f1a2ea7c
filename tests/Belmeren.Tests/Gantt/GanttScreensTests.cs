using System;
using System.IO;
using System.Linq;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Gantt.Models;
using Belmeren.Mivetia.Gantt.ViewModels;
using Belmeren.Mivetia.Reports;
using Xunit;
using static Belmeren.Tests.Gantt.GanttTestData;

namespace Belmeren.Tests.Gantt
{
    /// <summary>
    /// The gantt's other screens: the week (12041), operation ids (12110), the car number contact
    /// table (12111), subcontract drivers (12112) and packings, each through the models its view
    /// model loads and saves with (their own commands confirm through WPF message boxes first).
    /// </summary>
    [Collection("Database")]
    public class GanttScreensTests
    {
        private static readonly DateTime Today = DateTime.Today.AddHours(10);

        public GanttScreensTests()
        {
            WpfStandIns.Install();
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) SystemInfo.Reset(db);
        }

        /// <summary>
        /// The week shows each driver's orders of the day before, the day and the next five days in
        /// their own columns.
        /// </summary>
        [Fact]
        public void TheWeekPutsADriversOrdersInTheColumnsOfTheirDays()
        {
            var driver = NewDriver(NewGroup());
            var tomorrow = NewOrder(Today.AddDays(1), driver);
            var fifth = NewOrder(Today.AddDays(5), driver);

            var row = Drivers.Create(Today, true).Single(d => d.Id == driver);

            Assert.Contains(row.NextDeliveries, d => d.OrderId == tomorrow);
            Assert.Contains(row.Next5Deliveries, d => d.OrderId == fifth);
            Assert.DoesNotContain(row.Deliveries, d => d.OrderId == tomorrow || d.OrderId == fifth);
        }

        /// <summary>
        /// A later day's delivery moved to another time on the week marks its driver changed, also
        /// after a garbage collection (what follows the deliveries must stay alive with the driver).
        /// </summary>
        [Fact]
        public void ALaterDaysDeliveryMovedMarksItsDriverChanged()
        {
            var driver = NewDriver(NewGroup());
            var order = NewOrder(Today.AddDays(2), driver);
            var row = Drivers.Create(Today, true).Single(d => d.Id == driver);
            GC.Collect();
            GC.WaitForPendingFinalizers();

            var stop = row.Next2Deliveries.First(d => d.OrderId == order);
            stop.Schedule = stop.Schedule.AddHours(1);

            Assert.True(row.IsModified);
        }

        /// <summary>
        /// An unassigned stop dropped on a driver's next day (its date moved to that day) and then
        /// dropped back on the unassigned list is still saved with its new date on 確定.
        /// </summary>
        [Fact]
        public void AStopMovedToAnotherDayAndBackUnassignedIsSavedWithItsNewDate()
        {
            var driver = NewDriver(NewGroup());
            var order = NewOrder(Today);
            var row = Drivers.Create(Today, true).Single(d => d.Id == driver);
            var unassigned = Deliveries.Create(Today.AddDays(-1), new DateTime(2099, 12, 31), 0);
            var stop = unassigned.Single(d => d.OrderId == order && d.OrderNo == 0);

            stop.Schedule = Today.AddDays(1);
            stop.Parrent = row.NextDeliveries;
            stop.Parrent = unassigned;

            Assert.True(Deliveries.Accept(new[] { row }, unassigned.Where(d => d.IsModified).ToList(), new OperatorInfo(), SlipStatus.Dispatch));
            Assert.Equal(Today.AddDays(1), Convert.ToDateTime(Read("select yotei_date from d_denpyou_kokyaku where denpyou_id = @p0 and order_no = 0", order)));
        }

        /// <summary>
        /// The week's change mail (変更メール, sent as the day's 確定 sends it) goes to each driver with a mail
        /// address and is counted; a driver without one gets none (the gateway refuses a mail with no
        /// recipient) and is not counted.
        /// </summary>
        [Fact]
        public void TheChangeMailGoesToTheDriversWithAMailAddressOnly()
        {
            var group = NewGroup();
            var address = "g" + NewId() + "@example.jp";
            var mailed = NewDriver(group, mail: address);
            var unmailed = NewDriver(group);
            var before = Delivery.DeliveryTesting.Mails();

            var drivers = Drivers.Create(Today, true).Where(d => d.Id == mailed || d.Id == unmailed);

            Assert.Equal(1, Drivers.SendDeliveryChangeMail(drivers, new OperatorInfo()));
            Assert.Contains("To: " + address + "\n", Assert.Single(Delivery.DeliveryTesting.Mails().Except(before)));
        }

        /// <summary>
        /// The week's import of restraint times: a CSV of day, driver code and hours is stored, and
        /// read back per driver (hours past 24 kept).
        /// </summary>
        [Fact]
        public void RestraintTimesImportedFromACsvAreStored()
        {
            var code = "R" + NewId();
            var file = Path.GetTempFileName();
            File.WriteAllText(file, "\"" + Today.ToString("yyyy/MM/dd") + "\",\"" + code + "\",\"26:05\"\n\n");

            var read = RestraintTimes.Create(file);
            RestraintTimes.Update(read);

            var stored = RestraintTimes.Create().Single(r => r.DriverCode == code);
            Assert.Equal(new TimeSpan(26, 5, 0), stored.Total);
            Assert.Equal(Today.Date, stored.CurrentDate.Date);
            File.Delete(file);
        }

        /// <summary>
        /// Operation ids: a finished order run with a vehicle is found by the vehicle's number for
        /// the period, and the operation id entered for it is saved.
        /// </summary>
        [Fact]
        public void AnOperationIdEnteredForAFinishedOrderIsSaved()
        {
            var number = "V" + NewId();
            var driver = NewDriver(NewGroup());
            var order = NewOrder(Today, driver);
            Run("update d_denpyou set denpyou_status = 50 where id = @p0", order);
            Run("update d_denpyou_kokyaku set kanryou_date = yotei_date where denpyou_id = @p0", order);
            Run("insert into d_denpyou_number (denpyou_id, number, driver_id) values (@p0, @p1, @p2)", order, number, driver);
            Run("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, unit_size, price) values (@p0, 1, 12, null), (@p0, 19, null, 5000)", order);

            var daily = DriverDailies.Create(Today.Date, Today.Date, number).Single();
            Assert.Equal(order, daily.OrderId);
            Assert.Equal(12, daily.Distance);
            daily.OperationId = 4711;
            daily.IsModified = true;
            DriverDailies.Update(new[] { daily });

            Assert.Equal(4711, DriverDailies.Create(Today.Date, Today.Date, number).Single().OperationId);
        }

        /// <summary>
        /// The contact table: the day's clients, a client's orders with the driver and vehicle they
        /// run with; saved lines come back as saved, and the sheet prints them.
        /// </summary>
        [Fact]
        public void TheContactTableListsAClientsOrdersSavesAndPrintsThem()
        {
            var driver = NewDriver(NewGroup(), "品川500さ7777");
            var order = NewOrder(Today, driver);
            using (var vm = new ContactTableViewModel { OperatorInfo = new OperatorInfo() })
            {
                vm.CurrentDate = Today.Date;
                vm.Client = vm.Clients.Single(c => c.Id == order);
                var line = vm.ContactOrders.Single(o => o.OrderId == order);
                Assert.True(line.IsModified);
                Assert.Equal("品川500さ7777", line.CarNumber);
                Assert.Equal("運転手" + driver, line.DriverName);

                line.Unladen = "空車あり";
                ContactOrders.Update(vm.ContactOrders);

                var saved = ContactOrders.Create(order, Today.Date).Single(o => o.OrderId == order);
                Assert.False(saved.IsModified);
                Assert.Equal("空車あり", saved.Unladen);

                using (var report = new ContactOrdersReport(vm.ContactOrders, Today.Date, vm.Client.Name, "山田"))
                {
                    report.Run();
                    var texts = report.Document.Pages.SelectMany(p => p.Items).Select(i => i.Text).ToList();
                    Assert.Contains("車番連絡表", texts);
                    Assert.Contains("元請商事 御中", texts);
                    Assert.Contains("品川500さ7777", texts);
                }
            }
        }

        /// <summary>
        /// Subcontract drivers: a new one is added, an edited one updated and a removed one deleted
        /// in one save.
        /// </summary>
        [Fact]
        public void SubcontractDriversAreAddedUpdatedAndDeletedInOneSave()
        {
            var company = "外注運送" + NewId();
            var kept = new Subcontract(0, "C1", company, "足立100あ1", "外注一郎", "09011112222", "元請", "4t", 4000);
            var removed = new Subcontract(0, "C1", company, "足立100あ2", "外注二郎", "09011113333", "元請", "2t", 2000);
            Assert.True(Subcontracts.Update(new[] { kept, removed }, new Subcontract[0]));
            var stored = Subcontracts.Create(company);
            Assert.Equal(2, stored.Count);

            var edited = stored.Single(s => s.DriverName == "外注一郎");
            edited.CarType = "10t";
            Assert.True(Subcontracts.Update(new[] { edited }, stored.Where(s => s.DriverName == "外注二郎")));

            var after = Subcontracts.Create(company);
            Assert.Equal("10t", Assert.Single(after).CarType);
        }

        /// <summary>
        /// A new subcontract driver saved twice without reloading is stored once.
        /// </summary>
        [Fact]
        public void ANewSubcontractDriverSavedTwiceIsStoredOnce()
        {
            var company = "外注運送" + NewId();
            var added = new[] { new Subcontract(0, "C1", company, "足立100あ3", "外注三郎", "09011114444", "元請", "4t", 4000) };
            Assert.True(Subcontracts.Update(added, new Subcontract[0]));
            Assert.True(Subcontracts.Update(added, new Subcontract[0]));
            Assert.Equal(added[0].Id, Assert.Single(Subcontracts.Create(company)).Id);
        }

        /// <summary>
        /// Packings: a name added on the screen is registered on save, a renamed one updated and a
        /// deleted one no longer listed.
        /// </summary>
        [Fact]
        public void PackingsAreAddedRenamedAndDeleted()
        {
            var name = "荷姿" + NewId();
            using (var vm = new PackingMasterViewModel { OperatorInfo = new OperatorInfo() })
            {
                vm.NewName = name;
                Assert.True(vm.AddCommand.CanExecute);
                vm.AddCommand.Execute();
                var added = vm.Packings.Single(p => p.Name == name);
                Assert.True(added.IsEdited);
                Assert.Equal(0, added.Id);
                Packing.Regist(added);
            }

            var stored = Packings.Create().Single(p => p.Name == name);
            stored.Name = name + "改";
            Packing.Update(stored);
            Assert.Contains(Packings.Create(), p => p.Id == stored.Id && p.Name == name + "改");

            Packing.Delete(stored.Id);
            Assert.DoesNotContain(Packings.Create(), p => p.Id == stored.Id);
        }

        /// <summary>
        /// A packing renamed to another's name keeps the save blocked when a third one is then
        /// renamed validly: the duplicate is still there.
        /// </summary>
        [Fact]
        public void ADuplicatePackingNameStillBlocksTheSaveAfterAnotherRename()
        {
            using (var vm = new PackingMasterViewModel { OperatorInfo = new OperatorInfo() })
            {
                var names = new[] { "荷姿" + NewId(), "荷姿" + NewId(), "荷姿" + NewId() };
                foreach (var name in names)
                {
                    vm.NewName = name;
                    vm.AddCommand.Execute();
                }
                var added = names.Select(n => vm.Packings.Single(p => p.Name == n)).ToList();

                added[0].Name = names[1];
                added[2].Name = names[2] + "改";

                Assert.Equal("編集した荷姿名は他で使用中です。", vm.Error);
            }
        }
    }
}
