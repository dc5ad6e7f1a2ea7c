// Stand-in for Infragistics' XamComboEditor (Infragistics.Controls.Editors): only the members this program calls.
using System;
using System.Collections;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;

namespace Infragistics.Controls.Editors
{
    /// <summary>
    /// Multi-select combo. Items holds one ComboEditorItem per data item of ItemsSource, and
    /// SelectedItems the selected data items; the two are kept in step, and every change of the
    /// selection raises SelectionChanged. No drop-down is drawn.
    /// </summary>
    public class XamComboEditor : Control
    {
        public static readonly DependencyProperty ItemsSourceProperty =
            DependencyProperty.Register("ItemsSource", typeof(IEnumerable), typeof(XamComboEditor),
                new PropertyMetadata(null, (d, e) => ((XamComboEditor)d).OnItemsSourceChanged((IEnumerable)e.OldValue, (IEnumerable)e.NewValue)));

        public static readonly DependencyProperty MultiSelectValueDelimiterProperty =
            DependencyProperty.Register("MultiSelectValueDelimiter", typeof(char), typeof(XamComboEditor),
                new PropertyMetadata(','));

        private readonly ObservableCollection<ComboEditorItem> _items = new ObservableCollection<ComboEditorItem>();
        private readonly ObservableCollection<object> _selectedItems = new ObservableCollection<object>();

        public XamComboEditor()
        {
            _selectedItems.CollectionChanged += OnSelectedItemsChanged;
        }

        /// <summary>
        /// 選択肢のデータを取得・設定します。
        /// </summary>
        public IEnumerable ItemsSource
        {
            get { return (IEnumerable)GetValue(ItemsSourceProperty); }
            set { SetValue(ItemsSourceProperty, value); }
        }

        /// <summary>
        /// 選択値を連結するときの区切り文字を取得・設定します。
        /// </summary>
        public char MultiSelectValueDelimiter
        {
            get { return (char)GetValue(MultiSelectValueDelimiterProperty); }
            set { SetValue(MultiSelectValueDelimiterProperty, value); }
        }

        /// <summary>
        /// 選択肢を取得します。
        /// </summary>
        public ObservableCollection<ComboEditorItem> Items
        {
            get { return _items; }
        }

        /// <summary>
        /// 選択されたデータ項目を取得します。
        /// </summary>
        public ObservableCollection<object> SelectedItems
        {
            get { return _selectedItems; }
        }

        /// <summary>
        /// Whether more than one item can be selected.
        /// </summary>
        public bool AllowMultipleSelection { get; set; }

        /// <summary>
        /// Whether each item shows a check box for its selection.
        /// </summary>
        public Visibility CheckBoxVisibility { get; set; } = Visibility.Collapsed;

        /// <summary>
        /// 選択されたデータ項目 (複数のときは最初のもの) を取得・設定します。設定すると選択はその項目だけになり、
        /// null では選択がなくなります。
        /// </summary>
        public object SelectedItem
        {
            get { return _selectedItems.Count == 0 ? null : _selectedItems[0]; }
            set
            {
                if (_selectedItems.Count == 1 && Equals(_selectedItems[0], value)) return;
                _selectedItems.Clear();
                if (value != null) _selectedItems.Add(value);
            }
        }

        /// <summary>
        /// Whether the drop-down is open. Opening raises DropDownOpening first, whose handlers may
        /// cancel it; closing raises DropDownClosed. No drop-down is drawn.
        /// </summary>
        public bool IsDropDownOpen
        {
            get { return _isDropDownOpen; }
            set
            {
                if (_isDropDownOpen == value) return;
                if (value)
                {
                    var args = new CancelEventArgs();
                    DropDownOpening?.Invoke(this, args);
                    if (args.Cancel) return;
                    _isDropDownOpen = true;
                }
                else
                {
                    _isDropDownOpen = false;
                    DropDownClosed?.Invoke(this, EventArgs.Empty);
                }
            }
        }

        private bool _isDropDownOpen;

        /// <summary>
        /// The drop-down is about to open; a handler may cancel it.
        /// </summary>
        public event EventHandler<CancelEventArgs> DropDownOpening;

        /// <summary>
        /// The drop-down closed.
        /// </summary>
        public event EventHandler DropDownClosed;

        /// <summary>
        /// The selection changed.
        /// </summary>
        public event EventHandler SelectionChanged;

        /// <summary>
        /// The property of each data item whose value the items show.
        /// </summary>
        public string DisplayMemberPath { get; set; }

        private void OnItemsSourceChanged(IEnumerable oldValue, IEnumerable newValue)
        {
            var oldNotify = oldValue as INotifyCollectionChanged;
            if (oldNotify != null) oldNotify.CollectionChanged -= OnSourceCollectionChanged;
            var newNotify = newValue as INotifyCollectionChanged;
            if (newNotify != null) newNotify.CollectionChanged += OnSourceCollectionChanged;
            RebuildItems();
        }

        private void OnSourceCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            RebuildItems();
        }

        /// <summary>
        /// One item per data item; an item is selected when its data is in SelectedItems.
        /// </summary>
        private void RebuildItems()
        {
            foreach (var item in _items) item.Owner = null;
            _items.Clear();
            var source = ItemsSource;
            if (source == null) return;
            foreach (var data in source)
            {
                var item = new ComboEditorItem(data);
                item.SetSelected(_selectedItems.Contains(data));
                item.Owner = this;
                _items.Add(item);
            }
        }

        private void OnSelectedItemsChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            foreach (var item in _items)
                item.SetSelected(_selectedItems.Contains(item.Data));

            var handler = SelectionChanged;
            if (handler != null) handler(this, EventArgs.Empty);
        }

        /// <summary>
        /// Called when an item's IsSelected is set: its data enters or leaves SelectedItems.
        /// </summary>
        internal void OnItemSelectionChanged(ComboEditorItem item, bool isSelected)
        {
            bool contains = _selectedItems.Contains(item.Data);
            if (isSelected && !contains) _selectedItems.Add(item.Data);
            else if (!isSelected && contains) _selectedItems.Remove(item.Data);
        }
    }

    /// <summary>
    /// One choice of a XamComboEditor: a data item and whether it is selected.
    /// </summary>
    public class ComboEditorItem
    {
        private bool _isSelected;

        internal ComboEditorItem(object data)
        {
            Data = data;
        }

        internal XamComboEditor Owner { get; set; }

        /// <summary>
        /// 選べる (押せる) 項目かどうかを取得・設定します。
        /// </summary>
        public bool IsEnabled { get; set; } = true;

        /// <summary>
        /// データ項目を取得します。
        /// </summary>
        public object Data { get; private set; }

        /// <summary>
        /// Whether the item is selected; setting it adds its data to, or removes it from, the
        /// combo's SelectedItems.
        /// </summary>
        public bool IsSelected
        {
            get { return _isSelected; }
            set
            {
                if (_isSelected == value) return;
                _isSelected = value;
                if (Owner != null) Owner.OnItemSelectionChanged(this, value);
            }
        }

        internal void SetSelected(bool isSelected)
        {
            _isSelected = isSelected;
        }
    }
}
