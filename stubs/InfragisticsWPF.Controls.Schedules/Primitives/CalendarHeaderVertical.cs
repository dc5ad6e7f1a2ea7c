// Stand-in for Infragistics' vertical calendar header: the header element of one calendar in a schedule view.
using System.Windows.Controls;

namespace Infragistics.Controls.Schedules.Primitives
{
    /// <summary>Header of one calendar; Calendar is the calendar it heads.</summary>
    public class CalendarHeaderVertical : Control
    {
        public ResourceCalendar Calendar { get; set; }
    }
}
