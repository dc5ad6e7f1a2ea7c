// Stand-in for Infragistics' WPF reporting (Report, its settings and sections): only the members this program uses.
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Media;

namespace Infragistics.Windows.Reporting
{
    /// <summary>
    /// How content wider than a page is split over pages.
    /// </summary>
    public enum HorizontalPaginationMode
    {
        Scale,
        Mosaic,
    }

    /// <summary>
    /// The orientation of a report's pages.
    /// </summary>
    public enum PageOrientation
    {
        Portrait,
        Landscape,
    }

    /// <summary>
    /// A report: its page settings, its sections and the template of each page's footer. The
    /// preview lays the sections out; no pages are drawn by this stand-in.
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
    /// The page settings of a report.
    /// </summary>
    public class ReportSettings
    {
        public HorizontalPaginationMode HorizontalPaginationMode { get; set; }

        public Thickness Margin { get; set; }

        public PageOrientation PageOrientation { get; set; }

        /// <summary>
        /// Whether the print dialog lets the user choose a range of pages.
        /// </summary>
        public bool UserPageRangeEnabled { get; set; }
    }

    /// <summary>
    /// One part of a report.
    /// </summary>
    public abstract class ReportSection
    {
    }

    /// <summary>
    /// A section that prints an element of a window as it is shown.
    /// </summary>
    public class EmbeddedVisualReportSection : ReportSection
    {
        public EmbeddedVisualReportSection(Visual source)
        {
            SourceVisual = source;
        }

        public Visual SourceVisual { get; private set; }
    }
}
