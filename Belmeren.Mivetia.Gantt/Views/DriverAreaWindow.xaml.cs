/*
 * Code-behind for the driver area window that connects XamDataGrid1 to a DriverAreaViewModel. When
 * the DataContext changes, the handler picks up the new view model and hands it the grid, skipping
 * when either is null. OperatorInfo is passed through to the view model, and setting the same
 * reference again does nothing.
 */
using System.Windows;
using Belmeren.Mivetia.Gantt.ViewModels;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Gantt.Views
{
    /// <summary>
    /// DriverAreaWindow.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class DriverAreaWindow : BaseWindow
    {
        private DriverAreaViewModel _viewModel;

        public DriverAreaWindow()
        {
            InitializeComponent();

            // データプレゼンター設定
            _viewModel.DataPresenter = XamDataGrid1;
        }

        #region プロパティ

        public override OperatorInfo OperatorInfo { get => _viewModel.OperatorInfo; set { if (ReferenceEquals(value, _viewModel.OperatorInfo)) return; _viewModel.OperatorInfo = value; } }

        #endregion

        #region イベント ハンドラー

        private void Window_DataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            _viewModel = DataContext as DriverAreaViewModel;

            // データプレゼンター設定
            if (_viewModel != null
             && XamDataGrid1 != null)
            {
                _viewModel.DataPresenter = XamDataGrid1;
            }
        }

        #endregion
    }
}
