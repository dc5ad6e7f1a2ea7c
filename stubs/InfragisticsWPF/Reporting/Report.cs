// Stand-in for Infragistics' WPF reporting (Report, ReportSettings, EmbeddedVisualReportSection, ReportPagePresenter): only the members this program calls.
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Media;

namespace Infragistics.Windows.Reporting
{
    /// <summary>
    /// How columns wider than a page are laid out.
    /// </summary>
    public enum HorizontalPaginationMode
    {
        /// <summary>The columns go on to further pages beside the first.</summary>
        Mosaic = 0,
        /// <summary>The columns are scaled down to fit the page width.</summary>
        Scale = 1,
    }

    /// <summary>
    /// The direction of the printed page.
    /// </summary>
    public enum PageOrientation
    {
        Portrait = 0,
        Landscape = 1,
    }

    /// <summary>
    /// A part of a report: what it prints.
    /// </summary>
    public abstract class ReportSection
    {
    }

    /// <summary>
    /// A section that prints an element shown on screen (a grid, for example).
    /// </summary>
    public class EmbeddedVisualReportSection : ReportSection
    {
        public EmbeddedVisualReportSection(Visual sourceVisual)
        {
            SourceVisual = sourceVisual;
        }

        /// <summary>
        /// The element printed.
        /// </summary>
        public Visual SourceVisual { get; private set; }
    }

    /// <summary>
    /// The page settings of a report.
    /// </summary>
    public class ReportSettings
    {
        public ReportSettings()
        {
            HorizontalPaginationMode = HorizontalPaginationMode.Mosaic;
            PageOrientation = PageOrientation.Portrait;
        }

        public HorizontalPaginationMode HorizontalPaginationMode { get; set; }

        /// <summary>
        /// The page margins, in device-independent pixels.
        /// </summary>
        public Thickness Margin { get; set; }

        public PageOrientation PageOrientation { get; set; }

        /// <summary>
        /// Whether the print dialog lets the user choose a page range.
        /// </summary>
        public bool UserPageRangeEnabled { get; set; }
    }

    /// <summary>
    /// A report made of sections, with its page settings and the template printed at the foot of
    /// each page.
    /// </summary>
    public class Report
    {
        private readonly ReportSettings _reportSettings = new ReportSettings();
        private readonly Collection<ReportSection> _sections = new Collection<ReportSection>();

        public ReportSettings ReportSettings
        {
            get { return _reportSettings; }
        }

        public Collection<ReportSection> Sections
        {
            get { return _sections; }
        }

        public DataTemplate PageFooterTemplate { get; set; }
    }

    /// <summary>
    /// One printed page of a report; its header and footer templates are shown inside it.
    /// </summary>
    public class ReportPagePresenter : System.Windows.Controls.ContentControl
    {
        /// <summary>The 1-based number of this page in the whole report.</summary>
        public int PhysicalPageNumber { get; internal set; }
    }
}
