/*
 * Database tests of the driver's instruction sheets (運行指示書). The constructor runs before every
 * test and seeds a driver plus two allocated orders, one today and one moved to tomorrow with the
 * night highway flag. NewInstruction spans both days and builds the sheet's rows from those
 * orders. Tests register the sheet with Regist before listing it through Instructions.Create, then
 * edit it with Update, print it, or delete it; listing finds nothing until Regist has run.
 */
using System;
using System.Linq;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Delivery;
using Xunit;
using static Belmeren.Tests.Delivery.DeliveryTesting;

namespace Belmeren.Tests.Delivery
{
    /// <summary>
    /// The driver's instruction sheets (運行指示書): made from the orders allocated to the driver in
    /// the period, registered, listed, edited, printed and deleted.
    /// </summary>
    [Collection("Database")]
    public class InstructionTests
    {
        private readonly int _driverId;
        private readonly int _todayOrder;
        private readonly int _tomorrowOrder;

        public InstructionTests()
        {
            Prepare();
            // The customer ids match AddStop's 1000 plus order number for stops -1, 0 and 19.
            // "insert ignore" keeps reruns from failing on ids already present.
            Execute("insert ignore into m_kokyaku (id, kokyaku_mei) values (999, '依頼商事'), (1000, '荷受商店'), (1019, '荷届倉庫')");
            var code = "5" + Unique(3);
            _driverId = NewDriver(code, "指示 六郎");
            _todayOrder = NewOrder(10);
            Allocate(_todayOrder, code);
            _tomorrowOrder = NewOrder(10);
            // Every stop of the second order moves one day later, so it falls on the period's
            // second day.
            Execute("update d_denpyou_kokyaku set yotei_date = date_add(yotei_date, interval 1 day) where denpyou_id = @p0", _tomorrowOrder);
            // Only tomorrow's order carries IsHighwayNight, and the sheet still reports the flag
            // as set.
            Execute("update d_denpyou set custom_option = '{\"IsHighwayNight\":true}' where id = @p0", _tomorrowOrder);
            Allocate(_tomorrowOrder, code);
        }

        private Instruction NewInstruction()
        {
            // The period from 08:00 today to 18:00 tomorrow covers both orders' stops.
            var instruction = new Instruction
            {
                DriverId = _driverId,
                DriverCode = "指示",
                DriverName = "指示 六郎",
                BeginDate = DateTime.Today.AddHours(8),
                EndDate = DateTime.Today.AddDays(1).AddHours(18),
                StartAddress = "東京都江東区青海1-1",
                StartPlace = "本社車庫",
                EndAddress = "東京都江東区青海1-1",
                EndPlace = "本社車庫",
            };
            // The 30 is the time spent at each stop: the 09:00 loading departs at 09:30.
            instruction.Create(30);
            return instruction;
        }

        [Fact]
        public void TheSheetRunsFromTheDepotThroughEachOrderWithABreakBetweenDays()
        {
            var instruction = NewInstruction();

            // One closing row and one opening row split the two days. The second opening row falls
            // on tomorrow.
            Assert.Equal(new[] { "出庫", "荷積み", "荷降ろし", "終了", "開始", "荷積み", "荷降ろし", "入庫" },
                         instruction.Schedules.Select(s => s.Work).ToArray());
            var loading = instruction.Schedules[1];
            Assert.Equal(_todayOrder, loading.OrderId);
            Assert.Equal(DateTime.Today.AddHours(9), loading.ArrivalTime);
            Assert.Equal(DateTime.Today.AddHours(9).AddMinutes(30), loading.DepartureTime);
            // The place gets the prefecture of the stop's juusho1_id before its stored address.
            Assert.Equal("東京都港区芝1-1", loading.Place);
            Assert.Equal(DateTime.Today.AddDays(1), instruction.Schedules[4].OperatedDate);
            // The day's closing row notes a break, shown by its text starting with 休憩.
            Assert.StartsWith("休憩", instruction.Schedules[3].Note);
            Assert.True(instruction.IsHighwayNight);
        }

        [Fact]
        public void TheCreateScreenHandsTheRouteScreenTheSheetAndRefusesATakenPeriod()
        {
            var viewModel = new ReportCreateViewModel { OperatorInfo = SignedIn };
            viewModel.BeginDate = DateTime.Today.AddHours(8);
            viewModel.EndDate = DateTime.Today.AddDays(1).AddHours(18);
            viewModel.SelectedDriver = Belmeren.dss.Business.Driver.Create(_driverId);
            viewModel.StartPlace = viewModel.EndPlace = "本社車庫";
            // A default of 20 minutes replaces the 30 used elsewhere, so the loading row departs
            // at 09:20.
            viewModel.DefaultLoadingAndUnloadingTime = 20;
            RouteGeneratorViewModel route = null;
            var shown = new System.Collections.Generic.List<string>();
            Action<Livet.Messaging.InteractionMessage> receiver = message =>
            {
                // The ?? keeps an earlier route when a message that is not a transition arrives.
                route = (message as Livet.Messaging.TransitionMessage)?.TransitionViewModel as RouteGeneratorViewModel ?? route;
                var information = message as Livet.Messaging.InformationMessage;
                if (information != null) shown.Add(information.Text);
            };
            // The receiver stays reachable until GC.KeepAlive at the end of the test.
            Messaging.Listen(viewModel.Messenger, receiver);

            Assert.True(viewModel.CanCreate());
            viewModel.Create();

            Assert.NotNull(route);
            Assert.Equal("指示 六郎", route.Instruction.DriverName);
            Assert.Equal(20, route.DefaultLoadingAndUnloadingTime);
            Assert.Equal(DateTime.Today.AddHours(9).AddMinutes(20), route.Instruction.Schedules[1].DepartureTime);
            // The last row's note is the end place.
            Assert.Equal("本社車庫", route.Instruction.Schedules.Last().Note);

            // Registering the route's sheet takes the period for this driver, so the second Create
            // must refuse.
            route.Instruction.Regist(SignedIn.OperatorId);
            route = null;
            viewModel.Create();

            // On the refusal, no transition is sent; exactly one information message is shown
            // instead.
            Assert.Null(route);
            Assert.Equal("運行指示書は指定期間で作成済みです。", Assert.Single(shown));
            GC.KeepAlive(receiver);
        }

        [Fact]
        public void ARegisteredSheetIsListedWithItsStopsAndBlocksAnotherForTheSamePeriod()
        {
            var instruction = NewInstruction();
            instruction.Note = "指示書テスト";

            instruction.Regist(SignedIn.OperatorId);

            // A fresh sheet for the same driver and period is found to overlap the registered one.
            Assert.True(NewInstruction().CheckDuplicateDatePeriod());
            // Listing from today to two days on for this driver must return exactly the sheet just
            // registered.
            var listed = Instructions.Create(DateTime.Today, DateTime.Today.AddDays(2), _driverId).Single();
            Assert.Equal("指示書テスト", listed.Note);
            Assert.Equal(instruction.Schedules.Select(s => s.Work), listed.Schedules.Select(s => s.Work));
            Assert.Equal(instruction.Schedules.Select(s => s.OperatedDate), listed.Schedules.Select(s => s.OperatedDate));
            // The arrival's 09:00 time of day survives storage.
            Assert.Equal(new TimeSpan(9, 0, 0), listed.Schedules[1].ArrivalTime.Value.TimeOfDay);
            // Each schedule row gets one actual row.
            Assert.Equal(instruction.Schedules.Count, listed.ActualResult.Count);
            // Both orders are linked to the stored sheet in d_denpyou_instruction.
            var linked = Convert.ToInt64(Scalar("select count(*) from d_denpyou_instruction where instruction_id = @p0 and denpyou_id in (@p1, @p2)", listed.Id, _todayOrder, _tomorrowOrder));
            Assert.Equal(2L, linked);
        }

        [Fact]
        public void AnEditedSheetKeepsItsChangesAndADeletedOneIsNoLongerListed()
        {
            NewInstruction().Regist(SignedIn.OperatorId);
            var listed = Instructions.Create(DateTime.Today, DateTime.Today.AddDays(2), _driverId).Single();
            // The edit goes to the actual row, not to the schedule.
            listed.ActualResult[1].Place = "東京都港区芝5-5";
            listed.Note = "変更後";

            listed.Update(SignedIn.OperatorId);

            var edited = Instructions.Create(DateTime.Today, DateTime.Today.AddDays(2), _driverId).Single();
            Assert.Equal("変更後", edited.Note);
            // Rows pair each schedule with its actual. Row 1 carries the edited place, row 2 is
            // unedited and has no actual place, and the schedule place is unchanged.
            var rows = ScheduleAndActuals.Create(edited);
            Assert.Equal("東京都港区芝5-5", rows[1].ActualPlace);
            Assert.Null(rows[2].ActualPlace);
            Assert.Equal(edited.Schedules[1].Place, rows[1].Place);

            using (var report = new InstructionReport(edited, rows) { OperatorInfo = SignedIn })
            {
                report.Run(false);
                var text = string.Join("\n", report.Document.Pages.Select(p => p.ToString()));
                Assert.Contains("指示 六郎", text);
                Assert.Contains("東京都港区芝5-5", text);
                Assert.Contains("荷降ろし", text);
            }

            Instructions.Delete(new[] { edited }, SignedIn.OperatorId);
            Assert.Empty(Instructions.Create(DateTime.Today, DateTime.Today.AddDays(2), _driverId));
        }

        [Fact]
        public void ABatchDeleteThatFailsPartwayDeletesNone()
        {
            NewInstruction().Regist(SignedIn.OperatorId);
            var listed = Instructions.Create(DateTime.Today, DateTime.Today.AddDays(2), _driverId).Single();

            // The null second element makes the batch throw, and the registered sheet is still
            // listed afterwards, so the first deletion does not survive the failure.
            Assert.ThrowsAny<Exception>(() => Instructions.Delete(new[] { listed, null }, SignedIn.OperatorId));

            Assert.Single(Instructions.Create(DateTime.Today, DateTime.Today.AddDays(2), _driverId));
        }

        [Fact]
        public void TheListStillFiltersItsDriversByGroupAfterASearch()
        {
            var name = "指示組" + Unique(4);
            Execute("insert into m_driver_group (group_mei, order_no, is_send_mail, is_seeking_car, sakujo_flg) values (@p0, 1, 0, 0, 0)", name);
            // The driver is moved into a new group so that unchecking that group alone should hide
            // him.
            Execute("update m_rider set group_id = (select max(id) from m_driver_group where group_mei = @p0) where id = @p1", name, _driverId);
            var viewModel = new ReportListViewModel { OperatorInfo = SignedIn };
            viewModel.Initialize();
            // The list loads while IsWorking is true. SpinUntil waits up to 10 seconds and returns
            // false if the loading has not finished by then.
            Assert.True(System.Threading.SpinWait.SpinUntil(() => !viewModel.IsWorking, 10000));
            Assert.Contains(viewModel.Drivers, d => d.DriverId == _driverId);

            // Reports is set as a search would set it, before the group filter is changed.
            viewModel.Reports = Instructions.Create(DateTime.Today, DateTime.Today.AddDays(2), _driverId);
            viewModel.DriverGroups.Single(g => g.Name == name).IsChecked = false;

            // Unchecking the group starts another load, which is awaited before checking the
            // drivers.
            Assert.True(System.Threading.SpinWait.SpinUntil(() => !viewModel.IsWorking, 10000));
            Assert.DoesNotContain(viewModel.Drivers, d => d.DriverId == _driverId);
        }
    }
}
