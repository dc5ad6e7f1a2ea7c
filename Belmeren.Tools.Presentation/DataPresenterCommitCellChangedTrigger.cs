/*
 * Keeps a data presenter's records in step with its cell editors: whenever a cell's editor value
 * changes, the handler writes that value into the underlying data record. The trigger subscribes
 * on attach, drops the subscription on Unloaded and restores it on Loaded, so changes made while
 * unloaded are not copied. CreateListener offers the same static handler through a Livet weak
 * listener for code that does not attach the trigger as a behavior.
 */
using System;
using System.Windows;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.Events;
using Microsoft.Xaml.Behaviors;
using Livet.EventListeners.WeakEvents;

namespace Belmeren.Tools.Presentation
{
    public sealed class DataPresenterCommitCellChangedTrigger : TriggerBase<DataPresenterBase>
    {
        protected override void OnAttached()
        {
            base.OnAttached();
            AssociatedObject.CellChanged += OnCellChanged;
            AssociatedObject.Unloaded += OnUnloaded;
            AssociatedObject.Loaded += OnLoaded;
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
            AssociatedObject.CellChanged -= OnCellChanged;
            AssociatedObject.Unloaded -= OnUnloaded;
            AssociatedObject.Loaded -= OnLoaded;
        }

        /// <summary>
        /// Static, so the delegate holds no reference to any trigger instance; the trigger and
        /// CreateListener share it.
        /// </summary>
        public static void OnCellChanged(object sender, CellChangedEventArgs e)
        {
            if (sender is DataPresenterBase)
            {
                var dataRecord = e.Cell.Record as DataRecord;
                if (dataRecord == null) return;
                // Records that are not DataRecords, and special records, are left alone, so only
                // ordinary data rows receive the editor's value.
                if (dataRecord.IsSpecialRecord) return;

                dataRecord.SetCellValue(e.Cell.Field, e.Editor.Value, true);
            }
        }

        private void OnUnloaded(object? sender, RoutedEventArgs e)
        {
            AssociatedObject.CellChanged -= OnCellChanged;
        }

        private void OnLoaded(object? sender, RoutedEventArgs e)
        {
            // Removing first keeps at most one subscription when Loaded fires after OnAttached has
            // already subscribed, or fires again without an Unloaded between.
            AssociatedObject.CellChanged -= OnCellChanged;
            AssociatedObject.CellChanged += OnCellChanged;
        }

        public static LivetWeakEventListener<EventHandler<CellChangedEventArgs>, CellChangedEventArgs> CreateListener(DataPresenterBase presenter)
        {
            var listener = new LivetWeakEventListener<EventHandler<CellChangedEventArgs>, CellChangedEventArgs>(
                h => new EventHandler<CellChangedEventArgs>(h),
                h =>
                {
                    presenter.CellChanged += OnCellChanged;
                },
                h =>
                {
                    presenter.CellChanged -= OnCellChanged;
                },
                OnCellChanged);
            return listener;
        }
    }
}
