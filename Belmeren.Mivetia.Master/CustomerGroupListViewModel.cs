/*
 * Backs the customer group list window. It loads all groups through CustomerGroups.Create, lets
 * the user check rows and delete the checked ones in one batch, and opens the edit window for the
 * selected row or for a new group. The view model starts with IsWorking true, so every command
 * stays disabled until IsWorking is cleared, which Initialize does after loading. Command
 * availability is kept current by per-item listeners on IsChecked, rebuilt each time Groups is
 * replaced, and by a final RaiseCanExecuteChanged after each bulk check operation. The check and
 * delete commands act only on the items returned by DataPresenter.GetFilteredInItems, and a
 * successful edit or delete reloads the whole list.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Presentation;
using Livet;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Livet.Commands;
using System.Collections.ObjectModel;
using MySql.Data.MySqlClient;
using System.Net;

namespace Belmeren.Mivetia.Master
{
    /// <summary>
    /// 顧客グループ一覧
    /// Version 1.1.0
    /// </summary>
    public sealed class CustomerGroupListViewModel : BaseViewModel
    {
        /// <summary>
        /// 初期化
        /// </summary>
        public CustomerGroupListViewModel()
        {
            // IsWorking stays true until Initialize runs, so no command can execute before the
            // list has been loaded.
            this.IsWorking = true;
            // An empty collection is used rather than null, so Any() calls and bindings see an
            // empty list; the Groups setter attaches no listeners and the selection stays null.
            this.Groups = new ObservableCollection<CustomerGroup>();
        }

        #region 一覧

        /// <summary>
        /// 顧客グループ一覧
        /// </summary>
        private IEnumerable<CustomerGroup> _Groups;
        /// <summary>
        /// 顧客グループ一覧
        /// </summary>
        public IEnumerable<CustomerGroup> Groups
        {
            get { return this._Groups; }
            set
            {
                if (this._Groups == value) return;
                this._Groups = value;
                this.RaisePropertyChanged("Groups");
                if (this._Groups != null)
                {
                    // Clearing CompositeDisposable drops the listeners attached for the previous
                    // list before those for the new items are added.
                    this.CompositeDisposable.Clear();
                    // One weak listener is attached per item, enumerating the assigned sequence
                    // once here.
                    foreach (CustomerGroup group in this._Groups)
                    {
                        this.CompositeDisposable.Add(new
                            PropertyChangedWeakEventListener(group, (sender, e) =>
                            {
                                // Only IsChecked matters, because it is the only group property
                                // the check and delete command conditions read.
                                if (e.PropertyName == "IsChecked")
                                {
                                    this.RaiseCanExecuteChanged();
                                }
                            }
                        ));
                    }
                    // Each new list selects its first item, or null when the list is empty; when
                    // that differs from the current selection, the SelectedGroup setter also
                    // refreshes DetailCommand.
                    this.SelectedGroup = this._Groups.FirstOrDefault();
                }
            }
        }
        #endregion 一覧

        #region フォーカスされている明細

        /// <summary>
        /// フォーカスされている明細
        /// </summary>
        private CustomerGroup _SelectedGroup;
        /// <summary>
        /// フォーカスされている明細
        /// </summary>
        public CustomerGroup SelectedGroup
        {
            get
            {
                return this._SelectedGroup;
            }
            set
            {
                if (this._SelectedGroup == value) return;
                this._SelectedGroup = value;
                this.RaisePropertyChanged("SelectedGroup");
                // CanDetail is the only command condition that reads SelectedGroup, so only
                // DetailCommand is refreshed here.
                this.DetailCommand.RaiseCanExecuteChanged();
            }
        }

        #endregion フォーカスされている明細

        #region 全チェック

        /// <summary>
        /// 全チェック
        /// </summary>
        private ViewModelCommand _AllCheckCommand;
        /// <summary>
        /// 全チェック
        /// </summary>
        public ViewModelCommand AllCheckCommand
        {
            get
            {
                if (this._AllCheckCommand == null)
                {
                    this._AllCheckCommand = new ViewModelCommand(this.AllCheck, this.CanAllCheck);
                }
                return this._AllCheckCommand;
            }
        }
        public bool CanAllCheck()
        {
            if (this.IsWorking) return false;
            // Until DataPresenter is set, none of the check or delete commands can run.
            if (this.DataPresenter == null) return false;
            if (this.Groups == null) return false;

            // This returns true while at least one returned item is unchecked: with three rows of
            // which two are checked it is true, and with all three checked it is false.
            return this.DataPresenter.GetFilteredInItems<CustomerGroup>().Any((group) => { return group.IsChecked == false; });
        }

        public void AllCheck()
        {
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                // While IsWorking is true, each IsChecked change still triggers
                // RaiseCanExecuteChanged through the item listeners, but every command evaluates
                // to disabled; the finally block re-evaluates once with IsWorking false.
                this.IsWorking = true;
                foreach (CustomerGroup group in this.DataPresenter.GetFilteredInItems<CustomerGroup>())
                {
                    group.IsChecked = true;
                }
                // An empty Invoke at Background priority blocks until the dispatcher has processed
                // queued work of higher priority, such as rendering, so the new check marks are
                // drawn before the wait cursor is removed; with no UIDispatcher this step is
                // skipped.
                DispatcherHelper.UIDispatcher?.Invoke(new Action(() => { }), System.Windows.Threading.DispatcherPriority.Background);
            }
            finally
            {
                // This runs even if an item setter throws, so the cursor and IsWorking are always
                // restored.
                this.IsWorking = false;
                Mouse.OverrideCursor = null;
                this.RaiseCanExecuteChanged();
            }
        }

        #endregion 全チェック

        #region 全チェック解除

        /// <summary>
        /// 全チェック解除
        /// </summary>
        private ViewModelCommand _AllUncheckCommand;
        /// <summary>
        /// 全チェック解除
        /// </summary>
        public ViewModelCommand AllUncheckCommand
        {
            get
            {
                if (this._AllUncheckCommand == null)
                {
                    this._AllUncheckCommand = new ViewModelCommand(this.AllUncheck, this.CanAllUncheck);
                }
                return this._AllUncheckCommand;
            }
        }

        public bool CanAllUncheck()
        {
            if (this.IsWorking) return false;
            if (this.DataPresenter == null) return false;
            if (this.Groups == null) return false;
            // This mirrors CanAllCheck: it is true while any returned item is still checked.
            return this.DataPresenter.GetFilteredInItems<CustomerGroup>().Any((group) => { return group.IsChecked; });
        }

        public void AllUncheck()
        {
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                this.IsWorking = true;
                foreach (CustomerGroup group in this.DataPresenter.GetFilteredInItems<CustomerGroup>())
                {
                    group.IsChecked = false;
                }
                // This is the same dispatcher flush as in AllCheck, so the cleared boxes are drawn
                // before the cursor resets.
                DispatcherHelper.UIDispatcher?.Invoke(new Action(() => { }), System.Windows.Threading.DispatcherPriority.Background);
            }
            finally
            {
                this.IsWorking = false;
                Mouse.OverrideCursor = null;
                this.RaiseCanExecuteChanged();
            }
        }

        #endregion 全チェック解除

        #region 削除

        /// <summary>
        /// 削除
        /// </summary>
        private ViewModelCommand _DeleteCommand;
        /// <summary>
        /// 削除
        /// </summary>
        public ViewModelCommand DeleteCommand
        {
            get
            {
                if (this._DeleteCommand == null)
                {
                    this._DeleteCommand = new ViewModelCommand(this.Delete, this.CanDelete);
                }
                return this._DeleteCommand;
            }
        }

        public bool CanDelete()
        {
            if (this.IsWorking) return false;
            if (this.DataPresenter == null) return false;
            // Unlike the check commands, this does not test Groups; it needs only a checked item
            // among the returned ones.
            return this.DataPresenter.GetFilteredInItems<CustomerGroup>().Any((group) => { return group.IsChecked; });
        }

        public void Delete()
        {
            var conf = new ConfirmationMessage(
                "チェックされたグループを削除します。よろしいですか?。",
                "顧客グループ一覧",
                MessageBoxImage.None,
                MessageBoxButton.YesNo,
                "ConfirmBox"
            );
            this.Messenger.Raise(conf);
            if (conf.Response.HasValue && conf.Response.Value)
            {
                this.IsWorking = true;
                try
                {
                    #region チェックされた顧客グループを削除します。

                    // チェックされたグループ
                    IEnumerable<CustomerGroup> deleteGruops =
                        this.DataPresenter.GetFilteredInItems<CustomerGroup>().Where((group) => { return group.IsChecked; });
                    // The Where query is deferred, so Any and CustomerGroups.Delete each re-read
                    // the items and their IsChecked values; returning here still runs finally and
                    // clears IsWorking.
                    if (deleteGruops.Any() == false) return;

                    CustomerGroups.Delete(deleteGruops, OperatorInfo.OperatorId);
                    // Reloading replaces Groups, which rebuilds the listeners and selects the
                    // first row; if Delete throws, this step is skipped and the list keeps its
                    // contents from before the delete.
                    this.Groups = CustomerGroups.Create();
                    this.RaiseCanExecuteChanged();
                    // [削除しました。]
                    this.Messenger.Raise(new InformationMessage(
                        "チェックされた顧客グループを削除しました。",
                        "顧客グループ登録",
                        "MessageBox"
                    ));

                    #endregion チェックされた顧客グループを削除します。

                }
                catch (MySqlException ex)
                {
                    // ex.Number is cast to MySqlErrorCode to pick a message; codes without their
                    // own case fall to default, which shows the number and the exception message.
                    switch ((MySqlErrorCode)ex.Number)
                    {
                        case MySqlErrorCode.UnableToConnectToHost:// 1042
                            this.Messenger.Raise(new InformationMessage(
                                    "データベースへの接続に失敗しました。サーバーに接続できません。\n" +
                                    "ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。",
                                    "顧客グループ登録",
                                    MessageBoxImage.Exclamation,
                                    "MessageBox"
                                ));
                            break;
                        case MySqlErrorCode.BadFieldError:// 1054
                            this.Messenger.Raise(new InformationMessage(
                                     "存在しないフィールドを指定しました。開発元に連絡してください。\n\n" + ex.Message,
                                    "顧客グループ登録",
                                    MessageBoxImage.Exclamation,
                                    "MessageBox"
                                ));
                            break;
                        case MySqlErrorCode.ParseError:// 1064
                            this.Messenger.Raise(new InformationMessage(
                                     "不正なクエリが検出されました。開発元に連絡してください。\n\n" + ex.Message,
                                    "顧客グループ登録",
                                    MessageBoxImage.Exclamation,
                                    "MessageBox"
                                ));
                            break;
                        case MySqlErrorCode.SyntaxError:// 1149
                            this.Messenger.Raise(new InformationMessage(
                                     "不正なクエリが検出されました。開発元に連絡してください。\n\n" + ex.Message,
                                    "顧客グループ登録",
                                    MessageBoxImage.Exclamation,
                                    "MessageBox"
                                ));
                            break;
                        case MySqlErrorCode.LockDeadlock:// 1213
                            this.Messenger.Raise(new InformationMessage(
                                      "サーバーでデッドロックが発生しました。\n" +
                                      "しばらく時間を置いてから再度実行ください。",
                                    "顧客グループ登録",
                                    MessageBoxImage.Exclamation,
                                    "MessageBox"
                                ));
                            break;
                        default:
                            this.Messenger.Raise(new InformationMessage(
                                   string.Format(
                                        "データベースとの接続で問題が発生しました。 エラーコード : {0}\n" +
                                        "ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。\n\n{1}",
                                        ex.Number, ex.Message),
                                    "顧客グループ登録",
                                    MessageBoxImage.Exclamation,
                                    "MessageBox"
                                ));
                            break;
                    }
                    // Each catch returns after showing its message; finally still clears
                    // IsWorking, and the list is not reloaded.
                    return;
                }
                catch (WebException ex)
                {
                    // A null Response means no reply was received, so only connectivity is
                    // reported; otherwise the HTTP status code is shown.
                    if (ex.Response == null)
                    {
                        this.Messenger.Raise(new InformationMessage(
                                "リモートへの接続に失敗しました。\n" +
                                "ネットワークの接続を確認してください。",
                                "顧客グループ登録",
                                MessageBoxImage.Exclamation,
                                "MessageBox"
                            ));
                    }
                    else
                    {
                        HttpWebResponse response = ex.Response as HttpWebResponse;
                        this.Messenger.Raise(new InformationMessage(
                            string.Format(
                                "リモートへの接続に失敗しました。\n" +
                                "エラーコード : {0}\n" +
                                "ネットワークに障害が発生しています。",
                                response.StatusCode),
                                "顧客グループ登録",
                                MessageBoxImage.Exclamation,
                                "MessageBox"
                        ));
                    }
                    return;
                }
                catch (Exception ex)
                {
                    // Any other exception type is reported with its own message.
                    this.Messenger.Raise(new InformationMessage(
                            "問題が発生しました。\n\n" + ex.Message +
                            "\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。",
                            "顧客グループ登録",
                            MessageBoxImage.Exclamation,
                            "MessageBox"
                        ));
                    return;
                }
                finally
                {
                    // This runs on every path out of the try, including the early return and each
                    // catch.
                    this.IsWorking = false;
                }
            }
        }

        #endregion 削除

        #region 詳細

        /// <summary>
        /// 詳細
        /// </summary>
        private ViewModelCommand _DetailCommand;
        /// <summary>
        /// 詳細
        /// </summary>
        public ViewModelCommand DetailCommand
        {
            get
            {
                if (this._DetailCommand == null)
                {
                    this._DetailCommand = new ViewModelCommand(Detail, CanDetail);
                }
                return this._DetailCommand;
            }
        }
        /// <summary>
        /// 実行できるか
        /// </summary>
        /// <returns></returns>
        public bool CanDetail()
        {
            if (this.IsWorking) return false;
            if (this.DataPresenter == null) return false;
            if (this.Groups == null) return false;
            // Detail requires a non-empty list and a selected row.
            if (this.Groups.Any() == false) return false;
            if (this.SelectedGroup == null) return false;

            return true;
        }
        /// <summary>
        /// 詳細
        /// </summary>
        public void Detail()
        {
            // The edit window receives the list's own SelectedGroup object, so any change made to
            // Group through the edit view model is a change to that list item; the using disposes
            // the edit view model when this method ends.
            using (var editVM = new CustomerGroupEditViewModel() { OperatorInfo = OperatorInfo, Group = this.SelectedGroup })
            {
                // [登録] を起動します。
                this.Messenger.Raise(new TransitionMessage(editVM, "DetailCommand"));
                // 顧客グループ更新必要時
                if (editVM.IsUpdated)
                {
                    // IsUpdated is read right after Raise returns, so a reload happens only when
                    // the edit window has already reported a successful save or delete by then.
                    this.Search();
                }
            }
        }

        #endregion 詳細

        #region 新規

        /// <summary>
        /// 新規
        /// </summary>
        private ViewModelCommand _NewCommand;
        /// <summary>
        /// 新規
        /// </summary>
        public ViewModelCommand NewCommand
        {
            get
            {
                if (this._NewCommand == null)
                {
                    this._NewCommand = new ViewModelCommand(NewMethod, CanNew);
                }
                return this._NewCommand;
            }
        }
        /// <summary>
        /// 実行できるか
        /// </summary>
        /// <returns>
        /// trueで実行性、falseで実行不可。
        /// </returns>
        public bool CanNew()
        {
            // The only condition is that no work is in progress.
            return !this.IsWorking;
        }
        /// <summary>
        /// 新規
        /// </summary>
        public void NewMethod()
        {
            // A new CustomerGroup built with 0 and with IsNewly true puts the edit window in
            // registration mode, enabling Regist and disabling Update and Delete.
            using (var editVM = new CustomerGroupEditViewModel() { OperatorInfo = OperatorInfo, Group = new CustomerGroup(0), IsNewly = true })
            {
                // [登録] を起動します。
                this.Messenger.Raise(new TransitionMessage(editVM, "DetailCommand"));
                // 顧客グループ更新必要時
                if (editVM.IsUpdated)
                {
                    // The list reloads only after a successful registration; cancelling leaves it
                    // as it was.
                    this.Search();
                }
            }
        }
        #endregion 新規

        #region 顧客グループ検索

        /// <summary>
        /// 顧客グループ検索
        /// </summary>
        private ViewModelCommand _SearchCommand;
        /// <summary>
        /// 顧客グループ検索
        /// </summary>
        public ViewModelCommand SearchCommand
        {
            get
            {
                if (this._SearchCommand == null)
                {
                    this._SearchCommand = new ViewModelCommand(this.Search, this.CanSearch);
                }
                return this._SearchCommand;
            }
        }
        /// <summary>
        /// 顧客グループ検索ができるか
        /// </summary>
        /// <returns>
        /// trueで実行性、falseで実行不可。
        /// </returns>
        public bool CanSearch()
        {
            return !this.IsWorking;
        }

        /// <summary>
        /// 顧客グループ検索を行います。
        /// </summary>
        public void Search()
        {
            try
            {
                this.IsWorking = true;
                // There is no catch here: an exception from Create propagates to the caller while
                // finally still clears IsWorking; on success, the setter rebuilds the listeners
                // and the selection.
                this.Groups = CustomerGroups.Create();
            }
            finally
            {
                this.IsWorking = false;
            }
        }

        #endregion 顧客グループ検索

        #region 初期化

        /// <summary>
        /// 初期化
        /// </summary>
        public void Initialize()
        {
            // 一覧取得
            if (SystemInfo.HasInstance)
            {
                // Without a SystemInfo instance, the list stays the empty collection from the
                // constructor.
                this.Groups = CustomerGroups.Create();
            }
            // IsWorking is cleared unconditionally, which enables the commands for the first time.
            this.IsWorking = false;
        }

        #endregion 初期化

        /// <summary>
        /// コマンドの実行可否判断を再通知します。
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();
            // Each getter creates its command on first use, so this call also creates any command
            // the view has not yet bound.
            this.AllCheckCommand.RaiseCanExecuteChanged();
            this.AllUncheckCommand.RaiseCanExecuteChanged();
            this.DeleteCommand.RaiseCanExecuteChanged();
            this.DetailCommand.RaiseCanExecuteChanged();
            this.NewCommand.RaiseCanExecuteChanged();
            this.SearchCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// タイトルを行います。
        /// </summary>
        protected override void SetTitle()
        {
            // Without operator info, the title is left as it was.
            if (this._OperatorInfo != null)
            {
                this.Title = "顧客グループ一覧- [" + this._OperatorInfo.DivisionName + " - " + this._OperatorInfo.OperatorName + "]";
            }
        }
    }
}
