/*
 * Code-behind that only loads the window's XAML; it adds no logic of its own.
 */
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// ReportEditWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class ReportEditWindow : BaseWindow
    {
        public ReportEditWindow()
        {
            InitializeComponent();
        }
    }
}
