// Stand-in for Infragistics' drag and drop framework (DragDropManager, DragSource and their event arguments): an element's DragSource drags it with WPF's drag and drop and raises Drop when it is dropped on another element that takes drops; only the members this program calls.
using System;
using System.Windows;
using System.Windows.Input;

namespace Infragistics.DragDrop
{
    /// <summary>
    /// Gives an element its DragSource.
    /// </summary>
    public static class DragDropManager
    {
        public static readonly DependencyProperty DragSourceProperty =
            DependencyProperty.RegisterAttached("DragSource", typeof(DragSource), typeof(DragDropManager),
                new PropertyMetadata(null, OnDragSourceChanged));

        public static DragSource GetDragSource(DependencyObject element)
        {
            return (DragSource)element.GetValue(DragSourceProperty);
        }

        public static void SetDragSource(DependencyObject element, DragSource value)
        {
            element.SetValue(DragSourceProperty, value);
        }

        private static void OnDragSourceChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var element = d as UIElement;
            if (element == null) return;
            (e.OldValue as DragSource)?.Detach();
            (e.NewValue as DragSource)?.Attach(element);
        }
    }

    /// <summary>
    /// Makes its element draggable and a drop target. The Drop event is raised on the DragSource of
    /// the dragged element, with the dragged element and the element it was dropped on.
    /// </summary>
    public class DragSource : DependencyObject
    {
        private static readonly string DataFormat = typeof(DragSource).FullName;
        private Point? _pressed;

        /// <summary>
        /// ドラッグできるかどうかを取得・設定します。
        /// </summary>
        public bool IsDraggable { get; set; }

        /// <summary>
        /// ドロップを受け付けるかどうかを取得・設定します。
        /// </summary>
        public bool IsDropTarget { get; set; }

        /// <summary>
        /// この DragSource の要素を取得します。
        /// </summary>
        public UIElement AssociatedObject { get; private set; }

        /// <summary>
        /// An element was dropped.
        /// </summary>
        public event EventHandler<DropEventArgs> Drop;

        internal void Attach(UIElement element)
        {
            AssociatedObject = element;
            element.AllowDrop = IsDropTarget;
            element.PreviewMouseLeftButtonDown += OnMouseDown;
            element.PreviewMouseMove += OnMouseMove;
            element.Drop += OnElementDrop;
        }

        internal void Detach()
        {
            if (AssociatedObject == null) return;
            AssociatedObject.PreviewMouseLeftButtonDown -= OnMouseDown;
            AssociatedObject.PreviewMouseMove -= OnMouseMove;
            AssociatedObject.Drop -= OnElementDrop;
            AssociatedObject = null;
        }

        private void OnMouseDown(object sender, MouseButtonEventArgs e)
        {
            _pressed = e.GetPosition(AssociatedObject);
        }

        private void OnMouseMove(object sender, MouseEventArgs e)
        {
            if (!IsDraggable || _pressed == null || e.LeftButton != MouseButtonState.Pressed) return;
            var moved = e.GetPosition(AssociatedObject) - _pressed.Value;
            if (Math.Abs(moved.X) < SystemParameters.MinimumHorizontalDragDistance &&
                Math.Abs(moved.Y) < SystemParameters.MinimumVerticalDragDistance) return;
            _pressed = null;
            System.Windows.DragDrop.DoDragDrop(AssociatedObject, new DataObject(DataFormat, this), DragDropEffects.Move);
        }

        private void OnElementDrop(object sender, DragEventArgs e)
        {
            var source = e.Data.GetData(DataFormat) as DragSource;
            if (!IsDropTarget || source == null || source.AssociatedObject == null) return;
            e.Handled = true;
            source.Drop?.Invoke(source, new DropEventArgs(source.AssociatedObject, AssociatedObject));
        }
    }

    /// <summary>
    /// The elements of a drag and drop.
    /// </summary>
    public class DragDropEventArgs : EventArgs
    {
        public DragDropEventArgs(UIElement dragSource, UIElement dropTarget)
        {
            DragSource = dragSource;
            DropTarget = dropTarget;
        }

        /// <summary>
        /// ドラッグされた要素を取得します。
        /// </summary>
        public UIElement DragSource { get; private set; }

        /// <summary>
        /// ドロップされた先の要素を取得します。
        /// </summary>
        public UIElement DropTarget { get; private set; }
    }

    /// <summary>
    /// The arguments of DragSource.Drop.
    /// </summary>
    public class DropEventArgs : DragDropEventArgs
    {
        public DropEventArgs(UIElement dragSource, UIElement dropTarget) : base(dragSource, dropTarget)
        {
        }
    }
}
