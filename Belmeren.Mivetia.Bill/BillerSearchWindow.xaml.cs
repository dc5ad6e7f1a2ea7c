/*
 * Code-behind for the biller search window; it looks up its view model from the DataContext and
 * forwards OperatorInfo reads and writes to it.
 */
using System.Windows;
using System.Windows.Controls;
using Belmeren.Mivetia.Bill;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.Events;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Bill
{
    /// <summary>
    /// BillerSearchWindow.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class BillerSearchWindow : BaseWindow
    {
        private readonly BillerSearchViewModel _viewModel;

        public BillerSearchWindow()
        {
            this.InitializeComponent();

            // Taken after InitializeComponent so the markup's DataContext exists; any other type
            // yields null, and the setter below then ignores writes.
            _viewModel = this.DataContext as BillerSearchViewModel;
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
