/*
 * Extension method that lets a view model open a print preview of a section report. It checks its
 * arguments, then raises a Livet transition message carrying a new preview view model.
 */
using System;
using System.Windows.Forms;

using Livet.Messaging;

using GrapeCity.ActiveReports;

using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Reports
{
    public static class ReportManager
    {
        #region ActiveReports

        public static void PrintPreviewMessage(this BaseViewModel viewModel, SectionReport report, string title)
        {
            if (viewModel == null)
            {
                throw new ArgumentNullException("viewModel", "空のパラメータが渡されました。");
            }
            if (report == null)
            {
                throw new ArgumentNullException("report", "空のパラメータが渡されました。");
            }
            if (String.IsNullOrEmpty(title))
            {
                throw new ArgumentException("タイトルが空もしくは null です。", "title");
            }

            // The preview view model is disposed as soon as Raise returns, and with it the
            // caller's report and its document. The report cannot be reused after this call.
            using (var viewModelPreview = new ReportViewModel()
            {
                Report = report,
                OperatorInfo = viewModel.OperatorInfo
            })
            {
                viewModelPreview.SetTitle(title);
                // The key "PrintPreview" must match a transition action in the calling view.
                viewModel.Messenger.Raise(new TransitionMessage(viewModelPreview, "PrintPreview"));
            }
        }

        #endregion ActiveReports
    }
}
