// Stand-in for Infragistics' WPF reporting (Report, its settings and sections): holds what the program sets; renders nothing.
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Media;

namespace Infragistics.Windows.Reporting
{
    /// <summary>How content wider than a page is split over pages.</summary>
    public enum HorizontalPaginationMode
    {
        Scale,
        Mosaic,
    }

    /// <summary>Page orientation.</summary>
    public enum PageOrientation
    {
        Portrait,
        Landscape,
    }

    /// <summary>Page settings of a report.</summary>
    public class ReportSettings
    {
        public HorizontalPaginationMode HorizontalPaginationMode { get; set; }
        public Thickness Margin { get; set; }
        public PageOrientation PageOrientation { get; set; }
    }

    /// <summary>A section of a report.</summary>
    public abstract class ReportSection
    {
    }

    /// <summary>A section that prints a visual of the screen (e.g. a grid).</summary>
    public class EmbeddedVisualReportSection : ReportSection
    {
        public EmbeddedVisualReportSection(Visual source)
        {
            SourceVisual = source;
        }

        public Visual SourceVisual { get; private set; }
    }

    /// <summary>A report: its settings, sections and page footer.</summary>
    public class Report
    {
        private readonly ReportSettings _settings = new ReportSettings();
        private readonly Collection<ReportSection> _sections = new Collection<ReportSection>();

        public ReportSettings ReportSettings { get { return _settings; } }

        public Collection<ReportSection> Sections { get { return _sections; } }

        public DataTemplate PageFooterTemplate { get; set; }
    }
}
