/*
 * Adjusts the field chooser a DataPresenter opens: fields are listed in the grid's order, the
 * field group selector is shown, hidden and visible fields are both listed, and the hosting
 * ToolWindow takes Title as its caption and is made 700 high when there are more than 18 fields.
 * The handler runs either through the behavior attached to a grid, which drops it on Unloaded and
 * restores it on Loaded, or through CreateListener, which wires a separate instance to a grid via
 * a Livet weak event listener.
 */
using System;
using System.Windows;
using Infragistics.Windows.Controls;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.Events;
using Livet.EventListeners.WeakEvents;
using Microsoft.Xaml.Behaviors;

namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// Belmeren.Tools.Presentation.DataPresenterFieldChooserOpeningTrigger
    /// </summary>
    public sealed class DataPresenterFieldChooserOpeningTrigger : TriggerBase<DataPresenterBase>
    {
        public static readonly DependencyProperty TitleProperty = DependencyProperty.Register("Title", typeof(string), typeof(DataPresenterFieldChooserOpeningTrigger), new UIPropertyMetadata("フィールドの選択"));

        public string Title {
            get { return (string)GetValue(TitleProperty); }
            set { SetValue(TitleProperty, value); }
        }

        protected override void OnAttached()
        {
            base.OnAttached();
            AssociatedObject.FieldChooserOpening += OnFieldChooserOpening;
            AssociatedObject.Unloaded += OnUnloaded;
            AssociatedObject.Loaded += OnLoaded;
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
            AssociatedObject.FieldChooserOpening -= OnFieldChooserOpening;
            AssociatedObject.Unloaded -= OnUnloaded;
            AssociatedObject.Loaded -= OnLoaded;
        }

        public void OnFieldChooserOpening(object sender, FieldChooserOpeningEventArgs e)
        {
            // The chooser's Parent is cast to ToolWindow below, so it must be one or the cast
            // throws.
            if (sender is DataPresenterBase && e.FieldChooser != null) {
                e.FieldChooser.FieldDisplayOrder = FieldChooserDisplayOrder.SameAsDataPresenter;
                e.FieldChooser.FieldGroupSelectorVisibility = Visibility.Visible;
                e.FieldChooser.DisplayHiddenFieldsOnly = false;

                // With 19 fields the window becomes 700 high; with 18 or fewer its height is left
                // as it is.
                if (e.FieldChooser.CurrentFields.Count > 18) {
                    ((ToolWindow)e.FieldChooser.Parent).Height = 700;
                }

                ((ToolWindow)e.FieldChooser.Parent).Title = Title;
            }
        }

        private void OnUnloaded(object sender, RoutedEventArgs e)
        {
            AssociatedObject.FieldChooserOpening -= OnFieldChooserOpening;
        }

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            AssociatedObject.FieldChooserOpening -= OnFieldChooserOpening;
            AssociatedObject.FieldChooserOpening += OnFieldChooserOpening;
        }

        public static LivetWeakEventListener<EventHandler<FieldChooserOpeningEventArgs>, FieldChooserOpeningEventArgs> CreateListener(DataPresenterBase presenter)
        {
            // This instance is never attached, so AssociatedObject stays null; the handler reads
            // only Title, which is why it still works here.
            DataPresenterFieldChooserOpeningTrigger trg = new DataPresenterFieldChooserOpeningTrigger { Title = "表示項目の選択" };

            // The add and remove lambdas ignore the handler they receive and build a new delegate
            // on trg.OnFieldChooserOpening each time; removal still works because delegates with
            // the same target and method compare equal.
            return new LivetWeakEventListener<EventHandler<FieldChooserOpeningEventArgs>, FieldChooserOpeningEventArgs>(
                h => new EventHandler<FieldChooserOpeningEventArgs>(h),
                h => presenter.FieldChooserOpening += new EventHandler<FieldChooserOpeningEventArgs>(trg.OnFieldChooserOpening),
                h => presenter.FieldChooserOpening -= new EventHandler<FieldChooserOpeningEventArgs>(trg.OnFieldChooserOpening),
                new EventHandler<FieldChooserOpeningEventArgs>(trg.OnFieldChooserOpening));
        }
    }
}
