/*
 * Code-behind for a sales summary window. The constructor takes the view model from the XAML
 * DataContext and gives it the XamDataGrid only when the cast succeeds. AddListeners attaches a
 * weak listener so that whenever the grid's data source changes, the view model re-checks whether
 * its commands can run. Dispose closes the window once, then on managed disposal releases the
 * listeners and drops the view model reference.
 */
using Infragistics.Windows.DataPresenter.Events;
using Livet;
using Livet.Commands;
using Belmeren.Mivetia.Sales.ViewModels;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Forms2;
using System;
using System.Collections;
using System.Windows;

namespace Belmeren.Mivetia.Sales
{
    /// <summary>
    /// SalesSummary2Window.xaml の相互作用ロジック
    /// </summary>
    public partial class SalesSummary2Window : BaseWindow
    {
        private SalesSummary2ViewModel _viewModel;
        private bool disposedValue;

        public SalesSummary2Window()
        {
            InitializeComponent();
            _viewModel = DataContext as SalesSummary2ViewModel;
            // The null check lets the window build even when the DataContext is some other type.
            if (_viewModel != null)
            {
                _viewModel.DataPresenter = XamDataGrid1;
            }
            AddListeners();
        }

        protected override void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                // Close runs on both the managed and finalizer paths, but only on the first
                // Dispose call.
                Close();

                if (disposing)
                {
                    if (_compositeDisposable != null)
                    {
                        _compositeDisposable.Dispose();
                    }
                    // After this, the OperatorInfo getter and OnDataSourceChanged would throw if
                    // they are called.
                    _viewModel = null;
                }
            }
            // The flag is set outside the guard, so later calls skip all the work.
            disposedValue = true;
        }

        public override OperatorInfo OperatorInfo
        {
            get
            {
                // Unlike the setter, the getter has no null check and throws if no view model is
                // present.
                return _viewModel.OperatorInfo;
            }
            set
            {
                if (_viewModel != null)
                {
                    _viewModel.OperatorInfo = value;
                }
            }
        }
        private void OnDataSourceChanged(object sender, RoutedPropertyChangedEventArgs<IEnumerable> e)
        {
            _viewModel.RaiseCanExecuteChanged();
        }

        protected override void AddListeners()
        {
            base.AddListeners();

            // Created after base.AddListeners, so this assignment replaces any composite the base
            // set up.
            _compositeDisposable = new LivetCompositeDisposable();

            _compositeDisposable.Add(new Livet.EventListeners.WeakEvents.LivetWeakEventListener<EventHandler<RoutedPropertyChangedEventArgs<IEnumerable>>, RoutedPropertyChangedEventArgs<IEnumerable>>(
                h => h.Invoke,
                h => this.XamDataGrid1.DataSourceChanged += OnDataSourceChanged,
                h => this.XamDataGrid1.DataSourceChanged -= OnDataSourceChanged,
                OnDataSourceChanged));
        }
    }

}
