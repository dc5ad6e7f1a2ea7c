/*
 * Hosts the allowance list grid and keeps its column layout across sessions. On load it records
 * the grid's default field info and then restores the saved columns, from a named settings file
 * when the application is network deployed or from a config section otherwise; on closing it saves
 * them the same way and detaches the grid's data source. The view model is read from DataContext
 * and handed the grid as its DataPresenter in the constructor, on DataContext change and after
 * first render. OperatorInfo reads and writes straight through to that view model.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Xml.Serialization;
using System.Deployment.Application;
using System.ComponentModel;
using Livet.EventListeners.WeakEvents;
using Infragistics.Windows.DataPresenter;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;
using Belmeren.Tools.Presentation;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// AllowanceListWindow.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class AllowanceListWindow : BaseWindow
    {
        private AllowanceListViewModel _viewModel;

        public AllowanceListWindow()
        {
            InitializeComponent();

            // Reads the view model from DataContext as it stands after InitializeComponent; a
            // DataContext of another type gives null here.
            _viewModel = DataContext as AllowanceListViewModel;
            if (XamDataGrid1 != null) _viewModel.DataPresenter = XamDataGrid1;

            MainGrid = XamDataGrid1;

            // Runs the override below, which hooks OnLoaded to Loaded through a weak listener.
            AddListeners();
        }

        public override Belmeren.dss.Forms2.OperatorInfo OperatorInfo
        {
            get
            {
                return _viewModel.OperatorInfo;
            }
            set
            {
                _viewModel.OperatorInfo = value;
            }
        }

        /// <summary>
        /// Both save paths and the restore in OnLoaded use only the first field layout, so columns
        /// of any further layout are not persisted.
        /// </summary>
        protected override void OnClosing(CancelEventArgs e)
        {
            base.OnClosing(e);

            // 列セッティングの保存
            if (ApplicationDeployment.IsNetworkDeployed)
                FieldsSetting.SaveFieldsFromSetting<AllowanceListFieldsSetting>(((DataPresenterBase)XamDataGrid1).FieldLayouts[0].Fields, "allowance_list_fields_setting.xml");
            else
                FieldsSection.SaveFieldsFromConfigSection<AllowanceListFieldsSection>(((DataPresenterBase)XamDataGrid1).FieldLayouts[0].Fields);

            ((DataPresenterBase)XamDataGrid1).DataSource = null;
        }

        /// <summary>
        /// Keeps the DataPresenter link when DataContext is replaced; a non-matching DataContext
        /// leaves _viewModel null and assigns nothing.
        /// </summary>
        private void OnDataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            _viewModel = DataContext as AllowanceListViewModel;
            if (_viewModel != null && XamDataGrid1 != null) _viewModel.DataPresenter = XamDataGrid1;
        }

        /// <summary>
        /// Reassigns only when the view model holds a different presenter, so an unchanged link is
        /// not set again.
        /// </summary>
        protected override void OnContentRendered(EventArgs e)
        {
            base.OnContentRendered(e);

            if (_viewModel != null && !Object.Equals(_viewModel.DataPresenter, XamDataGrid1))
                _viewModel.DataPresenter = XamDataGrid1;
        }

        /// <summary>
        /// Default info is taken before the restore, so it holds the columns as defined in XAML
        /// rather than the saved ones.
        /// </summary>
        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            // 既定の列情報を保持
            _defaultFieldsInfo = FieldsSection.GetDefaultFieldsInfo(((DataPresenterBase)XamDataGrid1).FieldLayouts[0].Fields);

            // 列情報を復元
            if (ApplicationDeployment.IsNetworkDeployed)
                FieldsSetting.SetFieldsFromSetting<AllowanceListFieldsSetting>(((DataPresenterBase)XamDataGrid1).FieldLayouts[0].Fields, "allowance_list_fields_setting.xml");
            else
                FieldsSection.SetFieldsFromConfigSection<AllowanceListFieldsSection>(((DataPresenterBase)XamDataGrid1).FieldLayouts[0].Fields);
        }

        protected override void AddListeners()
        {
            base.AddListeners();

            // Adding the listener to _compositeDisposable means disposing that composite detaches
            // OnLoaded from Loaded.
            _compositeDisposable.Add(new LivetWeakEventListener<RoutedEventHandler, RoutedEventArgs>(h => h.Invoke, h => Loaded += OnLoaded, h => Loaded -= OnLoaded, OnLoaded));

        }
    }
}
