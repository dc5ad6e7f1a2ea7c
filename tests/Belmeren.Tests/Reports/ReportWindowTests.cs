using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Reports;
using Livet.Messaging;
using Livet.Messaging.IO;
using Xunit;

namespace Belmeren.Tests.Reports
{
    public class ReportWindowTests
    {
        public ReportWindowTests()
        {
            WpfStandIns.Install();
        }

        /// <summary>
        /// The preview's PDF control runs the view model's command, whose save dialog the window's
        /// Livet trigger for "SaveDialog" answers; the report is written to the chosen file.
        /// The window is WPF, so its XAML is read for what it joins.
        /// </summary>
        [Fact]
        public void ThePreviewExportsItsReportToThePdfFileTheSaveDialogGives()
        {
            var window = Xaml("ReportWindow.xaml");
            var actions = window.Descendants().Where(e => e.Name.LocalName == "InteractionMessageTrigger")
                .ToLookup(e => (string)e.Attribute("MessageKey"), e => e.Elements().Single().Name.LocalName);
            Assert.Contains("InformationDialogInteractionMessageAction", actions["MessageBox"]);
            var command = PdfCommand(window);
            var stops = new DataTable();
            stops.Columns.Add("customer_name", typeof(string));
            stops.Columns.Add("customer_address", typeof(string));
            stops.Rows.Add("荷受商店", "東京都千代田区丸の内1-9-1");
            var report = new DelivererReport { DriverName = "佐藤 一郎", OrderCode = "SP-0001", DataSource = stops };
            report.Run();
            var file = Path.Combine(Path.GetTempPath(), "preview-" + Guid.NewGuid() + ".pdf");
            using (var viewModel = new ReportViewModel { Report = report, OperatorInfo = new OperatorInfo() })
            {
                Action<InteractionMessage> receiver = message =>
                {
                    if (message is SavingFileSelectionMessage save && actions[save.MessageKey].Contains("SaveFileDialogInteractionMessageAction"))
                        save.Response = new[] { file };
                };
                Messaging.Listen(viewModel.Messenger, receiver);

                ((Livet.Commands.ViewModelCommand)typeof(ReportViewModel).GetProperty(command).GetValue(viewModel)).Execute();

                GC.KeepAlive(receiver);
            }
            Assert.StartsWith("%PDF", File.ReadAllText(file));
            File.Delete(file);
        }

        /// <summary>The page report preview's PDF control runs its view model's PDF command.</summary>
        [Fact]
        public void ThePageReportPreviewsPdfControlRunsItsViewModelsCommand()
        {
            Assert.NotNull(typeof(PageReportViewModel).GetProperty(PdfCommand(Xaml("PageReportWindow.xaml"))));
        }

        private static XDocument Xaml(string name) =>
            XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../Belmeren.Mivetia.Reports", name));

        /// <summary>The property that the window's PDF control binds.</summary>
        private static string PdfCommand(XDocument window) =>
            window.Descendants().Select(e => (string)e.Attribute("Command"))
                .Single(c => c != null && c.Contains("Pdf")).Replace("{Binding ", "").TrimEnd('}');
    }
}
