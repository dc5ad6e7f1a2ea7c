/*
 * Holds a page report and the records it should show, and exports the report's document to a PDF
 * file the user picks. The window that shows it reads Report and Items when its content renders,
 * so both must be set before it opens. Disposing the view model also disposes the report and its
 * document. SetTitle reads OperatorInfo, so OperatorInfo must be set before SetTitle is called.
 */
using System.Collections;
using System.IO;
using System.Windows.Forms;

using Livet.Commands;

using Belmeren.Mivetia.Windows;

using Form = System.Windows.Forms.Form;

namespace Belmeren.Mivetia.Reports
{
    public sealed class PageReportViewModel : BaseViewModel
    {
        #region Field

        /// <summary>
        /// Records given to the report as its data. The window hands them over in LocateDataSource,
        /// and a null here leaves the document's data as it was.
        /// </summary>
        private IEnumerable _Items;
        private GrapeCity.ActiveReports.PageReport _Report;

        #endregion Field

        #region Dispose

        /// <summary>
        /// The view model owns the report. Disposing it disposes the report's document first and
        /// then the report, so a caller must not reuse the report afterwards. The base runs first,
        /// and a null Report only skips the report part.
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

        public IEnumerable Items
        {
            get
            {
                return _Items;
            }
            set
            {
                if (_Items == value)
                {
                    return;
                }

                _Items = value;
                RaisePropertyChanged();
            }
        }

        public GrapeCity.ActiveReports.PageReport Report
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
                    // Created on first read and then reused, so every binding gets the same
                    // command instance.
                    _PdfCommand = new ViewModelCommand(ExportPdf);
                }
                return _PdfCommand;
            }
        }

        private void ExportPdf()
        {
            // The dialog is disposed when the block ends. Cancelling it writes nothing and shows
            // no message.
            using (var op = new SaveFileDialog())
            {
                op.Filter = "PDFファイル(*.pdf)|*.pdf";

                if (op.ShowDialog() == DialogResult.OK)
                {
                    // FileInfo splits the chosen path into the directory and the full name that
                    // the stream provider takes.
                    var file = new FileInfo(op.FileName);
                    var settings = new GrapeCity.ActiveReports.Export.Pdf.Page.Settings();
                    var pdf = new GrapeCity.ActiveReports.Export.Pdf.Page.PdfRenderingExtension();
                    // The save dialog's overwrite prompt has already asked about an existing file,
                    // so the provider may replace it.
                    var provider = new GrapeCity.ActiveReports.Rendering.IO.FileStreamProvider(file.Directory, file.FullName)
                    {
                        OverwriteOutputFile = true
                    };

                    // Any exception from rendering leaves the command here, and the completion
                    // message is then not shown.
                    Report.Document.Render(pdf, provider, settings);

                    // A topmost Form is used as the owner so the message box appears in front. The
                    // form is disposed as soon as the box closes.
                    using (var owner = new Form() { TopMost = true })
                        System.Windows.Forms.MessageBox.Show(
                            owner,
                            "PDFファイルへの出力が完了しました。",
                            "PDF出力",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Asterisk);
                }
            }
        }

        #endregion PdfCommand

        /// <summary>
        /// Example: title "Sales", division "A" and operator "B" give "Sales - [A - B]".
        /// </summary>
        public void SetTitle(string title)
        {
            Title = title + " - [" + OperatorInfo.DivisionName + " - " + OperatorInfo.OperatorName + "]";
        }
    }
}
