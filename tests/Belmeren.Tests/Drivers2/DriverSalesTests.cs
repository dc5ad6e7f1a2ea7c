/*
 * Tests the drivers' sales search against the database. DriverSalesViewModel is initialized, given
 * a month through TergetDate and searched, and the rows are checked for the slips and drivers they
 * include and the amounts they carry. Each test inserts its own D2 group, drivers and slips
 * through Drivers2Testing, which the constructor and Dispose clear.
 */
using System;
using System.Linq;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Drivers2;
using Belmeren.Tests.Sales;
using Xunit;

namespace Belmeren.Tests.Drivers2
{
    /// <summary>
    /// The drivers' sales (menu 15060): for the month picked, one row per finished slip and driver,
    /// with the driver's sales, pay and the slip's fees, for all groups or one.
    /// </summary>
    [Collection("Database")]
    public class DriverSalesTests : IDisposable
    {
        private readonly OperatorInfo _operator;

        public DriverSalesTests()
        {
            _operator = Drivers2Testing.Prepare();
        }

        public void Dispose()
        {
            Drivers2Testing.Clear();
        }

        private static DriverSales[] Search(DriverSalesViewModel viewModel)
        {
            viewModel.SearchCommand.Execute();
            // WaitWhile blocks while IsWorking is true, so Saleses is read only after the search
            // has ended.
            SalesData.WaitWhile(() => viewModel.IsWorking);
            // Keeping only D2 drivers leaves out rows from other data in the database.
            return viewModel.Saleses.Where(s => s.DriverCode.StartsWith("D2")).ToArray();
        }

        [Fact]
        public void TheMonthsFinishedSlipsAreListedPerDriverWithTheirPayAndFees()
        {
            var group = Drivers2Testing.NewGroup("D2班");
            var driver = Drivers2Testing.NewDriver("D2001", "売上一郎", group);
            var slip = Drivers2Testing.NewSlip(driver, new DateTime(2024, 6, 3, 9, 0, 0), 12000m, 7000m);
            // These fee rows supply the distance 12, the toll 1500 and the advance 800 that the
            // slip's row shows.
            Drivers2Testing.Execute("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, unit_size, price) values (@p0, 1, 12, 0), (@p0, 23, 0, 1500), (@p0, 29, 0, 800)", slip);
            // This slip falls in the same month but has status 50, and the next slip falls in the
            // following month. Neither is listed, so only one row remains.
            Drivers2Testing.NewSlip(driver, new DateTime(2024, 6, 20, 9, 0, 0), 5000m, 3000m, status: 50);
            Drivers2Testing.NewSlip(driver, new DateTime(2024, 7, 1, 9, 0, 0), 5000m, 3000m);

            var viewModel = new DriverSalesViewModel { OperatorInfo = _operator };
            viewModel.Initialize();
            // A mid-month day picks its whole month: the slip on the 3rd is found and the
            // following month's slip is not.
            viewModel.TergetDate = new DateTime(2024, 6, 15);
            var rows = Search(viewModel);

            var row = Assert.Single(rows);
            Assert.Equal(new object[] { "D2班", "売上一郎", "D2" + slip, new DateTime(2024, 6, 3), "依頼商事", "荷受商店", "荷届倉庫", 12 },
                new object[] { row.GroupName, row.DriverName, row.OrderCode, row.ReceiptDate, row.ClientName, row.ReceiptName, row.DeliverName, row.Distance });
            // Sales and agreed pay come from the driver's row on the slip; the toll and the
            // advance come from the fees.
            Assert.Equal(new[] { 12000m, 7000m, 1500m, 800m }, new[] { row.Sales, row.DriverAgreed, row.Tollway, row.Advance });
            Assert.Equal("FALSE", row.Cancel);
        }

        [Fact]
        public void AGroupPickedLeavesTheOtherGroupsDriversOut()
        {
            var north = Drivers2Testing.NewGroup("D2北");
            var south = Drivers2Testing.NewGroup("D2南");
            Drivers2Testing.NewSlip(Drivers2Testing.NewDriver("D2001", "北一郎", north), new DateTime(2024, 6, 3, 9, 0, 0), 1000m, 600m);
            Drivers2Testing.NewSlip(Drivers2Testing.NewDriver("D2002", "南二郎", south), new DateTime(2024, 6, 4, 9, 0, 0), 2000m, 900m);

            var viewModel = new DriverSalesViewModel { OperatorInfo = _operator };
            viewModel.Initialize();
            viewModel.TergetDate = new DateTime(2024, 6, 1);
            // After Initialize the picked group has id 0, and a search with it lists the drivers
            // of both groups.
            Assert.Equal(0, viewModel.SelectedGroup.GroupId);
            Assert.Equal(new[] { "D2001", "D2002" }, Search(viewModel).Select(s => s.DriverCode).OrderBy(c => c));

            // Picking a group from Groups narrows the next search to that group's drivers.
            viewModel.SelectedGroup = viewModel.Groups.Single(g => g.GroupId == south);
            Assert.Equal(new[] { "南二郎" }, Search(viewModel).Select(s => s.DriverName));
        }
    }
}
