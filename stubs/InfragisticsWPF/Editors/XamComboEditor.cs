// Stand-in for Infragistics' XamComboEditor and ComboBoxItemsProvider (the grid cells' drop-down editor): only the members this program's XAML sets.
using System.Collections;
using System.ComponentModel;
using System.Windows;

namespace Infragistics.Windows.Editors
{
    /// <summary>
    /// Drop-down editor whose list comes from ItemsProvider. Text is the display text of the item whose
    /// value (ValuePath) equals Value, or the value itself when no item has it. No drop-down is drawn.
    /// </summary>
    public class XamComboEditor : ValueEditor
    {
        public static readonly DependencyProperty ItemsProviderProperty =
            DependencyProperty.Register("ItemsProvider", typeof(ComboBoxItemsProvider), typeof(XamComboEditor),
                new PropertyMetadata(null, (d, e) => ((XamComboEditor)d).UpdateText()));

        private static readonly DependencyPropertyKey TextPropertyKey =
            DependencyProperty.RegisterReadOnly("Text", typeof(string), typeof(XamComboEditor), new PropertyMetadata(string.Empty));

        public static readonly DependencyProperty TextProperty = TextPropertyKey.DependencyProperty;

        /// <summary>
        /// 一覧の項目を取得・設定します。
        /// </summary>
        public ComboBoxItemsProvider ItemsProvider
        {
            get { return (ComboBoxItemsProvider)GetValue(ItemsProviderProperty); }
            set { SetValue(ItemsProviderProperty, value); }
        }

        /// <summary>
        /// 表示する文字列を取得します。
        /// </summary>
        public string Text
        {
            get { return (string)GetValue(TextProperty); }
        }

        protected override void OnValueChanged(object oldValue, object newValue)
        {
            base.OnValueChanged(oldValue, newValue);
            UpdateText();
        }

        private void UpdateText()
        {
            var provider = ItemsProvider;
            var text = provider != null ? provider.GetDisplayText(Value) : null;
            SetValue(TextPropertyKey, text ?? (Value != null ? Value.ToString() : string.Empty));
        }
    }

    /// <summary>
    /// The items of a XamComboEditor: each item's value is read by ValuePath and its text by
    /// DisplayMemberPath (the item itself when a path is empty).
    /// </summary>
    public class ComboBoxItemsProvider : DependencyObject
    {
        public static readonly DependencyProperty ItemsSourceProperty =
            DependencyProperty.Register("ItemsSource", typeof(IEnumerable), typeof(ComboBoxItemsProvider), new PropertyMetadata(null));

        public IEnumerable ItemsSource
        {
            get { return (IEnumerable)GetValue(ItemsSourceProperty); }
            set { SetValue(ItemsSourceProperty, value); }
        }

        public string DisplayMemberPath { get; set; }

        public string ValuePath { get; set; }

        /// <summary>
        /// The display text of the first item whose value equals value; null when none has it.
        /// </summary>
        internal string GetDisplayText(object value)
        {
            if (ItemsSource == null) return null;
            foreach (var item in ItemsSource)
            {
                if (Equals(Read(item, ValuePath), value))
                {
                    var text = Read(item, DisplayMemberPath);
                    return text != null ? text.ToString() : string.Empty;
                }
            }
            return null;
        }

        private static object Read(object item, string path)
        {
            if (item == null || string.IsNullOrEmpty(path)) return item;
            var property = TypeDescriptor.GetProperties(item).Find(path, false);
            return property != null ? property.GetValue(item) : null;
        }
    }
}
