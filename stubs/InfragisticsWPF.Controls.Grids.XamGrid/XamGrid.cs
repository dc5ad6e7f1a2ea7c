// Stand-in for Infragistics' XamGrid (Infragistics.Controls.Grids): only the members this program uses.
using System.Collections;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;

namespace Infragistics.Controls.Grids
{
    /// <summary>
    /// Grid of rows made from ItemsSource, with the columns declared in XAML. It holds its items
    /// and columns; no grid is drawn.
    /// </summary>
    public class XamGrid : Control
    {
        public static readonly DependencyProperty ItemsSourceProperty =
            DependencyProperty.Register("ItemsSource", typeof(IEnumerable), typeof(XamGrid), new PropertyMetadata(null));

        private readonly ColumnCollection _columns = new ColumnCollection();

        /// <summary>
        /// 行のデータを取得・設定します。
        /// </summary>
        public IEnumerable ItemsSource
        {
            get { return (IEnumerable)GetValue(ItemsSourceProperty); }
            set { SetValue(ItemsSourceProperty, value); }
        }

        /// <summary>
        /// Whether columns are made from the items' properties; this program declares its own.
        /// </summary>
        public bool AutoGenerateColumns { get; set; } = true;

        /// <summary>
        /// 列の一覧を取得します。
        /// </summary>
        public ColumnCollection Columns
        {
            get { return _columns; }
        }
    }

    /// <summary>
    /// The columns of a XamGrid, in order.
    /// </summary>
    public class ColumnCollection : Collection<Column>
    {
    }

    /// <summary>
    /// A column bound to the item property named by Key.
    /// </summary>
    public abstract class Column : DependencyObject
    {
        public static readonly DependencyProperty VisibilityProperty =
            DependencyProperty.Register("Visibility", typeof(Visibility), typeof(Column), new PropertyMetadata(Visibility.Visible));

        /// <summary>
        /// 列が表示するプロパティ名を取得・設定します。
        /// </summary>
        public string Key { get; set; }

        /// <summary>
        /// 列の表示状態を取得・設定します。
        /// </summary>
        public Visibility Visibility
        {
            get { return (Visibility)GetValue(VisibilityProperty); }
            set { SetValue(VisibilityProperty, value); }
        }
    }

    /// <summary>
    /// A column that shows its property as text under a header text.
    /// </summary>
    public class TextColumn : Column
    {
        /// <summary>
        /// 見出しの文字列を取得・設定します。
        /// </summary>
        public string HeaderText { get; set; }
    }

    /// <summary>
    /// A column whose cells show the item through ItemTemplate.
    /// </summary>
    public class TemplateColumn : Column
    {
        /// <summary>
        /// セルのテンプレートを取得・設定します。
        /// </summary>
        public DataTemplate ItemTemplate { get; set; }
    }
}
