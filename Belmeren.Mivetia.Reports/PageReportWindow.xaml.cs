/*
 * Shows a page report in a modal viewer window and tells the caller whether printing took place.
 * PrintPreview builds a view model holding the report, items and operator, opens the window, and
 * reads the print flag after the dialog closes. When the content renders, the window wraps the
 * report in a new document, supplies the view model's items through LocateDataSource, listens for
 * print progress and loads the document into the viewer. Listeners are kept in the composite
 * disposable, which the Closed handler disposes together with the viewer.
 */
using System;
using System.Collections.Generic;
using System.Windows;

using GrapeCity.ActiveReports;
using GrapeCity.ActiveReports.Document;

using Livet;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;

using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Reports
{
    public sealed partial class PageReportWindow
    {
        private PageReportViewModel _viewModel;
        /// <summary>
        /// Set to true by any print-progress event and read by PrintPreview after ShowDialog
        /// returns. It stays false if the user only looks at the preview.
        /// </summary>
        private bool _result;

        public PageReportWindow()
        {
            InitializeComponent();

            // Runs before the window is shown, so the ContentRendered handler is attached in time.
            AddListeners();
        }

        private void OnPrintProgress(object sender, EventArgs e)
        {
            _result = true;
        }

        private void OnWindowClosed(object sender, EventArgs e)
        {
            // The viewer is released first, then every weak listener, including the print-progress
            // one, is detached.
            viewer.Dispose();

            _compositeDisposable.Dispose();
        }

        private void Window_ContentRendered(object sender, EventArgs e)
        {
            // PrintPreview sets a PageReportViewModel as DataContext before showing the window,
            // and this handler relies on that.
            _viewModel = DataContext as PageReportViewModel;

            if (_viewModel.Report != null)
            {
                // Constructing the document makes it the report's Document, so disposing the view
                // model later disposes this document as well.
                var doc = new PageDocument(_viewModel.Report);

                // _viewModel.Itemsの内容をデータソースに設定する
                doc.LocateDataSource += OnLocateDataSource;


                // 印刷毎に印刷通知を飛ばす
                // コードがダサいけどしょうがない
                _compositeDisposable.Add(new LivetWeakEventListener<EventHandler, EventArgs>(
                    h => (sender1, e1) => h(sender1, e1),
                    h =>
                    {
                        // Attached through a weak listener kept in the composite disposable, so
                        // closing the window detaches it.
                        doc.PrintProgress += OnPrintProgress;
                    },
                    h =>
                    {
                        doc.PrintProgress -= OnPrintProgress;
                    },
                    OnPrintProgress));

                viewer.LoadDocument(doc);
            }
        }

        /// <summary>
        /// When there are no items, args.Data is left untouched.
        /// </summary>
        private void OnLocateDataSource(object sender, GrapeCity.ActiveReports.LocateDataSourceEventArgs args)
        {
            if (_viewModel?.Items != null)
            {
                args.Data = _viewModel.Items;
            }
        }

        /// <summary>
        /// Creates the composite disposable that the ContentRendered handler later adds to, so this
        /// must run before the window renders.
        /// </summary>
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
        /// The using block disposes the view model, and with it the caller's report and its
        /// document, once the dialog closes. Returns true if any print-progress event fired while
        /// the window was open.
        /// </summary>
        public static bool PrintPreview<T>(PageReport report, string title, OperatorInfo info, IEnumerable<T> items)
        {
            var res = false;

            using (var viewModel = new PageReportViewModel()
            {
                Report = report,
                OperatorInfo = info,
                Items = items
            })
            {
                viewModel.SetTitle(title);

                var win = new PageReportWindow()
                {
                    DataContext = viewModel
                };

                win.ShowDialog();
                // Read while still inside the using block, after the modal dialog has returned.
                res = win._result;
            }

            return res;
        }
    }
}
