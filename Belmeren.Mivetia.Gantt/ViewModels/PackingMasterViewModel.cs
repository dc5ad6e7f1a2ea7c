/*
 * Maintains an editable list of packing names that is loaded when OperatorInfo is assigned. On
 * each load, a deep copy of the list is kept in _originPackings as the baseline. Rows can be
 * added, renamed, checked and removed locally. A weak listener on each row validates names into
 * the shared "Packings" error slot and refreshes the commands. Update compares the current Ids
 * with the baseline to find deletions, registers rows whose Id is 0, updates the rest, and then
 * reloads, which resets the baseline and the listeners. Without a SystemInfo instance, the
 * constructor seeds one in-memory row instead.
 */
using System;
using System.Collections.ObjectModel;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using Livet;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Gantt.ViewModels {
  public sealed class PackingMasterViewModel : BaseViewModel {
    #region "Propertyの定義"
    private string _NewName;

    /// <summary>
    /// Set whenever Packings is replaced; CanUpdate compares its count with the current rows, and
    /// Update diffs Ids against it to find deleted rows.
    /// </summary>
    private ObservableCollection<Packing> _originPackings;

    private ObservableCollection<Packing> _Packings;

    private string _SelectPacking;
    #endregion

    // コンストラクタ
    public PackingMasterViewModel() {
      // No data source is used in this case; the list holds a single row named in code with Id 1.
      if (!SystemInfo.HasInstance) {
        //開発用
        Packings = new ObservableCollection<Packing>();
        var packing = new Packing("パレット") { Id = 1 };
        Packings.Add(packing);
      }
    }

    public string NewName {
      get => _NewName;
      set {
        if (_NewName == value) { return; }
        _NewName = value;
        RaisePropertyChanged();
        // Changing the text immediately re-evaluates CanAdd, so the Add button tracks whether
        // NewName is empty.
        AddCommand.RaiseCanExecuteChanged();
      }
    }

    [SuppressMessage("Microsoft.Design", "CA1062:引数を検証してください", Justification = "<保留中>")]
    public override OperatorInfo OperatorInfo {
      get => _OperatorInfo;
      // Assigning a different operator reloads the packings and then rebuilds the title; assigning
      // the same reference does nothing.
      set {
        if (_OperatorInfo == value) { return; }
        _OperatorInfo = value;
        RaisePropertyChanged();
        SetPackings();
        SetTitle();
      }
    }

    public ObservableCollection<Packing> Packings {
      get => _Packings;
      set {
        if (_Packings == value) { return; }
        _Packings = value;
        // The baseline is copied before any edits can happen, so later changes to rows do not
        // alter it.
        _originPackings = CommonModule.DeepCopy(_Packings);
        RaisePropertyChanged();
        if (_Packings == null) { return; }
        // Listeners from the previous list are removed before the new rows are hooked, so rows
        // that were replaced stop triggering validation.
        CompositeDisposable.Clear();
        foreach (var packing in _Packings) {
          var listener = new PropertyChangedWeakEventListener(packing);
          // A check change refreshes every command, because Delete, AllCheck and AllUncheck all
          // depend on which rows are checked.
          listener.Add("IsChecked", (sender, e) => {
            RaiseCanExecuteChanged();
          });
          listener.Add("Name", (sender, e) => {
            // Rows that are renamed are validated on each Name change; for example, renaming B to
            // A in [A, B] makes two rows match and shows the duplicate message.
            if (string.IsNullOrEmpty(packing.Name)) {
              _errors["Packings"] = "荷姿名は空にできません。";
              // The message box is skipped when no WPF Application object exists, though the error
              // is still recorded.
              if (Application.Current != null) MessageBox.Show(_errors["Packings"], "荷姿(商品)マスタ", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            } else if (Packings.Where(p => p.Name == packing.Name).Count() > 1) {
              _errors["Packings"] = "編集した荷姿名は他で使用中です。";
              if (Application.Current != null) MessageBox.Show(_errors["Packings"], "荷姿(商品)マスタ", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            } else if (!Packings.Any(p => string.IsNullOrEmpty(p.Name)) && !Packings.GroupBy(p => p.Name).Any(g => g.Count() > 1)) {
              // The single "Packings" error slot is cleared only when no empty or duplicate name
              // remains in any row.
              _errors["Packings"] = null;
            }
            UpdateCommand.RaiseCanExecuteChanged();
          });
          CompositeDisposable.Add(listener);
        }
      }
    }

    public string SelectPacking {
      get => _SelectPacking;
      set {
        if (_SelectPacking == value) { return; }
        _SelectPacking = value;
        RaisePropertyChanged();
      }
    }

    #region AddCommand

    private ViewModelCommand _AddCommand;

    public ViewModelCommand AddCommand {
      get {
        if (_AddCommand == null)
          _AddCommand = new ViewModelCommand(Add, CanAdd);
        return _AddCommand;
      }
    }

    public bool CanAdd() {
      // Only emptiness is checked here; duplicate names are rejected inside Add.
      return !string.IsNullOrEmpty(NewName);
    }

    public void Add() {
      if (ExistsNewName()) {
        MessageBox.Show("その荷姿名はすでに使用されているため追加できません。\n名前を変更してください。", "荷姿(商品)マスタ", MessageBoxButton.OK, MessageBoxImage.Exclamation);
        return;
      }
      // IsEdited is set so CanUpdate enables saving, and clearing NewName afterwards disables Add
      // again.
      var newPacking = new Packing(NewName) { IsEdited = true };
      Packings.Add(newPacking);
      NewName = null;
      // Rows added here are not hooked by the Packings setter, which only covers rows present when
      // the list was assigned, so the same IsChecked and Name handling is attached here.
      var listener = new PropertyChangedWeakEventListener(newPacking);
      listener.Add("IsChecked", (sender, e) => {
        RaiseCanExecuteChanged();
      });
      listener.Add("Name", (sender, e) => {
        if (string.IsNullOrEmpty(newPacking.Name)) {
          _errors["Packings"] = "荷姿名は空にできません。";
          MessageBox.Show(_errors["Packings"], "荷姿(商品)マスタ", MessageBoxButton.OK, MessageBoxImage.Exclamation);
        } else {
          if (Packings.Where(p => p.Name == newPacking.Name).Count() > 1) {
            _errors["Packings"] = "編集した荷姿名は他で使用中です。";
            MessageBox.Show(_errors["Packings"], "荷姿(商品)マスタ", MessageBoxButton.OK, MessageBoxImage.Exclamation);
          } else if (!Packings.Any(p => string.IsNullOrEmpty(p.Name)) && !Packings.GroupBy(p => p.Name).Any(g => g.Count() > 1)) {
            _errors["Packings"] = null;
          }
        }
        UpdateCommand.RaiseCanExecuteChanged();
      });
      CompositeDisposable.Add(listener);
      RaiseCanExecuteChanged();
    }
    #endregion

    #region AllCheckCommand

    private ViewModelCommand _AllCheckCommand;

    public ViewModelCommand AllCheckCommand {
      get {
        if (_AllCheckCommand == null) { _AllCheckCommand = new ViewModelCommand(AllCheck, CanAllCheck); }
        return _AllCheckCommand;
      }
    }

    public bool CanAllCheck() {
      if (IsWorking) { return false; }
      if (Packings == null) { return false; }
      // Enabled while at least one row is unchecked; for example, with 3 of 3 rows checked it is
      // disabled, and the count covers all rows even though AllCheck changes only filtered-in
      // rows.
      return Packings.Count(c => c.IsChecked) != Packings.Count;
    }

    public void AllCheck() {
      try {
        Mouse.OverrideCursor = Cursors.Wait;
        IsWorking = true;
        foreach (var packing in DataPresenterHelper.GetFilteredInItems<Packing>(DataPresenter)) {
          packing.IsChecked = true;
        }
        // The empty Invoke at Background priority waits until pending higher-priority work, such
        // as redrawing the checkboxes, has been processed before the cursor is reset.
        DispatcherHelper.UIDispatcher?.Invoke(() => { }, System.Windows.Threading.DispatcherPriority.Background);
      } finally {
        IsWorking = false;
        Mouse.OverrideCursor = null;
        RaiseCanExecuteChanged();
      }
    }
    #endregion

    #region AllUncheckCommand

    private ViewModelCommand _AllUncheckCommand;

    public ViewModelCommand AllUncheckCommand {
      get {
        if (_AllUncheckCommand == null) { _AllUncheckCommand = new ViewModelCommand(AllUncheck, CanAllUncheck); }
        return _AllUncheckCommand;
      }
    }

    public bool CanAllUncheck() {
      if (IsWorking) { return false; }
      if (Packings == null) { return false; }
      // Enabled while at least one row is checked.
      return Packings.Count(c => !c.IsChecked) != Packings.Count;
    }

    public void AllUncheck() {
      try {
        Mouse.OverrideCursor = Cursors.Wait;
        IsWorking = true;
        foreach (var packing in DataPresenterHelper.GetFilteredInItems<Packing>(DataPresenter)) {
          packing.IsChecked = false;
        }
        DispatcherHelper.UIDispatcher?.Invoke(() => { }, System.Windows.Threading.DispatcherPriority.Background);
      } finally {
        IsWorking = false;
        Mouse.OverrideCursor = null;
        RaiseCanExecuteChanged();
      }
    }
    #endregion

    #region DeleteCommand

    private ViewModelCommand _DeleteCommand;

    public ViewModelCommand DeleteCommand {
      get {
        if (_DeleteCommand == null)
          _DeleteCommand = new ViewModelCommand(Delete, CanDelete);
        return _DeleteCommand;
      }
    }

    public bool CanDelete() {
      // Unlike the other checks, this does not consider IsWorking.
      if (Packings != null) return Packings.Any(area => area.IsChecked);
      return false;
    }

    public void Delete() {
      if (MessageBox.Show("チェックされた荷姿を削除しますか?\nこの機能でレコードを削除しても、「更新」を実行しない限りマスタには反映されません。"
          , "配送エリア一覧", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No)
          != System.Windows.MessageBoxResult.Yes) {
        return;
      }
      // The query is lazy and is re-evaluated by each Count and ElementAt call; walking backwards
      // removes the last match first. For example, with A and C checked in [A, B, C], i=1 removes
      // C and i=0 removes A. Removals stay local until Update runs.
      var packings = Packings.Where(p => p.IsChecked);
      for (int i = packings.Count() - 1; i >= 0; i--) {
        Packings.Remove(packings.ElementAt(i));
      }
      DeleteCommand.RaiseCanExecuteChanged();
      UpdateCommand.RaiseCanExecuteChanged();
    }
    #endregion

    #region UpdateCommand

    private ViewModelCommand _UpdateCommand;

    public ViewModelCommand UpdateCommand {
      get {
        if (_UpdateCommand == null)
          _UpdateCommand = new ViewModelCommand(Update, CanUpdate);
        return _UpdateCommand;
      }
    }

    public bool CanUpdate() {
      // Any recorded validation error blocks saving, and the grid checks apply only when a WPF
      // Application exists.
      if (!string.IsNullOrEmpty(Error)) { return false; }
      if (IsWorking) { return false; }
      if (Application.Current != null) {
        if (DataPresenter == null) { return false; }
        if (!DataPresenter.Records.Any()) { return false; }
      }
      // Saving is needed if a row is flagged as edited or the row count differs from the baseline;
      // deleting one row and adding another keeps the count equal, but the added row's IsEdited
      // flag still enables saving.
      if (Packings.Any(p => p.IsEdited)) { return true; }
      if (_originPackings.Count() != _Packings.Count()) { return true; }
      return false;
    }

    public void Update() {
      if (MessageBox.Show("荷姿を更新しますが、よろしいですか?", "荷姿(商品)マスタ", MessageBoxButton.YesNo) != System.Windows.MessageBoxResult.Yes) { return; }
      Mouse.OverrideCursor = Cursors.Wait;
      try {
        // A baseline row whose Id is no longer present in the current list is treated as deleted.
        var removes = _originPackings.Where(o => !Packings.Select(s => s.Id).Contains(o.Id));
        if (removes.Any()) {
          foreach (var remove in removes) {
            Packing.Delete(remove.Id);
          }
        }
        // Every remaining row is written: an Id of 0 means it has not been stored yet, and any
        // other Id is updated even if the row was not edited.
        foreach (var packing in Packings) {
          if (packing.Id == 0)
            Packing.Regist(packing);
          else
            Packing.Update(packing);
        }
        // Reloading through the setter refreshes the baseline and the listeners to match the
        // stored data.
        Packings = Belmeren.Mivetia.Common.Packings.Create();
      } finally {
        // Only the cursor is restored here; if a save call throws, the exception propagates and
        // the completion message is not shown.
        Mouse.OverrideCursor = null;
      }
      // The Windows shell's SHMessageBoxCheck shows a message with a "don't show again" option,
      // and the last argument is the registry value name under which that choice is remembered.
      NativeMethods.SHMessageBoxCheck(
          WindowHelper.GetCurrentWindowHandle(), "荷姿を更新しました。", "荷姿(商品)マスタ", 0, 0,
          "Belmeren.dss.Business.PackingMasterViewModel.Update");
    }
    #endregion

    private bool ExistsNewName() {
      // Uses the string == operator, so the match is exact and case-sensitive.
      return Packings.Where(packing => packing.Name == NewName).Any();
    }

    public override void RaiseCanExecuteChanged() {
      base.RaiseCanExecuteChanged();
      AddCommand.RaiseCanExecuteChanged();
      AllCheckCommand.RaiseCanExecuteChanged();
      AllUncheckCommand.RaiseCanExecuteChanged();
      DeleteCommand.RaiseCanExecuteChanged();
      UpdateCommand.RaiseCanExecuteChanged();
    }

    public void SetPackings() {
      // Without an operator the current list is kept.
      if (_OperatorInfo != null) Packings = Belmeren.Mivetia.Common.Packings.Create();
    }

    protected override void SetTitle() {
      if (_OperatorInfo != null)
        Title = "荷姿(商品)マスタ - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
    }
  }
}
