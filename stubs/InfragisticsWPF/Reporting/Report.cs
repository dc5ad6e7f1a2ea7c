// Stand-in for Infragistics' WPF reporting (Report, its settings and sections): holds what the program sets for the preview; nothing is laid out or printed.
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
        Mosaic,
    }

    /// <summary>
    /// Orientation of the report's pages.
    /// </summary>
    public enum PageOrientation
    {
        Portrait,
    }

    /// <summary>
    /// Page settings of a report.
    /// </summary>
    public class ReportSettings
    {
        public HorizontalPaginationMode HorizontalPaginationMode { get; set; }

        public Thickness Margin { get; set; }

        public PageOrientation PageOrientation { get; set; }

        public bool UserPageRangeEnabled { get; set; }
    }

    /// <summary>
    /// A part of a report.
    /// </summary>
    public abstract class ReportSection
    {
    }

    /// <summary>
    /// A section that prints a visual element of the screen (for example a grid).
    /// </summary>
    public class EmbeddedVisualReportSection : ReportSection
    {
        public EmbeddedVisualReportSection(Visual visual)
        {
            Visual = visual;
        }

        /// <summary>
        /// 印刷する要素を取得します。
        /// </summary>
        public Visual Visual { get; private set; }
    }

    /// <summary>
    /// A report made of sections, with its page settings and page footer.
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
}
