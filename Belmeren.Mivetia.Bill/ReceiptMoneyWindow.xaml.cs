/*
 * Code-behind for the receipt money window; it pulls its ReceiptMoneyViewModel out of the
 * DataContext and forwards OperatorInfo through the overridden property.
 */
using Belmeren.Mivetia.Bill;
using Belmeren.dss.Forms2;
using Belmeren.dss.Business;
using Livet.Messaging.Windows;
using Livet.Messaging;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Bill
{
    /// <summary>
    /// ReceiptMoneyWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class ReceiptMoneyWindow : BaseWindow
    {
        private readonly ReceiptMoneyViewModel _viewModel;


        public ReceiptMoneyWindow()
        {
            InitializeComponent();
            // Must follow InitializeComponent so the DataContext from the markup exists; the
            // property setter skips writes if this is null.
            _viewModel = DataContext as ReceiptMoneyViewModel;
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
