/*
 * Exercises the history view model on its own, handing it a plain ObservableCollection in place of
 * a vehicle's histories. A history not yet in the list is registered by adding it to the
 * collection, while one already in it is changed in place. The tests check only that collection
 * and the history objects.
 */
using System;
using System.Collections.ObjectModel;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Vehicles2;
using Xunit;

namespace Belmeren.Tests.Vehicles2
{
    /// <summary>
    /// The vehicle history window (from the vehicle window's add and edit): what it checks and what it
    /// hands back to the vehicle's list of histories.
    /// </summary>
    [Collection("Database")]
    public class VehicleHistoryTests : IDisposable
    {
        private readonly VehicleTesting _data = new VehicleTesting();

        public void Dispose()
        {
            _data.Dispose();
        }

        [Fact]
        public void ANewHistoryNeedsAGarageAndDatesInOrderAndJoinsTheList()
        {
            var histories = new ObservableCollection<VehicleHistory>();
            // A history not in the list opens as a registration, so its title and caption read 登録.
            var viewModel = new VehicleHistoryViewModel(new VehicleHistory(), histories);
            Assert.Equal("車両履歴登録", viewModel.Title);
            Assert.Equal("登 録(F11)", viewModel.RegisterCaption);
            Assert.False(viewModel.RegistCommand.CanExecute);
            // Setting the place alone is enough to turn Register on.
            viewModel.Place = "西整備";
            Assert.True(viewModel.RegistCommand.CanExecute);

            viewModel.EnterDate = new DateTime(2026, 5, 10);
            // A leave date of 2026/05/05 before the 2026/05/10 entry puts the error on the leave
            // date. A null leave date has a message of its own, and 2026/05/12 clears it.
            viewModel.LeaveDate = new DateTime(2026, 5, 5);
            Assert.Equal("入庫日より以前に出庫日が設定されてます。", viewModel["LeaveDate"]);
            Assert.False(viewModel.RegistCommand.CanExecute);
            viewModel.LeaveDate = null;
            Assert.Equal("出庫日が設定されていません。", viewModel["LeaveDate"]);
            viewModel.LeaveDate = new DateTime(2026, 5, 12);
            Assert.Null(viewModel["LeaveDate"]);
            viewModel.Price = 8000m;
            viewModel.Odometer = 51000;
            // Register copies the entries into a new history: place, both dates, price and
            // odometer.
            viewModel.RegistCommand.Execute();

            var added = Assert.Single(histories);
            Assert.Equal("西整備", added.Place);
            Assert.Equal(new DateTime(2026, 5, 10), added.EnterDate);
            Assert.Equal(new DateTime(2026, 5, 12), added.LeaveDate);
            Assert.Equal(8000m, added.Price);
            Assert.Equal(51000, added.Odometer);
        }

        [Fact]
        public void AnEditedHistoryChangesInPlace()
        {
            // The history is already in the list it edits, so registering must not add a second
            // entry.
            var existing = new VehicleHistory { HistoryId = 7, EnterDate = new DateTime(2026, 2, 1), LeaveDate = new DateTime(2026, 2, 3), Place = "東整備", Price = 12000m };
            var histories = new ObservableCollection<VehicleHistory> { existing };
            var viewModel = new VehicleHistoryViewModel(existing, histories);
            Assert.Equal("車両履歴編集", viewModel.Title);
            Assert.Equal("更 新(F11)", viewModel.RegisterCaption);
            Assert.Equal("東整備", viewModel.Place);
            Assert.Equal(12000m, viewModel.Price);

            viewModel.Place = "南整備";
            // Nothing reaches the history before it is registered.
            Assert.Equal("東整備", existing.Place);
            // Only Register copies the edited place onto the history object.
            viewModel.RegistCommand.Execute();

            // Assert.Same proves the sole entry is still the original object rather than a
            // replacement.
            Assert.Same(existing, Assert.Single(histories));
            Assert.Equal("南整備", existing.Place);
        }
    }
}
