// Stand-in for Infragistics' schedule settings, working hours and time zone provider: only the members this program uses.
using System;
using System.Collections.ObjectModel;

namespace Infragistics.Controls.Schedules
{
    /// <summary>A span of the day, from Start to End.</summary>
    public struct TimeRange
    {
        public TimeRange(TimeSpan start, TimeSpan end)
        {
            Start = start;
            End = end;
        }

        public TimeSpan Start { get; }
        public TimeSpan End { get; }
    }

    /// <summary>The working hours of a day.</summary>
    public class WorkingHoursCollection : ObservableCollection<TimeRange>
    {
    }

    /// <summary>Settings a data manager applies to its views.</summary>
    public class ScheduleSettings
    {
        public WorkingHoursCollection WorkingHours { get; set; } = new WorkingHoursCollection();
    }

    /// <summary>A time zone as the schedule controls name it.</summary>
    public class TimeZoneToken
    {
        internal TimeZoneToken(TimeZoneInfo info)
        {
            Id = info.Id;
            DisplayName = info.DisplayName;
        }

        public string Id { get; }
        public string DisplayName { get; }
    }

    /// <summary>Gives the time zones the schedule works in; LocalToken is this machine's.</summary>
    public class TimeZoneInfoProvider
    {
        public TimeZoneToken LocalToken { get; } = new TimeZoneToken(TimeZoneInfo.Local);
    }
}
