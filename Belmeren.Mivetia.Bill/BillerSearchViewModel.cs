/*
 * Backs the biller list screen: it loads all billers, tracks the selected one, and opens the edit
 * screen either in edit mode for the selection or in register mode for a new entry. Selecting a
 * Biller refreshes the Delete and Edit commands. Deletion refuses the system's default biller,
 * asks for confirmation, and then reloads the whole list. The edit screen receives the selected
 * instance as its Origin, and the register screen receives this screen's Billers collection, so
 * saves made there appear in this list without a reload.
 */
using System.Collections.ObjectModel;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Windows;
using Livet.Commands;
using Livet.Messaging;
using Livet.Messaging.Windows;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Bill
{
    /// <summary>
    /// 請求者情報検索画面向けViewModelクラスです。
    /// </summary>
    public sealed class BillerSearchViewModel : Windows.BaseViewModel
    {
        #region Bindingプロパティ

        private Biller _Biller;

        /// <summary>
        /// 業者情報を表現するBillerのインスタンスを取得・設定します。
        /// </summary>
        public Biller Biller
        {
            get { return this._Biller; }
            set
            {
                if (Equals(this._Biller, value))
                    return;
                this._Biller = value;
                RaisePropertyChanged();

                // Neither command listens to Biller by itself, so the setter refreshes both
                // explicitly.
                DeleteCommand.RaiseCanExecuteChanged();
                EditCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// Replaced as a whole after a delete. NewMethod hands this same instance to the register
        /// screen, which appends to it.
        /// </summary>
        private ObservableCollection<Biller> _Billers;

        /// <summary>
        /// 業者情報を表現するBillerのリストを取得します。
        /// </summary>
        public ObservableCollection<Biller> Billers
        {
            get { return this._Billers; }
            set
            {
                if (Equals(this._Billers, value))
                    return;
                this._Billers = value;
                RaisePropertyChanged();
            }
        }

        #endregion Bindingプロパティ

        #region DeleteCommand

        private ViewModelCommand _DeleteCommand;

        /// <summary>
        /// DeleteCommandを取得します。
        /// </summary>
        public ViewModelCommand DeleteCommand
        {
            get
            {
                if (this._DeleteCommand == null)
                    this._DeleteCommand = new ViewModelCommand(Delete, CanDelete);
                return this._DeleteCommand;
            }
        }

        /// <summary>
        /// DeleteCommandの実行可否を判断します。
        /// </summary>
        /// <returns>
        /// DeleteCommandの実行が可能な場合はtrue、それ以外はfalse。
        /// </returns>
        private bool CanDelete()
        {
            if (Biller == null)
                return false;
            if (Billers == null)
                return false;
            // More than one entry is required, so the last remaining biller can never be deleted.
            // With two billers, one can be deleted, and the command then disables after the
            // reload.
            return Billers.Count > 1;
        }

        /// <summary>
        /// Deleteを実行します。
        /// </summary>
        private void Delete()
        {
            // The selected biller's id is compared with the default biller set in system
            // information before any confirmation is shown.
            if (SystemInfo.DefaultBiller == Biller.Id)
            {
                // システムメンテナンスの「既定の請求元」で指定されているデータは削除できないのでアラートを表示し、処理終了
                Messenger.Raise(new InformationMessage(
                    "システムメンテナンスで設定した「既定の請求元」は削除できません。" + "\n" + "削除するには「既定の請求元」を変更下さい。",
                    "請求元情報",
                    MessageBoxImage.Exclamation,
                    "MessageBox"));
                return;
            }
            var confirm = new ConfirmationMessage("選択中の請求元を削除してよろしいですか?",
                "請求元情報",
                MessageBoxImage.None,
                MessageBoxButton.YesNo,
                MessageBoxResult.No,
                "ConfirmBox");
            Messenger.Raise(confirm);
            // The null check before the cast keeps a dialog closed without a choice from counting
            // as Yes.
            if (confirm.Response != null && (bool)confirm.Response)
            {
                Biller.Delete();
                Messenger.Raise(new InformationMessage("選択した請求元を削除しました。", "請求元情報", "MessageBox"));
                // The type is named with its full namespace because the Billers property would
                // otherwise hide it. The reloaded collection does not change the Biller selection.
                Billers = Belmeren.dss.Business.Billers.Create();
                // The Billers setter does not refresh DeleteCommand, so the count check is re-run
                // here against the reloaded list.
                DeleteCommand.RaiseCanExecuteChanged();
            }
        }

        #endregion DeleteCommand

        #region EditCommand

        private ViewModelCommand _EditCommand;

        /// <summary>
        /// EditCommandを取得します。
        /// </summary>
        public ViewModelCommand EditCommand
        {
            get
            {
                if (this._EditCommand == null)
                    this._EditCommand = new ViewModelCommand(Edit, CanEdit);
                return this._EditCommand;
            }
        }

        /// <summary>
        /// EditCommandの実行可否を判断します。
        /// </summary>
        /// <returns>
        /// EditCommandの実行が可能な場合はtrue、それ以外はfalse。
        /// </returns>
        private bool CanEdit()
        {
            return Biller != null;
        }

        /// <summary>
        /// Editを実行します。
        /// </summary>
        [SuppressMessage("Microsoft.Reliability",
            "CA2000:Dispose objects before losing scope",
            Justification = "BillerDialogでおこなっている")]
        [SuppressMessage("Microsoft.Reliability",
            "CA2000:オブジェクトは、スコープが切れる前に破棄してください",
            Justification = "BillerDialogでおこなっている")]
        private void Edit()
        {
            // The selected instance becomes the edit screen's Origin, and after an update there
            // CopyBiller writes the saved fields onto this same object, so the list shows the
            // change. The using block disposes the edit view model once Raise returns.
            using (var vm = new BillerEditViewModel(Biller) { OperatorInfo = OperatorInfo })
                this.Messenger.Raise(new TransitionMessage(vm, "EditCommand"));
        }

        #endregion EditCommand

        #region NewCommand

        private ViewModelCommand _NewCommand;

        /// <summary>
        /// NewCommandを取得します。
        /// </summary>
        public ViewModelCommand NewCommand
        {
            get
            {
                if (this._NewCommand == null)
                    this._NewCommand = new ViewModelCommand(NewMethod);
                return this._NewCommand;
            }
        }

        /// <summary>
        /// NewMethodを実行します。
        /// </summary>
        [SuppressMessage("Microsoft.Reliability",
            "CA2000:Dispose objects before losing scope",
            Justification = "BillerDialogでおこなっている")]
        [SuppressMessage("Microsoft.Reliability",
            "CA2000:オブジェクトは、スコープが切れる前に破棄してください",
            Justification = "BillerDialogでおこなっている")]
        private void NewMethod()
        {
            // Passing null opens register mode. Sharing Billers lets a successful registration add
            // the new entry directly to this screen's list.
            using (var vm = new BillerEditViewModel(null)
            {
                Billers = Billers,
                OperatorInfo = OperatorInfo
            })
                this.Messenger.Raise(new TransitionMessage(vm, "NewCommand"));
        }

        #endregion NewCommand

        #region 初期化

        /// <summary>
        /// 初期化
        /// </summary>
        public BillerSearchViewModel()
        {
            // Without system information the list is empty and nothing is selected.
            if (!SystemInfo.HasInstance)
            {
                // SysInfoが初期化されていなければ処理を終了
                this.Billers = new ObservableCollection<Biller>();
                return;
            }
            Billers = Belmeren.dss.Business.Billers.Create();
            // The first biller is selected when any exist, which also runs the Biller setter's
            // command refresh. With an empty list, Biller stays null.
            if (Billers.Any())
                Biller = Billers.First();
            // Covers the empty-list case, where the Biller setter never ran.
            DeleteCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// ViewModelの初期化を行います。
        /// </summary>
        public void Initialize()
        {
        }

        #endregion 初期化

        #region 各種Commandのイベント処理のヘルパーメソッド

        /// <summary>
        /// タイトルを設定します。取得元・保存先データをもとにタイトルを設定する場合はオーバーライドしない。
        /// </summary>
        protected override void SetTitle()
        {
            // The title is only set when operator information is present.
            if (_OperatorInfo != null)
                Title = $"請求元検索 - [{_OperatorInfo.DivisionName} - {_OperatorInfo.OperatorName}]";
        }

        #endregion 各種Commandのイベント処理のヘルパーメソッド
    }
}
