/*
 * Code-behind for the packing master window. It hands XamDataGrid1 to the PackingMasterViewModel
 * from the XAML DataContext in the constructor. When the DataContext changes, it hands the grid to
 * the new view model, skipping when the context is not that type or the grid does not exist yet.
 */
using System.Windows;
using Belmeren.Mivetia.Gantt.ViewModels;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Gantt.Views
{
    /// <summary>
    /// PackingMasterWindow.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class PackingMasterWindow : BaseWindow
    {
        private PackingMasterViewModel _viewModel;

        public PackingMasterWindow()
        {
            InitializeComponent();

            // データバインド
            _viewModel = DataContext as PackingMasterViewModel;
            _viewModel.DataPresenter = XamDataGrid1;
        }

        private void OnDataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            _viewModel = DataContext as PackingMasterViewModel;

            // データプレゼンター設定
            if (_viewModel != null
             && XamDataGrid1 != null)
            {
                _viewModel.DataPresenter = XamDataGrid1;
            }
        }
    }
}
