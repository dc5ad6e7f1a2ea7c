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
    }
}
