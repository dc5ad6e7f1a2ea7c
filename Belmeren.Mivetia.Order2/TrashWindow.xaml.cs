/*
 * Code-behind for a window whose XAML supplies a TrashViewModel as DataContext and a XamDataGrid
 * named XamDataGrid1. The constructor must call InitializeComponent before reading either of them.
 * It then registers weak listeners for Loaded, ContentRendered and grid filter changes in
 * _compositeDisposable. The grid reaches the view model only once content has rendered, and
 * OperatorInfo is passed straight through to the view model.
 */
using System;
using Infragistics.Windows.DataPresenter.Events;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Order2
{
  /// <summary>
  /// TrashWindow.xaml の相互作用ロジック
  /// </summary>
  public partial class TrashWindow : BaseWindow
  {
    private readonly TrashViewModel _viewModel;
    
    public TrashWindow()
    {
      InitializeComponent();

      // The cast throws InvalidCastException if the XAML sets any other DataContext type.
      _viewModel = (TrashViewModel)DataContext;
      MainGrid   = XamDataGrid1;
      AddListeners();
    }
    
    public override OperatorInfo OperatorInfo
    {
      get => _viewModel.OperatorInfo;
      set => _viewModel.OperatorInfo = value;
    }

    private void OnLoaded(object sender, System.Windows.RoutedEventArgs e)
    {
      SetVerticalScrollBarVisibility();
    }
    
    private void OnRecordFilterChanged(object sender, RecordFilterChangedEventArgs e)
    {
      // Applies the pending filter first, so the view model re-evaluates its commands against the
      // filtered records.
      e.RecordFilter.ApplyPendingFilter();
      _viewModel.RaiseCanExecuteChanged();
    }
    
    private void WindowContentRendered(object sender, EventArgs e)
    {
      _viewModel.DataPresenter                                              = XamDataGrid1;
      XamDataGrid1.ScrollInfo.ScrollOwner.VerticalScrollBarVisibility = System.Windows.Controls.ScrollBarVisibility.Visible;
    }

    protected override void AddListeners()
    {
      // Adding and removing use separate RoutedEventHandler instances over the same method.
      // Delegate equality by target and method lets the removal succeed.
      _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<System.Windows.RoutedEventArgs>, System.Windows.RoutedEventArgs>(h => h.Invoke, h => Loaded += new System.Windows.RoutedEventHandler(OnLoaded), h => Loaded -= new System.Windows.RoutedEventHandler(OnLoaded), OnLoaded));
      _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<System.Windows.RoutedEventArgs>, System.Windows.RoutedEventArgs>(h => h.Invoke, h => ContentRendered += WindowContentRendered, h => ContentRendered -= WindowContentRendered, WindowContentRendered));
      _compositeDisposable.Add(new LivetWeakEventListener<EventHandler<RecordFilterChangedEventArgs>, RecordFilterChangedEventArgs>(h => h.Invoke, h => XamDataGrid1.RecordFilterChanged += OnRecordFilterChanged, h => XamDataGrid1.RecordFilterChanged -= OnRecordFilterChanged, OnRecordFilterChanged));
    }
  }
}
