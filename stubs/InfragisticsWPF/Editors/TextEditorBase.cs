// Stand-in for Infragistics' TextEditorBase: the text that the text and number editors keep in step with Value.
using System.Windows;

namespace Infragistics.Windows.Editors
{
    /// <summary>
    /// Editor whose Text is the string form of Value; text that reads as a value sets Value.
    /// </summary>
    public abstract class TextEditorBase : ValueEditor
    {
        public static readonly DependencyProperty TextProperty =
            DependencyProperty.Register("Text", typeof(string), typeof(TextEditorBase),
                new FrameworkPropertyMetadata(string.Empty, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                    (d, e) => ((TextEditorBase)d).OnTextChanged((string)e.NewValue)));

        private bool _syncing;

        /// <summary>
        /// 表示テキストを取得・設定します。
        /// </summary>
        public string Text
        {
            get { return (string)GetValue(TextProperty); }
            set { SetValue(TextProperty, value); }
        }

        /// <summary>The text shown for a value (null: empty).</summary>
        protected virtual string ToText(object value)
        {
            return value == null ? string.Empty : value.ToString();
        }

        /// <summary>The value a text sets; false leaves Value as it is.</summary>
        protected virtual bool TryParse(string text, out object value)
        {
            value = text;
            return true;
        }

        protected override void OnValueChanged(object oldValue, object newValue)
        {
            base.OnValueChanged(oldValue, newValue);
            if (_syncing) return;
            _syncing = true;
            try { Text = ToText(newValue); }
            finally { _syncing = false; }
        }

        private void OnTextChanged(string text)
        {
            object value;
            if (_syncing || !TryParse(text, out value)) return;
            _syncing = true;
            try { Value = value; }
            finally { _syncing = false; }
        }
    }
}
