/*
 * Backs a branch edit window by holding one Branch, checking its code and name against the
 * Branches list as they change, and exposing clear, register, update and delete commands. IsNewly
 * picks the mode: true enables register only, and false enables update and delete. Validation
 * messages go into the base class's _errors under the key "Branch", and command availability is
 * re-queried after every edit. Register, update and delete first confirm through Messenger, then
 * call the Branch, report the outcome, close the window and set IsUpdated. Branches must be
 * assigned before the user edits the code or name, because the listeners query it.
 */
#region

using System.Collections.ObjectModel;
using System.Linq;
using Livet;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Utilities;

#endregion

namespace Belmeren.Mivetia.Master
{
    /// <summary>
    /// 営業所編集ViewModelクラス
    /// </summary>
    public class BranchEditViewModel : BaseViewModel
    {
        #region フィールド
        
        /// <summary>
        /// 営業所情報の現在値
        /// </summary>
        private Branch _Branch;

        /// <summary>
        /// 営業所情報のリスト
        /// </summary>
        private System.Collections.Generic.IEnumerable<Branch> _Branches;

        /// <summary>
        /// 営業所情報の登録ボタンを有効にする状態値
        /// </summary>
        private bool _IsNewly;

        /// <summary>
        /// 営業所情報の更新ボタンを有効にする状態値
        /// </summary>
        private bool _IsUpdated;

        /// <summary>
        /// 都道府県情報コレクション
        /// </summary>
        private Collection<Prefecture> _Prefectures;

        /// <summary>
        /// 「ClearCommand」コマンド
        /// </summary>
        private ViewModelCommand _ClearCommand;

        /// <summary>
        /// 「DeleteCommand」コマンド
        /// </summary>
        private ViewModelCommand _DeleteCommand;

        /// <summary>
        /// 「RegistCommand」コマンド
        /// </summary>
        private ViewModelCommand _RegistCommand;

        /// <summary>
        /// 「UpdateCommand」コマンド
        /// </summary>
        private ViewModelCommand _UpdateCommand;
        #endregion

        #region プロパティ

        /// <summary>
        /// 営業所情報の現在値
        /// </summary>
        public Branch Branch
        {
            get
            {
                return this._Branch;
            }
            set
            {
                // Assigning the same instance (or one equal under Branch's ==) returns early, so
                // no listener is rebuilt and no notification is raised.
                if (this._Branch == value)
                {
                    return;
                }

                this._Branch = value;

                // A null value skips listener setup but still raises PropertyChanged below, and
                // the previous listener stays in CompositeDisposable.
                if (this._Branch != null)
                {
                    // Empties CompositeDisposable so the listener on the previous Branch is
                    // dropped before one is attached to the new instance. This also removes
                    // anything else held there.
                    this.CompositeDisposable.Clear();

                    // 営業所コードを編集したときにエラー状態にするための処理
                    PropertyChangedWeakEventListener propertyChangedWeakEventListener = new PropertyChangedWeakEventListener(this._Branch);
                    // Code and Name both write the same _errors slot keyed by "Branch"; a valid
                    // name edit keeps the code error while the code is still empty or duplicated.
                    propertyChangedWeakEventListener.Add(nameof(Common.Branch.Code), (sender, e) =>
                    {
                        // An empty code always wins over the duplicate check.
                        if (string.IsNullOrEmpty(this._Branch.Code))
                        {
                            this._errors[nameof(this.Branch)] = "営業所番号は空にできません。";
                        }
                        else
                        {
                            // The duplicate check skips the edited instance by reference. Example:
                            // with Branches holding A (code "01") and B (code "02"), editing B's
                            // code to "01" finds A and sets the in-use message. A null Branches
                            // would throw here.
                            if (this.Branches.Any(b => b != this._Branch && b.Code == this._Branch.Code))
                            {
                                this._errors[nameof(this.Branch)] = "編集した営業所番号は他で使用中です。";
                            }
                            else
                            {
                                // A valid, unique code sets the slot to null without rechecking
                                // Name.
                                this._errors[nameof(this.Branch)] = null;
                            }
                        }

                        // Re-queries only register and update, because CanDelete does not look at
                        // validation state.
                        this.RegistCommand.RaiseCanExecuteChanged();
                        this.UpdateCommand.RaiseCanExecuteChanged();
                    });

                    propertyChangedWeakEventListener.Add(nameof(Common.Branch.Name), (sender, e) =>
                    {
                        if (string.IsNullOrEmpty(this._Branch.Name))
                        {
                            this._errors[nameof(this.Branch)] = "営業所名は空にできません。";
                        }
                        else
                        {
                            // Name uniqueness works the same way as the code check, excluding the
                            // edited instance by reference.
                            if (this.Branches.Any(b => b != this._Branch && b.Name == this._Branch.Name))
                            {
                                this._errors[nameof(this.Branch)] = "編集した営業所名は他で使用中です。";
                            }
                            else
                            {
                                // If the name is valid, the code rules are re-evaluated so that
                                // this write does not erase a still-pending code message.
                                this._errors[nameof(this.Branch)] = string.IsNullOrEmpty(this._Branch.Code)
                                    ? "営業所番号は空にできません。"
                                    : this.Branches.Any(b => b != this._Branch && b.Code == this._Branch.Code)
                                        ? "編集した営業所番号は他で使用中です。"
                                        : null;
                            }
                        }

                        this.RegistCommand.RaiseCanExecuteChanged();
                        this.UpdateCommand.RaiseCanExecuteChanged();
                    });

                    this.CompositeDisposable.Add(propertyChangedWeakEventListener);
                }

                this.RaisePropertyChanged(nameof(this.Branch));
            }
        }

        /// <summary>
        /// 営業所情報のリスト
        /// </summary>
        public System.Collections.Generic.IEnumerable<Branch> Branches
        {
            // Branches is only read for the duplicate checks. Its setter raises no
            // PropertyChanged.
            get => this._Branches;
            set
            {
                if (this._Branches == value)
                {
                    return;
                }

                this._Branches = value;
            }
        }

        /// <summary>
        /// 営業所情報の登録ボタンを有効にする状態値
        /// </summary>
        public bool IsNewly
        {
            get => this._IsNewly;
            set
            {
                if (this._IsNewly == value)
                {
                    return;
                }

                // Changing IsNewly does not re-query the commands by itself. Callers such as Clear
                // follow it with RaiseCanExecuteChanged.
                this._IsNewly = value;
                RaisePropertyChanged(nameof(IsNewly));
            }
        }

        /// <summary>
        /// 営業所情報の更新ボタンを有効にする状態値
        /// </summary>
        public bool IsUpdated
        {
            get => this._IsUpdated;
            set
            {
                if(this._IsUpdated == value)
                {
                    return;
                }
                this._IsUpdated = value;
                this.RaisePropertyChanged(nameof(IsUpdated));
            }
        }

        /// <summary>
        /// 都道府県情報コレクション
        /// </summary>
        public Collection<Prefecture> Prefectures
        {
            // Like Branches, this setter assigns without raising PropertyChanged.
            get => this._Prefectures;
            set
            {
                if (this._Prefectures == value)
                {
                    return;
                }

                this._Prefectures = value;
            }
        }

        /// <summary>
        /// 「ClearCommand」コマンド
        /// </summary>
        public ViewModelCommand ClearCommand =>
            this._ClearCommand ?? (this._ClearCommand = new ViewModelCommand(
                this.Clear));

        /// <summary>
        /// 「DeleteCommand」コマンド
        /// </summary>
        public ViewModelCommand DeleteCommand =>
            this._DeleteCommand ?? (this._DeleteCommand = new ViewModelCommand(
                this.Delete,
                this.CanDelete));

        /// <summary>
        /// 「RegistCommand」コマンド
        /// </summary>
        public ViewModelCommand RegistCommand =>
            this._RegistCommand ?? (this._RegistCommand = new ViewModelCommand(
                this.Regist,
                this.CanRegist));

        /// <summary>
        /// 「UpdateCommand」コマンド
        /// </summary>
        public ViewModelCommand UpdateCommand =>
            this._UpdateCommand ?? (this._UpdateCommand = new ViewModelCommand(
                this.Update,
                this.CanUpdate));
        #endregion

        #region コマンドのメソッド

        /// <summary>
        /// 「ClearCommand」が実行されるたびに呼ばれます
        /// 営業所情報を初期化する
        /// </summary>
        public void Clear()
        {
            // Uses a MessageBox directly instead of Messenger, with No as the default button.
            // Anything other than Yes leaves the state untouched.
            if (System.Windows.MessageBox.Show(
                    "営業所情報を初期化します。よろしいですか?",
                    "営業所登録",
                    System.Windows.MessageBoxButton.YesNo,
                    System.Windows.MessageBoxImage.None,
                    System.Windows.MessageBoxResult.No)
                == System.Windows.MessageBoxResult.Yes)
            {
                // Clears the fields of the current Branch in place, so the listeners stay
                // attached. A null Branch is skipped, but IsNewly is still set.
                this.Branch?.Clear();
                // Switches to new-entry mode, which enables register and disables update and
                // delete once the commands are re-queried on the next line.
                this.IsNewly = true;
                this.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// 「DeleteCommand」が実行されるたびに呼ばれます
        /// 削除可能か
        /// </summary>
        /// <returns></returns>
        public bool CanDelete()
        {
            // Deletion is blocked while work is in progress and in new-entry mode, because there
            // is no stored branch to remove yet.
            if (this.IsWorking)
            {
                return false;
            }

            if (this.IsNewly) //新規登録時
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// 「DeleteCommand」が実行されるたびに呼ばれます
        /// 営業所情報を削除する
        /// </summary>
        public void Delete()
        {
            // The "ConfirmBox" key selects the view-side action that shows the dialog. The
            // message's Response is read after Raise returns.
            var message = new ConfirmationMessage("削除します。よろしいですか?。", "営業所登録", System.Windows.MessageBoxImage.None,
                System.Windows.MessageBoxButton.YesNo, "ConfirmBox");

            Messenger.Raise(message);
            // A null Response (no answer) and false are both treated as cancel.
            if (message.Response != null && message.Response.Value)
            {
                // The return value of Delete is not inspected, so the success message, the window
                // close and IsUpdated follow unconditionally.
                this.Branch.Delete(OperatorInfo.OperatorId);
                Messenger.Raise(new InformationMessage("営業所を削除しました。", "営業所登録", "MessageBox"));
                Messenger.Raise(new Livet.Messaging.Windows.WindowActionMessage(Livet.Messaging.Windows.WindowAction.Close,
                    "Close"));

                this.IsUpdated = true;
            }
        }

        /// <summary>
        /// 「RegistCommand」が実行されるたびに呼ばれます
        /// 実行可能か
        /// </summary>
        /// <returns></returns>
        public bool CanRegist()
        {
            // The checks run from cheapest to most specific. Example: a new branch with code "01",
            // name "Main", no errors and IsWorking false, with IsNewly true, passes every check
            // and returns true.
            if (!string.IsNullOrEmpty(this.Error))
            {
                return false;
            }

            // The null check must come before the Code and Name reads below.
            if (this.Branch == null)
            {
                return false;
            }

            if (string.IsNullOrEmpty(this.Branch.Code) ||
                string.IsNullOrEmpty(this.Branch.Name))
            {
                return false;
            }

            if (this.IsWorking)
            {
                return false;
            }

            // Register is only for new entries, while CanUpdate requires the opposite.
            if (!this.IsNewly) //新規登録時以外
            {
                return false;
            }

            // Also consults the Branch's own Error, separate from this view model's validation
            // slot.
            if (!string.IsNullOrEmpty(this.Branch?.Error))
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// 「RegistCommand」が実行されるたびに呼ばれます
        /// 営業所情報を登録する
        /// </summary>
        public void Regist()
        {
            var message = new ConfirmationMessage("登録します。よろしいですか?。", "営業所登録", System.Windows.MessageBoxImage.None,
                System.Windows.MessageBoxButton.YesNo, "ConfirmBox");

            Messenger.Raise(message);
            if (message.Response != null && message.Response.Value)
            {
                // On success the window is closed and IsUpdated is set for whoever reads it
                // afterward.
                if (this.Branch.Regist(OperatorInfo.OperatorId))
                {
                    Messenger.Raise(new InformationMessage("営業所を登録しました。", "営業所登録", "MessageBox"));
                    Messenger.Raise(new Livet.Messaging.Windows.WindowActionMessage(
                        Livet.Messaging.Windows.WindowAction.Close, "Close"));
                    this.IsUpdated = true;
                }
                else
                {
                    // A failure without ExistsCode shows no message and leaves the window open.
                    if (this.Branch.ExistsCode)
                    {
                        Messenger.Raise(new InformationMessage("指定した営業所コードはすでに使われています。", "営業所登録",
                            "MessageBox"));
                    }
                }
            }
        }

        /// <summary>
        /// 「UpdateCommand」が実行されるたびに呼ばれます
        /// 実行可能か
        /// </summary>
        /// <returns></returns>
        public bool CanUpdate()
        {
            // Same gate as CanRegist except for the IsNewly test, which is inverted so update
            // applies only to existing entries.
            if (!string.IsNullOrEmpty(this.Error))
            {
                return false;
            }

            if (this.Branch == null)
            {
                return false;
            }

            if (string.IsNullOrEmpty(this.Branch.Code) ||
                string.IsNullOrEmpty(this.Branch.Name))
            {
                return false;
            }

            if (this.IsWorking)
            {
                return false;
            }

            if (this.IsNewly) //新規登録時
            {
                return false;
            }

            if (!string.IsNullOrEmpty(this.Branch?.Error))
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// 「UpdateCommand」が実行されるたびに呼ばれます
        /// 営業所情報を更新する
        /// </summary>
        public void Update()
        {
            var message = new ConfirmationMessage("更新します。よろしいですか?。", "営業所更新", System.Windows.MessageBoxImage.None,
                System.Windows.MessageBoxButton.YesNo, "ConfirmBox");

            Messenger.Raise(message);
            if (message.Response != null && message.Response.Value)
            {
                // On failure the window stays open, and one of two warnings explains why.
                if (this.Branch.Update(OperatorInfo.OperatorId))
                {
                    Messenger.Raise(new InformationMessage("営業所を更新しました。", "営業所更新", System.Windows.MessageBoxImage.None,
                        "MessageBox"));
                    Messenger.Raise(new Livet.Messaging.Windows.WindowActionMessage(
                        Livet.Messaging.Windows.WindowAction.Close, "Close"));
                    this.IsUpdated = true;
                }
                else
                {
                    // ExistsCode separates a code clash from any other failure. Any other failure
                    // is reported as a change made by another user.
                    if (this.Branch.ExistsCode)
                    {
                        Messenger.Raise(new InformationMessage("指定した営業所コードはすでに使われています。", "営業所更新",
                            System.Windows.MessageBoxImage.Exclamation, "MessageBox"));
                    }
                    else
                    {
                        Messenger.Raise(new InformationMessage("営業所は他のユーザーにより変更されています。確認ください。", "営業所更新",
                            System.Windows.MessageBoxImage.Exclamation, "MessageBox"));
                    }
                }
            }
        }
        #endregion

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public BranchEditViewModel()
        {
            // Goes through the Branch setter, so the code and name listeners are attached from
            // construction. IsNewly starts false, so register stays disabled until Clear runs or a
            // caller sets IsNewly.
            this.Branch = new Branch();
            // Without a SystemInfo instance, Prefectures stays null.
            if (SystemInfo.HasInstance)
            {
                this.Prefectures = SystemInfo.PrefectureCollection;
                // Inserts a blank-named entry at index 0 of the collection returned by
                // SystemInfo.PrefectureCollection.
                this.Prefectures.Insert(0, new Prefecture(-1, ""));
            }
        }

        /// <summary>
        /// 初期化処理
        /// </summary>
        public void Initialize()
        {
        }

        /// <summary>
        /// <see cref="BaseViewModel.RaiseCanExecuteChanged"/>メソッドをオーバーライドして、
        /// 各コマンドの実行可否の変更を通知します。
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            // ClearCommand is not re-queried because it was built without a CanExecute predicate.
            base.RaiseCanExecuteChanged();
            this.DeleteCommand.RaiseCanExecuteChanged();
            this.RegistCommand.RaiseCanExecuteChanged();
            this.UpdateCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// Builds a title of the form "営業所登録 - [division - operator]" from _OperatorInfo. When
        /// _OperatorInfo is null, the title is left as it was.
        /// </summary>
        protected override void SetTitle()
        {
            if (this._OperatorInfo != null)
            {
                this.Title = "営業所登録 - [" +
                             this._OperatorInfo.DivisionName + " - " +
                             this._OperatorInfo.OperatorName + "]";
            }
        }
    }
}
