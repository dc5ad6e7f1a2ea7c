/*
 * Code-behind for the bill search window; the constructor only loads the markup, and no view model
 * or operator handling is wired up here.
 */
using System.Windows;
using System.Windows.Controls;
using Belmeren.Mivetia.Bill;
using Infragistics.Windows.DataPresenter;
using Livet.Messaging;
using Livet.Messaging.Windows;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Bill
{
    /// <summary>
    /// BillSearchWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class BillSearchWindow : BaseWindow
    {
        public BillSearchWindow()
        {
            InitializeComponent();
        }
    }

}
