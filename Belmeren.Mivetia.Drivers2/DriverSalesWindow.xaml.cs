/*
 * Shows the driver sales grid with a shared total-price summary calculator, and saves or restores
 * its column layout around the window's lifetime. The constructor registers the calculator,
 * records the grid's default layout and adopts the view model from the XAML DataContext. OnLoaded
 * restores the saved layout, and OnClosing saves it through generic FieldsSetting or FieldsSection
 * helpers, choosing between them by whether the application is network deployed. Reset returns the
 * grid to the recorded default, and Dispose unregisters the calculator.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.Deployment.Application;
using System.IO;
using System.Windows;
using System.Xml.Serialization;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.Events;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.dss.Forms2.Criterias;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Drivers2
{
    public partial class DriverSalesWindow : BaseWindow
    {
        /// <summary>
        /// One static instance is shared by every DriverSalesWindow, and each constructor registers
        /// it again.
        /// </summary>
        public static TotalPriceCalculator _Calculator = new TotalPriceCalculator();
        private DriverSalesViewModel _viewModel;
        private bool disposedValue;

        public DriverSalesWindow()
        {
            // Registered before InitializeComponent, so the calculator is already registered while
            // the XAML grid is being built.
            SummaryCalculator.Register((SummaryCalculator)_Calculator);

            InitializeComponent();

            // Taken before OnLoaded applies the saved layout, so Reset can restore the designed
            // columns.
            _defaultFieldsInfo = FieldsSection.GetDefaultFieldsInfo(XamDataGrid1.FieldLayouts[0].Fields);

            // The view model comes only from the DataContext set during InitializeComponent. When
            // it is of another type, _viewModel stays null and the grid is not attached.
            _viewModel = DataContext as DriverSalesViewModel;
            if (_viewModel != null)
            {
                _viewModel.DataPresenter = XamDataGrid1;
            }

            AddListeners();
        }

        protected override void Dispose(bool disposing)
        {
            // The first call does all the work. Unregistering the calculator and closing the
            // window happen even when disposing is false, and only the managed cleanup depends on
            // it.
            if (!disposedValue)
            {
                // Unregisters by the name "TotalPrice" rather than by the instance registered in
                // the constructor.
                SummaryCalculator.UnRegister("TotalPrice");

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
        /// Forwards directly to the view model, with no fallback. The setter ignores reassigning
        /// the same instance.
        /// </summary>
        public override OperatorInfo OperatorInfo
        {
            get => _viewModel.OperatorInfo;
            set
            {
                if (ReferenceEquals(value, _viewModel.OperatorInfo)) return;
                _viewModel.OperatorInfo = value;
            }
        }

        /// <summary>
        /// Recreates the shared calculator if the public field has been set to null, so callers
        /// never receive null from here.
        /// </summary>
        public static TotalPriceCalculator TotalPrice
        {
            get
            {
                if (_Calculator == null)
                    _Calculator = new TotalPriceCalculator();
                return _Calculator;
            }
        }

        #endregion

        #region イベント処理

        protected override void AddListeners()
        {
            base.AddListeners();

            // Assigns a new collection after the base call. Only the listeners added below belong
            // to this instance.
            _compositeDisposable = new Livet.LivetCompositeDisposable();
            _compositeDisposable.Add(new LivetWeakEventListener<RoutedEventHandler, RoutedEventArgs>(
                h => new RoutedEventHandler(h),
                h => Loaded += OnLoaded,
                h => Loaded -= OnLoaded,
                OnLoaded));
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<RecordFilterChangedEventArgs>, RecordFilterChangedEventArgs>(
                h => new EventHandler<RecordFilterChangedEventArgs>(h),
                h => XamDataGrid1.RecordFilterChanged += h,
                h => XamDataGrid1.RecordFilterChanged -= h,
                (sender, e) =>
                {
                    // Null-checked because Dispose clears _viewModel while a filter change may
                    // still arrive.
                    if (_viewModel != null) _viewModel.RaiseCanExecuteChanged();
                }));
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<RoutedPropertyChangedEventArgs<IEnumerable>>, RoutedPropertyChangedEventArgs<IEnumerable>>(
                h => new EventHandler<RoutedPropertyChangedEventArgs<IEnumerable>>(h),
                h => XamDataGrid1.DataSourceChanged += OnDataSourceChanged,
                h => XamDataGrid1.DataSourceChanged -= OnDataSourceChanged,
                OnDataSourceChanged));
        }

        private void OnDataSourceChanged(object sender, RoutedPropertyChangedEventArgs<IEnumerable> e)
        {
            _viewModel.RaiseCanExecuteChanged();
        }

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            try
            {
                //ロード時の設定読み込み
                if (ApplicationDeployment.IsNetworkDeployed)
                {
                    // The network deployment reads the layout from the named XML file. Other
                    // deployments read it from the DriverSalesSection configuration section.
                    FieldsSetting.SetFieldsFromSetting<DriverSalesSetting>(XamDataGrid1.FieldLayouts[0].Fields, "driver_sales_fields_setting.xml");
                }
                else
                {
                    FieldsSection.SetFieldsFromConfigSection<DriverSalesSection>(XamDataGrid1.FieldLayouts[0].Fields);
                }
            }
            catch (ConfigurationErrorsException)
            {
            }
            catch (FileLoadException)
            {
            }
        }

        #endregion

        #region ウィンドウ参照

        protected override void OnClosing(CancelEventArgs e)
        {
            base.OnClosing(e);

            //終了時の設定保存
            try
            {
                if (ApplicationDeployment.IsNetworkDeployed)
                {
                    // Mirrors OnLoaded, using the same file name and section type so the next load
                    // finds what is saved here.
                    FieldsSetting.SaveFieldsFromSetting<DriverSalesSetting>(XamDataGrid1.FieldLayouts[0].Fields, "driver_sales_fields_setting.xml");
                }
                else
                {
                    FieldsSection.SaveFieldsFromConfigSection<DriverSalesSection>(XamDataGrid1.FieldLayouts[0].Fields);
                }
            }
            catch (ConfigurationErrorsException)
            {
            }
            catch (FileLoadException)
            {
            }

            // Detaches the data source only after the layout has been saved from the
            // still-populated grid.
            XamDataGrid1.DataSource = null;
        }

        #endregion

        #region コマンドメソッド

        public void Reset()
        {
            // A temporary topmost owner keeps the confirmation above other windows. It is closed
            // as soon as the user answers.
            var owner = new Window { Topmost = true };
            MessageBoxResult result = MessageBox.Show(owner, "列の設定を初期化しますか?",
                "ドライバー売上一覧", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
            owner.Close();
            if (result != MessageBoxResult.Yes) return;

            FieldLayout fieldLayout = XamDataGrid1.FieldLayouts[0];
            // Sorting, the column layout and record filters are all cleared, so the grid fully
            // returns to the layout recorded in the constructor.
            fieldLayout.SortedFields.Clear();
            FieldsSection.SetFieldsFromDefaultString(fieldLayout.Fields, _defaultFieldsInfo);
            fieldLayout.RecordFilters.Clear();
        }

        #endregion
    }
}
