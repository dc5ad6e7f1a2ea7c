/*
 * Exercises the drivers' daily reports against the database in three ways: listing a day's reports
 * through DriverReports.Create, loading, editing and storing one through
 * DriverReportEditViewModel, and printing one through DriverDailyReport. Each test builds its own
 * group, drivers, slips and inspection points through Drivers2Testing. The constructor clears
 * those rows before each test and Dispose clears them after. Edit opens the view model, and the
 * nested EditSession answers its confirmation messages and records their texts, so Update runs
 * with no window. Durations are checked as the hour-and-minute strings the report exposes.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Drivers2;
using Belmeren.Tests.Bill;
using Xunit;

namespace Belmeren.Tests.Drivers2
{
    /// <summary>
    /// The drivers' daily reports (menu 12200): listed for a day from the deliveries the drivers
    /// finished and the reports stored, edited and stored from the edit window's view model.
    /// </summary>
    /// <remarks>
    /// The list window's search refreshes the grid's layout (a WPF member, which Mono lacks) in the
    /// same method, so the list is checked through the query that search runs.
    /// </remarks>
    [Collection("Database")]
    public class DriverReportTests : IDisposable
    {
        /// <summary>
        /// The signed-in operator that Prepare returns; both the edit view model and the print need
        /// it.
        /// </summary>
        private readonly OperatorInfo _operator;

        public DriverReportTests()
        {
            // xUnit makes a new instance for each test, so this runs once per test. It signs in,
            // sets the culture and deletes earlier D2 rows, so every test starts with none of
            // them.
            _operator = Drivers2Testing.Prepare();
        }

        public void Dispose()
        {
            // Removes this test's D2 rows so that later tests in the database collection don't see
            // them.
            Drivers2Testing.Clear();
        }

        [Fact]
        public void TheListShowsEachDriverWhoFinishedADeliveryThatDayUnstoredWithTheMastersVehicle()
        {
            var group = Drivers2Testing.NewGroup("D2班");
            var driver = Drivers2Testing.NewDriver("D2001", "日報一郎", group, "品川500あ1234");
            Drivers2Testing.NewSlip(driver, Drivers2Testing.Day.AddHours(9), 8000m, 5000m);

            // An unset group is passed, so the driver is found without a group filter. The driver
            // has a finished slip but no stored report, so the row is unstored (ReportId 0) and
            // takes the vehicle from the master. IsModifiedVehicleNo stays false because that
            // vehicle matches the master.
            var report = DriverReports.Create(Drivers2Testing.Day, new dss.Business.DriverGroup()).Single(r => r.DriverCode == "D2001");
            Assert.Equal(0, report.ReportId);
            Assert.Equal(new object[] { "日報一郎", "D2班", "品川500あ1234", Drivers2Testing.Day },
                new object[] { report.DriverName, report.GroupName, report.VehicleNo, report.ReportDate });
            Assert.False(report.IsModifiedVehicleNo);
        }

        [Fact]
        public void TheListForAGroupLeavesOtherGroupsOutAndHoldsTheReportsStoredThatDay()
        {
            var group = Drivers2Testing.NewGroup("D2班");
            var other = Drivers2Testing.NewGroup("D2他班");
            var driver = Drivers2Testing.NewDriver("D2001", "日報一郎", group);
            var stranger = Drivers2Testing.NewDriver("D2002", "日報二郎", other);
            // Only the driver in the other group has a slip, so a group filter that failed would
            // show that driver as a second D2 row.
            Drivers2Testing.NewSlip(stranger, Drivers2Testing.Day.AddHours(9), 8000m, 5000m);
            // The driver in the picked group has no slip but does have a stored report, and the
            // list includes that report on its own.
            Drivers2Testing.Execute("insert into d_report (rider_id, report_date, start_time, end_time, start_distance_meter, end_distance_meter, vehicle_no, memo, fuel_volume, fuel_price, tollway_price) " +
                "values (@p0, @p1, '08:00', '17:15', 100, 180, '練馬300い55', '点検済', 20.5, 3200, 1500)", driver, Drivers2Testing.Day);

            // Keeping only D2 codes leaves rows from other data in the database out of the count.
            var reports = DriverReports.Create(Drivers2Testing.Day, new dss.Business.DriverGroup { GroupId = group }).Where(r => r.DriverCode.StartsWith("D2")).ToList();

            var report = Assert.Single(reports);
            Assert.NotEqual(0, report.ReportId);
            // Stored times are placed on the test day, so 17:15 becomes Day plus 17.25 hours. The
            // distance is 180 − 100 = 80. The vehicle and memo come from the stored row, not from
            // the master, which has no vehicle here.
            Assert.Equal(new object[] { Drivers2Testing.Day.AddHours(8), Drivers2Testing.Day.AddHours(17.25), 80, "練馬300い55", "点検済", 20.5m, 3200m, 1500m },
                new object[] { report.BeginDate, report.EndDate, report.TotalDistance, report.VehicleNo, report.Note, report.FuelVolume, report.FuelPrice, report.TollwayPrice });
            // Work time is end minus start: 17:15 − 08:00 = 9 hours 15 minutes.
            Assert.Equal("9時間15分", report.WorkTime);
        }

        /// <summary>The edit window's view model for the list's row, as the list's detail command makes it.</summary>
        private EditSession Edit(int driverId, IEnumerable<DriverReport> reports)
        {
            // The listed rows go in as Reports so the window can page through them. All of these
            // properties are set before Initialize runs.
            var viewModel = new DriverReportEditViewModel { OperatorInfo = _operator, Reports = reports, TargetDate = Drivers2Testing.Day };
            // Loads the driver's report for the day. As the tests below show, this is the stored
            // row when there is one, and otherwise a new report with ReportId 0.
            viewModel.DriverReport = DriverReport.Create(driverId, Drivers2Testing.Day);
            viewModel.Initialize();
            // The session starts listening to the messenger before any test calls Update, so the
            // confirmation that Update raises gets an answer.
            return new EditSession(viewModel);
        }

        [Fact]
        public void AnEditedReportIsStoredThenUpdatedInPlace()
        {
            var group = Drivers2Testing.NewGroup("D2班");
            var driver = Drivers2Testing.NewDriver("D2001", "日報一郎", group, "品川500あ1234");
            Drivers2Testing.NewSlip(driver, Drivers2Testing.Day.AddHours(9), 8000m, 5000m);
            // Listed by driver id instead of by group.
            var listed = DriverReports.Create(Drivers2Testing.Day, driver);

            using (var session = Edit(driver, listed))
            {
                var report = session.ViewModel.DriverReport;
                // Nothing is stored yet, so Update has to insert the report.
                Assert.Equal(0, report.ReportId);
                report.BeginDate = Drivers2Testing.Day.AddHours(8.5);
                report.EndDate = Drivers2Testing.Day.AddHours(18);
                report.BeginDistance = 1200;
                report.EndDistance = 1350;
                report.VehicleNo = "品川500あ1234";
                report.Rests = new ObservableCollection<Rest> { new Rest { StartTime = Drivers2Testing.Day.AddHours(12), EndTime = Drivers2Testing.Day.AddHours(13), Memo = "昼食" } };
                // From 8:30 to 18:00 is 9 hours 30 minutes. The one rest, from 12:00 to 13:00, is
                // 1 hour. Actual work is 9:30 − 1:00 = 8 hours 30 minutes.
                Assert.Equal(new[] { "9時間30分", "1時間", "8時間30分" }, new[] { report.WorkTime, report.BreakTime, report.ActualWorkTime });

                // Asks for confirmation through the messenger. The session answers yes, so the
                // report is stored and receives its id.
                session.ViewModel.Update();

                Assert.True(session.ViewModel.IsEdited);
                Assert.NotEqual(0, report.ReportId);
                Assert.Contains("運転日報を更新します。よろしいですか?", session.Shown);
            }

            // Reloading from the database shows the values were written, not just kept in memory.
            var stored = DriverReport.Create(driver, Drivers2Testing.Day);
            // The distance is 1350 − 1200 = 150.
            Assert.Equal(new object[] { Drivers2Testing.Day.AddHours(8.5), Drivers2Testing.Day.AddHours(18), 150, "8時間30分" },
                new object[] { stored.BeginDate, stored.EndDate, stored.TotalDistance, stored.ActualWorkTime });
            var rest = Assert.Single(stored.Rests);
            Assert.Equal(new object[] { "12:00", "13:00", "1時間", "昼食" }, new object[] { rest.StartTime.ToString("HH:mm"), rest.EndTime.ToString("HH:mm"), rest.Total, rest.Memo });

            // This second session loads the report that is now stored, so its Update changes that
            // row instead of adding another.
            using (var session = Edit(driver, listed))
            {
                session.ViewModel.DriverReport.Note = "給油あり";
                session.ViewModel.Update();
            }

            // After two Updates there is still only one row for the driver.
            Assert.Equal(1L, Convert.ToInt64(Drivers2Testing.Scalar("select count(*) from d_report where rider_id = @p0", driver)));
            Assert.Equal("給油あり", DriverReport.Create(driver, Drivers2Testing.Day).Note);
        }

        [Fact]
        public void TheDailyInspectionIsSplitInTwoListsCheckedAndStoredWithTheReport()
        {
            var group = Drivers2Testing.NewGroup("D2班");
            var driver = Drivers2Testing.NewDriver("D2001", "日報一郎", group);
            for (var i = 1; i <= 12; i++)
            {
                // Twelve points with order numbers from -99 to -88, which puts them before master
                // rows with higher order numbers. The first ten fill the first list and the last
                // two go to the second.
                Drivers2Testing.Execute("insert into m_daily_inspection (`key`, comment, order_no) values (@p0, @p1, @p2)", "D2K" + i.ToString("00"), "点検" + i, -100 + i);
            }

            using (var session = Edit(driver, DriverReports.Create(Drivers2Testing.Day, driver)))
            {
                var first = session.ViewModel.DailyInspections1.ToList();
                Assert.Equal(10, first.Count);
                Assert.Equal(new[] { "点検1", "点検2" }, first.Take(2).Select(i => i.Comment));
                Assert.Contains("点検12", session.ViewModel.DailyInspections2.Select(i => i.Comment));
                // AllCheck checks the points in both lists; the count of 11 below includes the two
                // in the second list.
                Assert.True(session.ViewModel.AllCheckCommand.CanExecute);
                session.ViewModel.AllCheck();
                // Unchecking one point after AllCheck shows that each point's state is stored
                // separately.
                session.ViewModel.DailyInspections1.First(i => i.Key == "D2K03").IsChecked = false;
                session.ViewModel.Update();
            }

            using (var session = Edit(driver, DriverReports.Create(Drivers2Testing.Day, driver)))
            {
                // Joins both lists and keeps only D2 keys, so points the master holds for other
                // uses don't count.
                var all = session.ViewModel.DailyInspections1.Concat(session.ViewModel.DailyInspections2).Where(i => i.Key.StartsWith("D2")).ToList();
                Assert.Equal(new[] { "D2K03" }, all.Where(i => !i.IsChecked).Select(i => i.Key));
                // The twelve points less the one that was unchecked.
                Assert.Equal(11, all.Count(i => i.IsChecked));
            }
        }

        [Fact]
        public void TheEditWindowPagesThroughTheListedReportsAndSavesNothingWhenNotConfirmed()
        {
            var group = Drivers2Testing.NewGroup("D2班");
            var first = Drivers2Testing.NewDriver("D2001", "日報一郎", group, "品川1");
            var second = Drivers2Testing.NewDriver("D2002", "日報二郎", group, "品川2");
            Drivers2Testing.NewSlip(first, Drivers2Testing.Day.AddHours(9), 8000m, 5000m);
            Drivers2Testing.NewSlip(second, Drivers2Testing.Day.AddHours(10), 8000m, 5000m);
            // Both drivers are in the group, so the list has two rows, and the edit window pages
            // through them in list order.
            var listed = DriverReports.Create(Drivers2Testing.Day, new dss.Business.DriverGroup { GroupId = group });

            using (var session = Edit(first, listed))
            {
                var viewModel = session.ViewModel;
                // The caption shows the position over the number of listed rows.
                Assert.Equal("1 / 2", viewModel.PageCaption);
                // PreviewCommand moves back, so it can't run on the first row.
                Assert.False(viewModel.PreviewCommand.CanExecute);
                viewModel.NextCommand.Execute();
                // Paging loads the next row's driver. That driver has no stored report, so the
                // vehicle comes from the driver's master.
                Assert.Equal(new object[] { second, "2 / 2", "品川2" }, new object[] { viewModel.DriverReport.DriverId, viewModel.PageCaption, viewModel.DriverReport.VehicleNo });
                Assert.False(viewModel.NextCommand.CanExecute);
                viewModel.PreviewCommand.Execute();
                Assert.Equal(first, viewModel.DriverReport.DriverId);

                // The next confirmation is answered no, so Update stores nothing and IsEdited
                // stays false.
                session.Answer = false;
                viewModel.Update();
                Assert.False(viewModel.IsEdited);
            }
            // Neither driver has a stored row: paging wrote nothing, and neither did the refused
            // Update.
            Assert.Equal(0L, Convert.ToInt64(Drivers2Testing.Scalar("select count(*) from d_report where rider_id in (@p0, @p1)", first, second)));
        }

        [Fact]
        public void TheNextDriversUnstoredReportShowsNoInspectionChecked()
        {
            var group = Drivers2Testing.NewGroup("D2班");
            var first = Drivers2Testing.NewDriver("D2001", "日報一郎", group);
            var second = Drivers2Testing.NewDriver("D2002", "日報二郎", group);
            Drivers2Testing.NewSlip(first, Drivers2Testing.Day.AddHours(9), 8000m, 5000m);
            Drivers2Testing.NewSlip(second, Drivers2Testing.Day.AddHours(10), 8000m, 5000m);
            // A single inspection point is enough to see whether checks carry over from one driver
            // to the next.
            Drivers2Testing.Execute("insert into m_daily_inspection (`key`, comment, order_no) values ('D2K01', '点検1', -99)");

            using (var session = Edit(first, DriverReports.Create(Drivers2Testing.Day, new dss.Business.DriverGroup { GroupId = group })))
            {
                // Stores the first driver's report with the point checked.
                session.ViewModel.AllCheck();
                session.ViewModel.Update();
                session.ViewModel.NextCommand.Execute();

                Assert.Equal(second, session.ViewModel.DriverReport.DriverId);
                // The second driver has nothing stored, so the point starts unchecked instead of
                // keeping the first driver's checks.
                Assert.False(session.ViewModel.DailyInspections1.Single(i => i.Key == "D2K01").IsChecked);
            }
        }

        [Fact]
        public void ARestAddedToANewReportCountsAsABreak()
        {
            var group = Drivers2Testing.NewGroup("D2班");
            var driver = Drivers2Testing.NewDriver("D2001", "日報一郎", group);

            // The driver has no slip and no stored report, so the report is new, yet its Rests
            // collection already exists.
            using (var session = Edit(driver, DriverReports.Create(Drivers2Testing.Day, driver)))
            {
                var report = session.ViewModel.DriverReport;
                report.BeginDate = Drivers2Testing.Day.AddHours(8);
                report.EndDate = Drivers2Testing.Day.AddHours(17);
                // The rest is added to the existing collection instead of replacing it, so the
                // totals have to follow changes made inside the collection.
                report.Rests.Add(new Rest { StartTime = Drivers2Testing.Day.AddHours(12), EndTime = Drivers2Testing.Day.AddHours(13) });

                // 8:00 to 17:00 is 9 hours; less the 1-hour rest, that leaves 8 hours of actual
                // work.
                Assert.Equal(new[] { "1時間", "8時間" }, new[] { report.BreakTime, report.ActualWorkTime });
            }
        }

        [Fact]
        public void TheDailyReportPrintsTheDayTheBreaksAndTheCustomersVisited()
        {
            var group = Drivers2Testing.NewGroup("D2班");
            var driver = Drivers2Testing.NewDriver("D2001", "日報一郎", group, "品川500あ1234");
            Drivers2Testing.NewSlip(driver, Drivers2Testing.Day.AddHours(9), 8000m, 5000m);
            // Takes the driver's only listed row and sets its times, distance and rests in memory,
            // without storing them, before the print.
            var report = DriverReports.Create(Drivers2Testing.Day, driver).Single();
            report.BeginDate = Drivers2Testing.Day.AddHours(8);
            report.EndDate = Drivers2Testing.Day.AddHours(17);
            report.BeginDistance = 12000;
            report.EndDistance = 12345;
            report.Rests = new ObservableCollection<Rest> { new Rest { StartTime = Drivers2Testing.Day.AddHours(12), EndTime = Drivers2Testing.Day.AddHours(12.75), Memo = "休憩" } };

            // Customers are the stops the driver finished that day, read from the slip. The print
            // is disposed once its texts have been read.
            using (var print = new DriverDailyReport(report) { OperatorInfo = _operator, Customers = ReportCustomers.Create(driver, Drivers2Testing.Day) })
            {
                print.Run(false);

                // Reads the strings of the finished report through SalesData.Texts; each check
                // below looks for one whole string.
                var texts = Sales.SalesData.Texts(print, 1);
                // The report date, written in the format of the Japanese culture that Prepare set.
                Assert.Contains("2024年06月12日", texts);
                Assert.Contains("日報一郎", texts);
                Assert.Contains("品川500あ1234", texts);
                // 12345 − 12000 = 345 km.
                Assert.Contains("345 km", texts);
                // Actual work: 8:00 to 17:00 is 9 hours, less the 45-minute rest from 12:00 to
                // 12:45.
                Assert.Contains("8時間15分", texts);
                Assert.Contains("45分", texts);
                // The stops the driver finished that day: the pickup and the delivery.
                Assert.Contains("荷受商店", texts);
                Assert.Contains("荷届倉庫", texts);
            }
        }

        /// <summary>An edit view model whose confirmations are answered (yes unless set) and whose message texts are kept.</summary>
        private sealed class EditSession : IDisposable
        {
            /// <summary>
            /// Holds, for the session's lifetime, the handler that Messaging.Listen registers.
            /// </summary>
            private readonly Action<Livet.Messaging.InteractionMessage> _receiver;

            public EditSession(DriverReportEditViewModel viewModel)
            {
                ViewModel = viewModel;
                _receiver = message =>
                {
                    // Only confirmations are handled; any other message passes with no effect.
                    var confirmation = message as Livet.Messaging.ConfirmationMessage;
                    if (confirmation == null) return;
                    Shown.Add(confirmation.Text);
                    // Answer is read when each message arrives, so setting it just before Update
                    // decides that call's outcome.
                    confirmation.Response = Answer;
                };
                // Hooks the view model's messenger, so every confirmation it raises reaches the
                // handler above.
                Messaging.Listen(viewModel.Messenger, _receiver);
            }

            public DriverReportEditViewModel ViewModel { get; }

            public bool Answer { get; set; } = true;

            public List<string> Shown { get; } = new List<string>();

            public void Dispose()
            {
                ViewModel.Dispose();
            }
        }
    }
}
