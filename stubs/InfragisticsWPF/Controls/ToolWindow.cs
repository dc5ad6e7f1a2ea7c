// Stand-in for Infragistics' ToolWindow: only the members this program calls.
using System.Windows;
using System.Windows.Controls;

namespace Infragistics.Windows.Controls
{
    /// <summary>
    /// Floating window that hosts a tool (such as a field chooser) as its Content.
    /// </summary>
    public class ToolWindow : ContentControl
    {
        public static readonly DependencyProperty TitleProperty =
            DependencyProperty.Register("Title", typeof(string), typeof(ToolWindow), new PropertyMetadata(string.Empty));

        /// <summary>
        /// タイトルを取得・設定します。
        /// </summary>
        public string Title
        {
            get { return (string)GetValue(TitleProperty); }
            set { SetValue(TitleProperty, value); }
        }
    }
}
