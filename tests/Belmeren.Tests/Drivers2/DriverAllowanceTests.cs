/*
 * Tests the allowance windows against the database. Each test gets the operator from
 * Drivers2Testing.Prepare. The test data is cleared on Dispose, along with any notice marks this
 * instance set in the current user's registry. One test builds a bill submit window for a driver
 * with one allowance, then generates, edits and stores the allowance through
 * DriverAllowanceViewModel and checks the bill's totals. The others drive AllowanceListViewModel
 * through its add, update and rename paths, including once with the system settings taken away.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Drivers2;
using Microsoft.Win32;
using Xunit;

namespace Belmeren.Tests.Drivers2
{
    /// <summary>
    /// The allowance windows the bill submit window opens: a driver's allowances generated from
    /// the driver's settings, edited and stored, and the bill recalculated with them; the
    /// allowance master an allowance is added to.
    /// </summary>
    /// <remarks>
    /// The windows tell of what they did with a "don't show again" notice (SHMessageBoxCheck), a
    /// Windows Forms dialog here; the tests mark those notices as not to be shown again and take
    /// the marks off afterwards.
    /// </remarks>
    [Collection("Database")]
    public class DriverAllowanceTests : IDisposable
    {
        private const string DontShowAgain = @"Software\Microsoft\Windows\CurrentVersion\Explorer\DontShowMeThisDialogAgain";
        /// <summary>
        /// These are the value names written under the key, one for each notice the windows can
        /// show.
        /// </summary>
        private static readonly string[] Notices =
        {
            "Belmeren.dss.Business.DriverAllowanceViewModel.GenelateDriver",
            "Belmeren.dss.Business.DriverAllowanceViewModel.Update",
            "Belmeren.dss.Business.AllowanceListViewModel.Add",
            "Belmeren.dss.Business.AllowanceListViewModel.Update",
        };

        private readonly OperatorInfo _operator;
        /// <summary>
        /// Holds only the notices this instance marked, so Dispose removes those and leaves any
        /// mark that was already there.
        /// </summary>
        private readonly List<string> _marked = new List<string>();

        public DriverAllowanceTests()
        {
            _operator = Drivers2Testing.Prepare();
            using (var key = Registry.CurrentUser.CreateSubKey(DontShowAgain))
            {
                // Only notices that have no value yet are marked and remembered.
                foreach (var notice in Notices.Where(n => key.GetValue(n) == null))
                {
                    key.SetValue(notice, 1, RegistryValueKind.DWord);
                    _marked.Add(notice);
                }
            }
        }

        /// <summary>
        /// xUnit calls this after every test. DeleteValue with false does not throw when a value is
        /// already gone.
        /// </summary>
        public void Dispose()
        {
            Drivers2Testing.Clear();
            using (var key = Registry.CurrentUser.CreateSubKey(DontShowAgain))
            {
                _marked.ForEach(notice => key.DeleteValue(notice, false));
            }
        }

        [Fact]
        public void ADriversAllowancesAreGeneratedEditedAndStoredAndTheBillTakesThem()
        {
            var group = Drivers2Testing.NewGroup("D2班");
            var driver = Drivers2Testing.NewDriver("D2001", "手当一郎", group);
            Drivers2Testing.Execute("update m_rider set driver_type = @p0 where id = @p1", (int)DriverType.Corporation, driver);
            Drivers2Testing.NewSlip(driver, new DateTime(2024, 5, 10, 9, 0, 0), 15000m, 10000m);
            Drivers2Testing.Execute("insert into m_allowance (allowance_name, calculate_subject_type, default_price, subject_percent, is_tax, is_payment, priority) values ('D2燃料手当', 0, 3000, 0, 1, 1, 1)");
            Drivers2Testing.Execute("insert into m_rider_allowance (rider_id, allowance_id, subject_percent, default_price) select @p0, max(allowance_id), 0, 3000 from m_allowance", driver);
            var submit = Drivers2Testing.Submit(_operator, driver);

            using (var allowances = new DriverAllowanceViewModel(submit))
            {
                // Opened from a submit window for one driver, the allowance window is locked to
                // that driver.
                Assert.True(allowances.IsDriverLocked);
                Assert.Equal(driver, allowances.SelectedDriver.DriverId);

                allowances.GenerateCommand.Execute();
                // Takes the generated row that has a nonzero Id, leaving out any row of the same
                // name with Id 0. Its price comes from the driver's own setting of 3000.
                var fuel = allowances.BillAllowances.Single(a => a.AllowanceName == "D2燃料手当" && a.Id != 0);
                Assert.Equal(3000m, fuel.Price);

                fuel.Price = 5000m;
                allowances.UpdateCommand.Execute();
            }

            // The stored row is not yet tied to a bill, so its seikyuu_id is 0.
            Assert.Equal(5000m, Convert.ToDecimal(Drivers2Testing.Scalar("select price from d_seikyuu_driver_allowance where driver_id = @p0 and seikyuu_id = 0", driver)));
            // The bill takes the edited allowance: the slip's 10000 plus 5000 gives 15000, 10% tax
            // gives 1500, and the total is 16500.
            Assert.Equal(new[] { 15000m, 1500m, 16500m }, new[] { submit.Bill.SubTotal, submit.Bill.SalesTax, submit.Bill.Total });
        }

        [Fact]
        public void AnAllowanceAddedToTheMasterIsStoredAfterTheLastAndANameInUseIsRefused()
        {
            var viewModel = new AllowanceListViewModel { OperatorInfo = _operator };
            // The highest priority before the add, or 0 when the master is empty.
            var last = viewModel.Allowances.Select(a => a.Priority).DefaultIfEmpty(0).Max();

            viewModel.NewName = "D2通信手当";
            viewModel.AddCommand.Execute();
            viewModel.NewName = "D2通信手当";
            viewModel.AddCommand.Execute();
            // The second add with the same name is refused, leaving one row.
            Assert.Single(viewModel.Allowances, a => a.Name == "D2通信手当");

            viewModel.UpdateCommand.Execute();

            // Update stores the new allowance one after the previous highest priority and gives
            // the row its database Id.
            Assert.Equal(last + 1, Convert.ToInt32(Drivers2Testing.Scalar("select priority from m_allowance where allowance_name = 'D2通信手当'")));
            Assert.NotEqual(0, viewModel.Allowances.Single(a => a.Name == "D2通信手当").Id);
        }

        [Fact]
        public void AnAllowanceIsAddedToTheListOpenedWithoutTheSystemSettings()
        {
            // Terminate takes the loaded settings away, so the view model opens without them. The
            // finally block restores them for the tests that follow in the collection.
            SystemInfo.Terminate();
            try
            {
                var viewModel = new AllowanceListViewModel { OperatorInfo = _operator };
                viewModel.NewName = "D2通信手当";
                viewModel.AddCommand.Execute();

                // Without the settings the list starts empty and holds only the added allowance.
                Assert.Equal(new[] { "D2通信手当" }, viewModel.Allowances.Select(a => a.Name));
            }
            finally
            {
                // Reset reloads the settings (the prefectures only with an instance) but leaves the
                // instance flag Terminate cleared.
                typeof(SystemInfo).GetField("_hasInstance", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, true);
                using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) SystemInfo.Reset(db);
            }
        }

        [Fact]
        public void ANameInUseStaysAnErrorWhileAnotherRowIsRenamed()
        {
            var viewModel = new AllowanceListViewModel { OperatorInfo = _operator };
            foreach (var name in new[] { "D2通信手当", "D2燃料手当", "D2住宅手当" })
            {
                viewModel.NewName = name;
                viewModel.AddCommand.Execute();
            }

            viewModel.Allowances.Single(a => a.Name == "D2燃料手当").Name = "D2通信手当";
            viewModel.Allowances.Single(a => a.Name == "D2住宅手当").Name = "D2家族手当";

            // Renaming the third row to a free name must not clear the error raised when the
            // second row took a name already in use.
            Assert.Equal("編集した手当名は他で使用中です。", viewModel.Error);
        }
    }
}
