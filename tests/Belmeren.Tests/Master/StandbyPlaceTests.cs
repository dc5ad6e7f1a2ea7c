/*
 * Tests the standby place view model against the database. A name and priority are set, AddCommand
 * puts the place into Places, and Update writes the list in the background, after which the tests
 * poll IsWorking. The texts shown are collected through BillTesting.Answer. Each test's name is 待機
 * plus eight hex characters of a new GUID.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Master;
using Belmeren.Tests.Bill;
using Belmeren.Tests.Vehicles2;
using Xunit;

namespace Belmeren.Tests.Master
{
    /// <summary>
    /// Standby places (menu 5051/19050): a place added to the list is stored by "update" and read
    /// back; a name the list holds already is not added, and an emptied name is refused.
    /// </summary>
    [Collection("Database")]
    public class StandbyPlaceTests : IDisposable
    {
        private readonly OperatorInfo _operator = BillTesting.Prepare();
        private readonly string _name = "待機" + Guid.NewGuid().ToString("N").Substring(0, 8);

        public void Dispose()
        {
            // The prefix match removes every row whose name begins with this test's name.
            BillTesting.Execute("delete from m_rider_standby where standby_locate like @p0", _name + "%");
        }

        [Fact]
        public void AnAddedPlaceIsStoredByUpdate()
        {
            var shown = new List<string>();
            var viewModel = new StandbyPlaceViewModel { OperatorInfo = _operator };
            var answers = BillTesting.Answer(viewModel, true, shown);

            viewModel.PlaceName = _name;
            viewModel.Priority = 7;
            viewModel.AddCommand.Execute();
            // Update is called directly rather than through a command, and WaitFor polls until the
            // background save ends.
            viewModel.Update();
            VehicleTesting.WaitFor(() => !viewModel.IsWorking);

            GC.KeepAlive(answers);
            Assert.Contains("待機場所一覧を更新しました。", shown);
            // After the save, the entry in Places carries a stored Id and priority 7, matching
            // order_no in the table.
            var place = viewModel.Places.Single(p => p.PlaceName == _name);
            Assert.NotEqual(0, place.Id);
            Assert.Equal(7, place.Priority);
            Assert.Equal(7, Convert.ToInt32(BillTesting.Read("select order_no from m_rider_standby where standby_locate = @p0 and sakujo_flg = 0", _name)));
        }

        [Fact]
        public void ANameHeldAlreadyIsNotAddedAndAnEmptiedNameIsRefused()
        {
            var shown = new List<string>();
            var viewModel = new StandbyPlaceViewModel { OperatorInfo = _operator };
            var answers = BillTesting.Answer(viewModel, true, shown);
            viewModel.PlaceName = _name;
            viewModel.AddCommand.Execute();
            viewModel.Update();
            VehicleTesting.WaitFor(() => !viewModel.IsWorking);

            viewModel.PlaceName = _name;
            // With that name already in Places, AddCommand is disabled, so the place cannot be
            // added twice.
            Assert.False(viewModel.AddCommand.CanExecute);

            // Emptying a listed place's name is refused by the setter itself, with no command run,
            // and the refusal text is shown.
            viewModel.Places.Single(p => p.PlaceName == _name).PlaceName = "";
            GC.KeepAlive(answers);
            Assert.Contains("待機場所名は空にできません。", shown);
        }

        [Fact]
        public void AnAddedPlaceNotYetStoredIsRefusedAnEmptiedName()
        {
            var shown = new List<string>();
            var viewModel = new StandbyPlaceViewModel { OperatorInfo = _operator };
            var answers = BillTesting.Answer(viewModel, true, shown);
            viewModel.PlaceName = _name;
            viewModel.AddCommand.Execute();

            // The same refusal holds for a place that was added but not yet saved by Update.
            viewModel.Places.Single(p => p.PlaceName == _name).PlaceName = "";
            GC.KeepAlive(answers);
            Assert.Contains("待機場所名は空にできません。", shown);
        }
    }
}
