/*
 * Suppresses double-clicks on a data presenter unless they land on an ordinary record row. Clicks
 * inside a check editor, outside any record presenter, or on a filter or header record are marked
 * handled in the tunneling preview phase, so bubbling double-click handlers that are not
 * registered for handled events never see them. The trigger hooks the handler on attach, unhooks
 * it on Unloaded and rehooks it on Loaded. CreateListener wires the same static handler through a
 * Livet weak listener instead.
 */
using System;
using System.Windows; // For DependencyObject, RoutedEventArgs
using Infragistics.Windows.DataPresenter; // For DataPresenterBase, DataRecordPresenter
using Microsoft.Xaml.Behaviors; // For TriggerBase
using System.Windows.Input; // For MouseButtonEventArgs, MouseButtonEventHandler
using Livet.EventListeners.WeakEvents;

namespace Belmeren.Tools.Presentation
{
    public sealed class DataPresenterDoubleClickTrigger : TriggerBase<DataPresenterBase>
    {
        /// <summary>
        /// The add and remove lambdas ignore the handler they are given and subscribe the static
        /// OnMouseDoubleClick directly.
        /// </summary>
        public static LivetWeakEventListener<EventHandler<MouseButtonEventArgs>, MouseButtonEventArgs> CreateListener(DataPresenterBase presenter)
        {
            var listener = new LivetWeakEventListener<EventHandler<MouseButtonEventArgs>, MouseButtonEventArgs>(
                h => new EventHandler<MouseButtonEventArgs>(h),
                h =>
                {
                    presenter.PreviewMouseDoubleClick += OnMouseDoubleClick;
                },
                h =>
                {
                    presenter.PreviewMouseDoubleClick -= OnMouseDoubleClick;
                },
                OnMouseDoubleClick);
            return listener;
        }

        protected override void OnAttached()
        {
            base.OnAttached();
            AssociatedObject.PreviewMouseDoubleClick += OnMouseDoubleClick;
            AssociatedObject.Unloaded += OnUnloaded;
            AssociatedObject.Loaded += OnLoaded;
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
            AssociatedObject.PreviewMouseDoubleClick -= OnMouseDoubleClick;
            AssociatedObject.Unloaded -= OnUnloaded;
            AssociatedObject.Loaded -= OnLoaded;
        }

        public static void OnMouseDoubleClick(object? sender, MouseButtonEventArgs e)
        {
            var source = e.OriginalSource as DependencyObject;
            // If the original source is not a DependencyObject, the event passes through
            // untouched.
            if (source != null)
            {
                // Matching is by exact runtime type name, so a subclass with another name is not
                // found. The check editor test comes first, so a click on a checkbox inside a
                // record is still swallowed.
                var element = UIChildFinder.FindParent(source, "XamCheckEditor");
                if (element != null)
                {
                    e.Handled = true;
                    return;
                }

                // A click with no DataRecordPresenter above it is swallowed. A click on a data row
                // that is neither a filter nor a header record is left unhandled for other
                // handlers.
                var record = UIChildFinder.FindParent(source, "DataRecordPresenter");
                if (record == null)
                {
                    e.Handled = true;
                    return;
                }

                if (record is DataRecordPresenter recordPresenter && (recordPresenter.IsFilterRecord || recordPresenter.IsHeaderRecord))
                {
                    e.Handled = true;
                    return;
                }
            }
        }

        private void OnUnloaded(object? sender, RoutedEventArgs e)
        {
            AssociatedObject.PreviewMouseDoubleClick -= OnMouseDoubleClick;
        }

        private void OnLoaded(object? sender, RoutedEventArgs e)
        {
            AssociatedObject.PreviewMouseDoubleClick -= OnMouseDoubleClick;
            AssociatedObject.PreviewMouseDoubleClick += OnMouseDoubleClick;
        }
    }
}
