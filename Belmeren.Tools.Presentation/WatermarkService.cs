using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media;

namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// 入力欄が空でフォーカスを持たない間、薄い文字で入力内容の説明 (Watermark) を表示する添付プロパティです。
    /// TextBox (InputMan の入力欄を含む) に付けます。
    /// </summary>
    public static class WatermarkService
    {
        public static readonly DependencyProperty WatermarkProperty =
            DependencyProperty.RegisterAttached("Watermark", typeof(object), typeof(WatermarkService),
                new FrameworkPropertyMetadata(null, OnWatermarkChanged));

        public static object GetWatermark(DependencyObject d)
        {
            return d.GetValue(WatermarkProperty);
        }

        public static void SetWatermark(DependencyObject d, object value)
        {
            d.SetValue(WatermarkProperty, value);
        }

        private static void OnWatermarkChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var box = d as TextBox;
            if (box == null) return;
            box.Loaded -= OnStateChanged;
            box.GotKeyboardFocus -= OnStateChanged;
            box.LostKeyboardFocus -= OnStateChanged;
            box.TextChanged -= OnStateChanged;
            if (e.NewValue != null) {
                box.Loaded += OnStateChanged;
                box.GotKeyboardFocus += OnStateChanged;
                box.LostKeyboardFocus += OnStateChanged;
                box.TextChanged += OnStateChanged;
            }
            Update(box);
        }

        private static void OnStateChanged(object sender, RoutedEventArgs e)
        {
            Update((TextBox)sender);
        }

        /// <summary>
        /// 空でフォーカスがなければ説明を表示し、そうでなければ消します。
        /// </summary>
        private static void Update(TextBox box)
        {
            var layer = AdornerLayer.GetAdornerLayer(box);
            if (layer == null) return;
            var adorners = layer.GetAdorners(box);
            if (adorners != null) {
                foreach (var adorner in adorners) {
                    if (adorner is WatermarkAdorner) layer.Remove(adorner);
                }
            }
            var watermark = GetWatermark(box);
            if (watermark != null && string.IsNullOrEmpty(box.Text) && !box.IsKeyboardFocusWithin) {
                layer.Add(new WatermarkAdorner(box, watermark));
            }
        }

        private sealed class WatermarkAdorner : Adorner
        {
            private readonly ContentPresenter _presenter;

            public WatermarkAdorner(TextBox box, object watermark) : base(box)
            {
                IsHitTestVisible = false;
                _presenter = new ContentPresenter {
                    Content = watermark,
                    Opacity = 0.5,
                    Margin = new Thickness(box.Padding.Left + box.BorderThickness.Left + 2, box.Padding.Top + box.BorderThickness.Top, 0, 0),
                    HorizontalAlignment = HorizontalAlignment.Left,
                    VerticalAlignment = VerticalAlignment.Center
                };
                AddVisualChild(_presenter);
            }

            protected override int VisualChildrenCount { get { return 1; } }

            protected override Visual GetVisualChild(int index) { return _presenter; }

            protected override Size MeasureOverride(Size constraint)
            {
                _presenter.Measure(AdornedElement.RenderSize);
                return AdornedElement.RenderSize;
            }

            protected override Size ArrangeOverride(Size finalSize)
            {
                _presenter.Arrange(new Rect(finalSize));
                return finalSize;
            }
        }
    }
}
