/*
 * Code-behind for a schedule summary window that gives its data grid to the view model found in
 * DataContext and relays grid events to it through weak listeners. The constructor must call
 * InitializeComponent before reading DataContext, and it sets DataPresenter before AddListeners
 * subscribes. New records and filter changes make the view model refresh command availability, and
 * Loaded adjusts the vertical scroll bar once the window is built.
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
    public partial class ScheduleSummaryWindow : BaseWindow
    {
        /// <summary>
        /// Taken from DataContext; the constructor and handlers dereference it without a check, so
        /// the XAML must set a ScheduleSummaryViewModel.
        /// </summary>
        private ScheduleSummaryViewModel _viewModel;

        public ScheduleSummaryWindow()
        {
            InitializeComponent();
            _viewModel = DataContext as ScheduleSummaryViewModel;
            _viewModel.DataPresenter = XamDataGrid1;
            AddListeners();
        }
        /// <summary>
        /// Delegates to the view model; a value set while no view model exists is ignored.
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
            // Each initialized record may change which commands can run, so availability is
            // re-evaluated.
            _viewModel.RaiseCanExecuteChanged();
        }

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            // Deferred to Loaded so the visual tree exists when scroll bar visibility is set.
            SetVerticalScrollBarVisibility();
        }

        private void OnRecordFilterChanged(object sender, RecordFilterChangedEventArgs e)
        {
            // Applies the criteria the user has entered immediately, so the command refresh below
            // reflects the filtered records.
            e.RecordFilter.ApplyPendingFilter();
            _viewModel.RaiseCanExecuteChanged();
        }

        protected override void AddListeners()
        {
            // The base class's listeners are set up first; this window's three subscriptions then
            // go into a new composite whose disposal detaches them through the remove lambdas.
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
