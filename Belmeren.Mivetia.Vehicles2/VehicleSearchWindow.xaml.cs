/*
 * Code-behind for a vehicle search window that connects its XamDataGrid and two selection combos
 * to the VehicleSearchViewModel in its DataContext. On load it records the default column info and
 * then restores saved column settings. Those settings come from a named XML settings file when the
 * application is network deployed and from a config section otherwise. On closing it writes them
 * back the same way and detaches the data source. Combo selections are copied into new collections
 * on the view model, and changes to the grid's filter or data source make command state be queried
 * again.
 */
using Infragistics.Controls.Editors;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.Events;
using Infragistics.Windows.Helpers;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Deployment.Application;
using System.Linq;
using System.Windows;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Controls2;

#pragma warning disable CS0618 // Type or member is obsolete
namespace Belmeren.Mivetia.Vehicles2 
{
    public sealed partial class VehicleSearchWindow : BaseWindow
    {
        /// <summary>
        /// Fixed to the DataContext present right after InitializeComponent; later DataContext
        /// changes are not followed.
        /// </summary>
        private readonly VehicleSearchViewModel _viewModel;

        public VehicleSearchWindow()
        {
            InitializeComponent();
            _viewModel = DataContext as VehicleSearchViewModel;
            // Gives the view model direct references to this window and to both combos.
            _viewModel.Window = this;

            _viewModel.ComboOptions = comboOption;
            _viewModel.ComboTypes = comboType;

            MainGrid = XamDataGrid1;

            AddListeners();
        }

        protected override void OnClosing(CancelEventArgs e)
        {
            base.OnClosing(e);

            // Network-deployed installs keep the column layout in a named XML file, and other
            // installs use the config section. OnLoaded makes the same choice, so both paths must
            // use the same file name and settings type.
            if (ApplicationDeployment.IsNetworkDeployed)
            {
                // Only the first field layout is saved, so FieldLayouts[0] must exist when the
                // window closes.
                FieldsSetting.SaveFieldsFromSetting<VehicleSearchFieldsSetting>(XamDataGrid1.FieldLayouts[0].Fields, "vehicle_search_fields_setting.xml");
            }
            else
            {
                FieldsSection.SaveFieldsFromConfigSection<VehicleSearchFieldsSection>(XamDataGrid1.FieldLayouts[0].Fields);
            }

            // Detaches the records from the grid after the column settings have been written.
            XamDataGrid1.DataSource = null;
        }

        protected override void OnContentRendered(EventArgs e)
        {
            base.OnContentRendered(e);

            // Set once rendering has finished, and only when the view model does not already hold
            // this grid, so an existing assignment is left as it is.
            if (_viewModel != null && !object.Equals(_viewModel.DataPresenter, XamDataGrid1))
            {
                _viewModel.DataPresenter = XamDataGrid1;
            }
        }

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            // The defaults are read before saved settings are applied, so they reflect the column
            // layout defined in XAML rather than the restored one.
            _defaultFieldsInfo = FieldsSection.GetDefaultFieldsInfo(XamDataGrid1.FieldLayouts[0].Fields);

            if (ApplicationDeployment.IsNetworkDeployed)
            {
                FieldsSetting.SetFieldsFromSetting<VehicleSearchFieldsSetting>(XamDataGrid1.FieldLayouts[0].Fields, "vehicle_search_fields_setting.xml");
            }
            else
            {
                FieldsSection.SetFieldsFromConfigSection<VehicleSearchFieldsSection>(XamDataGrid1.FieldLayouts[0].Fields);
            }
        }

        private void OnRecordFilterChanged(object sender, RecordFilterChangedEventArgs e)
        {
            _viewModel.RaiseCanExecuteChanged();
        }

        private void OnDataSourceChanged(object sender, RoutedPropertyChangedEventArgs<System.Collections.IEnumerable> e)
        {
            _viewModel.RaiseCanExecuteChanged();
        }

        private void comboOption_SelectionChanged(object sender, EventArgs e)
        {
            // Nothing is done once the window is disposed.
            if (IsDisposed) { return; }

            // A new collection is built from the combo's current selection on every change,
            // replacing the view model's previous collection.
            _viewModel.SelectedOptions = new ObservableCollection<VehicleOption>(comboOption.SelectedItems.Cast<VehicleOption>());

            _viewModel.RaiseCanExecuteChanged();

            // Listens to the collection just handed over, and when its contents change the combo's
            // selected items are cleared so the display follows the view model.
            _compositeDisposable.Add(new CollectionChangedWeakEventListener(_viewModel.SelectedOptions, (obj, args) =>
            {
                if (_viewModel.SelectedOptions != null) { comboOption.SelectedItems.Clear(); }
            }));
        }

        private void comboType_SelectionChanged(object sender, EventArgs e)
        {
            if (IsDisposed) { return; }

            // Same flow as the option combo, applied to vehicle types and their collection.
            _viewModel.SelectedTypes = new ObservableCollection<VehicleType>(comboType.SelectedItems.Cast<VehicleType>());

            _viewModel.RaiseCanExecuteChanged();

            _compositeDisposable.Add(new CollectionChangedWeakEventListener(_viewModel.SelectedTypes, (obj, args) =>
            {
                if (_viewModel.SelectedTypes != null) { comboType.SelectedItems.Clear(); }
            }));
        }

        public override OperatorInfo OperatorInfo
        {
            get => _viewModel.OperatorInfo;
            // Unlike the other windows, the setter has no null check, because the constructor has
            // already dereferenced the view model.
            set => _viewModel.OperatorInfo = value;
        }

        protected override void AddListeners()
        {
            // Base listeners are added first, and then the shared field receives a new composite
            // that holds the five listeners below.
            base.AddListeners();

            _compositeDisposable = new Livet.LivetCompositeDisposable();

            _compositeDisposable.Add(new LivetWeakEventListener<RoutedEventHandler, RoutedEventArgs>(h => new RoutedEventHandler(h), h => Loaded += h, h => Loaded -= h, OnLoaded));
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<RoutedPropertyChangedEventArgs<System.Collections.IEnumerable>>, RoutedPropertyChangedEventArgs<System.Collections.IEnumerable>>(h => new EventHandler<RoutedPropertyChangedEventArgs<System.Collections.IEnumerable>>(h), h => XamDataGrid1.DataSourceChanged += OnDataSourceChanged, h => XamDataGrid1.DataSourceChanged -= OnDataSourceChanged, OnDataSourceChanged));
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<RecordFilterChangedEventArgs>, RecordFilterChangedEventArgs>(h => new EventHandler<RecordFilterChangedEventArgs>(h), h => XamDataGrid1.RecordFilterChanged += h, h => XamDataGrid1.RecordFilterChanged -= h, OnRecordFilterChanged));
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler, EventArgs>(h => new EventHandler(h), h => comboOption.SelectionChanged += comboOption_SelectionChanged, h => comboOption.SelectionChanged -= comboOption_SelectionChanged, comboOption_SelectionChanged));
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler, EventArgs>(h => new EventHandler(h), h => comboType.SelectionChanged += comboType_SelectionChanged, h => comboType.SelectionChanged -= comboType_SelectionChanged, comboType_SelectionChanged));
        }
    }
}
#pragma warning restore CS0618 // Type or member is obsolete
