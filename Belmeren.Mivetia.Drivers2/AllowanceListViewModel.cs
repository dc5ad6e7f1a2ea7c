/*
 * Shows a WPF list of driver allowances that the user can add, rename, check, uncheck and delete
 * in memory, then writes all changes to the database in one step. A snapshot of the rows taken at
 * load time serves as the baseline: Update compares it with the edited list by Id to choose
 * between deleting, registering and updating each record, then reloads both. Weak property-changed
 * listeners on each row validate name edits and refresh command states. The lazily created
 * commands share IsWorking, the error entry under the "Allowances" key and DataPresenter, so
 * RaiseCanExecuteChanged must run after any change that affects them.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using System.Windows.Threading;
using Livet;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Drivers2
{
    public sealed class AllowanceListViewModel : BaseViewModel
    {
        /// <summary>
        /// 初期化時の各項目のコピー元
        /// </summary>
        private ObservableCollection<Allowance> _originAllowances;

        #region Allowances変更通知プロパティ
        private ObservableCollection<Allowance> _Allowances;

        public ObservableCollection<Allowance> Allowances
        {
            get { return this._Allowances; }
            set
            {
                if (Equals(this._Allowances, value))
                    return;
                this._Allowances = value;
                this.RaisePropertyChanged("Allowances");

                // Listeners are only rebuilt for a non-empty list; an empty or null assignment
                // leaves the existing subscriptions in CompositeDisposable as they are.
                if (this._Allowances != null && this._Allowances.Any())
                {
                    // いったんクリアしてイベントハンドラを登録する
                    this.CompositeDisposable.Clear();
                    foreach (var a in this._Allowances)
                    {
                        // Weak listeners let a row outlive this view model without keeping it
                        // alive, and disposing CompositeDisposable detaches all of them at once.
                        var weakEvents = new PropertyChangedWeakEventListener(a);
                        // Checking or unchecking a row changes what CanAllCheck, CanAllUncheck and
                        // CanDelete return, so every command is re-evaluated.
                        weakEvents.Add("IsChecked", (sender, e) =>
                        {
                            this.RaiseCanExecuteChanged();
                        });
                        weakEvents.Add("Name", (sender, e) =>
                        {
                            if (string.IsNullOrEmpty(a.Name))
                            {
                                this._errors["Allowances"] = "手当名は空にできません。";
                                MessageBox.Show(this._errors["Allowances"], "ドライバー手当管理", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                            }
                            else if (this.Allowances.Where(f => f.Name == a.Name).Count() > 1)
                            {
                                this._errors["Allowances"] = "編集した手当名は他で使用中です。";
                                MessageBox.Show(this._errors["Allowances"], "ドライバー手当管理", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                            }
                            else
                            {
                                // Another row may still hold an empty or shared name, so the error
                                // is kept until every row is valid.
                                if (!this.HasInvalidNames())
                                    this._errors["Allowances"] = null;
                            }
                            this.UpdateCommand.RaiseCanExecuteChanged();
                        });
                        this.CompositeDisposable.Add(weakEvents);
                    }
                    // Because the list is non-empty here, First cannot throw, and the first row
                    // becomes the initial selection.
                    this.SelectedAllowance = this._Allowances.First();
                }
            }
        }
        #endregion

        #region NewName変更通知プロパティ
        private string _NewName;

        public string NewName
        {
            get { return this._NewName; }
            set
            {
                if (Equals(this._NewName, value))
                    return;
                this._NewName = value;
                this.RaisePropertyChanged("NewName");

                // Only AddCommand depends on NewName, so only it is refreshed, which enables Add
                // as soon as the text is non-empty.
                this.AddCommand.RaiseCanExecuteChanged();
            }
        }
        #endregion

        #region SelectedAllowance変更通知プロパティ
        private Allowance _SelectedAllowance;

        public Allowance SelectedAllowance
        {
            get { return this._SelectedAllowance; }
            set
            {
                if (Equals(this._SelectedAllowance, value))
                    return;
                this._SelectedAllowance = value;
                this.RaisePropertyChanged("SelectedAllowance");
            }
        }
        #endregion

        public AllowanceListViewModel()
        {
            // Without a SystemInfo instance the list and its baseline start empty, so CanUpdate
            // returns false until a row is added.
            if (!SystemInfo.HasInstance)
            {
                this.Allowances = new ObservableCollection<Allowance>();
                this._originAllowances = new ObservableCollection<Allowance>();
            }
            else
            {
                this.Allowances = Belmeren.dss.Business.Allowances.Create();
                this.SelectedAllowance = this.Allowances.FirstOrDefault();
                // The baseline is a deep copy, so edits to the displayed rows never change it, and
                // Update can still find the original Ids.
                this._originAllowances = this.Allowances.DeepCopy();
            }
        }

        #region AddCommand
        private ViewModelCommand _AddCommand;

        public ViewModelCommand AddCommand
        {
            get
            {
                if (_AddCommand == null)
                    _AddCommand = new ViewModelCommand(Add, CanAdd);
                return _AddCommand;
            }
        }

        private bool CanAdd()
        {
            return !string.IsNullOrEmpty(NewName);
        }

        /// <summary>
        /// 内容を追加します。
        /// </summary>
        private void Add()
        {
            // Duplicate names are rejected here rather than in CanAdd, so the button stays enabled
            // and the user gets a message explaining why nothing was added.
            if (this.ExistsNewName())
            {
                MessageBox.Show("その手当名はすでに使用されているため追加できません。\n名前を変更してください。", "ドライバー手当管理", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                return;
            }
            // SHMessageBoxCheck shows a notice with a "don't show again" option that is remembered
            // under the key given as the last argument, so the user may see this warning only
            // once.
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "レコードを追加します。\nこの機能でレコードを追加しても、「更新」を実行しない限りマスタには反映されません。", "ドライバー手当管理", 0, 0, "Belmeren.dss.Business.AllowanceListViewModel.Add");
            var allownce = new Allowance
            {
                Name = NewName,
                Priority = this.Allowances.Select(t => t.Priority).DefaultIfEmpty(0).Max() + 1,
            };
            this.Allowances.Add(allownce);
            // A copy goes into the baseline as well, which also makes CanUpdate true for a list
            // that started out empty.
            this._originAllowances.Add(allownce.DeepCopy());
            // Clearing NewName goes through the setter, which disables AddCommand until a new name
            // is typed.
            NewName = null;
            // The Allowances setter only subscribes rows that are present when the list is
            // assigned, so a row added here needs the same IsChecked and Name listeners wired up
            // by hand.
            PropertyChangedWeakEventListener weakEvents = new PropertyChangedWeakEventListener(allownce);
            weakEvents.Add("IsChecked", (sender, e) =>
            {
                this.RaiseCanExecuteChanged();
            });
            weakEvents.Add("Name", (sender, e) =>
            {
                if (string.IsNullOrEmpty(allownce.Name))
                {
                    this._errors["Allowances"] = "手当名は空にできません。";
                    MessageBox.Show(this._errors["Allowances"], "ドライバー手当管理", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                }
                else if (this.Allowances.Where(f => f.Name == allownce.Name).Count() > 1)
                {
                    this._errors["Allowances"] = "編集した手当名は他で使用中です。";
                    MessageBox.Show(this._errors["Allowances"], "ドライバー手当管理", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                }
                else
                {
                    if (!this.HasInvalidNames())
                        this._errors["Allowances"] = null;
                }
                this.UpdateCommand.RaiseCanExecuteChanged();
            });
            this.CompositeDisposable.Add(weakEvents);
            // Refreshes every command, because the row count that CanAllCheck and CanAllUncheck
            // compare against has changed.
            RaiseCanExecuteChanged();
        }
        #endregion

        #region AllCheckCommand
        private ViewModelCommand _AllCheckCommand;

        public ViewModelCommand AllCheckCommand
        {
            get
            {
                if (_AllCheckCommand == null)
                    _AllCheckCommand = new ViewModelCommand(AllCheck, CanAllCheck);
                return _AllCheckCommand;
            }
        }

        private bool CanAllCheck()
        {
            if (IsWorking)
                return false;
            if (this.Allowances == null)
                return false;
            // Enabled while at least one row is unchecked: with three rows and two checked, 2 != 3
            // gives true, while an empty list gives 0 != 0, which is false.
            return this.Allowances.AsParallel().Count(c => c.IsChecked) != this.Allowances.Count;
        }

        /// <summary>
        /// 全チェックします。
        /// </summary>
        private void AllCheck()
        {
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                IsWorking = true;
                // Only the rows that DataPresenter currently lets through its filter are changed,
                // so rows hidden by a filter keep their check state.
                foreach (var a in this.DataPresenter.GetFilteredInItems<Allowance>())
                {
                    a.IsChecked = true;
                }
                // A synchronous Invoke at Background priority returns only after the dispatcher
                // has handled higher-priority work such as rendering, so the checked boxes are
                // drawn before the finally block restores the cursor.
                DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                    // UI反映のために開けておく
                }, DispatcherPriority.Background);
            }
            finally
            {
                IsWorking = false;
                Mouse.OverrideCursor = null;
                RaiseCanExecuteChanged();
            }
        }
        #endregion

        #region AllUncheckCommand
        private ViewModelCommand _AllUncheckCommand;

        public ViewModelCommand AllUncheckCommand
        {
            get
            {
                if (_AllUncheckCommand == null)
                    _AllUncheckCommand = new ViewModelCommand(AllUncheck, CanAllUncheck);
                return _AllUncheckCommand;
            }
        }

        private bool CanAllUncheck()
        {
            if (IsWorking)
                return false;
            if (this.Allowances == null)
                return false;
            // Mirrors CanAllCheck: enabled while at least one row is checked, and disabled for an
            // empty list.
            return this.Allowances.AsParallel().Count(c => !c.IsChecked) != this.Allowances.Count;
        }

        /// <summary>
        /// 全チェックを解除します。
        /// </summary>
        private void AllUncheck()
        {
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                IsWorking = true;
                foreach (var a in this.DataPresenter.GetFilteredInItems<Allowance>())
                {
                    a.IsChecked = false;
                }
                DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                    // UI反映のために開けておく
                }, DispatcherPriority.Background);
            }
            finally
            {
                IsWorking = false;
                Mouse.OverrideCursor = null;
                RaiseCanExecuteChanged();
            }
        }
        #endregion

        #region DeleteCommand
        private ViewModelCommand _DeleteCommand;

        public ViewModelCommand DeleteCommand
        {
            get
            {
                if (_DeleteCommand == null)
                    _DeleteCommand = new ViewModelCommand(Delete, CanDelete);
                return _DeleteCommand;
            }
        }

        /// <summary>
        /// Unlike CanDelete's sibling checks, this does not look at IsWorking, and it counts
        /// checked rows in the whole list, including rows hidden by the filter.
        /// </summary>
        private bool CanDelete()
        {
            if (this.Allowances == null)
                return false;
            return this.Allowances.Any(a => a.IsChecked);
        }

        /// <summary>
        /// 削除します。
        /// </summary>
        private void Delete()
        {
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "チェックされているレコードを削除します。\nこの機能でレコードを削除しても、「更新」を実行しない限りマスタには反映されません。", "ドライバー手当管理", 0, 0, "Belmeren.dss.Business.AllowanceListViewModel.Delete");
            // Only checked rows that pass the current filter are removed, and the baseline keeps
            // them, so Update later sees their Ids as missing and deletes them from the database.
            var items = this.DataPresenter.GetFilteredInItems<Allowance>().Where(a => a.IsChecked);
            if (items.Any())
            {
                // The query is lazy and Count and ElementAt run it again on each call; working
                // from the last index down means any shortening caused by a removal only affects
                // positions that have already been handled.
                for (int i = items.Count() - 1; i >= 0; i--)
                {
                    this.Allowances.Remove(items.ElementAt(i));
                }
                RaiseCanExecuteChanged();
            }
        }
        #endregion

        #region UpdateCommand
        private ViewModelCommand _UpdateCommand;

        public ViewModelCommand UpdateCommand
        {
            get
            {
                if (_UpdateCommand == null)
                    _UpdateCommand = new ViewModelCommand(Update, CanUpdate);
                return _UpdateCommand;
            }
        }

        private bool CanUpdate()
        {
            // A name error stored by the row listeners blocks saving until every name is non-empty
            // and unique again.
            if (!string.IsNullOrEmpty(this.Error))
                return false;
            if (IsWorking)
                return false;
            if (this.DataPresenter == null)
                return false;
            if (this._originAllowances == null)
                return false;
            // With an empty baseline, saving stays disabled until Add appends a copy of a new row to
            // it.
            if (!this._originAllowances.Any())
                return false;
            return true;
        }

        /// <summary>
        /// データベースに更新します。
        /// </summary>
        private void Update()
        {
            var result = MessageBox.Show("ドライバー手当を更新しますが、よろしいですか?", "ドライバー手当管理", MessageBoxButton.YesNo);
            if (result == MessageBoxResult.Yes)
            {
                Mouse.OverrideCursor = Cursors.Wait;
                try
                {
                    // Any baseline row whose Id no longer appears in the edited list was deleted
                    // by the user and is removed from the database before the remaining rows are
                    // saved.
                    var deletes = this._originAllowances.Where(o => !this.Allowances.Select(s => s.Id).Contains(o.Id));
                    if (deletes.Any())
                    {
                        foreach (var d in deletes)
                        {
                            Allowance.Delete(d.Id);
                        }
                    }
                    foreach (var a in this.Allowances)
                    {
                        // An Id of 0 marks a row that has never been stored, so it is registered;
                        // every other row is written back with Update, whether it was changed or
                        // not.
                        if (a.Id == 0)
                        {
                            Allowance.Regist(a);
                        }
                        else
                        {
                            Allowance.Update(a);
                        }
                    }
                    // Reloading replaces the rows with their stored forms, including newly
                    // assigned Ids, and the setter re-subscribes the listeners; the baseline is
                    // then reset to match.
                    this.Allowances = Belmeren.dss.Business.Allowances.Create();
                    this._originAllowances = this.Allowances.DeepCopy();
                }
                finally
                {
                    // The cursor is restored even if a database call throws; in that case the
                    // exception propagates and the completion notice below is not shown.
                    System.Windows.Input.Mouse.OverrideCursor = null;
                }

                NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "ドライバー手当を更新しました。", "ドライバー手当管理", 0, 0, "Belmeren.dss.Business.AllowanceListViewModel.Update");
            }
        }
        #endregion

        private bool ExistsNewName()
        {
            // Uses exact, case-sensitive string equality, so names that differ only in case or
            // spacing count as different.
            return this.Allowances.Any(a => a.Name == NewName);
        }

        /// <summary>
        /// Checks the whole list, so one name error cannot be cleared while another row still has
        /// an empty or repeated name; null and empty names are caught by the first test before
        /// grouping.
        /// </summary>
        private bool HasInvalidNames()
        {
            return this.Allowances.Any(f => string.IsNullOrEmpty(f.Name))
                || this.Allowances.GroupBy(f => f.Name).Any(g => g.Count() > 1);
        }

        /// <summary>
        /// 各コマンドのCanExecute値を更新します。
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            // Every command's CanExecute is raised in one call, so callers do not need to know
            // which command depends on which piece of state.
            base.RaiseCanExecuteChanged();
            this.AddCommand.RaiseCanExecuteChanged();
            this.AllCheckCommand.RaiseCanExecuteChanged();
            this.AllUncheckCommand.RaiseCanExecuteChanged();
            this.DeleteCommand.RaiseCanExecuteChanged();
            this.UpdateCommand.RaiseCanExecuteChanged();
        }

        protected override void SetTitle()
        {
            // When no operator information is set, Title keeps its previous value.
            if (this._OperatorInfo != null)
            {
                Title = "ドライバー手当管理 - [" + this._OperatorInfo.DivisionName + " - " + this._OperatorInfo.OperatorName + "]";
            }
        }
    }
}
