/*
 * Each master window keeps its adds, deletes and renames on its own list and writes them together
 * once UpdateCommand's question is answered はい. An OK to the done message follows, and the window
 * closes. Tests seed records with the fixture's Prefix and set order numbers, drive the view model
 * through VehicleTesting.Answering and check the masters by reading them anew or by the sakujo_flg
 * that Deleted reads. Deleting in a master sets that flag to 1; the row stays.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Vehicles2;
using Belmeren.Tests.Bill;
using Livet.Messaging;
using Livet.Messaging.Windows;
using Xunit;

namespace Belmeren.Tests.Vehicles2
{
    /// <summary>
    /// The vehicle option, type and group windows (from the search's buttons): records added, deleted
    /// and renamed on the window reach the masters only when the update is confirmed.
    /// </summary>
    [Collection("Database")]
    public class VehicleMasterTests : IDisposable
    {
        private readonly VehicleTesting _data = new VehicleTesting();

        public void Dispose()
        {
            _data.Dispose();
        }

        /// <summary>
        /// The table name is joined into the SQL text, while the id goes as a parameter.
        /// </summary>
        private static int Deleted(string table, int id)
        {
            return Convert.ToInt32(BillTesting.Read("select sakujo_flg from " + table + " where id = @p0", id));
        }

        [Fact]
        public void OptionsAddedDeletedAndRenamedAreSavedOnceTheUpdateIsConfirmed()
        {
            // Order numbers 5 and 6 place the seeded options. last is read from the window, since
            // options outside this test may already exist.
            var hook = _data.NewOption("フック", 5);
            var cover = _data.NewOption("幌", 6);
            var viewModel = new VehicleOptionViewModel(VehicleOptions.Create()) { OperatorInfo = _data.Operator };
            Action<InteractionMessage> receiver;
            var closes = VehicleTesting.Closes(viewModel, out receiver);
            var last = viewModel.Options.Max(option => option.OrderNo);
            // Add stays off while NewSummary is empty.
            Assert.False(viewModel.AddCommand.CanExecute);

            viewModel.NewSummary = _data.Prefix + "リフト";
            // A new option takes the highest order number plus one: were last 6, it would get 7.
            // NewSummary is cleared for the next entry.
            VehicleTesting.Answering(() => viewModel.AddCommand.Execute(), "OK");
            Assert.Null(viewModel.NewSummary);
            Assert.Equal(last + 1, viewModel.Options.Single(option => option.Summary == _data.Prefix + "リフト").OrderNo);
            viewModel.Options.Single(option => option.OptionId == cover).IsChecked = true;
            // Deleting a checked option removes it from the window only. The flag is checked to be
            // still 0 after the いいえ below.
            VehicleTesting.Answering(() => viewModel.DeleteCommand.Execute(), "OK");
            Assert.DoesNotContain(viewModel.Options, option => option.OptionId == cover);
            viewModel.Options.Single(option => option.OptionId == hook).Summary = _data.Prefix + "フック付";

            // With いいえ nothing is saved and the window stays open, so this call passes a single
            // reply.
            VehicleTesting.Answering(() => viewModel.UpdateCommand.Execute(), "いいえ");
            Assert.Equal(0, Deleted("m_vehicle_option", cover));
            Assert.Empty(closes);

            var asked = VehicleTesting.Answering(() => viewModel.UpdateCommand.Execute(), "はい", "OK");

            Assert.Equal(new[] { "この内容で更新します。よろしいですか？", "データは正常に更新されました。" }, asked);
            Assert.Equal(new[] { "Close" }, closes);
            // After saving, OriginOptions is the very list being edited, so the saved state
            // becomes the window's starting point.
            Assert.Same(viewModel.Options, viewModel.OriginOptions);
            Assert.Equal(1, Deleted("m_vehicle_option", cover));
            Assert.Equal(_data.Prefix + "フック付", BillTesting.Read("select summary from m_vehicle_option where id = @p0", hook));
            var options = VehicleOptions.Create();
            // The order number survives the save: read back, the added option still holds last +
            // 1.
            Assert.Equal(last + 1, options.Single(option => option.Summary == _data.Prefix + "リフト").OrderNo);
            Assert.DoesNotContain(options, option => option.OptionId == cover);
            GC.KeepAlive(receiver);
        }

        [Fact]
        public void TypesAddedDeletedAndRenamedAreSavedOnceTheUpdateIsConfirmed()
        {
            // Types follow the same rules as options: order numbers 5 and 6, and the new type goes
            // after the highest.
            var van = _data.NewType("バン", 5);
            var bus = _data.NewType("バス", 6);
            var viewModel = new VehicleTypeViewModel(VehicleTypes.Create()) { OperatorInfo = _data.Operator };
            Action<InteractionMessage> receiver;
            var closes = VehicleTesting.Closes(viewModel, out receiver);
            var last = viewModel.Types.Max(type => type.OrderNo);

            viewModel.NewName = _data.Prefix + "ダンプ";
            VehicleTesting.Answering(() => viewModel.AddCommand.Execute(), "OK");
            viewModel.Types.Single(type => type.TypeId == bus).IsChecked = true;
            VehicleTesting.Answering(() => viewModel.DeleteCommand.Execute(), "OK");
            viewModel.Types.Single(type => type.TypeId == van).Name = _data.Prefix + "軽バン";
            var asked = VehicleTesting.Answering(() => viewModel.UpdateCommand.Execute(), "はい", "OK");

            Assert.Equal(new[] { "この内容で更新します。よろしいですか？", "データは正常に更新されました。" }, asked);
            Assert.Equal(new[] { "Close" }, closes);
            Assert.Equal(1, Deleted("m_vehicle_type", bus));
            var types = VehicleTypes.Create();
            Assert.Equal(_data.Prefix + "軽バン", types.Single(type => type.TypeId == van).Name);
            Assert.Equal(last + 1, types.Single(type => type.Name == _data.Prefix + "ダンプ").OrderNo);
            GC.KeepAlive(receiver);
        }

        [Fact]
        public void GroupsAreSavedOnceTheUpdateIsConfirmedAndReadAgain()
        {
            var first = _data.NewGroup("第一", 1);
            var second = _data.NewGroup("第二", 2);
            // The group window reads the groups itself, where the option and type windows are
            // handed their lists.
            var viewModel = new VehicleGroupViewModel { OperatorInfo = _data.Operator };
            Assert.Contains(viewModel.Groups, group => group.GroupId == first);
            // The window edits a copy: the groups read stay as they were until the update.
            Assert.NotSame(viewModel.OriginGroups.Single(group => group.GroupId == first), viewModel.Groups.Single(group => group.GroupId == first));

            viewModel.NewName = _data.Prefix + "第三";
            VehicleTesting.Answering(() => viewModel.AddCommand.Execute(), "OK");
            viewModel.Groups.Single(group => group.GroupId == second).IsChecked = true;
            VehicleTesting.Answering(() => viewModel.DeleteCommand.Execute(), "OK");
            var asked = VehicleTesting.Answering(() => viewModel.UpdateCommand.Execute(), "はい", "OK");

            Assert.Equal(new[] { "この内容で更新します。よろしいですか？", "データは正常に更新されました。" }, asked);
            Assert.Equal(1, Deleted("m_vehicle_group", second));
            // The window goes on with the groups as saved, the new one with its id.
            var added = viewModel.Groups.Single(group => group.Name == _data.Prefix + "第三");
            Assert.NotEqual(0, added.GroupId);
            Assert.DoesNotContain(viewModel.Groups, group => group.GroupId == second);
        }

        [Fact]
        public void AGroupWithoutANameCannotBeSaved()
        {
            _data.NewGroup("第一", 1);
            var viewModel = new VehicleGroupViewModel { OperatorInfo = _data.Operator };
            // Update is allowed with the groups as read. Here it is only an empty name on the
            // active group that blocks it.
            Assert.True(viewModel.UpdateCommand.CanExecute);
            var group = viewModel.Groups.Single(g => g.Name == _data.Prefix + "第一");
            // Error reports on ActiveGroup. The name is edited on the group object itself, and the
            // view model's Error follows that change.
            viewModel.ActiveGroup = group;

            group.Name = "";
            Assert.Equal("グループ名は空にできません。", viewModel.Error);
            Assert.False(viewModel.UpdateCommand.CanExecute);

            group.Name = _data.Prefix + "第一営業所";
            // Once the name is mended, Error is an empty string, not null.
            Assert.Equal("", viewModel.Error);
            Assert.True(viewModel.UpdateCommand.CanExecute);

            // Emptied again after it was mended, it is refused again.
            group.Name = "";
            Assert.Equal("グループ名は空にできません。", viewModel.Error);
            Assert.False(viewModel.UpdateCommand.CanExecute);
        }
    }
}
