// Stand-in for Infragistics' FieldItem and Field: only the members this program calls.
using System;
using System.ComponentModel;
using System.Windows;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// Base of the items of a field layout: an item named after a property of the data items.
    /// </summary>
    public abstract class FieldItem : INotifyPropertyChanged
    {
        private string _name;

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// 名前 (データ項目のプロパティ名) を取得・設定します。
        /// </summary>
        public string Name
        {
            get { return _name; }
            set
            {
                if (_name == value) return;
                _name = value;
                OnPropertyChanged("Name");
            }
        }

        /// <summary>
        /// Where the item is fixed while the grid scrolls sideways; fixed fields may not be moved.
        /// </summary>
        public FixedFieldLocation FixedLocation { get; set; }

        protected void OnPropertyChanged(string propertyName)
        {
            var handler = PropertyChanged;
            if (handler != null) handler(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    /// <summary>
    /// One column of a field layout, bound by Name to a property of the data items.
    /// </summary>
    public class Field : FieldItem
    {
        private Visibility _visibility = Visibility.Visible;
        private FieldSettings _settings;
        private Type _dataType;
        private object _toolTip;

        public Field()
        {
        }

        internal Field(string name, Type dataType)
        {
            Name = name;
            _dataType = dataType;
        }

        /// <summary>
        /// 所属するフィールドレイアウトを取得します。
        /// </summary>
        public FieldLayout Owner { get; internal set; }

        /// <summary>
        /// 見出しを取得・設定します。
        /// </summary>
        public object Label { get; set; }

        /// <summary>
        /// 幅を取得・設定します。NaN は自動です。
        /// </summary>
        public double Width { get; set; } = double.NaN;

        /// <summary>
        /// Type of the bound property, known once the layout has met a data item; object until then.
        /// </summary>
        public Type DataType
        {
            get { return _dataType ?? typeof(object); }
            internal set { _dataType = value; }
        }

        /// <summary>
        /// Whether the user may hide the field (null: as the grid allows). Kept for the field
        /// chooser; no column header is drawn here.
        /// </summary>
        public AllowFieldHiding? AllowHiding { get; set; }

        /// <summary>
        /// Where the field is fixed (scrolls with the others by default). Kept for the callers that read it;
        /// no column is pinned here.
        /// </summary>
        public FixedFieldLocation FixedLocation { get; set; }

        /// <summary>
        /// 表示状態を取得・設定します。
        /// </summary>
        public Visibility Visibility
        {
            get { return _visibility; }
            set
            {
                if (_visibility == value) return;
                _visibility = value;
                OnPropertyChanged("Visibility");
            }
        }

        /// <summary>
        /// Settings of this field. Read before any is set, it gives a new empty settings object
        /// that the field keeps.
        /// </summary>
        public FieldSettings Settings
        {
            get
            {
                if (_settings == null) _settings = new FieldSettings();
                return _settings;
            }
            set
            {
                if (_settings == value) return;
                _settings = value;
                OnPropertyChanged("Settings");
            }
        }

        /// <summary>
        /// The tool tip of the field's label.
        /// </summary>
        public object ToolTip
        {
            get { return _toolTip; }
            set
            {
                if (Equals(_toolTip, value)) return;
                _toolTip = value;
                OnPropertyChanged("ToolTip");
            }
        }

        public override string ToString()
        {
            return Name;
        }
    }
}
