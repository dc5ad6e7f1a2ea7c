/*
 * Code-behind for the biller edit window; it takes its view model from the DataContext and passes
 * operator info straight through to it.
 */
using System.Windows;
using System.Windows.Controls;
using Belmeren.Mivetia.Bill;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.Events;
using Belmeren.dss.Forms2;
using Livet.Messaging.Windows;
using Livet.Messaging;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Bill
{
    /// <summary>
    /// BillerEditWindow.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class BillerEditWindow : BaseWindow
    {
        private readonly BillerEditViewModel _viewModel;

        public BillerEditWindow()
        {
            this.InitializeComponent();

            // Read after InitializeComponent so that a DataContext set by the markup is already
            // present; the as cast leaves the field null for any other type.
            _viewModel = this.DataContext as BillerEditViewModel;
        }

        public override OperatorInfo OperatorInfo
        {
            // The getter applies the same null check the setter uses.
            get => _viewModel != null ? _viewModel.OperatorInfo : default(OperatorInfo);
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
