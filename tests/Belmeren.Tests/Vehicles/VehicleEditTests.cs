/*
 * Drives the vehicle view model the way the window would, then reads back what it saved. xUnit
 * builds the class anew for each test, so every test gets its own VehicleTesting fixture, and
 * Dispose disposes that fixture afterwards. Codes start with the fixture's Prefix, and Found
 * searches by that Prefix. Confirmation questions are answered through VehicleTesting.Answering,
 * which hands back the texts asked, and Closes gathers the window's close messages. Saved state is
 * checked both through the search and straight from m_vehicle with BillTesting.Read.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Vehicles2;
using Belmeren.Tests.Bill;
using Belmeren.Tools.Utilities;
using Livet.Messaging;
using Livet.Messaging.Windows;
using Xunit;

namespace Belmeren.Tests.Vehicles2
{
    /// <summary>
    /// The vehicle window (from the search's New and Edit): registering a new vehicle with its
    /// options and histories, updating one and paging through the list it was opened from,
    /// deleting it, and the entries it checks.
    /// </summary>
    [Collection("Database")]
    public class VehicleEditTests : IDisposable
    {
        /// <summary>
        /// Created per test because the class is constructed once for each test, so each test
        /// starts from a fresh fixture and its own Prefix.
        /// </summary>
        private readonly VehicleTesting _data = new VehicleTesting();

        /// <summary>
        /// xUnit calls this after each test; it passes straight on to the fixture's own Dispose.
        /// </summary>
        public void Dispose()
        {
            _data.Dispose();
        }

        /// <summary>A new vehicle as the search's New makes it: every date on the server's date.</summary>
        private VehicleViewModel NewVehicle()
        {
            // One server date for all seven dates, so the insurance and lease pairs begin and end
            // on the same day. The last test shows that equal dates pass the order check, since
            // Register is enabled there with them untouched.
            var now = ServerDate.Now();
            // The second argument is the list the window pages through. With null the caption
            // reads 01 / 01 in the first test, where a two-vehicle list reads 1 / 2.
            return new VehicleViewModel(new Vehicle
            {
                FirstRegistration = now,
                InspectionDate = now,
                InsuranceBeginDate = now,
                InsuranceEndDate = now,
                LeaseBeginDate = now,
                LeaseEndDate = now,
                PurchaseDate = now
            }, null) { OperatorInfo = _data.Operator };
        }

        /// <summary>The test's vehicles as the search finds them.</summary>
        private ObservableCollection<Vehicle> Found()
        {
            // Searching with the fixture's Prefix as the code keeps the result to vehicles this
            // test made. The first test's new code starts with it too, so its saved vehicle is
            // found.
            return Belmeren.dss.Business.Vehicles.Create(new VehiclesSearchCondition { Code = _data.Prefix }, true);
        }

        /// <summary>
        /// A brand-new vehicle starts with Delete and Register both off. Register comes on once
        /// code, name and type are set, as the last test shows with just those three.
        /// </summary>
        [Fact]
        public void ANewVehicleIsRegisteredWithItsOptionsAndAHistoryAddedOnTheHistoryWindow()
        {
            var truck = _data.NewType("トラック");
            var gate = _data.NewOption("パワーゲート");
            var group = _data.NewGroup("第一");
            var viewModel = NewVehicle();
            Action<InteractionMessage> receiver;
            // Closes hands out the receiver through the out parameter. GC.KeepAlive(receiver) at
            // the end of the test keeps it reachable while the view model sends its messages.
            var closes = VehicleTesting.Closes(viewModel, out receiver);
            Assert.Equal("車両登録", viewModel.HeaderTitle);
            Assert.Equal("登 録(F11)", viewModel.RegisterCaption);
            Assert.Equal("01 / 01", viewModel.PageCaption);
            Assert.Contains(viewModel.Groups, g => g.GroupId == group);
            Assert.Contains(viewModel.Types, type => type.TypeId == truck);
            Assert.False(viewModel.DeleteCommand.CanExecute);
            Assert.False(viewModel.RegistCommand.CanExecute);

            viewModel.Code = _data.Prefix + "101";
            viewModel.Name = "2t パワーゲート車";
            viewModel.VehicleType = truck;
            viewModel.GroupId = group;
            viewModel.NumberHome = "品川";
            viewModel.NumberCategory = "400";
            viewModel.NumberWord = "あ";
            viewModel.SpecifiedNumber = "11-22";
            viewModel.Fuel = 60.5;
            viewModel.PurchasePrice = 3500000m;
            viewModel.Options.Single(option => option.OptionId == gate).Apply = true;
            // The history window is given the vehicle's own Histories, so its Register only adds
            // to that list. The history reaches the table with the vehicle's registration, as
            // savedHistory shows.
            var history = new VehicleHistoryViewModel(new VehicleHistory(), viewModel.Histories)
            {
                EnterDate = new DateTime(2026, 6, 1),
                LeaveDate = new DateTime(2026, 6, 2),
                Place = "東整備",
                Price = 15000m
            };
            history.RegistCommand.Execute();
            Assert.True(viewModel.RegistCommand.CanExecute);

            // Runs the command while replying はい to its question and returns the questions asked,
            // in order.
            var asked = VehicleTesting.Answering(() => viewModel.RegistCommand.Execute(), "はい");

            Assert.Equal(new[] { "この内容で車両情報を登録します。よろしいですか？" }, asked);
            // Registering a new vehicle closes the window, whereas an update in the next test
            // leaves it open.
            Assert.Equal(new[] { "Close" }, closes);
            var saved = Assert.Single(Found());
            Assert.Equal("2t パワーゲート車", saved.Name);
            Assert.Equal(truck, saved.VehicleType);
            Assert.Equal(group, saved.GroupId);
            // The four number parts are stored joined by single spaces: 品川, 400, あ and 11-22
            // become 品川 400 あ 11-22.
            Assert.Equal("品川 400 あ 11-22", saved.Number);
            Assert.Equal(60.5, saved.Fuel);
            Assert.Equal(3500000m, saved.PurchasePrice);
            Assert.True(saved.Options.Single(option => option.OptionId == gate).Apply);
            var savedHistory = Assert.Single(saved.Histories);
            Assert.Equal("東整備", savedHistory.Place);
            Assert.Equal(new DateTime(2026, 6, 2), savedHistory.LeaveDate);
            // The operator set on the view model is stored as the registering operator, read from
            // the table because the searched Vehicle is not asked for it.
            Assert.Equal(_data.Operator.OperatorId, Convert.ToInt32(BillTesting.Read("select regist_operator_id from m_vehicle where id = @p0", saved.Id)));
            GC.KeepAlive(receiver);
        }

        [Fact]
        public void AnUpdateIsSavedAndKeptInTheListTheWindowPagesThrough()
        {
            var truck = _data.NewType("トラック");
            var first = _data.NewVehicle("201", "1号車", truck);
            // The first vehicle gets one history, so the window opens with Histories[0] to check
            // and delete.
            _data.NewHistory(first, new DateTime(2026, 1, 5), new DateTime(2026, 1, 6), "東整備", 9000m);
            _data.NewVehicle("202", "2号車", truck);
            var list = Found();
            var viewModel = new VehicleViewModel(list[0], list) { OperatorInfo = _data.Operator };
            Action<InteractionMessage> receiver;
            var closes = VehicleTesting.Closes(viewModel, out receiver);
            Assert.Equal("車両編集", viewModel.HeaderTitle);
            Assert.Equal("更 新(F11)", viewModel.RegisterCaption);
            Assert.Equal("1 / 2", viewModel.PageCaption);
            Assert.Equal("1号車", viewModel.Name);
            Assert.False(viewModel.PreviewCommand.CanExecute);
            Assert.True(viewModel.NextCommand.CanExecute);
            Assert.True(viewModel.DeleteCommand.CanExecute);

            viewModel.Name = "1号車 (改)";
            // Checking a history enables DeleteHistoryCommand. Its row is only checked as gone
            // from the table after the update is registered.
            viewModel.Histories[0].IsChecked = true;
            Assert.True(viewModel.DeleteHistoryCommand.CanExecute);
            VehicleTesting.Answering(() => viewModel.DeleteHistoryCommand.Execute(), "OK");
            Assert.Empty(viewModel.Histories);
            var asked = VehicleTesting.Answering(() => viewModel.RegistCommand.Execute(), "はい");

            Assert.Equal(new[] { "この内容で車両情報を更新します。よろしいですか？" }, asked);
            // An update keeps the window open to page on.
            Assert.Empty(closes);
            Assert.Equal("1号車 (改)", BillTesting.Read("select name from m_vehicle where id = @p0", first));
            // count(*) comes back as a 64-bit number, hence 0L.
            Assert.Equal(0L, BillTesting.Read("select count(*) from m_vehicle_history where vehicle_id = @p0", first));
            // The window updated the very list it was given, so the search result already carries
            // the new name without searching again.
            Assert.Equal("1号車 (改)", list[0].Name);

            // On the last page Next turns off and Preview on. Paging back shows the updated name,
            // read from the same list.
            viewModel.NextCommand.Execute();
            Assert.Equal("2 / 2", viewModel.PageCaption);
            Assert.Equal("2号車", viewModel.Name);
            Assert.False(viewModel.NextCommand.CanExecute);
            Assert.True(viewModel.PreviewCommand.CanExecute);
            viewModel.PreviewCommand.Execute();
            Assert.Equal("1 / 2", viewModel.PageCaption);
            Assert.Equal("1号車 (改)", viewModel.Name);
            GC.KeepAlive(receiver);
        }

        /// <summary>
        /// Deleting sets a flag rather than removing the row, so sakujo_flg can still be read for
        /// the same id afterwards.
        /// </summary>
        [Fact]
        public void DeletingTheVehicleMarksItDeletedOnceConfirmed()
        {
            var truck = _data.NewType("トラック");
            var id = _data.NewVehicle("301", "1号車", truck);
            var list = Found();
            var viewModel = new VehicleViewModel(list[0], list) { OperatorInfo = _data.Operator };
            Action<InteractionMessage> receiver;
            var closes = VehicleTesting.Closes(viewModel, out receiver);

            // いいえ must leave both IsDeleted and sakujo_flg untouched. Only はい below sets the flag
            // to 1 and closes the window.
            var asked = VehicleTesting.Answering(() => viewModel.DeleteCommand.Execute(), "いいえ");
            Assert.Equal(new[] { "この車両情報を削除します。よろしいですか？" }, asked);
            Assert.False(viewModel.IsDeleted);
            // Convert.ToInt32 accepts whichever numeric type the flag column is read as.
            Assert.Equal(0, Convert.ToInt32(BillTesting.Read("select sakujo_flg from m_vehicle where id = @p0", id)));

            VehicleTesting.Answering(() => viewModel.DeleteCommand.Execute(), "はい");

            Assert.True(viewModel.IsDeleted);
            Assert.Equal(new[] { "Close" }, closes);
            Assert.Equal(1, Convert.ToInt32(BillTesting.Read("select sakujo_flg from m_vehicle where id = @p0", id)));
            GC.KeepAlive(receiver);
        }

        /// <summary>
        /// Each entry's error is read through the view model's indexer by property name, which
        /// gives the message text or null.
        /// </summary>
        [Fact]
        public void RegisteringNeedsCodeNameTypeAndDatesInOrder()
        {
            var truck = _data.NewType("トラック");
            var viewModel = NewVehicle();
            viewModel.Code = _data.Prefix + "401";
            viewModel.Name = "1号車";
            viewModel.VehicleType = truck;
            Assert.True(viewModel.RegistCommand.CanExecute);

            viewModel.InsuranceBeginDate = new DateTime(2026, 6, 1);
            // 2026/05/31 is a day before the 2026/06/01 beginning, so the error sits on the end
            // date.
            viewModel.InsuranceEndDate = new DateTime(2026, 5, 31);
            Assert.Equal("契約開始日より以前に終了日が設定されてます。", viewModel["InsuranceEndDate"]);
            Assert.False(viewModel.RegistCommand.CanExecute);
            // Moving the beginning back clears the end's error as well.
            viewModel.InsuranceBeginDate = new DateTime(2026, 5, 1);
            Assert.Null(viewModel["InsuranceEndDate"]);
            Assert.Null(viewModel["InsuranceBeginDate"]);
            Assert.True(viewModel.RegistCommand.CanExecute);

            viewModel.InspectionDate = null;
            Assert.Equal("車検日が設定されていません。", viewModel["InspectionDate"]);
            Assert.False(viewModel.RegistCommand.CanExecute);
            // Restored at once so that the following code check fails on the code alone.
            viewModel.InspectionDate = new DateTime(2027, 4, 1);

            // An empty code alone turns Register off again, though every other entry is valid.
            viewModel.Code = "";
            Assert.Equal("車両コードを設定して下さい。", viewModel["Code"]);
            Assert.False(viewModel.RegistCommand.CanExecute);
        }
    }
}
