/*
 * Backs a window for editing the standby place list, where edits stay in memory until Update
 * writes them to the master. Places holds the editable rows, and _OriginPlaces holds a deep copy
 * taken whenever the collection is assigned; Update passes both to StandbyPlaces.Update. Each row
 * gets property listeners, so checking, renaming or reprioritising it re-evaluates Delete and
 * Update and validates names. Name errors are kept in _errors under PlaceName for the entry box
 * and SelectedPlace for existing rows. Add, Delete and the check-all commands change only the
 * in-memory list, and after a successful Update the list is reloaded.
 */
using Livet;
using Livet.Commands;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Livet.Messaging.Windows;
using MySql.Data.MySqlClient;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Net;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using System.Windows.Threading;
using Belmeren.Data;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Master
{
    /// <summary>
    /// 待機場所登録ウィザードのViewModelクラス
    /// </summary>
    public sealed class StandbyPlaceViewModel : BaseViewModel
    {
        /// <summary>
        /// Snapshot of the rows as loaded, deep-copied whenever Places is replaced; CanUpdate and
        /// Update compare the current rows against it.
        /// </summary>
        private ObservableCollection<StandbyPlace> _OriginPlaces;
        private string _PlaceName;
        private ObservableCollection<StandbyPlace> _Places;
        private int _Priority;
        private StandbyPlace _SelectedPlace;
        private ViewModelCommand _AddCommand;
        private ViewModelCommand _AllCheckCommand;
        private ViewModelCommand _AllUncheckCommand;
        private ViewModelCommand _DeleteCommand;
        private ViewModelCommand _UpdateCommand;

        public StandbyPlaceViewModel()
            : base()
        {
            // Without a SystemInfo instance, starts with an empty list instead of loading through
            // StandbyPlaces.Create.
            if (SystemInfo.HasInstance)
                this.Places = StandbyPlaces.Create();
            else
                this.Places = new ObservableCollection<StandbyPlace>();
        }

        /// <summary>
        /// 待機場所名
        /// </summary>
        public string PlaceName
        {
            get { return _PlaceName; }
            set
            {
                if (_PlaceName == value)
                    return;
                _PlaceName = value;
                this.RaisePropertyChanged("PlaceName");
                // Runs on every change so the error and the Add button follow typing; a null or
                // empty name clears the error, but CanAdd still rejects it.
                if (!string.IsNullOrEmpty(_PlaceName) && this.Places.Any(place => place.PlaceName == _PlaceName))
                    _errors["PlaceName"] = "その名前の待機場所は登録済みです。";
                else
                    _errors["PlaceName"] = null;
                this.AddCommand.RaiseCanExecuteChanged();
            }
        }
        public ObservableCollection<StandbyPlace> Places
        {
            get { return this._Places; }
            set
            {
                if (this._Places == value)
                    return;
                this._Places = value;
                // The snapshot is retaken on every assignment, so Add, which assigns only to
                // rebind listeners, has to restore the earlier snapshot afterwards.
                _OriginPlaces = this._Places.DeepCopy();
                this.RaisePropertyChanged("Places");
                // Clears the listeners of the previous collection before the new rows are wired.
                this.CompositeDisposable.Clear();
                if (this._Places != null)
                {
                    foreach (var place in this._Places)
                    {
                        // The listeners are weak, so the rows do not keep this view model
                        // reachable.
                        var listener = new PropertyChangedWeakEventListener(place);
                        /* 更新ボタン有効化の制御 */
                        listener.Add("IsChecked", (sender, e) =>
                        {
                            // Delete depends on which rows are checked, so each check change
                            // refreshes it.
                            this.DeleteCommand.RaiseCanExecuteChanged();
                        });
                        listener.Add("PlaceName", (sender, e) =>
                        {
                            // An empty name, or a name held by more than one row, records a
                            // SelectedPlace error and shows it at once; for example, renaming a
                            // row to another row's name gives a count of 2.
                            var newPlace = sender as StandbyPlace;
                            if (string.IsNullOrEmpty(newPlace.PlaceName))
                            {
                                _errors["SelectedPlace"] = "待機場所名は空にできません。";
                                /* エラーメッセージ表示 */
                                this.Messenger.Raise(new InformationMessage(_errors["SelectedPlace"], "待機場所登録", "MessageBox"));
                            }
                            else if (this._Places.Count(item => item.PlaceName == newPlace.PlaceName) > 1)
                            {
                                _errors["SelectedPlace"] = "同名の待機場所が存在します。";
                                /* エラーメッセージ表示 */
                                this.Messenger.Raise(new InformationMessage(_errors["SelectedPlace"], "待機場所登録", "MessageBox"));
                            }
                            else if (!this._Places.Any(item => string.IsNullOrEmpty(item.PlaceName)) && this._Places.GroupBy(item => item.PlaceName).All(g => g.Count() == 1))
                            {
                                // Once no row has an empty or duplicate name, clears every error,
                                // including the PlaceName entry used by CanAdd, not just the
                                // SelectedPlace one.
                                _errors.Clear();
                            }
                            // Re-evaluated after every rename, so a SelectedPlace error keeps
                            // Update disabled until it is cleared.
                            this.UpdateCommand.RaiseCanExecuteChanged();
                        });
                        listener.Add("Priority", (sender, e) =>
                        {
                            // A priority edit can make a row modified, so Update is re-evaluated.
                            this.UpdateCommand.RaiseCanExecuteChanged();
                        });
                        // Collected so the next Places assignment clears them.
                        this.CompositeDisposable.Add(listener);
                    }
                }
            }
        }
        /// <summary>
        /// 優先順位
        /// </summary>
        public int Priority
        {
            get { return this._Priority; }
            set
            {
                if (this._Priority == value)
                    return;
                this._Priority = value;
                this.RaisePropertyChanged("Priority");
            }
        }
        /// <summary>
        /// 現在選択されている待機場所
        /// </summary>
        public StandbyPlace SelectedPlace
        {
            get { return this._SelectedPlace; }
            set
            {
                if (this._SelectedPlace == value)
                    return;
                this._SelectedPlace = value;
                this.RaisePropertyChanged("SelectedPlace");
            }
        }
        /// <summary>
        /// 追加コマンド
        /// </summary>
        public ViewModelCommand AddCommand
        {
            get
            {
                if (this._AddCommand == null)
                    this._AddCommand = new ViewModelCommand(this.Add, this.CanAdd);
                return _AddCommand;
            }
        }

        /// <summary>
        /// 追加コマンドを実行可能か
        /// </summary>
        /// <returns></returns>
        public bool CanAdd()
        {
            // Requires a non-empty name, a loaded list, and no duplicate error from the PlaceName
            // setter.
            if (string.IsNullOrEmpty(this.PlaceName))
                return false;
            if (this._Places == null)
                return false;
            return _errors["PlaceName"] == null;
        }

        /// <summary>
        /// 追加処理
        /// </summary>
        public void Add()
        {
            // Checked again at execution time against the current rows.
            if (this.Places.Any(place => place.PlaceName == this.PlaceName))
            {
                this.Messenger.Raise(new InformationMessage("すでに同名の待機場所が存在するため登録できません。", "待機場所登録", "MessageBox"));
                return;
            }
            this.Messenger.Raise(new InformationMessage("待機場所を追加します。\nこの機能で待機場所を追加しても「更新」を実行しない限りマスタには反映されません。", "待機場所登録", "MessageBox"));
            // The row is only added in memory; the master changes only through Update.
            this.Places.Add(new StandbyPlace(this.PlaceName, this.Priority, true));
            // Rebinds the item listeners so the new row is watched too; the loaded snapshot is kept.
            var originPlaces = _OriginPlaces;
            var places = this._Places;
            // Nulling the field first gets past the setter's equality check, so listeners are
            // rebuilt for every row, including the new one.
            this._Places = null;
            this.Places = places;
            // The setter copied the list after the new row was added; restoring the earlier
            // snapshot keeps the new row as a difference from what was loaded.
            _OriginPlaces = originPlaces;
            // Clearing the entry through the setter also resets the PlaceName error to null.
            this.PlaceName = null;
            this.Priority = 0;
            this.RaiseCanExecuteChanged();
        }
        /// <summary>
        /// 全て選択コマンド
        /// </summary>
        public ViewModelCommand AllCheckCommand
        {
            get
            {
                if (this._AllCheckCommand == null)
                    this._AllCheckCommand = new ViewModelCommand(this.AllCheck, this.CanAllCheck);
                return _AllCheckCommand;
            }
        }

        /// <summary>
        /// 全て選択コマンドを実行可能か
        /// </summary>
        /// <returns></returns>
        public bool CanAllCheck()
        {
            if (this.IsWorking)
                return false;
            if (this.Places == null)
                return false;
            // Enabled unless every row is checked: 3 of 5 checked enables it, 5 of 5 disables it,
            // and an empty list gives 0 equal to 0, so it is off.
            return this.Places.Count(c => c.IsChecked) != this.Places.Count;
        }

        /// <summary>
        /// 全て選択処理
        /// </summary>
        public void AllCheck()
        {
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                this.IsWorking = true;
                // Acts on the rows DataPresenter returns rather than on Places; each change fires
                // that row's IsChecked listener.
                foreach (var item in this.DataPresenter.GetFilteredInItems<StandbyPlace>())
                {
                    item.IsChecked = true;
                }
                /* ビジー状態を反映させるためにDoEventsを呼ぶ */
                DispatcherHelper.UIDispatcher?.Invoke(() => { }, DispatcherPriority.Background);
            }
            finally
            {
                this.IsWorking = false;
                Mouse.OverrideCursor = null;
                // Refreshes the commands after IsWorking is cleared, because CanAllCheck and
                // CanAllUncheck return false while it is set.
                this.RaiseCanExecuteChanged();
            }
        }
        /// <summary>
        /// 全て選択解除コマンド
        /// </summary>
        public ViewModelCommand AllUncheckCommand
        {
            get
            {
                if (this._AllUncheckCommand == null)
                    this._AllUncheckCommand = new ViewModelCommand(this.AllUncheck, this.CanAllUncheck);
                return _AllUncheckCommand;
            }
        }

        /// <summary>
        /// 全て選択解除コマンドを実行可能か
        /// </summary>
        /// <returns></returns>
        public bool CanAllUncheck()
        {
            if (this.IsWorking)
                return false;
            if (this.Places == null)
                return false;
            // Mirror of CanAllCheck: disabled when no row is checked, which includes an empty
            // list.
            return this.Places.Count(c => !c.IsChecked) != this.Places.Count;
        }

        /// <summary>
        /// 全て選択解除処理
        /// </summary>
        public void AllUncheck()
        {
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                this.IsWorking = true;
                foreach (var item in this.DataPresenter.GetFilteredInItems<StandbyPlace>())
                {
                    item.IsChecked = false;
                }
                /* ビジー状態を反映させるためにDoEventsを呼ぶ */
                DispatcherHelper.UIDispatcher?.Invoke(() => { }, DispatcherPriority.Background);
            }
            finally
            {
                this.IsWorking = false;
                Mouse.OverrideCursor = null;
                this.RaiseCanExecuteChanged();
            }
        }
        /// <summary>
        /// 削除コマンド
        /// </summary>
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
        /// 削除コマンドを実行可能か
        /// </summary>
        /// <returns></returns>
        public bool CanDelete()
        {
            if (this.DataPresenter == null)
                return false;
            // Enabled when any row from DataPresenter is checked; the IsChecked listeners keep
            // this current.
            return this.DataPresenter.GetFilteredInItems<StandbyPlace>().Where(p => p.IsChecked).Any();
        }

        /// <summary>
        /// 削除処理
        /// </summary>
        public void Delete()
        {
            // The notice is shown before the rows are checked, so it appears even when nothing is
            // removed.
            this.Messenger.Raise(new InformationMessage("待機場所を削除します。\nこの機能で待機場所を削除しても「更新」を実行しない限りマスタには反映されません。", "待機場所登録", "MessageBox"));
            var places = this.DataPresenter.GetFilteredInItems<StandbyPlace>().Where(p => p.IsChecked);
            if (!places.Any())
                return;
            var count = places.Count();
            // Checked rows are removed by index, from the last one down. They leave Places but
            // stay in _OriginPlaces, which is how CanUpdate detects removals.
            for (var i = count - 1; i >= 0; i--)
                this.Places.Remove(places.ElementAt(i));
            RaiseCanExecuteChanged();
        }
        /// <summary>
        /// 更新コマンド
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
        /// 更新コマンドを実行可能か
        /// </summary>
        /// <returns></returns>
        public bool CanUpdate()
        {
            // Modified rows are read from DataPresenter, so without it the command stays off.
            if (this.DataPresenter == null)
                return false;
            string message;
            /* エラーがあれば実行不可 */
            if (_errors.TryGetValue("SelectedPlace", out message))
                return false;
            var modifyItems = this.DataPresenter.GetFilteredInItems<StandbyPlace>().Where(p => p.IsModifiedPlaceName || p.IsModifiedPriority);
            // Snapshot rows with no match among the current rows with a nonzero Id count as
            // removals; rows with Id 0 are left out of that comparison.
            var removeItems = this._OriginPlaces.Except(this.Places.Where(p => p.Id != 0));
            return modifyItems.Any() || removeItems.Any();
        }
        /// <summary>
        /// 更新処理
        /// </summary>
        public async void Update()
        {
            var message = new ConfirmationMessage("更新します。よろしいですか?", "待機場所登録", MessageBoxImage.None, MessageBoxButton.YesNo, MessageBoxResult.No, "ConfirmBox");
            this.Messenger.Raise(message);
            if (message.Response.HasValue && message.Response.Value)
            {
                bool ret;
                this.IsWorking = true;
                Mouse.OverrideCursor = Cursors.Wait;
                try
                {
                    ret = false;
                    /* 別スレッドで実行して描画がブロックされないようにする */
                    await Task.Run(() => ret = StandbyPlaces.Update(this._OriginPlaces, this.Places, this.OperatorInfo.OperatorId));
                    if (ret)
                    {
                        // Assigning the reloaded list retakes the snapshot and rebinds the
                        // listeners through the setter.
                        this.Places = StandbyPlaces.Create();
                        this.Messenger.Raise(new InformationMessage("待機場所一覧を更新しました。", "待機場所登録", "MessageBox"));
                    }
                    else
                    {
                        this.Messenger.Raise(new InformationMessage("更新に失敗しました。", "待機場所登録", "MessageBox"));
                    }
                }
                catch (MySqlException ex)
                {
                    // The MySQL error number picks the message. A connection failure or deadlock
                    // advises retrying, field and query errors include the exception text, and any
                    // other code shows its number.
                    switch ((MySqlErrorCode)ex.Number)
                    {
                        case MySqlErrorCode.UnableToConnectToHost:
                            this.Messenger.Raise(new InformationMessage($"データベースへの接続に失敗しました。サーバーに接続できません。\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", "待機場所登録", MessageBoxImage.Exclamation, "MessageBox"));
                            break;
                        case MySqlErrorCode.BadFieldError:
                            this.Messenger.Raise(new InformationMessage($"存在しないフィールドを指定しました。開発元に連絡してください。\n\n{ex.Message}", "待機場所登録", MessageBoxImage.Exclamation, "MessageBox"));
                            break;
                        case MySqlErrorCode.ParseError:
                            this.Messenger.Raise(new InformationMessage($"不正なクエリが検出されました。開発元に連絡してください。\n\n{ex.Message}", "待機場所登録", MessageBoxImage.Exclamation, "MessageBox"));
                            break;
                        case MySqlErrorCode.SyntaxError:
                            this.Messenger.Raise(new InformationMessage($"不正なクエリが検出されました。開発元に連絡してください。\n\n{ex.Message}", "待機場所登録", MessageBoxImage.Exclamation, "MessageBox"));
                            break;
                        case MySqlErrorCode.LockDeadlock:
                            this.Messenger.Raise(new InformationMessage($"サーバーでデッドロックが発生しました。\nしばらく時間を置いてから再度実行ください。", "待機場所登録", MessageBoxImage.Exclamation, "MessageBox"));
                            break;
                        default:
                            this.Messenger.Raise(new InformationMessage($"データベースとの接続で問題が発生しました。 エラーコード : {ex.Number}\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。\n\n{ex.Message}", "待機場所登録", MessageBoxImage.Exclamation, "MessageBox"));
                            break;
                    }
                }
                catch (WebException wex)
                {
                    // A WebException without a response means no reply came back; the return still
                    // passes through finally, so IsWorking and the cursor are reset.
                    if (wex.Response == null)
                    {
                        this.Messenger.Raise(new InformationMessage("リモートへの接続に失敗しました。\nネットワークの接続を確認してください。", "待機場所登録", MessageBoxImage.Exclamation, "MessageBox"));
                        return;
                    }
                    // With a response, the cast result is read for its HTTP status code.
                    var res = wex.Response as HttpWebResponse;
                    this.Messenger.Raise(new InformationMessage($"リモートへの接続に失敗しました。\nエラーコード : {res.StatusCode}\nネットワークに障害が発生しています。", "待機場所登録", MessageBoxImage.Exclamation, "MessageBox"));
                }
                catch (Exception ex)
                {
                    // Any other exception is shown with its message.
                    this.Messenger.Raise(new InformationMessage($"問題が発生しました。\n\n{ex.Message}\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。", "待機場所登録", MessageBoxImage.Exclamation, "MessageBox"));
                }
                finally
                {
                    // Runs for every outcome, including the early return in the WebException
                    // handler.
                    this.IsWorking = false;
                    Mouse.OverrideCursor = null;
                }
            }
        }

        public void Initialize()
        {
        }

        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();
            // Refreshes all five of this view model's commands on top of the base ones.
            this.AddCommand.RaiseCanExecuteChanged();
            this.AllCheckCommand.RaiseCanExecuteChanged();
            this.AllUncheckCommand.RaiseCanExecuteChanged();
            this.DeleteCommand.RaiseCanExecuteChanged();
            this.UpdateCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// ウインドウのタイトルを設定する
        /// </summary>
        protected override void SetTitle()
        {
            // Title stays unchanged until operator info is present.
            if (this._OperatorInfo != null)
                this.Title = $"待機場所登録 - [{this._OperatorInfo.DivisionName} - {this._OperatorInfo.OperatorName}]";
        }
    }
}
