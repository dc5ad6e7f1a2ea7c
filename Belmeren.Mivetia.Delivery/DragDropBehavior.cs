/*
 * Attaches to an Infragistics DragSource and, when a grid row is dropped on another row, moves the
 * matching item in the view model's Instruction.Schedules from the dragged record's index to the
 * dropped record's index. The handler is hooked on attach and unhooked on detach.
 */
using Infragistics.DragDrop;
using Infragistics.Windows.DataPresenter;
using Infragistics.DragDrop;
using Microsoft.Xaml.Behaviors;
using System.Windows;
using System.Windows.Controls;

namespace Belmeren.Mivetia.Delivery
{
    public class DragDropBehavior : Behavior<DragSource>
    {
        protected override void OnAttached()
        {
            base.OnAttached();
            AssociatedObject.Drop += AssociatedObject_Drop;
        }

        private void AssociatedObject_Drop(object sender, DropEventArgs e)
        {
            // Each step uses as with no null check, so an unexpected sender, data context or
            // presenter ends in a NullReferenceException.
            var source = sender as DragSource;
            var uiElement = source.AssociatedObject as FrameworkElement;
            var record = uiElement.DataContext as Record;
            var grid = record.DataPresenter as XamDataGrid;

            var drag = (e as DragDropEventArgs).DragSource as ContentPresenter;
            var drop = (e as DragDropEventArgs).DropTarget as ContentPresenter;
            var dragRecord = (drag.DataContext as DataRecord) as Record;
            var dropRecord = (drop.DataContext as DataRecord) as Record;

            // Grid record indexes go to Schedules.Move unchanged, so the grid must list the
            // schedules in collection order for the right item to move.
            var originalIndex = dragRecord.Index;
            var targetIndex = dropRecord.Index;

            var mainViewModel = grid.DataContext as RouteGeneratorViewModel;
            mainViewModel.Instruction.Schedules.Move(originalIndex, targetIndex);
        }


        protected override void OnDetaching()
        {
            // Unhooking before the base detach stops the DragSource from calling into a behavior
            // that is no longer attached.
            AssociatedObject.Drop -= AssociatedObject_Drop;
            base.OnDetaching();
        }

    }
}
