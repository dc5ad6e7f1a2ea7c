// Stand-in for Infragistics' XamNumericEditor: only the members this program uses.
using System.Globalization;
using System.Windows;

namespace Infragistics.Windows.Editors
{
    /// <summary>
    /// Number editor: Text is the string form of Value, and text that reads as a number sets Value to that
    /// decimal (empty text clears it).
    /// </summary>
    public class XamNumericEditor : ValueEditor
    {
        public static readonly DependencyProperty TextProperty =
            DependencyProperty.Register("Text", typeof(string), typeof(XamNumericEditor),
                new FrameworkPropertyMetadata(string.Empty, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                    (d, e) => ((XamNumericEditor)d).OnTextChanged((string)e.NewValue)));

        private bool _syncing;

        public string Text
        {
            get { return (string)GetValue(TextProperty); }
            set { SetValue(TextProperty, value); }
        }

        protected override void OnValueChanged(object oldValue, object newValue)
        {
            base.OnValueChanged(oldValue, newValue);
            if (_syncing) return;
            _syncing = true;
            try { Text = newValue == null ? string.Empty : System.Convert.ToString(newValue, CultureInfo.InvariantCulture); }
            finally { _syncing = false; }
        }

        private void OnTextChanged(string text)
        {
            if (_syncing) return;
            decimal number;
            object value;
            if (string.IsNullOrEmpty(text)) value = null;
            else if (decimal.TryParse(text, NumberStyles.Number, CultureInfo.InvariantCulture, out number)) value = number;
            else return;
            _syncing = true;
            try { Value = value; }
            finally { _syncing = false; }
        }
    }
}
