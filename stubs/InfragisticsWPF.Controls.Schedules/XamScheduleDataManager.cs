// Stand-in for Infragistics' schedule data manager and list data connector: they hold the lists the schedule shows.
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows;

namespace Infragistics.Controls.Schedules
{
    /// <summary>
    /// Base of the data connectors. A connector is a logical child of its data manager, so bindings on it
    /// read the view's data context.
    /// </summary>
    public abstract class ScheduleDataConnectorBase : FrameworkElement
    {
        private readonly TimeZoneInfoProvider _timeZoneInfoProvider = new TimeZoneInfoProvider();

        /// <summary>The time zone provider in use (the stand-in has only the local one).</summary>
        public TimeZoneInfoProvider TimeZoneInfoProviderResolved
        {
            get { return _timeZoneInfoProvider; }
        }
    }

    /// <summary>
    /// Connector that reads resources, calendars, appointments and journals from lists.
    /// </summary>
    public class ListScheduleDataConnector : ScheduleDataConnectorBase
    {
        public static readonly DependencyProperty ResourceItemsSourceProperty = Register("ResourceItemsSource");
        public static readonly DependencyProperty ResourceCalendarItemsSourceProperty = Register("ResourceCalendarItemsSource");
        public static readonly DependencyProperty AppointmentItemsSourceProperty = Register("AppointmentItemsSource");
        public static readonly DependencyProperty JournalItemsSourceProperty = Register("JournalItemsSource");

        private static DependencyProperty Register(string name)
        {
            return DependencyProperty.Register(name, typeof(IEnumerable), typeof(ListScheduleDataConnector));
        }

        public IEnumerable ResourceItemsSource
        {
            get { return (IEnumerable)GetValue(ResourceItemsSourceProperty); }
            set { SetValue(ResourceItemsSourceProperty, value); }
        }

        public IEnumerable ResourceCalendarItemsSource
        {
            get { return (IEnumerable)GetValue(ResourceCalendarItemsSourceProperty); }
            set { SetValue(ResourceCalendarItemsSourceProperty, value); }
        }

        public IEnumerable AppointmentItemsSource
        {
            get { return (IEnumerable)GetValue(AppointmentItemsSourceProperty); }
            set { SetValue(AppointmentItemsSourceProperty, value); }
        }

        public IEnumerable JournalItemsSource
        {
            get { return (IEnumerable)GetValue(JournalItemsSourceProperty); }
            set { SetValue(JournalItemsSourceProperty, value); }
        }
    }

    /// <summary>
    /// Data manager of a schedule view: its data connector, the calendar groups shown and the settings.
    /// </summary>
    public class XamScheduleDataManager : FrameworkElement
    {
        public static readonly DependencyProperty DataConnectorProperty =
            DependencyProperty.Register("DataConnector", typeof(ScheduleDataConnectorBase), typeof(XamScheduleDataManager),
                new PropertyMetadata(null, (d, e) => ((XamScheduleDataManager)d).OnDataConnectorChanged(e)));

        private readonly ObservableCollection<CalendarGroup> _calendarGroups = new ObservableCollection<CalendarGroup>();

        public ScheduleDataConnectorBase DataConnector
        {
            get { return (ScheduleDataConnectorBase)GetValue(DataConnectorProperty); }
            set { SetValue(DataConnectorProperty, value); }
        }

        public ObservableCollection<CalendarGroup> CalendarGroups
        {
            get { return _calendarGroups; }
        }

        public ScheduleSettings Settings { get; set; } = new ScheduleSettings();

        protected override IEnumerator LogicalChildren
        {
            get { return (DataConnector == null ? new object[0] : new object[] { DataConnector }).GetEnumerator(); }
        }

        private void OnDataConnectorChanged(DependencyPropertyChangedEventArgs e)
        {
            if (e.OldValue != null) RemoveLogicalChild(e.OldValue);
            if (e.NewValue != null) AddLogicalChild(e.NewValue);
        }
    }
}
