// Stand-in for Infragistics' XamTextEditor: only the members this program calls.
using System.Windows;

namespace Infragistics.Windows.Editors
{
    /// <summary>
    /// Text editor: Text is the string form of Value, and setting Text sets Value to that text.
    /// </summary>
    public class XamTextEditor : ValueEditor
    {
        public static readonly DependencyProperty TextProperty =
            DependencyProperty.Register("Text", typeof(string), typeof(XamTextEditor),
                new FrameworkPropertyMetadata(string.Empty, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                    (d, e) => ((XamTextEditor)d).OnTextChanged((string)e.NewValue)));

        private bool _syncing;

        /// <summary>
        /// 表示テキストを取得・設定します。
        /// </summary>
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
            try { Text = newValue == null ? string.Empty : newValue.ToString(); }
            finally { _syncing = false; }
        }

        private void OnTextChanged(string text)
        {
            if (_syncing) return;
            _syncing = true;
            try { Value = text; }
            finally { _syncing = false; }
        }
    }
}
