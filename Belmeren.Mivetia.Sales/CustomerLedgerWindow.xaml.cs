/*
 * Code-behind for a customer ledger window. It takes its view model from the XAML DataContext and
 * gives it the XamDataGrid. It sets every summary in the grid's first field layout to format with
 * the UI thread's culture. Weak listeners held in a composite disposable link the window's Loaded
 * event and the grid's RecordFilterChanged event to handlers. Loading registers a
 * SalesPriceCalculator with SummaryCalculator, and Dispose unregisters it by its name.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

using Livet;
using Infragistics.Windows.DataPresenter.Events;
using Infragistics.Windows.DataPresenter;
using Belmeren.Mivetia.Sales.ViewModels;

namespace Belmeren.Mivetia.Sales
{
    /// <summary>
    /// CustomerLedgerWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class CustomerLedgerWindow : Windows.BaseWindow
    {
        CustomerLedgerViewModel _viewModel;
        public static SalesPriceCalculator _SalesPriceCalculator;
        private bool _disposed = false;

        public CustomerLedgerWindow()
        {
            InitializeComponent();

            // First() throws if the XAML defines no field layout; only the summaries of the first
            // layout get the culture.
            foreach (SummaryDefinition summaryDefinition in XamDataGrid1.FieldLayouts.First().SummaryDefinitions)
            {
                summaryDefinition.StringFormatProvider = Application.Current.Dispatcher.Thread.CurrentCulture;
            }

            // The cast yields null if DataContext is not a CustomerLedgerViewModel, and the next
            // line then throws.
            _viewModel = DataContext as ViewModels.CustomerLedgerViewModel;
            _viewModel.DataPresenter = XamDataGrid1;
            AddListeners();
        }

        protected override void Dispose(bool disposing)
        {
            // Repeated Dispose calls return here, so the unregister and base disposal run once.
            if (_disposed)
                return;

            // The string must equal SalesPriceCalculator.Name, or the registration made in
            // OnLoaded stays in place.
            SummaryCalculator.UnRegister("Sum Sales Prices");

            base.Dispose(disposing);
            _disposed = true;
        }

        public override dss.Forms2.OperatorInfo OperatorInfo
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
        /// Creates one shared calculator on the first read and returns that same instance on later
        /// reads.
        /// </summary>
        public static SalesPriceCalculator SalesPriceSum
        {
            get
            {
                if (_SalesPriceCalculator == null)
                {
                    _SalesPriceCalculator = new SalesPriceCalculator();
                }
                return _SalesPriceCalculator;
            }
        }

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            //Register "Sum Sales Prices" to SummaryCalculator
            SummaryCalculator.Register(new SalesPriceCalculator());
        }

        private void OnRecordFilterChanged(object sender, RecordFilterChangedEventArgs e)
        {
            // Commits the pending filter conditions before the view model re-checks whether its
            // commands can run.
            e.RecordFilter.ApplyPendingFilter();

            _viewModel.RaiseCanExecuteChanged();
        }

        protected override void AddListeners()
        {
            // This override does not call base.AddListeners and replaces any earlier composite
            // with a new one.
            _compositeDisposable = new LivetCompositeDisposable();

            _compositeDisposable.Add(new Livet.EventListeners.WeakEvents.LivetWeakEventListener<RoutedEventHandler, RoutedEventArgs>(
                h => h.Invoke,
                h => this.Loaded += OnLoaded,
                h => this.Loaded -= OnLoaded,
                OnLoaded));

            _compositeDisposable.Add(new Livet.EventListeners.WeakEvents.LivetWeakEventListener<EventHandler<RecordFilterChangedEventArgs>, RecordFilterChangedEventArgs>(
                h => h.Invoke,
                h => this.XamDataGrid1.RecordFilterChanged += OnRecordFilterChanged,
                h => this.XamDataGrid1.RecordFilterChanged -= OnRecordFilterChanged,
                OnRecordFilterChanged));
        }
    }
}
