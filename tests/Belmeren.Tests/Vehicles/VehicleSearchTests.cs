/*
 * Drives the vehicle search view model against the database. Each test inserts types, options,
 * vehicles and histories through its own VehicleTesting under a random code prefix, and Dispose
 * deletes them again afterwards. Setting Code to that prefix keeps every search to the test's own
 * rows. Searches run off the calling thread, so each one goes through Search, which runs the
 * command and blocks until IsWorking turns false. The tests check which conditions narrow the
 * list, what a found vehicle carries, and that deleting the checked vehicles asks first and then
 * only flags them as deleted.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Vehicles2;
using Belmeren.Tests.Bill;
using Xunit;

namespace Belmeren.Tests.Vehicles2
{
    /// <summary>
    /// The vehicle search (menu 2013/12013): the conditions it searches by, and deleting the checked
    /// vehicles.
    /// </summary>
    [Collection("Database")]
    public class VehicleSearchTests : IDisposable
    {
        /// <summary>
        /// xUnit builds a new instance for each test, so every test gets its own prefix and its own
        /// cleanup in Dispose.
        /// </summary>
        private readonly VehicleTesting _data = new VehicleTesting();

        public void Dispose()
        {
            _data.Dispose();
        }

        /// <summary>
        /// Without the wait, the assertions would read Vehicles before the worker fills it; WaitFor
        /// throws TimeoutException after 20 seconds.
        /// </summary>
        private VehicleSearchViewModel Search(VehicleSearchViewModel viewModel)
        {
            viewModel.SearchCommand.Execute();
            VehicleTesting.WaitFor(() => !viewModel.IsWorking);
            return viewModel;
        }

        [Fact]
        public void TheSearchFindsTheVehiclesOfTheConditionsWithTheirHistoriesAndOptions()
        {
            var truck = _data.NewType("トラック");
            var van = _data.NewType("バン");
            var gate = _data.NewOption("パワーゲート");
            var cold = _data.NewOption("冷凍機");
            var first = _data.NewVehicle("001", "2t 冷凍車", truck);
            _data.Fit(first, gate);
            _data.Fit(first, cold);
            _data.NewHistory(first, new DateTime(2026, 5, 1), new DateTime(2026, 5, 3), "東整備", 32000m);
            var second = _data.NewVehicle("002", "2t 平ボディ", truck);
            _data.Fit(second, gate);
            // Records cold as not fitted (apply false), so 002 has a cold row yet must drop out
            // once cold is required below.
            _data.Fit(second, cold, false);
            _data.NewVehicle("003", "軽バン", van);

            var viewModel = new VehicleSearchViewModel { OperatorInfo = _data.Operator };
            viewModel.Initialize();
            Assert.Contains(viewModel.Types, type => type.TypeId == truck);
            Assert.Contains(viewModel.Options, option => option.OptionId == cold);
            Assert.Equal(0, viewModel.Groups[0].GroupId);
            viewModel.Code = _data.Prefix;
            // Choosing only the truck type leaves out 003, a van; gate is fitted to both 001 and
            // 002, so both stay.
            viewModel.SelectedTypes = new ObservableCollection<VehicleType>(viewModel.Types.Where(type => type.TypeId == truck));
            viewModel.SelectedOptions = new ObservableCollection<VehicleOption>(viewModel.Options.Where(option => option.OptionId == gate));

            Search(viewModel);

            Assert.Equal(new[] { _data.Prefix + "001", _data.Prefix + "002" }, viewModel.Vehicles.Select(vehicle => vehicle.Code));
            // The first one found is selected, so it can be edited at once.
            Assert.Same(viewModel.Vehicles[0], viewModel.Vehicle);
            Assert.True(viewModel.EditCommand.CanExecute);
            var found = viewModel.Vehicle;
            // The number is joined from the home, category, word and specified number columns that
            // NewVehicle inserts.
            Assert.Equal("練馬 300 さ 12-34", found.Number);
            Assert.Equal(new DateTime(2020, 4, 1), found.FirstRegistration);
            Assert.Equal(55.5, found.Fuel);
            Assert.Equal(42000, found.Odometer);
            var history = Assert.Single(found.Histories);
            Assert.Equal("東整備", history.Place);
            Assert.Equal(32000m, history.Price);
            Assert.True(found.Options.Single(option => option.OptionId == cold).Apply);
            Assert.False(viewModel.Vehicles[1].Options.Single(option => option.OptionId == cold).Apply);

            // Every option chosen must be fitted.
            viewModel.SelectedOptions.Add(viewModel.Options.Single(option => option.OptionId == cold));
            Assert.Equal(new[] { _data.Prefix + "001" }, Search(viewModel).Vehicles.Select(vehicle => vehicle.Code));

            viewModel.ClearCommand.Execute();
            Assert.Empty(viewModel.Vehicles);
            Assert.Null(viewModel.Vehicle);
            Assert.Null(viewModel.Code);
            Assert.Empty(viewModel.SelectedOptions);
            Assert.False(viewModel.EditCommand.CanExecute);
        }

        [Fact]
        public void NameNumberAndModelAreFoundByPartAndDeletedVehiclesNotAtAll()
        {
            var truck = _data.NewType("トラック");
            _data.NewVehicle("011", "4t ウイング", truck, "56-78");
            _data.NewVehicle("012", "4t 平ボディ", truck, "90-12");
            var deleted = _data.NewVehicle("013", "4t ウイング 旧", truck, "56-78");
            // Flags 013 as deleted; its name also contains ウイング and its number is also 56-78, so
            // only the flag keeps it out of the results below.
            BillTesting.Execute("update m_vehicle set sakujo_flg = 1 where id = @p0", deleted);
            var viewModel = new VehicleSearchViewModel { OperatorInfo = _data.Operator };

            viewModel.Code = _data.Prefix;
            viewModel.Name = "ウイング";
            Assert.Equal(new[] { _data.Prefix + "011" }, Search(viewModel).Vehicles.Select(vehicle => vehicle.Code));

            viewModel.Name = null;
            // The part runs across the number word and the start of the specified number, so it
            // matches only 012's 90-12.
            viewModel.Number = "さ 90";
            Assert.Equal(new[] { _data.Prefix + "012" }, Search(viewModel).Vehicles.Select(vehicle => vehicle.Code));

            viewModel.Number = null;
            viewModel.ModelNumber = "NPR";
            // Every vehicle here has model TKG-NPR85; the count is 2, not 3, because the deleted
            // one stays excluded.
            Assert.Equal(2, Search(viewModel).Vehicles.Count);
        }

        [Fact]
        public void DeleteTakesTheCheckedVehiclesOffOnceConfirmed()
        {
            var truck = _data.NewType("トラック");
            var first = _data.NewVehicle("021", "1号車", truck);
            var second = _data.NewVehicle("022", "2号車", truck);
            var third = _data.NewVehicle("023", "3号車", truck);
            var viewModel = Search(new VehicleSearchViewModel { OperatorInfo = _data.Operator, Code = _data.Prefix });
            Assert.False(viewModel.DeleteCommand.CanExecute);
            // Results come in code order, as the first test shows, so this checks 021 and 023.
            viewModel.Vehicles[0].IsChecked = true;
            viewModel.Vehicles[2].IsChecked = true;
            Assert.True(viewModel.DeleteCommand.CanExecute);

            // Answering いいえ to the confirmation must leave the list unchanged, which the count of
            // 3 below confirms.
            var asked = VehicleTesting.Answering(() => viewModel.DeleteCommand.Execute(), "いいえ");
            Assert.Equal(new[] { "チェックされた車両情報を削除します。よろしいですか？" }, asked);
            Assert.Equal(3, viewModel.Vehicles.Count);

            VehicleTesting.Answering(() => viewModel.DeleteCommand.Execute(), "はい");

            Assert.Equal(new[] { _data.Prefix + "022" }, viewModel.Vehicles.Select(vehicle => vehicle.Code));
            Assert.False(viewModel.DeleteCommand.CanExecute);
            // Deleting sets sakujo_flg to 1 on the checked rows and leaves 022 at 0; the rows stay
            // in m_vehicle and can still be read.
            Assert.Equal(new[] { 1, 0, 1 }, new[] { first, second, third }.Select(id => Convert.ToInt32(BillTesting.Read("select sakujo_flg from m_vehicle where id = @p0", id))));
        }
    }
}
