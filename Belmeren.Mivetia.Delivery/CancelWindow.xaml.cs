/*
 * Code-behind for a sealed WPF window whose constructor only loads its XAML-defined content.
 */
using System.Windows;

namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// CancelWindow.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class CancelWindow : Window
    {
        public CancelWindow()
        {
            InitializeComponent();
        }
    }
}
