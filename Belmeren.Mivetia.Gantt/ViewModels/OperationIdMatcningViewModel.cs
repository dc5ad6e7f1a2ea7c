/*
 * Loads driver daily records for a date range and a selected number into a grid, lets the user
 * edit their operation IDs, and saves the edited rows. Search replaces Dailies and attaches a weak
 * listener to each record. When a record's OperationId changes, the listener sets IsModified and
 * refreshes UpdateCommand. Update sends the grid's filtered-in records to DriverDailies.Update
 * after a Yes/No prompt. Print renders the grid into a report preview. IsWorking is shared by all
 * three commands to disable them while an operation runs, and RaiseCanExecuteChanged refreshes all
 * of them together.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.Reporting;
using Livet;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Gantt.Models;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using System.Windows;
using System.Windows.Input;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Gantt.ViewModels {
  public sealed class OperationIdMatcningViewModel : BaseViewModel {
    #region "Propertyの定義"
    private DateTime _BeginDate;
    private ObservableCollection<DriverDaily> _Dailies;
    private DateTime _EndDate;
    private DriverDaily _SelctedDaily;
    private string _SelectedNumber;
    private Operation _SelectedOperation;
    private ObservableCollection<Vehicle> _Vehicles;
    #endregion

    public OperationIdMatcningViewModel() {
      // The default range runs from the first day of the current month to today, so on the 17th
      // the search covers the 1st through the 17th.
      BeginDate = new DateTime(DateTime.Today.Year, DateTime.Today.Month, 1);
      EndDate = DateTime.Today;
      Dailies = new ObservableCollection<DriverDaily>();
      // When no SystemInfo instance exists, SetVehicles returns without loading and Vehicles stays
      // null.
      SetVehicles();
    }

    public DateTime BeginDate {
      get => _BeginDate;
      set {
        // DateTime equality compares values, so assigning the same date again raises no change
        // notification.
        if (Equals(_BeginDate, value)) { return; }
        _BeginDate = value;
        RaisePropertyChanged();
      }
    }

    public ObservableCollection<DriverDaily> Dailies {
      get => _Dailies;
      set {
        if (_Dailies == value) { return; }
        _Dailies = value;
        RaisePropertyChanged();
      }
    }

    public DateTime EndDate {
      get => _EndDate;
      set {
        if (Equals(_EndDate, value)) { return; }
        _EndDate = value;
        RaisePropertyChanged();
      }
    }

    public DriverDaily SelctedDaily {
      get => _SelctedDaily;
      set {
        if (_SelctedDaily == value) { return; }
        _SelctedDaily = value;
        RaisePropertyChanged();
      }
    }

    public string SelectedNumber {
      get => _SelectedNumber;
      set {
        if (_SelectedNumber == value) { return; }
        _SelectedNumber = value;
        RaisePropertyChanged();
      }
    }

    public Operation SelectedOperation {
      get => _SelectedOperation;
      set {
        if (_SelectedOperation == value) { return; }
        _SelectedOperation = value;
        RaisePropertyChanged();
      }
    }

    public ObservableCollection<Vehicle> Vehicles {
      get => _Vehicles;
      set {
        if (_Vehicles == value) { return; }
        _Vehicles = value;
        RaisePropertyChanged();
      }
    }

    private ViewModelCommand _PrintCommand;

    public ViewModelCommand PrintCommand {
      get {
        // Printing is gated by the base class's export check, so the print button follows the same
        // availability rule as export.
        if (_PrintCommand == null) { _PrintCommand = new ViewModelCommand(Print, CanExportExcel); }
        return _PrintCommand;
      }
    }

    /// <summary>
    /// Returns true only when no operation is running, the grid is attached, it has records, and at
    /// least one DriverDaily passes the current grid filter, so a filter that hides every row
    /// disables the command.
    /// </summary>
    protected override bool CanExportExcel() {
      if (IsWorking) { return false; }
      if (DataPresenter == null) { return false; }
      var records = DataPresenter.Records;
      if (records == null || !records.Any()) { return false; }
      return DataPresenterHelper.GetFilteredInItems<DriverDaily>(DataPresenter).Any();
    }

    /// <summary>
    /// The Task.Run body immediately dispatches back to the UI thread at Send priority, so the
    /// report is built and the modal preview is shown on the UI thread; the await completes only
    /// after the preview window closes, and then the cursor and IsWorking are restored.
    /// </summary>
    public async void Print() {
      Mouse.OverrideCursor = Cursors.Wait;
      IsWorking = true;
      await Task.Run(() => {
        Application.Current.Dispatcher.Invoke(() => {
          var report = new Report();
          report.ReportSettings.HorizontalPaginationMode = HorizontalPaginationMode.Mosaic;
          report.ReportSettings.Margin = new Thickness(18, 18, 18, 24);
          report.ReportSettings.PageOrientation = PageOrientation.Portrait;
          var visual = new EmbeddedVisualReportSection(DataPresenter);
          report.Sections.Add(visual);
          var window = new PreviewWindow(Title);
          // The page footer comes from the application-level resource keyed "FooterTemplate".
          report.PageFooterTemplate = (DataTemplate)Application.Current.Resources["FooterTemplate"];
          window.Preview.GeneratePreview(report, false, true);
          window.ShowDialog();
        }, System.Windows.Threading.DispatcherPriority.Send);
      });
      IsWorking = false;
      Mouse.OverrideCursor = null;
    }

    private ViewModelCommand _SearchCommand;

    public ViewModelCommand SearchCommand {
      get {
        if (_SearchCommand == null) { _SearchCommand = new ViewModelCommand(Search, CanSearch); }
        return _SearchCommand;
      }
    }

    public bool CanSearch() {
      return !IsWorking;
    }

    /// <summary>
    /// Each search replaces Dailies with a new collection and hooks every loaded record, and the
    /// listeners are kept in CompositeDisposable so they share the view model's lifetime.
    /// </summary>
    public async void Search() {
      try {
        Mouse.OverrideCursor = Cursors.Wait;
        IsWorking = true;
        await Task.Run(() => {
          Dailies = DriverDailies.Create(BeginDate, EndDate, SelectedNumber);
          foreach (var daily in Dailies) {
            var listener = new PropertyChangedWeakEventListener(daily, (sender, e) => {
              if (e.PropertyName == "OperationId") {
                daily.IsModified = true;
                UpdateCommand.RaiseCanExecuteChanged();
              }
            });
            CompositeDisposable.Add(listener);
          }
        });
      } finally {
        // The empty synchronous Invoke at ApplicationIdle priority returns only after the
        // dispatcher has finished its higher-priority work, such as binding and rendering the new
        // rows, so the wait cursor stays visible until the grid is drawn.
        DispatcherHelper.UIDispatcher?.Invoke(() => { }, System.Windows.Threading.DispatcherPriority.ApplicationIdle);
        IsWorking = false;
        Mouse.OverrideCursor = null;
      }
    }

    // Update
    private ViewModelCommand _UpdateCommand;

    public ViewModelCommand UpdateCommand {
      get {
        if (_UpdateCommand == null)
          _UpdateCommand = new ViewModelCommand(Update, CanUpdate);
        return _UpdateCommand;
      }
    }

    public bool CanUpdate() {
      if (IsWorking) { return false; }
      if (DataPresenter == null) { return false; }
      var records = DataPresenter.Records;
      if (records == null || !records.Any()) { return false; }
      // Update is enabled only while at least one record that is visible through the grid filter
      // has IsModified set by the OperationId listener.
      return DataPresenterHelper.GetFilteredInItems<DriverDaily>(DataPresenter).Any(d => d.IsModified);
    }

    public async void Update() {
      // Only filtered-in rows are collected, and every one of them is passed to
      // DriverDailies.Update, not just the modified ones; edited rows that are hidden by a filter
      // are not sent.
      var records = DataPresenterHelper.GetFilteredInItems<DriverDaily>(DataPresenter);
      if (!records.Any(d => d.IsModified)) { return; }
      // A temporary topmost window owns the prompt so the prompt appears above other windows; No
      // is the default answer, and the owner is closed right after the answer.
      var message = new Window() { Topmost = true };
      var answer = MessageBox.Show(message
          , "更新します。よろしいですか?"
          , "運行ID組み合わせ"
          , MessageBoxButton.YesNo
          , MessageBoxImage.None
          , MessageBoxResult.No);
      message.Close();
      if (answer != MessageBoxResult.Yes) { return; }
      Exception error = null;
      try {
        Mouse.OverrideCursor = Cursors.Wait;
        IsWorking = true;
        await Task.Run(() => {
          DriverDailies.Update(records);
        });
      } catch (Exception ex) {
        // The exception is stored instead of rethrown, so the finally block can show its message
        // in an error box and nothing escapes this async void method.
        error = ex;
      } finally {
        DispatcherHelper.UIDispatcher?.Invoke(() => { }, System.Windows.Threading.DispatcherPriority.ApplicationIdle);
        IsWorking = false;
        Mouse.OverrideCursor = null;
        var complete = new Window() { Topmost = true };
        // This message runs inside finally; the completion text appears only when the save succeeded.
        if (error == null) {
          MessageBox.Show(complete, "更新しました。", "運行ID組み合わせ");
        } else {
          MessageBox.Show(complete, error.Message, "運行ID組み合わせ", MessageBoxButton.OK, MessageBoxImage.Error);
        }
        complete.Close();
      }
    }

    public void Initialize() {
    }
    /// <summary>
    /// Extends the base refresh with this screen's three commands.
    /// </summary>
    public override void RaiseCanExecuteChanged() {
      base.RaiseCanExecuteChanged();
      PrintCommand.RaiseCanExecuteChanged();
      SearchCommand.RaiseCanExecuteChanged();
      UpdateCommand.RaiseCanExecuteChanged();
    }

    /// <summary>
    /// When _OperatorInfo is null, Title is left unchanged.
    /// </summary>
    protected override void SetTitle() {
      if (_OperatorInfo != null)
        Title = "運行ID組み合わせ - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
    }

    private void SetVehicles() {
      if (!SystemInfo.HasInstance) return;
      Vehicles = Belmeren.dss.Business.Vehicles.Create();
      // An empty Vehicle is inserted at index 0, so the list starts with a blank entry ahead of
      // the loaded vehicles.
      Vehicles.Insert(0, new Vehicle());
    }
  }
}
