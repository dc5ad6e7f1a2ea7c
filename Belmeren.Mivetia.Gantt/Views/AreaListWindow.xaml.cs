/*
 * Code-behind for a list window that passes its grid, XamDataGrid1, to the view model taken from
 * its DataContext. It also forwards OperatorInfo to that view model, so both depend on a view
 * model being in place.
 */
using System.Windows;
using Belmeren.Mivetia.Gantt.ViewModels;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Gantt.Views
{
    /// <summary>
    /// AreaListWindow.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class AreaListWindow : BaseWindow
    {
        private AreaListViewModel _viewModel;

        public AreaListWindow()
        {
            InitializeComponent();

            // データプレゼンター設定
            _viewModel.DataPresenter = XamDataGrid1;
        }

        #region プロパティ

        /// <summary>
        /// 作業者情報 (配送エリア一覧のビューモデルが持ちます)
        /// </summary>
        public override OperatorInfo OperatorInfo { get => _viewModel.OperatorInfo; set { if (ReferenceEquals(value, _viewModel.OperatorInfo)) return; _viewModel.OperatorInfo = value; } }

        #endregion

        #region イベント ハンドラー

        /// <summary>
        /// Runs on every DataContext change, so a view model assigned later still receives the
        /// grid.
        /// </summary>
        private void Window_DataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // The as cast leaves the field null when the context is not an AreaListViewModel, and
            // then no grid is handed over.
            _viewModel = DataContext as AreaListViewModel;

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
