// Stand-in for Infragistics' XamReportPreview: only the members this program calls.
using System.Windows.Controls;

namespace Infragistics.Windows.Reporting
{
    /// <summary>
    /// Report preview area. The report renderer is not part of this stand-in; the element takes
    /// its place in the window's layout and keeps the report it is given.
    /// </summary>
    public class XamReportPreview : Control
    {
        /// <summary>
        /// 表示しているレポートを取得します。
        /// </summary>
        public Report Report { get; private set; }

        /// <summary>
        /// Takes the report to preview. The renderer is not part of this stand-in, so the pages
        /// are not laid out and the two options of the preview are not used.
        /// </summary>
        public void GeneratePreview(Report report, bool option1, bool option2)
        {
            Report = report;
        }
    }
}
