/*
 * Backs the customer group edit window, which handles both registering a new group and editing an
 * existing one, depending on IsNewly. The opener sets OperatorInfo, Group and, for a new group,
 * IsNewly before showing the window. Regist is enabled only for a new group, and Update and Delete
 * only for an existing one. Regist and Update also require Group.Error to be empty. Each action
 * asks for Yes/No confirmation through the Messenger, calls the matching method on Group with the
 * operator id and reports the result. On success it closes the window and sets IsUpdated so the
 * opener knows to reload.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Utilities;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Livet.Messaging.Windows;
using Livet.Commands;

namespace Belmeren.Mivetia.Master
{
    /// <summary>
    /// 顧客グループ登録
    /// Version 1.1.0
    /// </summary>
    public class CustomerGroupEditViewModel : BaseViewModel
    {
        /// <summary>
        /// 顧客グループ
        /// </summary>
        private CustomerGroup _Group;
        /// <summary>
        /// 新規
        /// </summary>
        private bool _IsNewly;
        /// <summary>
        /// 顧客グループ更新有無
        /// </summary>
        private bool _IsUpdated;
        /// <summary>
        /// 都道府県
        /// </summary>
        private IEnumerable<Prefecture> _Prefectures;
        /// <summary>
        /// 初期化
        /// </summary>
        public CustomerGroupEditViewModel()
        {
            // 都道府県
            if (SystemInfo.HasInstance)
            {
                // Without a SystemInfo instance, Prefectures stays null.
                this.Prefectures = SystemInfo.PrefectureCollection;
            }
        }
        /// <summary>
        /// 顧客グループ
        /// </summary>
        public CustomerGroup Group
        {
            get
            {
                return this._Group;
            }
            set
            {
                // The comparison is by reference, so assigning the same object again does nothing
                // and no second listener is attached for it.
                if (this._Group == value) return;
                this._Group = value;
                this.RaisePropertyChanged("Group");
                this.RaiseCanExecuteChanged();
                if (this._Group != null)
                {
                    // The weak listener is kept in CompositeDisposable and reacts to every
                    // property change of the group, so an edit that changes Error immediately
                    // enables or disables Regist and Update.
                    this.CompositeDisposable.Add(new
                        PropertyChangedWeakEventListener(
                        this._Group, (sender, e) =>
                        {
                            this.RaiseCanExecuteChanged();
                        }
                    ));
                }
            }
        }
        /// <summary>
        /// 新規
        /// </summary>
        public bool IsNewly
        {
            get
            {
                return this._IsNewly;
            }
            set
            {
                if (this._IsNewly == value) return;
                this._IsNewly = value;
                this.RaisePropertyChanged("IsNewly");
            }
        }
        /// <summary>
        /// 顧客グループ更新有無
        /// </summary>
        public bool IsUpdated
        {
            get
            {
                return this._IsUpdated;
            }
            set
            {
                if (this._IsUpdated == value) return;
                this._IsUpdated = value;
                this.RaisePropertyChanged("IsUpdated");
            }
        }
        /// <summary>
        /// 都道府県
        /// </summary>
        public IEnumerable<Prefecture> Prefectures
        {
            get
            {
                return this._Prefectures;
            }
            set
            {
                if (this._Prefectures == value) return;
                this._Prefectures = value;
                this.RaisePropertyChanged("Prefectures");
            }
        }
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
                    // The command is created on first access and reused, so CanExecuteChanged
                    // notifications reach the same instance the view bound to.
                    this._DeleteCommand = new ViewModelCommand(this.Delete, this.CanDelete);
                }
                return this._DeleteCommand;
            }
        }

        /// <summary>
        /// IsWorking comes from the base view model; while it is true, Delete, Regist and Update
        /// are all disabled.
        /// </summary>
        public bool CanDelete()
        {
            if (this.IsWorking) return false;
            // A group that has not been registered yet has nothing to delete.
            if (this.IsNewly) return false;
            return true;
        }

        public void Delete()
        {
            // The Response checked below is read right after Raise returns; the key ConfirmBox
            // selects which view-side handler shows the dialog.
            var conf = new ConfirmationMessage(
                "削除します。よろしいですか?。",
                "顧客グループ登録",
                MessageBoxImage.None,
                MessageBoxButton.YesNo,
                "ConfirmBox"
            );
            this.Messenger.Raise(conf);
            // Response is a nullable bool; anything but true, including no answer, leaves the
            // group untouched.
            if (conf.Response.HasValue && conf.Response.Value)
            {
                #region 顧客グループを削除します。

                // On failure a message is shown and the window stays open; the success message and
                // close follow only when the row was deleted.
                if (!this.Group.Delete(OperatorInfo.OperatorId))
                {
                    // [他のユーザーにより変更済み]
                    this.Messenger.Raise(new InformationMessage(
                        "顧客グループは他のユーザーにより変更されています。確認ください。",
                        "顧客グループ登録",
                        MessageBoxImage.Exclamation,
                        "MessageBox"
                    ));
                    // Returning here leaves IsUpdated false, so the opener does not reload its
                    // list.
                    return;
                }

                #endregion 顧客グループを削除します。

                // [削除しました。]
                this.Messenger.Raise(new InformationMessage(
                    "顧客グループを削除しました。",
                    "顧客グループ登録",
                    "MessageBox"
                ));

                // [登録] ウィンドウを閉じます。
                this.Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
                // The flag is set after the close request; the opener reads it once the transition
                // to this window returns and reloads when it is true.
                this.IsUpdated = true;
            }
        }
        /// <summary>
        /// 登録
        /// </summary>
        private ViewModelCommand _RegistCommand;
        /// <summary>
        /// 登録
        /// </summary>
        public ViewModelCommand RegistCommand
        {
            get
            {
                if (this._RegistCommand == null)
                {
                    this._RegistCommand = new ViewModelCommand(this.Regist, this.CanRegist);
                }
                return this._RegistCommand;
            }
        }

        public bool CanRegist()
        {
            if (this.IsWorking) return false;
            // Registration applies only to new groups; existing ones go through Update.
            if (this.IsNewly == false) return false;
            // Any text in Error blocks registration; if Group is null, ?. yields null, which
            // counts as empty and passes this check.
            if (String.IsNullOrEmpty(this.Group?.Error) == false) return false;
            return true;
        }

        public void Regist()
        {
            var conf = new ConfirmationMessage(
                "登録します。よろしいですか?。",
                "顧客グループ登録",
                MessageBoxImage.None,
                MessageBoxButton.YesNo,
                "ConfirmBox"
            );
            this.Messenger.Raise(conf);
            if (conf.Response.HasValue && conf.Response.Value)
            {
                #region 顧客グループを登録します。

                // On false, the window stays open and IsUpdated is left as it is; ExistsCode is
                // then checked to tell a duplicate code apart.
                if (this.Group.Regist(OperatorInfo.OperatorId))
                {
                    // [登録しました。]
                    this.Messenger.Raise(new InformationMessage(
                        "顧客グループを登録しました。",
                        "顧客グループ登録",
                        "MessageBox"
                    ));

                    // [登録] ウィンドウを閉じます。
                    this.Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
                    // This follows the same success pattern as Delete: report the result, close
                    // the window, then flag the opener to reload.
                    this.IsUpdated = true;

                }
                else
                {
                    if (this.Group.ExistsCode)
                    {
                        // [コード重複]
                        this.Messenger.Raise(new InformationMessage(
                            "指定した顧客グループコードはすでに使われています。",
                            "顧客グループ登録",
                            "MessageBox"
                        ));
                    }
                }
                #endregion 顧客グループを登録します。

            }
        }
         
        /// <summary>
        /// 更新
        /// </summary>
        private ViewModelCommand _UpdateCommand;
        /// <summary>
        /// 更新
        /// </summary>
        public ViewModelCommand UpdateCommand
        {
            get
            {
                if (this._UpdateCommand == null)
                {
                    this._UpdateCommand = new ViewModelCommand(this.Update, this.CanUpdate);
                }
                return this._UpdateCommand;
            }
        }

        public bool CanUpdate()
        {
            if (this.IsWorking) return false;
            if (this.IsNewly) return false;
            // This is the same validation gate as in CanRegist: any text in Group.Error disables
            // Update.
            if (String.IsNullOrEmpty(this.Group?.Error) == false) return false;

            return true;
        }

        public void Update()
        {
            var conf = new ConfirmationMessage(
               "更新します。よろしいですか?。",
               "顧客グループ更新",
               MessageBoxImage.None,
               MessageBoxButton.YesNo,
               "ConfirmBox"
           );
            this.Messenger.Raise(conf);
            if (conf.Response.HasValue && conf.Response.Value)
            {
                #region 顧客グループを更新します。
                // On false, ExistsCode tells a duplicate code apart from any other failure, which
                // is reported as a change by another user; either way the window stays open.
                if (this.Group.Update(OperatorInfo.OperatorId))
                {
                    // [更新しました。]
                    this.Messenger.Raise(new InformationMessage(
                        "顧客グループを更新しました。",
                        "顧客グループ更新",
                        MessageBoxImage.None,
                        "MessageBox"
                    ));

                    // [登録] ウィンドウを閉じます。
                    this.Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
                    this.IsUpdated = true;
                }
                else
                {
                    if (this.Group.ExistsCode)
                    {
                        // [コード重複]
                        this.Messenger.Raise(new InformationMessage(
                            "指定した顧客グループコードはすでに使われています。",
                            "顧客グループ更新",
                            MessageBoxImage.Exclamation,
                            "MessageBox"
                        ));
                    }
                    else
                    {
                        // [他のユーザーにより変更済み]
                        this.Messenger.Raise(new InformationMessage(
                            "顧客グループは他のユーザーにより変更されています。確認ください。",
                            "顧客グループ更新",
                            MessageBoxImage.Exclamation,
                            "MessageBox"
                        ));

                    }
                }
                #endregion 顧客グループを更新します。

            }
        }
        /// <summary>
        /// 初期化
        /// </summary>
        public void Initialize()
        {
        }
        /// <summary>
        /// コマンドの実行可否判断を再通知します。
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            // The base runs first, then each command is refreshed; touching the command properties
            // also creates them if they do not exist yet.
            base.RaiseCanExecuteChanged();
            this.DeleteCommand.RaiseCanExecuteChanged();
            this.RegistCommand.RaiseCanExecuteChanged();
            this.UpdateCommand.RaiseCanExecuteChanged();
        }
        /// <summary>
        /// タイトルを行います。
        /// </summary>
        protected override void SetTitle()
        {
            // Without operator info, the title is left as it was.
            if (this._OperatorInfo != null)
            {
                this.Title = "顧客グループ登録- [" + this._OperatorInfo.DivisionName + " - " + this._OperatorInfo.OperatorName + "]";
            }
        }

    }
}
