/*
 * Code-behind that gives the contact table view model its grid. The constructor passes
 * XamDataGrid1 to the view model created from XAML, and when the DataContext is replaced the
 * handler does the same for the new view model. OperatorInfo reads and writes straight through to
 * the view model.
 */
using System.Windows;
using Belmeren.Mivetia.Gantt.ViewModels;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Gantt.Views
{
    /// <summary>
    /// ContactTableWindow.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class ContactTableWindow : BaseWindow
    {
        private ContactTableViewModel _viewModel;

        public ContactTableWindow()
        {
            InitializeComponent();

            // データバインド
            _viewModel = DataContext as ContactTableViewModel;
            _viewModel.DataPresenter = XamDataGrid1;
        }

        public override OperatorInfo OperatorInfo { get => _viewModel.OperatorInfo; set { if (ReferenceEquals(value, _viewModel.OperatorInfo)) return; _viewModel.OperatorInfo = value; } }

        private void Window_DataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // The as cast yields null when the new context is not a ContactTableViewModel, and
            // then no grid is handed over.
            _viewModel = DataContext as ContactTableViewModel;

            // データプレゼンター設定
            if (_viewModel != null
             && XamDataGrid1 != null)
            {
                _viewModel.DataPresenter = XamDataGrid1;
            }
        }
    }
}
