/*
 * Code-behind for an uncollected balance summary window. It passes its data grid to the view model
 * taken from DataContext and forwards grid events to that view model through weak listeners.
 * InitializeComponent has to run before DataContext is read, and DataPresenter is assigned before
 * AddListeners attaches handlers. Record initialization and filter changes make the view model
 * refresh command availability, and Loaded sets the vertical scroll bar visibility.
 */
using System;
using System.Windows;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.Events;
using Livet;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Sales
{
    public partial class UncollectedBalanceSummaryWindow : BaseWindow
    {
        /// <summary>
        /// Read from DataContext in the constructor; nothing checks it for null before use, so the
        /// XAML must provide an UncollectedBalanceSummaryViewModel.
        /// </summary>
        private UncollectedBalanceSummaryViewModel _viewModel;

        public UncollectedBalanceSummaryWindow()
        {
            InitializeComponent();
            _viewModel = DataContext as UncollectedBalanceSummaryViewModel;
            _viewModel.DataPresenter = XamDataGrid1;
            AddListeners();
        }
        /// <summary>
        /// Passes through to the view model; setting it while no view model was found does nothing.
        /// </summary>
        public override OperatorInfo OperatorInfo
        {
            get { return _viewModel.OperatorInfo; }
            set
            {
                if (_viewModel != null)
                {
                    _viewModel.OperatorInfo = value;
                }
            }
        }

        private void OnInitializeRecord(object sender, InitializeRecordEventArgs e)
        {
            // Newly initialized records can change command availability, so the view model
            // re-raises CanExecuteChanged.
            _viewModel.RaiseCanExecuteChanged();
        }

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            // Called on Loaded so the window's visual tree is in place first.
            SetVerticalScrollBarVisibility();
        }

        private void OnRecordFilterChanged(object sender, RecordFilterChangedEventArgs e)
        {
            // Commits the pending filter criteria right away so the refreshed command state
            // matches the records now shown.
            e.RecordFilter.ApplyPendingFilter();
            _viewModel.RaiseCanExecuteChanged();
        }

        protected override void AddListeners()
        {
            // Base listeners are attached before the three below, which are kept in a fresh
            // composite that detaches them on disposal.
            base.AddListeners();
            _compositeDisposable = new LivetCompositeDisposable();
            _compositeDisposable.Add(new LivetWeakEventListener<RoutedEventHandler, RoutedEventArgs>(
                h => h.Invoke,
                h => Loaded += OnLoaded,
                h => Loaded -= OnLoaded,
                OnLoaded));
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<InitializeRecordEventArgs>, InitializeRecordEventArgs>(
                h => h.Invoke,
                h => XamDataGrid1.InitializeRecord += OnInitializeRecord,
                h => XamDataGrid1.InitializeRecord -= OnInitializeRecord,
                OnInitializeRecord));
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<RecordFilterChangedEventArgs>, RecordFilterChangedEventArgs>(
                h => h.Invoke,
                h => XamDataGrid1.RecordFilterChanged += OnRecordFilterChanged,
                h => XamDataGrid1.RecordFilterChanged -= OnRecordFilterChanged,
                OnRecordFilterChanged));
        }
    }
}
