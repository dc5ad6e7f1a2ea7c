// Stand-in for Infragistics' XamReportPreview: only the members this program calls.
using System.Windows.Controls;

namespace Infragistics.Windows.Reporting
{
    /// <summary>
    /// Report preview area. The report renderer is not part of this stand-in; the element only
    /// takes its place in the window's layout and keeps the report it was asked to preview.
    /// </summary>
    public class XamReportPreview : Control
    {
        /// <summary>
        /// The report last given to GeneratePreview.
        /// </summary>
        private Report _report;

        /// <summary>
        /// Takes the report to preview. No pages are drawn here.
        /// </summary>
        public void GeneratePreview(Report report, bool isUpdateReportSection, bool resetToFirstPage)
        {
            _report = report;
        }
    }
}
