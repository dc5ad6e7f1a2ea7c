/*
 * Code-behind for the operation ID matching grid window, which keeps the grid's column layout
 * across sessions. The constructor records the columns' initial state, hands XamDataGrid1 to the
 * view model and registers weak listeners. On Loaded the saved column layout is applied; on
 * closing the current layout is saved, to a local XML file under a ClickOnce deployment and to a
 * config section otherwise. Reset puts the columns back to the recorded initial state. Each record
 * filter change asks the view model to re-check its commands.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows;
using Infragistics.Windows.DataPresenter;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Gantt.ViewModels;
using Belmeren.Mivetia.Windows;
using static Belmeren.Tools.Controls2.FieldsSection;
using static Belmeren.Tools.Controls2.FieldsSetting;

namespace Belmeren.Mivetia.Gantt.Views
{
    /// <summary>
    /// OperationIdMatcningWindow.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class OperationIdMatcningWindow : BaseWindow
    {
        /// <summary>
        /// ViewModel
        /// </summary>
        private OperationIdMatcningViewModel _viewModel;

        private bool disposedValue;

        public OperationIdMatcningWindow()
        {
            // Column defaults are captured right after InitializeComponent, before OnLoaded
            // applies saved settings, so Reset returns to the layout defined in XAML.
            InitializeComponent();

            // 項目の初期表示状態を記憶する
            _defaultFieldsInfo = GetDefaultFieldsInfo(XamDataGrid1.FieldLayouts[0].Fields);

            _viewModel = DataContext as OperationIdMatcningViewModel;

            // データプレゼンター設定
            if (_viewModel != null)
            {
                _viewModel.DataPresenter = XamDataGrid1;
            }

            // リスナー登録
            AddListeners();
        }

        #region BaseWindowをオーバーライド

        /// <summary>
        /// Closes the window, then on a managed dispose releases the weak listeners and drops the
        /// view model; disposedValue makes later calls do nothing.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                Close();

                if (disposing)
                {
                    if (_compositeDisposable != null)
                    {
                        _compositeDisposable.Dispose();
                    }
                    _viewModel = null;
                }
            }
            disposedValue = true;
        }

        #region プロパティ

        /// <summary>
        /// 作業者情報
        /// </summary>
        public override OperatorInfo OperatorInfo { get => _viewModel.OperatorInfo; set { if (ReferenceEquals(value, _viewModel.OperatorInfo)) return; _viewModel.OperatorInfo = value; } }

        #endregion

        #region イベント ハンドラー

        protected override void OnClosing(CancelEventArgs e)
        {
            // Base handling runs first, then the layout of the first field layout is saved.
            base.OnClosing(e);

            // 表示状態を設定より保存する
            if (System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed)
            {
                // ClickingOnceアプリの場合（SettingsServiceにより保存先をローカル端末に変更）

                // 表示している項目の情報を保存する。
                SaveFieldsFromSetting<OperationIdMatcningSetting>(XamDataGrid1.FieldLayouts[0].Fields, "operation_id_matcning_fields_setting.xml");
            }
            else
            {
                // Exeの場合
                SaveFieldsFromConfigSection<OperationIdMatcningSection>(XamDataGrid1.FieldLayouts[0].Fields);
            }

            // The data source is cleared only after the layout has been saved.
            XamDataGrid1.DataSource = null;
        }

        /// <summary>
        /// Reads from the same store and file name that OnClosing writes, so the two methods'
        /// branches must stay matched.
        /// </summary>
        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            // 表示状態を設定より復帰する
            if (System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed)
            {
                // ClickingOnceアプリの場合（SettingsServiceにより保存先をローカル端末に変更）
                SetFieldsFromSetting<OperationIdMatcningSetting>(XamDataGrid1.FieldLayouts[0].Fields, "operation_id_matcning_fields_setting.xml");
            }
            else
            {
                // Exeの場合
                SetFieldsFromConfigSection<OperationIdMatcningSection>(XamDataGrid1.FieldLayouts[0].Fields);
            }
        }

        private void Window_DataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            _viewModel = DataContext as OperationIdMatcningViewModel;

            // データプレゼンター設定
            if (_viewModel != null
             && XamDataGrid1 != null)
            {
                _viewModel.DataPresenter = XamDataGrid1;
            }
        }

        #endregion

        /// <summary>
        /// Both listeners go into one LivetCompositeDisposable, which Dispose releases in a single
        /// call.
        /// </summary>
        protected override void AddListeners()
        {
            base.AddListeners();

            _compositeDisposable = new Livet.LivetCompositeDisposable
            {
                new LivetWeakEventListener<RoutedEventHandler, RoutedEventArgs>(
                    h => h.Invoke,
                    h => Loaded += OnLoaded,
                    h => Loaded -= OnLoaded,
                    OnLoaded),
                new LivetWeakEventListener<EventHandler<Infragistics.Windows.DataPresenter.Events.RecordFilterChangedEventArgs>, Infragistics.Windows.DataPresenter.Events.RecordFilterChangedEventArgs>(
                    h => h.Invoke,
                    h => XamDataGrid1.RecordFilterChanged += h,
                    h => XamDataGrid1.RecordFilterChanged -= h,
                    (sender, e) =>
                    {
                        // A null view model, as after Dispose, is skipped.
                        if (_viewModel != null)
                        {
                            _viewModel.RaiseCanExecuteChanged();
                        }
                    })
            };
        }
        #endregion BaseWindowをオーバーライド

        #region メソッド

        public void Reset()
        {
            // No is the default button; anything but an explicit Yes leaves the columns unchanged.
            if (MessageBox.Show(this, "列の設定を初期化しますか?", "運行ID組み合わせ", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) != MessageBoxResult.Yes)
            {
                return;
            }

            // 列設定の初期化
            var fieldLayout = XamDataGrid1.FieldLayouts[0];
            // Sorting, then column state from the string recorded in the constructor, then record
            // filters are reset, all on the first field layout.
            fieldLayout.SortedFields.Clear();
            SetFieldsFromDefaultString(fieldLayout.Fields, _defaultFieldsInfo);
            fieldLayout.RecordFilters.Clear();
        }
        #endregion メソッド
    }
}
