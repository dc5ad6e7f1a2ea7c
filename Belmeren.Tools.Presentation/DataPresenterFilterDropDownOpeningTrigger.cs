/*
 * Relabels the filter drop-down of Boolean columns in a data presenter. When the drop-down opens
 * for a field whose data type is bool, the entries for true and false get fixed display texts, and
 * every other entry keeps its text. The handler runs from the trigger, which subscribes on attach,
 * unsubscribes on Unloaded and resubscribes on Loaded. It can also run from a Livet weak listener
 * built by CreateListener.
 */
using System;
using System.Windows;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.Events;
using Microsoft.Xaml.Behaviors;
using Livet.EventListeners.WeakEvents;

namespace Belmeren.Tools.Presentation
{
    public sealed class DataPresenterFilterDropDownOpeningTrigger : TriggerBase<DataPresenterBase>
    {
        protected override void OnAttached()
        {
            base.OnAttached();
            AssociatedObject.RecordFilterDropDownOpening += OnRecordFilterDropDownOpening;
            AssociatedObject.Unloaded += OnUnloaded;
            AssociatedObject.Loaded += OnLoaded;
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
            AssociatedObject.RecordFilterDropDownOpening -= OnRecordFilterDropDownOpening;
            AssociatedObject.Unloaded -= OnUnloaded;
            AssociatedObject.Loaded -= OnLoaded;
        }

        public static void OnRecordFilterDropDownOpening(object sender, RecordFilterDropDownOpeningEventArgs e)
        {
            // Only fields whose DataType is exactly typeof(bool) are changed; any other type
            // returns without touching the items.
            if (e.Field.DataType != typeof(bool)) return;

            var items = e.DropDownItems;
            foreach (var item in items)
            {
                // Equals(object, object) compares the boxed values, so a true stored as object
                // matches, while null or non-bool values match neither branch.
                if (Equals(item.Value, true))
                {
                    item.DisplayText = "「チェック」のみ表示";
                }

                if (Equals(item.Value, false))
                {
                    item.DisplayText = "「チェックなし」のみ表示";
                }
            }
        }

        private void OnUnloaded(object? sender, RoutedEventArgs e)
        {
            AssociatedObject.RecordFilterDropDownOpening -= OnRecordFilterDropDownOpening;
        }

        private void OnLoaded(object? sender, RoutedEventArgs e)
        {
            // Removing before adding keeps a single subscription however often Loaded fires.
            AssociatedObject.RecordFilterDropDownOpening -= OnRecordFilterDropDownOpening;
            AssociatedObject.RecordFilterDropDownOpening += OnRecordFilterDropDownOpening;
        }

        /// <summary>
        /// The add and remove lambdas ignore the handler they receive and attach the static handler
        /// directly, so no trigger instance is referenced by the presenter.
        /// </summary>
        public static LivetWeakEventListener<EventHandler<RecordFilterDropDownOpeningEventArgs>, RecordFilterDropDownOpeningEventArgs> CreateListener(DataPresenterBase presenter)
        {
            var listener = new LivetWeakEventListener<EventHandler<RecordFilterDropDownOpeningEventArgs>, RecordFilterDropDownOpeningEventArgs>(
                h => new EventHandler<RecordFilterDropDownOpeningEventArgs>(h),
                h =>
                {
                    presenter.RecordFilterDropDownOpening += OnRecordFilterDropDownOpening;
                },
                h =>
                {
                    presenter.RecordFilterDropDownOpening -= OnRecordFilterDropDownOpening;
                },
                OnRecordFilterDropDownOpening);
            return listener;
        }
    }
}
