/*
 * Code-behind for a WPF window that gives its XamDataGrid to the VehicleGroupViewModel found in
 * the DataContext and has that view model re-check command availability as the grid changes. The
 * constructor wires the grid to the view model and then registers weak listeners for Loaded,
 * InitializeRecord and RecordFilterChanged. When the DataContext is replaced, the view model
 * reference is refreshed and the grid is wired to the new one, so the view model and its
 * DataPresenter stay paired.
 */
using Infragistics.Windows.DataPresenter.Events;
using System;
using System.Windows;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

#pragma warning disable CS0618 // Type or member is obsolete
namespace Belmeren.Mivetia.Vehicles2
{
    public partial class VehicleGroupWindow : BaseWindow
    {
        /// <summary>
        /// Refreshed on every DataContext change, and null whenever the DataContext is not a
        /// VehicleGroupViewModel.
        /// </summary>
        private VehicleGroupViewModel _viewModel;

        public VehicleGroupWindow()
        {
            InitializeComponent();

            _viewModel = DataContext as VehicleGroupViewModel;

            // The `as` cast gives null for any other DataContext type, so the grid is handed over
            // only when the type matches.
            if (_viewModel != null)
            {
                _viewModel.DataPresenter = XamDataGrid1;
            }

            AddListeners();
        }

        public override OperatorInfo OperatorInfo
        {
            get => _viewModel.OperatorInfo;
            set
            {
                // Assignments are dropped while no view model is attached.
                if (_viewModel != null)
                {
                    _viewModel.OperatorInfo = value;
                }
            }
        }

        #region listener

        private void OnInitializeRecord(object sender, InitializeRecordEventArgs e)
        {
            // Each record the grid initializes may change which commands apply, so their
            // CanExecute state is queried again.
            _viewModel.RaiseCanExecuteChanged();
        }

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            SetVerticalScrollBarVisibility();
        }

        private void OnDataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // Keeps the grid attached to whichever view model replaces the old one.
            _viewModel = DataContext as VehicleGroupViewModel;

            if (_viewModel != null && XamDataGrid1 != null)
            {
                _viewModel.DataPresenter = XamDataGrid1;
            }
        }

        private void OnRecordFilterChanged(object sender, RecordFilterChangedEventArgs e)
        {
            // Commits the filter being edited so the filtered records are current before commands
            // are re-evaluated.
            e.RecordFilter.ApplyPendingFilter();
            _viewModel.RaiseCanExecuteChanged();
        }

        private void OnSelectionChanged(object sender, EventArgs e)
        {
            _viewModel.RaiseCanExecuteChanged();
        }

        #endregion

        protected override void AddListeners()
        {
            // Assigns a new composite to the shared field, which then holds the three weak
            // listeners below so they can be disposed as one unit.
            _compositeDisposable = new Livet.LivetCompositeDisposable();

            // Weak listeners keep the window from being held alive by these subscriptions; the
            // first lambda converts the handler, and the next two subscribe and unsubscribe it.
            _compositeDisposable.Add(new LivetWeakEventListener<RoutedEventHandler, RoutedEventArgs>(h => new RoutedEventHandler(h), h => Loaded += h, h => Loaded -= h, OnLoaded));
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<InitializeRecordEventArgs>, InitializeRecordEventArgs>(h => new EventHandler<InitializeRecordEventArgs>(h), h => XamDataGrid1.InitializeRecord += h, h => XamDataGrid1.InitializeRecord -= h, OnInitializeRecord));
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<RecordFilterChangedEventArgs>, RecordFilterChangedEventArgs>(h => new EventHandler<RecordFilterChangedEventArgs>(h), h => XamDataGrid1.RecordFilterChanged += h, h => XamDataGrid1.RecordFilterChanged -= h, OnRecordFilterChanged));
        }
    }
}
#pragma warning restore CS0618 // Type or member is obsolete
