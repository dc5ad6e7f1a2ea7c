/*
 * Loads the XAML of a control that AllowanceTestWindow creates once per bill.
 */
using System.Windows;
using System.Windows.Controls;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// DriverPaymentControl.xaml の相互作用ロジック
    /// </summary>
    public partial class DriverPaymentControl : UserControl
    {
        public DriverPaymentControl()
        {
            InitializeComponent();
        }
    }
}
