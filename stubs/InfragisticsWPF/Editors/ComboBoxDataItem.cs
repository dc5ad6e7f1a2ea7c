// Stand-in for Infragistics' ComboBoxDataItem: only the members this program calls.
using System.ComponentModel;

namespace Infragistics.Windows.Editors
{
    /// <summary>
    /// One entry of an editor's drop-down list: a value and the text shown for it.
    /// </summary>
    public class ComboBoxDataItem : INotifyPropertyChanged
    {
        private object _value;
        private string _displayText;

        public ComboBoxDataItem(object value, string displayText)
        {
            _value = value;
            _displayText = displayText;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// 値を取得・設定します。
        /// </summary>
        public object Value
        {
            get { return _value; }
            set
            {
                if (Equals(_value, value)) return;
                _value = value;
                OnPropertyChanged("Value");
            }
        }

        /// <summary>
        /// 表示テキストを取得・設定します。
        /// </summary>
        public string DisplayText
        {
            get { return _displayText; }
            set
            {
                if (_displayText == value) return;
                _displayText = value;
                OnPropertyChanged("DisplayText");
            }
        }

        public override string ToString()
        {
            return _displayText;
        }

        protected void OnPropertyChanged(string propertyName)
        {
            var handler = PropertyChanged;
            if (handler != null) handler(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
