/*
 * Code-behind for a BaseWindow subclass that forwards the OperatorInfo property to the
 * CompleteOrderViewModel serving as its DataContext.
 */
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// CompleteOrderWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class CompleteOrderWindow : BaseWindow
    {
        private readonly CompleteOrderViewModel _viewModel;
        public CompleteOrderWindow()
        {
            InitializeComponent();
            // This runs after InitializeComponent so a DataContext declared in the XAML is already
            // in place; the `as` cast yields null if it is not a CompleteOrderViewModel.
            _viewModel = DataContext as CompleteOrderViewModel;
        }
        public override OperatorInfo OperatorInfo { get => _viewModel.OperatorInfo; set => _viewModel.OperatorInfo = value; }
    }
}
