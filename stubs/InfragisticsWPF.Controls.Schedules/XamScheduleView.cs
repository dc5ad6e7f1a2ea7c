// Stand-in for Infragistics' XamScheduleView: holds its data manager and the dates shown; draws no schedule.
using System;
using System.Collections;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;

namespace Infragistics.Controls.Schedules
{
    /// <summary>The dates a view shows.</summary>
    public class DateCollection : ObservableCollection<DateTime>
    {
    }

    /// <summary>
    /// Day view of several calendars. The data manager is a logical child, so the bindings of its data
    /// connector read this view's data context.
    /// </summary>
    public class XamScheduleView : Control
    {
        public static readonly DependencyProperty DataManagerProperty =
            DependencyProperty.Register("DataManager", typeof(XamScheduleDataManager), typeof(XamScheduleView),
                new PropertyMetadata(null, (d, e) => ((XamScheduleView)d).OnDataManagerChanged(e)));

        public static readonly DependencyProperty PrimaryTimeZoneLabelProperty =
            DependencyProperty.Register("PrimaryTimeZoneLabel", typeof(string), typeof(XamScheduleView));

        private readonly DateCollection _visibleDates = new DateCollection();

        public XamScheduleDataManager DataManager
        {
            get { return (XamScheduleDataManager)GetValue(DataManagerProperty); }
            set { SetValue(DataManagerProperty, value); }
        }

        /// <summary>Label of the time column.</summary>
        public string PrimaryTimeZoneLabel
        {
            get { return (string)GetValue(PrimaryTimeZoneLabelProperty); }
            set { SetValue(PrimaryTimeZoneLabelProperty, value); }
        }

        public DateCollection VisibleDates
        {
            get { return _visibleDates; }
        }

        protected override IEnumerator LogicalChildren
        {
            get { return (DataManager == null ? new object[0] : new object[] { DataManager }).GetEnumerator(); }
        }

        private void OnDataManagerChanged(DependencyPropertyChangedEventArgs e)
        {
            if (e.OldValue != null) RemoveLogicalChild(e.OldValue);
            if (e.NewValue != null) AddLogicalChild(e.NewValue);
        }
    }
}
