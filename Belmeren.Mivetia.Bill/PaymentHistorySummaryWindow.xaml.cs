/*
 * Code-behind for the payment history summary window; it hands its grid control to the view model
 * and forwards operator info to it.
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
    /// PaymentHistorySummaryWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class PaymentHistorySummaryWindow : BaseWindow
    {
        private readonly PaymentHistorySummaryViewModel _viewModel;

        public PaymentHistorySummaryWindow()
        {
            InitializeComponent();

            _viewModel = this.DataContext as PaymentHistorySummaryViewModel;
            // Gives the view model a reference to the grid declared in markup; this dereferences
            // the view model, so the DataContext must be a PaymentHistorySummaryViewModel.
            _viewModel.DataPresenter = this.XamDataGrid1;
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
