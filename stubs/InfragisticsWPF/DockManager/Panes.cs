// Stand-in for Infragistics' dock manager panes (SplitPane, ContentPane, TabGroupPane, DocumentContentHost) and the content pane commands: only the members this program calls.
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;

namespace Infragistics.Windows.DockManager
{
    /// <summary>
    /// Panes side by side; with a horizontal splitter they are stacked one above the other.
    /// </summary>
    public class SplitPane : UniformGrid
    {
        public static readonly DependencyProperty SplitterOrientationProperty =
            DependencyProperty.Register("SplitterOrientation", typeof(Orientation), typeof(SplitPane),
                new PropertyMetadata(Orientation.Vertical, (d, e) => ((SplitPane)d).ApplyOrientation()));

        public SplitPane()
        {
            ApplyOrientation();
        }

        /// <summary>
        /// 分割線の向きを取得・設定します。
        /// </summary>
        public Orientation SplitterOrientation
        {
            get { return (Orientation)GetValue(SplitterOrientationProperty); }
            set { SetValue(SplitterOrientationProperty, value); }
        }

        private void ApplyOrientation()
        {
            if (SplitterOrientation == Orientation.Horizontal) { Columns = 1; Rows = 0; }
            else { Rows = 1; Columns = 0; }
        }
    }

    /// <summary>
    /// A pane with a header and one content. Closing it hides it.
    /// </summary>
    public class ContentPane : HeaderedContentControl
    {
        static ContentPane()
        {
            CommandManager.RegisterClassCommandBinding(typeof(ContentPane),
                new CommandBinding(ContentPaneCommands.Close, (s, e) => ((ContentPane)s).Visibility = Visibility.Collapsed));
        }

        /// <summary>
        /// The content panes in the logical tree below element.
        /// </summary>
        internal static IEnumerable<ContentPane> Find(DependencyObject element)
        {
            foreach (var child in LogicalTreeHelper.GetChildren(element))
            {
                var node = child as DependencyObject;
                if (node == null) continue;
                var pane = node as ContentPane;
                if (pane != null) yield return pane;
                foreach (var inner in Find(node)) yield return inner;
            }
        }
    }

    /// <summary>
    /// Content panes shown as tabs; the selected item is the selected pane.
    /// </summary>
    public class TabGroupPane : TabControl
    {
    }

    /// <summary>
    /// The document area of the dock manager.
    /// </summary>
    public class DocumentContentHost : ContentControl
    {
    }

    /// <summary>
    /// Commands of a content pane.
    /// </summary>
    public static class ContentPaneCommands
    {
        /// <summary>
        /// Closes (hides) the pane it is executed on.
        /// </summary>
        public static readonly RoutedCommand Close = new RoutedCommand("Close", typeof(ContentPaneCommands));
    }
}
