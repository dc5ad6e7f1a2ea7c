// Stand-in for Infragistics' XamReportPreview: only the members this program calls.
using System.Windows.Controls;

namespace Infragistics.Windows.Reporting
{
    /// <summary>
    /// Report preview area. The report renderer is not part of this stand-in; the element only
    /// takes its place in the window's layout.
    /// </summary>
    public class XamReportPreview : Control
    {
        /// <summary>The report last given to <see cref="GeneratePreview" />.</summary>
        public Report Report { get; private set; }

        /// <summary>Takes the report to preview (the stand-in draws no pages). The parameter names are those the callers name.</summary>
        public void GeneratePreview(Report report, bool isUpdateReportSection, bool resetToFirstPage)
        {
            Report = report;
        }
    }
}
