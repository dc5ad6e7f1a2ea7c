/*
 * Code-behind for a sales summary window. It gives the view model from DataContext its grid and
 * pattern combo box, then relays control events to that view model. The constructor must call
 * InitializeComponent before it reads DataContext, and it formats the summaries and hands over
 * both controls before AddListeners subscribes any handler. Record initialization, filtering,
 * collapse, expansion and combo selection changes each make the view model refresh command
 * availability. Closing the combo drop-down runs the search, and Loaded adjusts the vertical
 * scroll bar.
 */
using System;
using System.Linq;
using System.Windows;
using Infragistics.Controls.Editors;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.Events;
using Livet;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Sales
{
    public partial class SalesSummaryWindow : BaseWindow
    {
        /// <summary>
        /// Assigned once from DataContext; the constructor and every handler dereference it without
        /// a check, so the XAML must supply a SalesSummaryViewModel.
        /// </summary>
        private readonly SalesSummaryViewModel _viewModel;

        public SalesSummaryWindow()
        {
            InitializeComponent();
            // The as cast yields null when DataContext holds another type, and the assignments to
            // the view model below would then throw.
            _viewModel = DataContext as SalesSummaryViewModel;

            // First throws if the grid declares no field layout, so the XAML must define at least
            // one; only the first layout's summary definitions are given the culture.
            foreach (var def in XamDataGrid1.FieldLayouts.First().SummaryDefinitions)
            {
                // Summary values are formatted with the current culture of the application's
                // dispatcher thread, so number formatting follows that thread's regional settings.
                def.StringFormatProvider = System.Windows.Application.Current.Dispatcher.Thread.CurrentCulture;
            }

            // The view model works on these controls directly, so both are assigned before
            // AddListeners lets any handler call into it.
            _viewModel.PatternComboEditor = XamComboEditor;
            _viewModel.DataPresenter = XamDataGrid1;
            AddListeners();
        }

        /// <summary>
        /// Forwards to the view model; the setter drops the value when no view model was found.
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
            // A newly initialized record can change which commands apply, so the view model
            // re-raises CanExecuteChanged for them.
            _viewModel.RaiseCanExecuteChanged();
        }

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            // Runs on Loaded rather than in the constructor, once the window's visual tree exists.
            SetVerticalScrollBarVisibility();
        }

        private void OnRecordFilterChanged(object sender, RecordFilterChangedEventArgs e)
        {
            // Commits the criteria the user has entered at once, so the command refresh that
            // follows sees the filtered records.
            e.RecordFilter.ApplyPendingFilter();
            _viewModel.RaiseCanExecuteChanged();
        }

        private void OnRecordCollapsed(object sender, RecordCollapsedEventArgs e)
        {
            _viewModel.RaiseCanExecuteChanged();
        }

        private void OnRecordExpanded(object sender, RecordExpandedEventArgs e)
        {
            _viewModel.RaiseCanExecuteChanged();
        }

        private void OnSelectionChanged(object sender, EventArgs e)
        {
            _viewModel.RaiseCanExecuteChanged();
        }

        protected override void AddListeners()
        {
            // Each Livet weak listener takes a handler converter, add and remove lambdas and the
            // target method, and holds the handler weakly; disposing this composite detaches all
            // seven subscriptions through their remove lambdas.
            _compositeDisposable = new LivetCompositeDisposable();
            _compositeDisposable.Add(new LivetWeakEventListener<RoutedEventHandler, RoutedEventArgs>(
                h => h.Invoke,
                h => Loaded += OnLoaded,
                h => Loaded -= OnLoaded,
                OnLoaded));
            // A change of the selected pattern refreshes command availability the same way grid
            // changes do.
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<RecordFilterChangedEventArgs>, RecordFilterChangedEventArgs>(
                h => h.Invoke,
                h => XamComboEditor.SelectionChanged += OnSelectionChanged,
                h => XamComboEditor.SelectionChanged -= OnSelectionChanged,
                OnSelectionChanged));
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
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<RecordCollapsedEventArgs>, RecordCollapsedEventArgs>(
                h => h.Invoke,
                h => XamDataGrid1.RecordCollapsed += OnRecordCollapsed,
                h => XamDataGrid1.RecordCollapsed -= OnRecordCollapsed,
                OnRecordCollapsed));
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<RecordExpandedEventArgs>, RecordExpandedEventArgs>(
                h => h.Invoke,
                h => XamDataGrid1.RecordExpanded += OnRecordExpanded,
                h => XamDataGrid1.RecordExpanded -= OnRecordExpanded,
                OnRecordExpanded));
            _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<EventArgs>, EventArgs>(
                h => h.Invoke,
                h => XamComboEditor.DropDownClosed += XamComboEditor_DropDownClosed,
                h => XamComboEditor.DropDownClosed -= XamComboEditor_DropDownClosed,
                XamComboEditor_DropDownClosed));
        }

        /// <summary>
        /// Runs the view model's search as soon as the pattern drop-down closes, so no separate
        /// search action is needed after picking a pattern.
        /// </summary>
        private void XamComboEditor_DropDownClosed(object sender, EventArgs e)
        {
            _viewModel.SearchCommand.Execute();
        }
    }
}
