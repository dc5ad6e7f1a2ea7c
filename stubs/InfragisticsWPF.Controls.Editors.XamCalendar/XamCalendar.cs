// Stand-in for Infragistics' XamCalendar (Infragistics.Controls.Editors): only the members this program calls.
using System;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Windows.Controls;

namespace Infragistics.Controls.Editors
{
    /// <summary>
    /// Calendar whose chosen days are SelectedDates. Days outside MinDate..MaxDate can't be chosen;
    /// every change of the choice raises SelectedDatesChanged. No month is drawn.
    /// </summary>
    public class XamCalendar : Control
    {
        private readonly SelectedDateCollection _selectedDates;

        public XamCalendar()
        {
            MinDate = DateTime.MinValue;
            MaxDate = DateTime.MaxValue;
            _selectedDates = new SelectedDateCollection(this);
            _selectedDates.CollectionChanged += OnSelectedDatesChanged;
        }

        /// <summary>The first day that can be chosen.</summary>
        public DateTime MinDate { get; set; }

        /// <summary>The last day that can be chosen.</summary>
        public DateTime MaxDate { get; set; }

        /// <summary>The chosen days (dates without time), in the order they were chosen.</summary>
        public SelectedDateCollection SelectedDates
        {
            get { return _selectedDates; }
        }

        public event EventHandler<SelectedDatesChangedEventArgs> SelectedDatesChanged;

        private void OnSelectedDatesChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            SelectedDatesChanged?.Invoke(this, new SelectedDatesChangedEventArgs());
        }

        internal bool IsSelectable(DateTime date)
        {
            return date >= MinDate.Date && date <= MaxDate.Date;
        }
    }

    /// <summary>
    /// The chosen days of a calendar: each day once, without time; days the calendar does not
    /// allow are refused.
    /// </summary>
    public class SelectedDateCollection : ObservableCollection<DateTime>
    {
        private readonly XamCalendar _owner;

        internal SelectedDateCollection(XamCalendar owner)
        {
            _owner = owner;
        }

        protected override void InsertItem(int index, DateTime item)
        {
            item = item.Date;
            if (Contains(item))
                return;
            if (!_owner.IsSelectable(item))
                throw new ArgumentOutOfRangeException("item", item, "The date is outside the calendar's MinDate and MaxDate.");
            base.InsertItem(index, item);
        }
    }

    /// <summary>A change of a calendar's chosen days.</summary>
    public class SelectedDatesChangedEventArgs : EventArgs
    {
    }
}
