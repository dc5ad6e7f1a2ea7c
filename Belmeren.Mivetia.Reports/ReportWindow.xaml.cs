/*
 * Shows a section report in a modal viewer and tells the caller whether printing took place.
 * PrintPreview wraps the report in a ReportViewModel, opens the window, and reads the print flag
 * after the dialog closes. When the content renders, the window listens for the report's print
 * progress. It then loads either the report or its Document into the viewer, depending on a flag
 * given at construction. Weak listeners are kept in the composite disposable, which is disposed
 * with the viewer when the window closes.
 */
using System;
using System.Windows;

using GrapeCity.ActiveReports;

using Livet;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;

using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Reports
{
    public sealed partial class ReportWindow
    {
        private ReportViewModel _viewModel;
        private bool _result;
        /// <summary>
        /// True loads Report.Document into the viewer, and false loads the report itself.
        /// </summary>
        private readonly bool _isTargetDocument;

        /// <summary>
        /// Private, so windows are created only through PrintPreview.
        /// </summary>
        private ReportWindow(bool isTargetDocument = false)
        {
            InitializeComponent();

            AddListeners();

            // Set before the window is shown, so the ContentRendered handler sees the final value.
            _isTargetDocument = isTargetDocument;
        }

        private void OnPrintProgress(object sender, EventArgs e)
        {
            _result = true;
        }

        private void OnWindowClosed(object sender, EventArgs e)
        {
            viewer.Dispose();

            _compositeDisposable.Dispose();
        }

        private void Window_ContentRendered(object sender, EventArgs e)
        {
            _viewModel = DataContext as ReportViewModel;

            // With no report, the viewer stays empty and no print listener is added.
            if (_viewModel.Report != null)
            {
                // 印刷毎に印刷通知を飛ばす
                // コードがダサいけどしょうがない
                _compositeDisposable.Add(new LivetWeakEventListener<EventHandler, EventArgs>(
                    h => (sender1, e1) => h(sender1, e1),
                    h =>
                    {
                        // Listens on the report itself, so printing from either viewer mode sets
                        // the flag.
                        _viewModel.Report.PrintProgress += OnPrintProgress;
                    },
                    h =>
                    {
                        _viewModel.Report.PrintProgress -= OnPrintProgress;
                    },
                    OnPrintProgress));

                // Example: passing true shows the pages already in the report's Document, and
                // false hands the report to the viewer to load.
                if (_isTargetDocument)
                {
                    viewer.LoadDocument(_viewModel.Report.Document);
                }
                else
                {
                    viewer.LoadDocument(_viewModel.Report);
                }
            }
        }

        protected override void AddListeners()
        {
            _compositeDisposable = new LivetCompositeDisposable
            {
                new LivetWeakEventListener<EventHandler, EventArgs>(
                    h => (sender, e) => h(sender, e),
                    h => Closed += OnWindowClosed,
                    h => Closed -= OnWindowClosed,
                    OnWindowClosed),

                new LivetWeakEventListener<EventHandler, EventArgs>(
                    h => (sender, e) => h(sender, e),
                    h => ContentRendered += Window_ContentRendered,
                    h => ContentRendered -= Window_ContentRendered,
                    Window_ContentRendered)
            };
        }

        /// <summary>
        /// Runs the section report synchronously, then prints its document with no print dialog, a
        /// progress dialog and a separate printing thread.
        /// </summary>
        public static void Print(SectionReport report)
        {
            report.Run(true);
            report.Document.Print(false, true, true);
        }

        /// <summary>
        /// Disposes the view model, and with it the caller's report, after the dialog closes.
        /// Returns true if any print-progress event fired.
        /// </summary>
        public static bool PrintPreview(SectionReport report, string title, OperatorInfo info, bool isTargetDocument = false)
        {
            var res = false;

            using (var viewModel = new ReportViewModel()
            {
                Report = report,
                OperatorInfo = info
            })
            {
                viewModel.SetTitle(title);

                var win = new ReportWindow(isTargetDocument)
                {
                    DataContext = viewModel
                };

                win.ShowDialog();
                // Read inside the using block, after the modal dialog has returned.
                res = win._result;
            }

            return res;
        }
    }
}
