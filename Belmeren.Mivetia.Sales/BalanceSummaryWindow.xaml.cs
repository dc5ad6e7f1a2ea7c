/*
 * Code-behind for a balance summary window: it takes its BalanceSummaryViewModel from the
 * DataContext, gives it the XamDataGrid1 grid, and keeps the two in step. Grid record and filter
 * events make the view model re-check its commands. The Loaded event sets the vertical scroll bar.
 * An EndDate change on the view model refreshes the column tooltips. Every subscription goes
 * through a weak event listener held in _compositeDisposable, so disposing that one object
 * detaches all of them together.
 */
namespace Belmeren.Mivetia.Sales {
    using System;
    using System.Windows;
    using Belmeren.Mivetia.Windows;

    public partial class BalanceSummaryWindow : BaseWindow {
        private readonly BalanceSummaryViewModel _viewModel;

        public BalanceSummaryWindow() {
            this.InitializeComponent();
            // InitializeComponent must already have set DataContext to a BalanceSummaryViewModel;
            // for any other value the as-cast yields null and the next line throws a
            // NullReferenceException.
            _viewModel = this.DataContext as BalanceSummaryViewModel;
            _viewModel.DataPresenter = XamDataGrid1;
            // Listeners are registered only after _viewModel and its grid are in place, because
            // every handler below calls into the view model.
            AddListeners();
            // Sets the tooltips once here; after this they are refreshed only when the view model
            // reports an EndDate change.
            SetFieldLabel();
        }

        /// <summary>
        /// Forwards to the view model; with no view model the getter returns null and the setter
        /// drops the value.
        /// </summary>
        public override Belmeren.dss.Forms2.OperatorInfo OperatorInfo {
            get {
                return _viewModel?.OperatorInfo;
            }
            set {
                if (_viewModel != null) {
                    _viewModel.OperatorInfo = value;
                }
            }
        }

        #region EventHandler

        #region OnInitializeRecord
        /// <summary>
        /// InitializeRecord is raised as the grid sets up records, so command availability is
        /// re-checked as rows arrive.
        /// </summary>
        private void OnInitializeRecord(object sender, Infragistics.Windows.DataPresenter.Events.InitializeRecordEventArgs e) {
            // グリッドの初期化が終わったら呼ばれる
            _viewModel.RaiseCanExecuteChanged();
        }
        #endregion

        #region OnLoaded
        private void OnLoaded(object sender, RoutedEventArgs e) {
            SetVerticalScrollBarVisibility();
        }
        #endregion

        #region OnRecordFilterChanged
        private void OnRecordFilterChanged(object sender, Infragistics.Windows.DataPresenter.Events.RecordFilterChangedEventArgs e) {
            // Applying the pending filter first makes the grid's filtered record set current, so
            // the CanExecute checks that follow see only the rows the new filter lets through.
            e.RecordFilter.ApplyPendingFilter();
            _viewModel.RaiseCanExecuteChanged();
        }
        #endregion

        #endregion

        #region AddListeners

        /// <summary>イベントリスナーを登録します。</summary>
        protected override void AddListeners() {
            base.AddListeners();

            // A new composite holds the listeners added below; disposing it runs each listener's
            // remove action and detaches the handler.
            _compositeDisposable = new Livet.LivetCompositeDisposable();
            _compositeDisposable.Add(new Livet.EventListeners.WeakEvents.LivetWeakEventListener<RoutedEventHandler, RoutedEventArgs>(h => new RoutedEventHandler(h.Invoke),
                h => this.Loaded += new RoutedEventHandler(this.OnLoaded),
                h => this.Loaded -= new RoutedEventHandler(this.OnLoaded),
                new EventHandler<RoutedEventArgs>(this.OnLoaded)));

            _compositeDisposable.Add(new Livet.EventListeners.WeakEvents.LivetWeakEventListener<EventHandler<Infragistics.Windows.DataPresenter.Events.InitializeRecordEventArgs>, Infragistics.Windows.DataPresenter.Events.InitializeRecordEventArgs>(h => new EventHandler<Infragistics.Windows.DataPresenter.Events.InitializeRecordEventArgs>(h.Invoke),
                h => XamDataGrid1.InitializeRecord += new EventHandler<Infragistics.Windows.DataPresenter.Events.InitializeRecordEventArgs>(this.OnInitializeRecord),
                h => XamDataGrid1.InitializeRecord -= new EventHandler<Infragistics.Windows.DataPresenter.Events.InitializeRecordEventArgs>(this.OnInitializeRecord),
                new EventHandler<Infragistics.Windows.DataPresenter.Events.InitializeRecordEventArgs>(this.OnInitializeRecord)));

            _compositeDisposable.Add(new Livet.EventListeners.WeakEvents.LivetWeakEventListener<EventHandler<Infragistics.Windows.DataPresenter.Events.RecordFilterChangedEventArgs>, Infragistics.Windows.DataPresenter.Events.RecordFilterChangedEventArgs>(h => new EventHandler<Infragistics.Windows.DataPresenter.Events.RecordFilterChangedEventArgs>(h.Invoke),
                h => XamDataGrid1.RecordFilterChanged += new EventHandler<Infragistics.Windows.DataPresenter.Events.RecordFilterChangedEventArgs>(this.OnRecordFilterChanged),
                h => XamDataGrid1.RecordFilterChanged -= new EventHandler<Infragistics.Windows.DataPresenter.Events.RecordFilterChangedEventArgs>(this.OnRecordFilterChanged),
                new EventHandler<Infragistics.Windows.DataPresenter.Events.RecordFilterChangedEventArgs>(this.OnRecordFilterChanged)));

            // Only the EndDate property name triggers work here; every other property change from
            // the view model is ignored.
            _compositeDisposable.Add(new Livet.EventListeners.WeakEvents.PropertyChangedWeakEventListener(_viewModel,
                delegate (object obj, System.ComponentModel.PropertyChangedEventArgs e) {
                    switch (e.PropertyName) {
                        case "EndDate":
                            SetFieldLabel();
                            break;
                    }
                }));
        }

        /// <summary>
        /// Reads the first field layout, so the grid must have at least one layout, with fields of
        /// these exact names, by the time the constructor calls this.
        /// </summary>
        private void SetFieldLabel() {
            var layout = XamDataGrid1.FieldLayouts[0];
            var fields = layout.Fields;
            fields["AccountDate"].ToolTip = _viewModel.AccountDateToolTip;
            fields["AccountCode"].ToolTip = _viewModel.AccountCodeToolTip;
            fields["PresentCharge"].ToolTip = _viewModel.PresentChargeToolTip;
            fields["PresentBalance"].ToolTip = _viewModel.PresentBalanceToolTip;
            fields["Receipt"].ToolTip = _viewModel.ReceiptToolTip;
        }
        #endregion
    }
}
