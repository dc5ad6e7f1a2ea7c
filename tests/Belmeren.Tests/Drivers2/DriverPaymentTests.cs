using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Drivers2;
using Belmeren.Mivetia.Reports;
using GrapeCity.ActiveReports;
using GrapeCity.ActiveReports.Document;
using Xunit;

namespace Belmeren.Tests.Drivers2
{
    /// <summary>
    /// The drivers' payment list (menu 15071): the bills issued in the month before the payment
    /// month, per driver and summed up by driver type, and the lines of each driver's payment card;
    /// the bills come from the bill submit window's issue (DriverBillRegister).
    /// </summary>
    /// <remarks>
    /// The list's search and print run their work through the WPF dispatcher's Invoke, which Mono's
    /// WindowsBase does not implement, so they are checked through what that work calls: the bills
    /// of the month before (DriverBillHistories.Create), their sums (GetSummaries) and each card's
    /// lines (GetDriverItems), which the print lays out on the card layout it opens.
    /// </remarks>
    [Collection("Database")]
    public class DriverPaymentTests : IDisposable
    {
        private static readonly DateTime May = new DateTime(2024, 5, 1);
        private readonly OperatorInfo _operator;

        public DriverPaymentTests()
        {
            _operator = Drivers2Testing.Prepare();
        }

        public void Dispose()
        {
            Drivers2Testing.Clear();
        }

        private static int NewDriver(string code, string name, int groupId, DriverType type)
        {
            var driver = Drivers2Testing.NewDriver(code, name, groupId);
            Drivers2Testing.Execute("update m_rider set driver_type = @p0 where id = @p1", (int)type, driver);
            return driver;
        }

        /// <summary>The bills the list finds for payment at the end of June: those issued in May.</summary>
        private static List<DriverBillHistory> PaidInJune()
        {
            return DriverBillHistories.Create(May, new DateTime(2024, 5, 31, 23, 59, 59)).Where(b => b.DriverCode.StartsWith("D2")).OrderBy(b => b.DriverCode).ToList();
        }

        [Fact]
        public void AnIssuedBillIsStoredWithItsSlipsAndListedForPaymentTheMonthAfter()
        {
            var group = Drivers2Testing.NewGroup("D2班");
            var driver = NewDriver("D2001", "支払一郎", group, DriverType.Corporation);
            var slip = Drivers2Testing.NewSlip(driver, new DateTime(2024, 5, 10, 9, 0, 0), 15000m, 10000m);

            var submit = Drivers2Testing.Issue(_operator, driver, new DateTime(2024, 5, 31));
            Assert.Equal(new[] { 10000m, 1000m, 11000m }, new[] { submit.Bill.SubTotal, submit.Bill.SalesTax, submit.Bill.Total });
            Assert.Equal(slip, Convert.ToInt32(Drivers2Testing.Scalar("select denpyou_id from d_seikyuu_rider_to_denpyou where rider_seikyuu_id = @p0", submit.Bill.BillId)));

            var viewModel = new AllowanceTestViewModel { OperatorInfo = _operator };
            viewModel.Initialize();
            Assert.Equal(0, viewModel.SelectedGroup.GroupId);
            Assert.False(viewModel.PrintCommand.CanExecute);

            var bill = Assert.Single(PaidInJune());
            Assert.Equal(new object[] { "支払一郎", group, DriverType.Corporation, 10000m, 1000m, 11000m },
                new object[] { bill.DriverName, bill.GroupId, bill.DriverType, bill.SubTotal, bill.SalesTax, bill.Total });
        }

        [Fact]
        public void TheListsSumsKeepPayAndBillsApartByDriverType()
        {
            var group = Drivers2Testing.NewGroup("D2班");
            var company = NewDriver("D2001", "支払運送", group, DriverType.Corporation);
            var employee = NewDriver("D2002", "給与二郎", group, DriverType.Salary);
            Drivers2Testing.NewSlip(company, new DateTime(2024, 5, 10, 9, 0, 0), 15000m, 10000m);
            Drivers2Testing.NewSlip(employee, new DateTime(2024, 5, 11, 9, 0, 0), 9000m, 6000m);
            Drivers2Testing.Issue(_operator, company, new DateTime(2024, 5, 31));
            Drivers2Testing.Issue(_operator, employee, new DateTime(2024, 5, 31));

            var bills = PaidInJune();
            var sums = DriverBillHistories.GetSummaries(bills);

            Assert.Equal(10000m, sums["下払額小計"]);
            Assert.Equal(10000m, sums["課税額合計"]);
            Assert.Equal(1000m, sums["消費税"]);
            Assert.Equal(6000m, sums["売上手当(給与)"]);
            Assert.Equal(6000m, sums["給与合計"]);
            Assert.Equal(0m, sums["報酬合計"]);
            Assert.Equal(bills.Sum(b => b.Total), sums["合計"]);
        }

        [Fact]
        public void APaymentCardListsTheTaxedLinesThenTheDeductionsBeforeWhatIsLeft()
        {
            var group = Drivers2Testing.NewGroup("D2班");
            var driver = NewDriver("D2001", "支払一郎", group, DriverType.Individual);
            Drivers2Testing.NewSlip(driver, new DateTime(2024, 5, 10, 9, 0, 0), 15000m, 10000m);
            Drivers2Testing.Execute("insert into m_allowance (allowance_name, calculate_subject_type, default_price, subject_percent, is_tax, is_payment, priority) values ('D2源泉税', 0, -1021, 0, 0, 2, 1)");
            var allowance = Convert.ToInt32(Drivers2Testing.Scalar("select max(allowance_id) from m_allowance"));
            Drivers2Testing.Execute("insert into m_rider_allowance (rider_id, allowance_id, subject_percent, default_price) values (@p0, @p1, 0, -1021)", driver, allowance);
            Assert.Single(BillAllowances.Generate(driver));
            Drivers2Testing.Issue(_operator, driver, new DateTime(2024, 5, 31));

            var lines = Assert.Single(PaidInJune()).GetDriverItems().Where(i => !string.IsNullOrEmpty(i.ItemName)).ToList();

            Assert.All(lines, line => Assert.Equal("2024年6月末払(5月分)", line.Title));
            var names = lines.Select(i => i.ItemName).ToList();
            Assert.Equal(new[] { "ドライバー名", "消費税区分", "基本請負額", "下払額⼩計" }, names.Take(4));
            Assert.True(names.IndexOf("消費税") < names.IndexOf("D2源泉税"));
            Assert.Equal(names.IndexOf("D2源泉税") + 1, names.IndexOf("控除後小計"));
            Assert.Equal(10000m + 1000m - 1021m, lines.Single(i => i.ItemName == "控除後小計").Price);
        }

        /// <summary>
        /// The print opens the card layout of the paper size set (A4, or B4) from the Reports folder
        /// of the program's output and lays the drivers' card lines out on its pages, as the preview
        /// (PageReportWindow) gives them to the document.
        /// </summary>
        [Fact]
        public void ThePaymentCardsArePrintedOnTheA4OrTheB4LayoutOfTheOutputsReportsFolder()
        {
            var items = CardItemsOfOneDriver();

            foreach (var (size, width, height) in new[] { ("A4", 210f, 297f), ("B4", 257f, 364f) })
            {
                using (var report = new PageReport(CardLayout(size)))
                {
                    var document = new PageDocument(report);
                    document.LocateDataSource += (sender, e) => e.Data = items;
                    document.Run();

                    var page = Assert.Single(document.Pages);
                    Assert.Equal(new[] { width / 25.4f, height / 25.4f }, new[] { page.Width, page.Height });
                    Assert.Contains("支払一郎", page.ToString());
                    Assert.Contains("基本請負額", page.ToString());
                }
            }
        }

        /// <summary>
        /// The preview's PDF button (PageReportViewModel.PdfCommand) writes the report's document,
        /// which is the one the preview window made for the report, fed the cards and loaded into
        /// its viewer (done here as the WPF window does it): the PDF holds the cards (its texts are
        /// written as UTF-16 hex strings).
        /// </summary>
        [Fact]
        public void ThePaymentCardsPdfHoldsTheCardsThePreviewShows()
        {
            var items = CardItemsOfOneDriver();
            var file = Path.Combine(Path.GetTempPath(), "cards-" + Guid.NewGuid() + ".pdf");
            using (var viewModel = new PageReportViewModel { Report = new PageReport(CardLayout("A4")), OperatorInfo = _operator, Items = items })
            {
                var shown = new PageDocument(viewModel.Report);
                shown.LocateDataSource += (sender, e) => e.Data = viewModel.Items;
                shown.Run();

                var dialogs = Vehicles2.VehicleTesting.Answering(() => viewModel.PdfCommand.Execute(), file, "OK");
                Assert.Equal(2, dialogs.Count);
            }
            var pdf = File.ReadAllText(file);
            File.Delete(file);
            Assert.Contains(string.Concat("支払一郎".Select(c => ((int)c).ToString("X4"))), pdf);
        }

        /// <summary>The card lines of one driver (支払一郎) whose bill was issued in May.</summary>
        private List<DriverItem> CardItemsOfOneDriver()
        {
            var group = Drivers2Testing.NewGroup("D2班");
            var driver = NewDriver("D2001", "支払一郎", group, DriverType.Corporation);
            Drivers2Testing.NewSlip(driver, new DateTime(2024, 5, 10, 9, 0, 0), 15000m, 10000m);
            Drivers2Testing.Issue(_operator, driver, new DateTime(2024, 5, 31));
            return PaidInJune().SelectMany(b => b.GetDriverItems()).ToList();
        }

        /// <summary>The card layout of the paper size in the Reports folder of the program's output.</summary>
        private static FileInfo CardLayout(string size)
        {
            return new FileInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Reports", $"DriverBillCards{size}.rdlx"));
        }
    }
}
