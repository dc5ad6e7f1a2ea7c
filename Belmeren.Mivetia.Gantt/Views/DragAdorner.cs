using System.Windows;
using System.Windows.Documents;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Belmeren.Mivetia.Gantt.Views
{
    /// <summary>
    /// The half-transparent copy of a dragged list item that follows the cursor over the list it
    /// was dragged from. The cursor's place is given by LeftOffset and TopOffset, measured from
    /// the adorned list; the copy is drawn so that the point where the item was grabbed stays
    /// under the cursor.
    /// </summary>
    public sealed class DragAdorner : Adorner
    {
        private readonly Rectangle _ghost;
        private readonly Point _grabPoint;
        private double _leftOffset;
        private double _topOffset;

        /// <param name="adornedElement">The list the item is dragged from.</param>
        /// <param name="content">The item's content, drawn as the ghost.</param>
        /// <param name="opacity">The ghost's opacity.</param>
        /// <param name="grabPoint">Where the item was grabbed, measured from the item.</param>
        public DragAdorner(UIElement adornedElement, UIElement content, double opacity, Point grabPoint)
            : base(adornedElement)
        {
            _grabPoint = grabPoint;
            _ghost = new Rectangle
            {
                Width = content.RenderSize.Width,
                Height = content.RenderSize.Height,
                Fill = new VisualBrush(content),
                Opacity = opacity,
            };
            AddVisualChild(_ghost);
            IsHitTestVisible = false;
        }

        /// <summary>
        /// The cursor's distance from the left of the adorned list.
        /// </summary>
        public double LeftOffset
        {
            get { return _leftOffset; }
            set { _leftOffset = value; UpdatePosition(); }
        }

        /// <summary>
        /// The cursor's distance from the top of the adorned list.
        /// </summary>
        public double TopOffset
        {
            get { return _topOffset; }
            set { _topOffset = value; UpdatePosition(); }
        }

        protected override int VisualChildrenCount
        {
            get { return 1; }
        }

        protected override Visual GetVisualChild(int index)
        {
            return _ghost;
        }

        protected override Size MeasureOverride(Size constraint)
        {
            _ghost.Measure(constraint);
            return _ghost.DesiredSize;
        }

        protected override Size ArrangeOverride(Size finalSize)
        {
            _ghost.Arrange(new Rect(_ghost.DesiredSize));
            return finalSize;
        }

        public override GeneralTransform GetDesiredTransform(GeneralTransform transform)
        {
            var result = new GeneralTransformGroup();
            result.Children.Add(base.GetDesiredTransform(transform));
            result.Children.Add(new TranslateTransform(_leftOffset - _grabPoint.X, _topOffset - _grabPoint.Y));
            return result;
        }

        private void UpdatePosition()
        {
            var layer = Parent as AdornerLayer;
            if (layer != null)
            {
                layer.Update(AdornedElement);
            }
        }
    }
}
