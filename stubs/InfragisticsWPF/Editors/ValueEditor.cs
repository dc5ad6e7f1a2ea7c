// Stand-in for Infragistics' ValueEditor: only the members this program calls.
using System.Windows;
using System.Windows.Controls;

namespace Infragistics.Windows.Editors
{
    /// <summary>
    /// Base of the value editors: holds the edited value.
    /// </summary>
    public abstract class ValueEditor : Control
    {
        public static readonly DependencyProperty ValueProperty =
            DependencyProperty.Register("Value", typeof(object), typeof(ValueEditor),
                new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                    (d, e) => ((ValueEditor)d).OnValueChanged(e.OldValue, e.NewValue)));

        /// <summary>
        /// 編集値を取得・設定します。
        /// </summary>
        public object Value
        {
            get { return GetValue(ValueProperty); }
            set { SetValue(ValueProperty, value); }
        }

        public static readonly DependencyProperty IsReadOnlyProperty =
            DependencyProperty.Register("IsReadOnly", typeof(bool), typeof(ValueEditor), new FrameworkPropertyMetadata(false));

        /// <summary>
        /// Whether the value may be edited.
        /// </summary>
        public bool IsReadOnly
        {
            get { return (bool)GetValue(IsReadOnlyProperty); }
            set { SetValue(IsReadOnlyProperty, value); }
        }

        /// <summary>
        /// Called after Value has changed.
        /// </summary>
        protected virtual void OnValueChanged(object oldValue, object newValue)
        {
        }
    }
}
