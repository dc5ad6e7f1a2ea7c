// Stand-in for Infragistics' XamDockManager: docks its panes around its content and keeps which panes are open; only the members this program calls.
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;
using System.Xml.Linq;

namespace Infragistics.Windows.DockManager
{
    /// <summary>
    /// Where a pane of the dock manager's Panes is docked when first shown.
    /// </summary>
    public enum InitialPaneLocation
    {
        DockedLeft,
    }

    /// <summary>
    /// Lays the split panes of Panes out at their initial location and the Content (the
    /// document host) in the rest. The pane that holds the keyboard focus is the active pane.
    /// A layout is the list of the named content panes with whether each is open.
    /// </summary>
    [ContentProperty("Content")]
    public class XamDockManager : DockPanel
    {
        public static readonly DependencyProperty InitialLocationProperty =
            DependencyProperty.RegisterAttached("InitialLocation", typeof(InitialPaneLocation), typeof(XamDockManager),
                new PropertyMetadata(InitialPaneLocation.DockedLeft));

        public static readonly RoutedEvent ActivePaneChangedEvent =
            EventManager.RegisterRoutedEvent("ActivePaneChanged", RoutingStrategy.Bubble,
                typeof(RoutedPropertyChangedEventHandler<ContentPane>), typeof(XamDockManager));

        private readonly ObservableCollection<SplitPane> _panes = new ObservableCollection<SplitPane>();
        private object _content;
        private ContentPane _activePane;

        public XamDockManager()
        {
            LastChildFill = true;
            _panes.CollectionChanged += OnPanesChanged;
        }

        public static InitialPaneLocation GetInitialLocation(DependencyObject element)
        {
            return (InitialPaneLocation)element.GetValue(InitialLocationProperty);
        }

        public static void SetInitialLocation(DependencyObject element, InitialPaneLocation value)
        {
            element.SetValue(InitialLocationProperty, value);
        }

        /// <summary>
        /// ドッキングされるペインを取得します。
        /// </summary>
        public ObservableCollection<SplitPane> Panes
        {
            get { return _panes; }
        }

        /// <summary>
        /// 中央に表示する内容 (ドキュメント領域) を取得・設定します。
        /// </summary>
        public object Content
        {
            get { return _content; }
            set
            {
                var old = _content as UIElement;
                if (old != null) Children.Remove(old);
                _content = value;
                var element = value as UIElement;
                if (element != null) Children.Add(element);
            }
        }

        /// <summary>
        /// アクティブなペインを取得します。
        /// </summary>
        public ContentPane ActivePane
        {
            get { return _activePane; }
        }

        /// <summary>
        /// The active pane changed.
        /// </summary>
        public event RoutedPropertyChangedEventHandler<ContentPane> ActivePaneChanged
        {
            add { AddHandler(ActivePaneChangedEvent, value); }
            remove { RemoveHandler(ActivePaneChangedEvent, value); }
        }

        /// <summary>
        /// Keeps the content last, so that it fills what the docked panes leave.
        /// </summary>
        private void OnPanesChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            if (e.OldItems != null)
                foreach (UIElement pane in e.OldItems) Children.Remove(pane);
            if (e.NewItems != null)
            {
                foreach (SplitPane pane in e.NewItems)
                {
                    SetDock(pane, Dock.Left);
                    var index = _content is UIElement ? Children.IndexOf((UIElement)_content) : -1;
                    if (index < 0) Children.Add(pane);
                    else Children.Insert(index, pane);
                }
            }
        }

        protected override void OnGotKeyboardFocus(KeyboardFocusChangedEventArgs e)
        {
            base.OnGotKeyboardFocus(e);
            var element = e.NewFocus as DependencyObject;
            while (element != null && !(element is ContentPane))
                element = LogicalTreeHelper.GetParent(element) ?? System.Windows.Media.VisualTreeHelper.GetParent(element);
            var pane = element as ContentPane;
            if (pane == null || pane == _activePane) return;
            var old = _activePane;
            _activePane = pane;
            RaiseEvent(new RoutedPropertyChangedEventArgs<ContentPane>(old, pane, ActivePaneChangedEvent));
        }

        /// <summary>
        /// レイアウトを文字列で保存します。
        /// </summary>
        public string SaveLayout()
        {
            return CreateLayout().ToString();
        }

        /// <summary>
        /// レイアウトをストリームに保存します。
        /// </summary>
        public void SaveLayout(Stream stream)
        {
            var bytes = Encoding.UTF8.GetBytes(SaveLayout());
            stream.Write(bytes, 0, bytes.Length);
            stream.Flush();
        }

        /// <summary>
        /// 文字列のレイアウトを読み込みます。
        /// </summary>
        public void LoadLayout(string layout)
        {
            ApplyLayout(XDocument.Parse(layout));
        }

        /// <summary>
        /// ストリームのレイアウトを読み込みます。空のストリームや XML でない内容は XmlException になります。
        /// </summary>
        public void LoadLayout(Stream stream)
        {
            ApplyLayout(XDocument.Load(stream));
        }

        private XDocument CreateLayout()
        {
            return new XDocument(new XElement("xamDockManager",
                new XElement("contentPanes",
                    ContentPane.Find(this).Where(p => !string.IsNullOrEmpty(p.Name)).Select(p =>
                        new XElement("contentPane",
                            new XAttribute("name", p.Name),
                            new XAttribute("visibility", p.Visibility.ToString()))))));
        }

        private void ApplyLayout(XDocument layout)
        {
            var panes = ContentPane.Find(this).Where(p => !string.IsNullOrEmpty(p.Name)).ToList();
            foreach (var element in layout.Descendants("contentPane"))
            {
                var pane = panes.FirstOrDefault(p => p.Name == (string)element.Attribute("name"));
                if (pane == null) continue;
                Visibility visibility;
                if (System.Enum.TryParse((string)element.Attribute("visibility"), out visibility))
                    pane.Visibility = visibility;
            }
        }
    }
}
