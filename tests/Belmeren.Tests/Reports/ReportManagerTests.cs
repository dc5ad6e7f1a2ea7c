using System;
using System.Data;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using GrapeCity.ActiveReports;
using Livet.Messaging;
using Xunit;

namespace Belmeren.Tests.Reports
{
    public class ReportManagerTests
    {
        /// <summary>
        /// A screen's view model asks its window, by the "PrintPreview" message, to open the
        /// report preview holding the report (here the driver's instruction sheet) and a title
        /// naming the operator. The preview's view
        /// model is disposed once the window is done, and the report with it.
        /// </summary>
        [Fact]
        public void PreviewMessageCarriesTheReport()
        {
            var stops = new DataTable();
            stops.Columns.Add("customer_name", typeof(string));
            stops.Columns.Add("customer_address", typeof(string));
            stops.Rows.Add("荷受商店", "東京都千代田区丸の内1-9-1");
            var report = new DelivererReport { DriverName = "佐藤 一郎", OrderCode = "SP-0001", DataSource = stops };
            var disposed = false;
            report.Disposed += (sender, e) => disposed = true;
            var operatorInfo = new OperatorInfo();
            var viewModel = new BaseViewModel { OperatorInfo = operatorInfo };
            TransitionMessage received = null;
            string title = null;
            Action<InteractionMessage> receiver = message =>
            {
                received = message as TransitionMessage;
                title = ((ReportViewModel)received.TransitionViewModel).Title;
            };
            Messaging.Listen(viewModel.Messenger, receiver);

            viewModel.PrintPreviewMessage(report, "請求書印刷");

            GC.KeepAlive(receiver);
            Assert.Equal("PrintPreview", received.MessageKey);
            var preview = Assert.IsType<ReportViewModel>(received.TransitionViewModel);
            Assert.Same(report, preview.Report);
            Assert.Same(operatorInfo, preview.OperatorInfo);
            Assert.Equal("請求書印刷 - [ - ]", title);
            Assert.True(disposed);
        }

        /// <summary>
        /// The title heads the window title, so an empty one is refused before anything opens.
        /// </summary>
        [Fact]
        public void EmptyTitleIsRefused()
        {
            var viewModel = new BaseViewModel { OperatorInfo = new OperatorInfo() };

            Assert.Throws<ArgumentException>(() => viewModel.PrintPreviewMessage(new SectionReport(), ""));
        }
    }
}
