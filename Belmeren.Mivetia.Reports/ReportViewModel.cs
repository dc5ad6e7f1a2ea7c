/*
 * Holds a section report for preview and owns it, so disposing the view model disposes the report
 * and its document. It exports the report's document to PDF through a save-file message raised on
 * the messenger. A failed export is shown to the user as a message box and is not thrown.
 */
using System;
using System.Windows;

using GrapeCity.ActiveReports;
using GrapeCity.ActiveReports.Document;

using Livet.Commands;
using Livet.Messaging;
using Livet.Messaging.IO;

using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Reports
{
    public sealed class ReportViewModel : BaseViewModel
    {
        #region Field

        private SectionReport _Report;

        #endregion Field

        #region Dispose

        /// <summary>
        /// The base runs first, then the document, then the report. A null Report skips only the
        /// report part.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);

            if (disposing)
            {
                if (_Report == null)
                {
                    return;
                }

                if (_Report.Document != null)
                {
                    _Report.Document.Dispose();
                }
                _Report.Dispose();
            }
        }

        #endregion Dispose

        #region Property

        public SectionReport Report
        {
            get
            {
                return _Report;
            }
            set
            {
                if (_Report == value)
                {
                    return;
                }

                _Report = value;
                RaisePropertyChanged();
            }
        }

        #endregion Property

        #region PdfCommand

        private ViewModelCommand _PdfCommand;

        public ViewModelCommand PdfCommand
        {
            get
            {
                if (_PdfCommand == null)
                {
                    _PdfCommand = new ViewModelCommand(ExportPdf);
                }
                return _PdfCommand;
            }
        }

        private void ExportPdf()
        {
            // Raised through the messenger so the view shows the dialog. Response stays null when
            // the user cancels.
            var confirm = new SavingFileSelectionMessage("SaveDialog")
            {
                Title = "",
                Filter = "PDFファイル(*.pdf)|*.pdf"
            };

            Messenger.Raise(confirm);
            if (confirm.Response != null)
            {
                using (var pdf = new GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport())
                {
                    try
                    {
                        // Writes the pages the report's Document holds at this point to the first
                        // selected path.
                        pdf.Export(Report.Document, confirm.Response[0]);
                    }
                    catch (Exception)
                    {
                        // Any exception from the export ends here with this one message and goes
                        // no further.
                        Messenger.Raise(new InformationMessage("同名ファイルが別のアプリケーションで開かれているため保存できません。\n確認ください。", "名前を付けて保存", MessageBoxImage.Warning, "MessageBox"));
                    }
                }
            }
        }

        #endregion PdfCommand

        /// <summary>
        /// Example: title "Sales", division "A" and operator "B" give "Sales - [A - B]".
        /// OperatorInfo must be set first.
        /// </summary>
        public void SetTitle(string title)
        {
            Title = title + " - [" + OperatorInfo.DivisionName + " - " + OperatorInfo.OperatorName + "]";
        }
    }
}
