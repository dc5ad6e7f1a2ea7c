// Stand-in for Infragistics' schedule resources, calendars and calendar groups: the data the program gives them.
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace Infragistics.Controls.Schedules
{
    /// <summary>Someone or something that owns calendars; hidden resources are not shown.</summary>
    public class Resource : INotifyPropertyChanged
    {
        private string _id, _name, _primaryTimeZoneId;
        private bool _isLocked, _isVisible = true;

        public event PropertyChangedEventHandler PropertyChanged;

        public string Id { get { return _id; } set { Set(ref _id, value); } }
        public string Name { get { return _name; } set { Set(ref _name, value); } }
        public string PrimaryTimeZoneId { get { return _primaryTimeZoneId; } set { Set(ref _primaryTimeZoneId, value); } }
        public bool IsLocked { get { return _isLocked; } set { Set(ref _isLocked, value); } }
        public bool IsVisible { get { return _isVisible; } set { Set(ref _isVisible, value); } }

        private void Set<T>(ref T field, T value, [CallerMemberName] string name = null)
        {
            if (Equals(field, value)) return;
            field = value;
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }
    }

    /// <summary>A calendar of a resource; activities name it by Id.</summary>
    public class ResourceCalendar
    {
        public string Id { get; set; }
        public string OwningResourceId { get; set; }
        public string Name { get; set; }
    }

    /// <summary>
    /// The calendars shown side by side: InitialCalendarIds lists them as "resource[calendar]" joined by commas.
    /// </summary>
    public class CalendarGroup
    {
        public string InitialCalendarIds { get; set; }
    }
}
