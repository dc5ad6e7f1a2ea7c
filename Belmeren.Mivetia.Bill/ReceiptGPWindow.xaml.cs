/*
 * Code-behind for the first-adjustment receipt window; it binds to the ReceiptGPViewModel found in
 * its DataContext and relays operator info to it.
 */
using System.Windows;
using System.Windows.Controls;
using Belmeren.Mivetia.Bill;
using Belmeren.dss.Forms2;
using Belmeren.dss.Business;
using Livet.Messaging.Windows;
using Livet.Messaging;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Bill
{
    /// <summary>
    /// ReceiptGPWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class ReceiptGPWindow : BaseWindow
    {
        private readonly ReceiptGPViewModel _viewModel;


        public ReceiptGPWindow()
        {
            InitializeComponent();
            // Resolved after InitializeComponent; a null result makes the setter below drop any
            // assigned operator info.
            _viewModel = DataContext as ReceiptGPViewModel;
        }

        public override OperatorInfo OperatorInfo
        {
            get => _viewModel.OperatorInfo;
            set
            {
                if (_viewModel != null)
                {
                    _viewModel.OperatorInfo = value;
                }
            }
        }
    }
}
