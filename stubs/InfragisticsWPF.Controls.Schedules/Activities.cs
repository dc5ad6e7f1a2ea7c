// Stand-in for Infragistics' schedule activities (Appointment, Journal): the data the program gives each entry.
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace Infragistics.Controls.Schedules
{
    /// <summary>
    /// One entry of a schedule: which resource and calendar it belongs to, its text and its time span.
    /// </summary>
    public abstract class ActivityBase : INotifyPropertyChanged
    {
        private string _id, _owningResourceId, _owningCalendarId, _subject, _location, _description;
        private string _startTimeZoneId, _endTimeZoneId;
        private DateTime _start, _end;
        private bool _isLocked, _isTimeZoneNeutral;

        public event PropertyChangedEventHandler PropertyChanged;

        public string Id { get { return _id; } set { Set(ref _id, value); } }
        public bool IsLocked { get { return _isLocked; } set { Set(ref _isLocked, value); } }
        public string OwningResourceId { get { return _owningResourceId; } set { Set(ref _owningResourceId, value); } }
        public string OwningCalendarId { get { return _owningCalendarId; } set { Set(ref _owningCalendarId, value); } }
        public string Subject { get { return _subject; } set { Set(ref _subject, value); } }
        public string Location { get { return _location; } set { Set(ref _location, value); } }
        public string Description { get { return _description; } set { Set(ref _description, value); } }

        /// <summary>Start, in UTC unless the entry is time-zone neutral.</summary>
        public DateTime Start { get { return _start; } set { Set(ref _start, value); } }
        public string StartTimeZoneId { get { return _startTimeZoneId; } set { Set(ref _startTimeZoneId, value); } }

        /// <summary>End, in UTC unless the entry is time-zone neutral.</summary>
        public DateTime End { get { return _end; } set { Set(ref _end, value); } }
        public string EndTimeZoneId { get { return _endTimeZoneId; } set { Set(ref _endTimeZoneId, value); } }
        public bool IsTimeZoneNeutral { get { return _isTimeZoneNeutral; } set { Set(ref _isTimeZoneNeutral, value); } }

        protected void Set<T>(ref T field, T value, [CallerMemberName] string name = null)
        {
            if (Equals(field, value)) return;
            field = value;
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }
    }

    /// <summary>A planned entry.</summary>
    public class Appointment : ActivityBase
    {
    }

    /// <summary>A record of what was done.</summary>
    public class Journal : ActivityBase
    {
    }
}
