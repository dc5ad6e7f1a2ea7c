/*
 * Code-behind for a customer summary window. It takes its view model from the XAML DataContext and
 * gives it the XamDataGrid. Its only handler reacts to grid filter changes: it commits the pending
 * filter and then asks the view model to re-check whether its commands can run. The handler is
 * attached through a weak listener held in the composite disposable.
 */
using System;
using System.Windows;
using System.Windows.Controls;

using Livet;
using Infragistics.Windows.DataPresenter.Events;
using Infragistics.Windows.DataPresenter;
using Belmeren.Mivetia.Sales.ViewModels;

namespace Belmeren.Mivetia.Sales
{
    /// <summary>
    /// CustomerSummaryWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class CustomerSummaryWindow : Windows.BaseWindow
    {
        CustomerSummaryViewModel _viewModel;

        public CustomerSummaryWindow()
        {
            InitializeComponent();

            // The cast yields null if DataContext is not a CustomerSummaryViewModel, and the next
            // line then throws.
            _viewModel = DataContext as ViewModels.CustomerSummaryViewModel;
            _viewModel.DataPresenter = XamDataGrid1;
            AddListeners();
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

        private void OnRecordFilterChanged(object sender, RecordFilterChangedEventArgs e)
        {
            // Applying the filter first means the view model's command checks see the filtered
            // records.
            e.RecordFilter.ApplyPendingFilter();
            _viewModel.RaiseCanExecuteChanged();
        }

        protected override void AddListeners()
        {
            base.AddListeners();

            // Created after base.AddListeners, so this assignment replaces any composite the base
            // set up.
            _compositeDisposable = new LivetCompositeDisposable();

            _compositeDisposable.Add(new Livet.EventListeners.WeakEvents.LivetWeakEventListener<EventHandler<RecordFilterChangedEventArgs>, RecordFilterChangedEventArgs>(
                h => h.Invoke,
                h => this.XamDataGrid1.RecordFilterChanged += OnRecordFilterChanged,
                h => this.XamDataGrid1.RecordFilterChanged -= OnRecordFilterChanged,
                OnRecordFilterChanged));
        }
    }
}
