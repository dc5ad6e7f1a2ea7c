/*
 * Backs a screen for editing one driver's daily report, with paging through a list of reports,
 * checking inspection items, saving and printing. The constructor and Initialize prepare an empty
 * report and two groups of inspection items, which the view shows in separate lists. Assigning
 * DriverReport reloads the customer list and the page caption, and the Next and Preview commands
 * load the neighbouring driver's report for TargetDate through that property. SetInspections then
 * copies the loaded report's check states onto the shared items. Update writes those items back to
 * the report and saves it, and Print shows a print preview of it.
 */
using Livet.Commands;
using Livet.Messaging;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using Belmeren.Mivetia.Common.DataModel;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation.Windows;

namespace Belmeren.Mivetia.Drivers2
{
  /// <summary>
  /// 運転日報編集画面のビューモデル
  /// </summary>
  public class DriverReportEditViewModel : BaseViewModel
  {
    //==========================================================================
    // コンストラクタ

    public DriverReportEditViewModel()
    {
      // Assigning through the property, not the field, already runs SetCustomers and
      // SetPageNumber; with Reports still null the caption becomes "01 / 01".
      this.DriverReport = new DriverReport();
      // Empty groups keep CanAllCheck false and let SetInspections enumerate safely until
      // Initialize fills them.
      DailyInspections1 = new List<DailyInspection>();
      DailyInspections2 = new List<DailyInspection>();
    }

    //==========================================================================

    #region Property Variables

    /// <summary>
    /// DriverReport プロパティの変数
    /// </summary>
    private DriverReport _DriverReport;

    /// <summary>
    /// IsEdited プロパティの変数
    /// </summary>
    private bool _IsEdited;

    /// <summary>
    /// PageCaption プロパティの変数
    /// </summary>
    private string _PageCaption;

    /// <summary>
    /// Reports プロパティの変数
    /// </summary>
    private IEnumerable<DriverReport> _Reports;

    /// <summary>
    /// ReportCustomers プロパティの変数
    /// </summary>
    private IEnumerable<ReportCustomer> _ReportCustomers;

    /// <summary>
    /// TargetDate プロパティの変数
    /// </summary>
    private DateTime _TargetDate;

    /// <summary>
    /// DailyInspections1 プロパティの変数
    /// </summary>
    private IEnumerable<DailyInspection> _DailyInspections1;

    /// <summary>
    /// DailyInspections2 プロパティの変数
    /// </summary>
    private IEnumerable<DailyInspection> _DailyInspections2;

    #endregion

    #region Properties

    /// <summary>
    /// 表示する運転日報を取得または設定します
    /// </summary>
    public DriverReport DriverReport
    {
      get { return _DriverReport; }
      set
      {
        if (_DriverReport == value)
          return;

        _DriverReport = value;
        RaisePropertyChanged("DriverReport");

        // SetCustomers reads DriverId and ReportDate from the new value, so each report shown gets
        // its own customer list.
        SetCustomers();
        SetPageNumber();
      }
    }

    /// <summary>
    /// 更新を行ったかどうかを示す値を取得します
    /// </summary>
    public bool IsEdited
    {
      get { return _IsEdited; }
      // Only Update sets this to true; it never raises a change notification, so callers read it
      // after the screen closes rather than binding to it.
      private set
      {
        if (_IsEdited == value)
          return;

        _IsEdited = value;
      }
    }

    /// <summary>
    /// ビュー上部のキャプションを取得または設定します
    /// </summary>
    public string PageCaption
    {
      get { return _PageCaption; }
      set
      {
        if (object.Equals(_PageCaption, value))
          return;

        _PageCaption = value;
        RaisePropertyChanged("PageCaption");
      }
    }

    /// <summary>
    /// 運転日報の一覧を取得または設定します
    /// </summary>
    public IEnumerable<DriverReport> Reports
    {
      get { return _Reports; }
      set
      {
        if (_Reports == value)
          return;

        _Reports = value;
        // The current report's position is recomputed against the new list so the caption matches
        // it.
        SetPageNumber();
      }
    }

    public IEnumerable<ReportCustomer> ReportCustomers
    {
      get { return _ReportCustomers; }
      set
      {
        if (_ReportCustomers == value)
          return;

        _ReportCustomers = value;
        RaisePropertyChanged("ReportCustomers");
      }
    }

    /// <summary>
    /// 表示対象日を取得または設定します
    /// </summary>
    public DateTime TargetDate
    {
      get { return _TargetDate; }
      set
      {
        if (_TargetDate == value)
          return;

        _TargetDate = value;
        RaisePropertyChanged("TargetDate");

        // Every command's enabled state is refreshed, since the target date decides which reports
        // Next and Preview load.
        RaiseCanExecuteChanged();
      }
    }

    /// <summary>
    /// 日常点検項目の集合1を取得または設定します
    /// </summary>
    public IEnumerable<DailyInspection> DailyInspections1
    {
      get { return _DailyInspections1; }
      set
      {
        if (_DailyInspections1 == value)
          return;

        _DailyInspections1 = value;
        RaisePropertyChanged("DailyInspections1");
      }
    }

    /// <summary>
    /// 日常点検項目の集合2を取得または設定します
    /// </summary>
    public IEnumerable<DailyInspection> DailyInspections2
    {
      get { return _DailyInspections2; }
      set
      {
        if (_DailyInspections2 == value)
          return;

        _DailyInspections2 = value;
        RaisePropertyChanged("DailyInspections2");
      }
    }

    #endregion

    //==========================================================================
    #region Private Variables

    /// <summary>
    /// AllCheckCommand プロパティの変数
    /// </summary>
    private ViewModelCommand _AllCheckCommand;

    /// <summary>
    /// NextCommand プロパティの変数
    /// </summary>
    private ViewModelCommand _NextCommand;

    /// <summary>
    /// PreviewCommand プロパティの変数
    /// </summary>
    private ViewModelCommand _PreviewCommand;

    /// <summary>
    /// PrintCommand プロパティの変数
    /// </summary>
    private ViewModelCommand _PrintCommand;

    /// <summary>
    /// UpdateCommand プロパティの変数
    /// </summary>
    private ViewModelCommand _UpdateCommand;
    #endregion

    #region Commands

    /// <summary>
    /// 点検項目の一括チェック用コマンドを取得します
    /// </summary>
    public ViewModelCommand AllCheckCommand
    {
      get
      {
        if (_AllCheckCommand == null)
          _AllCheckCommand = new ViewModelCommand(AllCheck, CanAllCheck);

        return _AllCheckCommand;
      }
    }

    /// <summary>
    /// AllCheckCommand実行可否状態。
    /// </summary>
    /// <returns>処理中でなく点検項目がある場合に実行可能</returns>
    public bool CanAllCheck()
    {
      // Both groups must be non-null and non-empty; before Initialize runs they are empty lists,
      // so the command stays disabled.
      if (IsWorking)
        return false;

      if (DailyInspections1 == null)
        return false;

      if (DailyInspections1.Any() == false)
        return false;

      if (DailyInspections2 == null)
        return false;

      if (DailyInspections2.Any() == false)
        return false;

      return true;
    }

    /// <summary>
    /// AllCheckCommand実行時処理。
    /// </summary>
    public void AllCheck()
    {
      foreach (var item in DailyInspections1)
        item.IsChecked = true;

      foreach (var item in DailyInspections2)
        item.IsChecked = true;
    }

    /// <summary>
    /// 次の運転日報を表示する操作用コマンドを取得します
    /// </summary>
    public ViewModelCommand NextCommand
    {
      get
      {
        if (_NextCommand == null)
          _NextCommand = new ViewModelCommand(NextMethod, CanNext);

        return _NextCommand;
      }
    }

    /// <summary>
    /// NextCommand実行可否状態。
    /// </summary>
    /// <returns>次の運転日報がある場合に実行可能</returns>
    private bool CanNext()
    {
      if (_Reports == null)
        return false;

      if (DriverReport == null)
        return false;

      // Example: with 3 reports and the current one at position 2, 2 < 2 is false and Next is
      // disabled; when GetIndex returns -1 for a report not in the list, Next stays enabled and
      // moves to position 0.
      return GetIndex() < _Reports.Count() - 1;
    }

    /// <summary>
    /// NextCommand実行時処理。
    /// </summary>
    private void NextMethod()
    {
      if (_Reports == null)
        return;

      if (DriverReport == null)
        return;

      // IsWorking disables the commands that test it while the next report loads; the finally
      // block clears it even if loading throws.
      IsWorking = true;
      try
      {
        int index = GetIndex();
        if (index < _Reports.Count() - 1)
        {
          var report = _Reports.ElementAt(index + 1);
          // The report is loaded for the neighbour's driver on TargetDate; setting the property
          // also reloads its customers.
          DriverReport = DriverReport.Create(report.DriverId, TargetDate.Date);
          // A ReportId of 0 marks a report not yet stored, the same test Update uses to choose
          // Regist, so the vehicle number is taken from the list entry.
          if (DriverReport.ReportId == 0)
          {
            DriverReport.VehicleNo = report.VehicleNo;
          }

          // Copies the checked states of the loaded report onto the shared inspection items, or
          // attaches those items unchecked when the report has none. Items whose Key is not in the
          // report are left unchecked.
          SetInspections();

          // SetPageNumber was already called by the DriverReport setter; calling it again after
          // SetInspections leaves the caption showing the loaded report's position.
          SetPageNumber();
        }
      }
      finally
      {
        IsWorking = false;
        // Only the paging commands are refreshed here, because their enabled state depends on the
        // new position.
        PreviewCommand.RaiseCanExecuteChanged();
        NextCommand.RaiseCanExecuteChanged();
      }
    }

    /// <summary>
    /// 前の運転日報を表示する操作用コマンドを取得します
    /// </summary>
    public ViewModelCommand PreviewCommand
    {
      get
      {
        if (_PreviewCommand == null)
          _PreviewCommand = new ViewModelCommand(Preview, CanPreview);

        return _PreviewCommand;
      }
    }

    /// <summary>
    /// PreviewCommand実行可否状態。
    /// </summary>
    /// <returns>前の運転日報がある場合に実行可能</returns>
    private bool CanPreview()
    {
      if (_Reports == null)
        return false;

      if (DriverReport == null)
        return false;

      int index = GetIndex();
      // Position 0 or a report not found in the list (-1) both disable Preview.
      return 0 < index;
    }

    /// <summary>
    /// PreviewCommand実行時処理。
    /// </summary>
    private void Preview()
    {
      if (_Reports == null)
        return;

      if (DriverReport == null)
        return;

      IsWorking = true;
      try
      {
        int index = GetIndex();
        // Mirrors NextMethod in the other direction: the previous entry's driver is loaded for
        // TargetDate and gets the entry's vehicle number when unsaved.
        if (index > 0)
        {
          var report = _Reports.ElementAt(index - 1);
          DriverReport = DriverReport.Create(report.DriverId, TargetDate.Date);
          if (DriverReport.ReportId == 0)
          {
            DriverReport.VehicleNo = report.VehicleNo;
          }

          SetInspections();

          SetPageNumber();
        }
      }
      finally
      {
        IsWorking = false;
        PreviewCommand.RaiseCanExecuteChanged();
        NextCommand.RaiseCanExecuteChanged();
      }
    }

    /// <summary>
    /// 印刷操作用コマンドを取得します
    /// </summary>
    public ViewModelCommand PrintCommand
    {
      get
      {
        if (_PrintCommand == null)
          _PrintCommand = new ViewModelCommand(Print, CanPrint);

        return _PrintCommand;
      }
    }

    /// <summary>
    /// PrintCommand実行可否状態。
    /// </summary>
    /// <returns>処理中でない場合に実行可能</returns>
    public bool CanPrint()
    {
      if (IsWorking)
        return false;

      return true;
    }

    /// <summary>
    /// PrintCommand実行時処理。
    /// </summary>
    public void Print()
    {
      // The default answer is No, so the dialog must be confirmed explicitly before anything is
      // printed.
      var confirm = new ConfirmationMessage(
          "印刷します。よろしいですか?",
          "運転日報",
          MessageBoxImage.None,
          MessageBoxButton.YesNo,
          MessageBoxResult.No,
          "ConfirmBox");

      Messenger.Raise(confirm);

      // A null response means the dialog closed without a Yes or No answer, which is treated like
      // No.
      if (confirm.Response == null)
        return;

      if (!confirm.Response.Value)
        return;

      try
      {
        // The report object is disposed as soon as the preview window returns.
        using (var report = new DriverDailyReport(this.DriverReport))
        {
          report.Customers = this.ReportCustomers;
          report.OperatorInfo = base.OperatorInfo;

          ReportWindow.PrintPreview(report, "運転日報", OperatorInfo, false);
        }
      }
      catch (Exception x)
      {
        // Any failure in building or previewing the report is shown to the user with its stack
        // trace instead of propagating.
        MessageWindow.Show("印刷処理時にエラーが発生しました。", "運転日報", x.StackTrace, MessageBoxButton.OK, MessageBoxImage.Error);
      }
    }

    /// <summary>
    /// 更新操作用コマンドを取得します
    /// </summary>
    public ViewModelCommand UpdateCommand
    {
      get
      {
        if (_UpdateCommand == null)
          _UpdateCommand = new ViewModelCommand(Update, CanUpdate);

        return _UpdateCommand;
      }
    }

    /// <summary>
    /// UpdateCommand実行可否状態。
    /// </summary>
    /// <returns>処理中でない場合に実行可能</returns>
    public bool CanUpdate()
    {
      if (IsWorking)
        return false;

      return true;
    }

    /// <summary>
    /// UpdateCommand実行時処理。
    /// </summary>
    public void Update()
    {
      var confirm = new ConfirmationMessage(
          "運転日報を更新します。よろしいですか?",
          "運転日報",
          MessageBoxImage.None,
          MessageBoxButton.YesNo,
          MessageBoxResult.No,
          "ConfirmBox");

      Messenger.Raise(confirm);

      if (confirm.Response == null)
        return;

      if (!confirm.Response.Value)
        return;

      // Both groups are joined back into one sequence on the report, so the checks currently on
      // screen are what get saved.
      DriverReport.DailyInspections = DailyInspections1.Concat(DailyInspections2);

      bool result;
      // A report with ReportId 0 has not been stored yet and is registered; any other id updates
      // the existing record.
      if (DriverReport.ReportId == 0)
        result = DriverReport.Regist();
      else
        result = DriverReport.Update();

      // On a false result no message is shown and IsEdited stays unchanged.
      if (result)
      {
        MessageBox.Show("運転日報を更新しました。", "運転日報");
        this.IsEdited = true;
      }
    }
    #endregion

    #region private Methods

    /// <summary>
    /// 現在扱う運転日報のインデックスを取得
    /// </summary>
    /// <returns>一覧内の位置。見つからない場合は -1</returns>
    int GetIndex()
    {
      // Each report is paired with its position, and a match needs both the same driver and the
      // same report date.
      var x = _Reports.Select((b, position) => (b, position))
          .FirstOrDefault(b => b.b.DriverId == DriverReport.DriverId && b.b.ReportDate == DriverReport.ReportDate);

      // When nothing matches, FirstOrDefault returns the default tuple, whose report part is null,
      // which is mapped to -1.
      if (x.b == null)
        return -1;

      return x.position;
    }

    #endregion

    public void Initialize()
    {
      // The caption is set first; if Reports was assigned earlier this shows the current report's
      // position.
      SetPageNumber();

      // Items at positions 0 to 9 form the first group and the rest the second; with 15 items that
      // gives 10 and 5.
      DailyInspections1 = DailyInspections.Create().Where((item, index) => index < 10);
      DailyInspections2 = DailyInspections.Create().Where((item, index) => index >= 10);

      // The groups are no longer empty, so the all-check command may now become enabled.
      RaiseCanExecuteChanged();

      // Runs last, after both groups exist, so the current report's check states land on the new
      // items.
      SetInspections();
    }

    /// <summary>
    /// Extends the base refresh with all five commands, so a single call updates every button.
    /// </summary>
    public override void RaiseCanExecuteChanged()
    {
      base.RaiseCanExecuteChanged();

      AllCheckCommand.RaiseCanExecuteChanged();
      NextCommand.RaiseCanExecuteChanged();
      PreviewCommand.RaiseCanExecuteChanged();
      PrintCommand.RaiseCanExecuteChanged();
      UpdateCommand.RaiseCanExecuteChanged();
    }

    private void SetCustomers()
    {
      ReportCustomers = Drivers2.ReportCustomers.Create(this.DriverReport.DriverId, this.DriverReport.ReportDate);
    }

    private void SetInspections()
    {
      if (DriverReport != null)
      {
        // When the report has no inspection records, every item is cleared and the report is given
        // the view's own items, so checks made afterwards are held on the report.
        if (DriverReport.DailyInspections == null)
        {
          foreach (var item in DailyInspections1.Concat(DailyInspections2))
            item.IsChecked = false;
          DriverReport.DailyInspections = DailyInspections1.Concat(DailyInspections2);
        }
        else
        {
          var records = DriverReport.DailyInspections;
          foreach (var item in DailyInspections1.Concat(DailyInspections2))
          {
            // Items are matched to records by Key; with duplicate keys only the first record is
            // used.
            var record = records.FirstOrDefault(d => d.Key == item.Key);
            if (record != null)
              item.IsChecked = record.IsChecked;
            else
              item.IsChecked = false;
          }
        }
      }
    }

    private void SetPageNumber()
    {
      // Without a list the caption always reads "01 / 01".
      if (_Reports == null)
      {
        PageCaption = "01 / 01";
        return;
      }

      // The zero-based position is shown one-based; a report not in the list gives -1 + 1, so the
      // caption reads "0 / 3" for a three-report list.
      int index = GetIndex() + 1;

      PageCaption = string.Format("{0} / {1}", index, _Reports.Count());
    }
    protected override void SetTitle()
    {
      // The title is changed only when operator info is present; it then combines the screen name
      // with the division and operator names.
      if (base._OperatorInfo != null)
        base.Title = "運転日報編集 - [" + base._OperatorInfo.DivisionName + " - " + base._OperatorInfo.OperatorName + "]";
    }
  }
}
