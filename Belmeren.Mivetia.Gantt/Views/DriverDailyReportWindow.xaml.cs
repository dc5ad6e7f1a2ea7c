/*
 * Code-behind for the driver daily report window. It registers a time span summary calculator with
 * the grid's summary system and builds the XAML. It then hands XamDataGrid1 to the
 * DriverDailyReportViewModel found in the DataContext, and does so again whenever the DataContext
 * changes.
 */
using System.Windows;
using Belmeren.Mivetia.Gantt.ViewModels;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Presentation;
using Infragistics.Windows.DataPresenter;

namespace Belmeren.Mivetia.Gantt.Views
{
    /// <summary>
    /// DriverDailyReportWindow.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class DriverDailyReportWindow : BaseWindow
    {
        /// <summary>
        /// ViewModel
        /// </summary>
        private DriverDailyReportViewModel _viewModel;

        /// <summary>
        /// 時間集計関数
        /// </summary>
        private readonly TimeSpanCalculator calculator = new TimeSpanCalculator();

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public DriverDailyReportWindow()
        {
            // Registration comes before InitializeComponent, so the calculator is already known
            // when the grid and its summary settings are created from XAML.
            SummaryCalculator.Register(calculator);
            InitializeComponent();

            // ViewModel
            _viewModel = DataContext as DriverDailyReportViewModel;

            // データプレゼンター設定
            if (_viewModel != null)
            {
                // Skipped when the DataContext is not a DriverDailyReportViewModel, such as when
                // none is set in XAML.
                _viewModel.DataPresenter = XamDataGrid1;
            }
        }

        #region イベント ハンドラー

        /// <summary>
        /// DataContextが変更された時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Window_DataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // Re-reads the view model each time the context changes, so the grid follows whichever
            // view model is current.
            _viewModel = DataContext as DriverDailyReportViewModel;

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
