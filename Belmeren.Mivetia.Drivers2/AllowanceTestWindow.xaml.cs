/*
 * Shows one DriverPaymentControl per bill of the view model. When the view model raises
 * PropertyChanged for "Bills", the observable collection bound to container is cleared and
 * refilled with 180-wide controls, each having a bill as DataContext. The collection must exist
 * before AddListeners runs, since the listener fills it. Dispose closes the window and releases
 * the listener.
 */
using System;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using Livet.EventListeners.WeakEvents;
using Infragistics.Windows.DataPresenter;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// AllowanceTestWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class AllowanceTestWindow : BaseWindow
    {
        private AllowanceTestViewModel _viewModel;
        /// <summary>
        /// Serves as both DataContext and ItemsSource of container; being readonly, each refill
        /// reuses this instance and the binding stays in place.
        /// </summary>
        private readonly ObservableCollection<DriverPaymentControl> _collection;

        public AllowanceTestWindow()
        {
            InitializeComponent();

            _viewModel = DataContext as AllowanceTestViewModel;

            _collection = new ObservableCollection<DriverPaymentControl>();
            container.DataContext = _collection;
            container.ItemsSource = _collection;

            AddListeners();
        }

        #region IDisposable メンバー

        private bool disposedValue = false; // 重複する呼び出しを検出するには

        /// <summary>
        /// Close runs on the first call whether or not disposing is set; disposedValue makes later
        /// calls do nothing. Clearing then disposing the composite drops the "Bills" listener.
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
                        _compositeDisposable.Clear();
                        _compositeDisposable.Dispose();
                        _compositeDisposable = null;
                    }

                    _viewModel = null;
                }
            }
            
            disposedValue = true;
        }

        #endregion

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

        #region Initialize Controls and Call Events

        /// <summary>
        /// Replaces rather than appends, so only the current bills are shown: three bills yield
        /// exactly three controls. A null view model or null Bills leaves the existing controls
        /// untouched.
        /// </summary>
        private void OnDataSourceChanged()
        {
            if (_viewModel == null || _viewModel.Bills == null) 
                return;

            _collection.Clear();
            foreach (DriverBillHistory bill in _viewModel.Bills)
            {
                var control = new DriverPaymentControl() { Width = 180 };
                control.DataContext = bill;
                _collection.Add(control);
            }
        }

        /// <summary>
        /// Skips base.AddListeners and starts a fresh composite; the listener watches the view
        /// model held at construction time.
        /// </summary>
        protected override void AddListeners()
        {
            _compositeDisposable = new Livet.LivetCompositeDisposable();

            var listener = new PropertyChangedWeakEventListener(_viewModel);
            listener.Add("Bills", (sender, e) => { OnDataSourceChanged(); });
            _compositeDisposable.Add(listener);
        }

        #endregion
    }
}
