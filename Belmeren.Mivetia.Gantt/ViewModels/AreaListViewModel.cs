/*
 * Backs a screen that lists delivery areas loaded through Models.DeliveryAreas.Create. The user
 * can tick or untick every area the bound grid's filter lets through, delete areas after a yes/no
 * confirmation, and open child screens for driver areas and for editing or adding one area. Each
 * child screen is opened with a Livet transition message, and the list is reloaded when the Raise
 * call returns. Two pieces of shared state control which commands are enabled: IsWorking, and the
 * check state of each area. Replacing DeliveryAreas wires every item so that a change to it
 * refreshes the Edit and Delete commands. A small EventArgs type carrying a maximum count is also
 * defined here.
 */
using System;
using System.Linq;
using System.Windows.Input;
using Livet;
using Livet.Commands;
using Livet.Messaging;
using Livet.Messaging.IO;
using Livet.Messaging.Windows;
using Belmeren.Mivetia.Gantt.Models;
using Belmeren.dss.Forms2;
using Livet.EventListeners.WeakEvents;
using System.Collections.ObjectModel;
using Infragistics.Windows.DataPresenter;
using Belmeren.Tools.Presentation;

namespace Belmeren.Mivetia.Gantt.ViewModels
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
    #region AreaListViewModelクラス
    /// <summary>
    /// 配送エリア一覧画面のViewModelクラス
    /// </summary>
    public sealed class AreaListViewModel : ViewModel
    {
        #region メンバ変数
        /// <summary>
        /// データプリゼンタベース
        /// </summary>
        private DataPresenterBase _DataPresenter = null;
        /// <summary>
        /// 配送エリア
        /// </summary>
        private DeliveryArea _DeliveryArea = null;
        /// <summary>
        /// 配送エリアリスト
        /// </summary>
        private ObservableCollection<DeliveryArea> _DeliveryAreas = null;
        /// <summary>
        /// 確定フラグ
        /// </summary>
        private Boolean _IsAccept = false;
        /// <summary>
        /// 処理中フラグ
        /// </summary>
        private Boolean _IsWorking = false;
        /// <summary>
        /// 担当者情報
        /// </summary>
        private OperatorInfo _OperatorInfo = null;
        /// <summary>
        /// タイトルテキスト
        /// </summary>
        private String _Title;
        #endregion

        #region コンストラクション
        /// <summary>
        /// コストランクタオーバーロード
        /// </summary>
        public AreaListViewModel()
        {
            // Goes through the setter so the list is never null after construction; with no items,
            // every can-execute check that counts or scans the list comes out false.
            DeliveryAreas = new ObservableCollection<DeliveryArea>();
        }
        #endregion

        #region プロパティ
        /// <summary>
        /// データプリゼンタベース
        /// </summary>
        public DataPresenterBase DataPresenter
        {
            [System.Diagnostics.DebuggerNonUserCode]
            get
            {
                return this._DataPresenter;
            }
            set
            {
                if (Object.Equals(this._DataPresenter, value))
                {
                    return;
                }
                this._DataPresenter = value;
                RaisePropertyChanged("DataPresenter");
            }
        }
        /// <summary>
        /// 配送エリア
        /// </summary>
        public DeliveryArea DeliveryArea
        {
            get
            {
                return this._DeliveryArea;
            }
            set
            {
                if (_DeliveryArea == value)
                {
                    return;
                }
                this._DeliveryArea = value;
                this.RaisePropertyChanged("DeliveryArea");
            }
        }
        /// <summary>
        /// 配送エリアリスト
        /// </summary>
        public ObservableCollection<DeliveryArea> DeliveryAreas
        {
            get
            {
                return this._DeliveryAreas;
            }
            set
            {
                if (_DeliveryAreas == value)
                {
                    return;
                }
                this._DeliveryAreas = value;
                this.RaisePropertyChanged("DeliveryAreas");


                // Empties the whole CompositeDisposable, so listeners from the previous list stop
                // being kept and only the current items refresh the commands; nothing else is
                // registered there in this class.
                if (_DeliveryAreas != null)
                {
                    this.CompositeDisposable.Clear();

                    // 変更イベントでコマンドの制御を更新できるようにイベント登録
                    foreach (DeliveryArea area in this._DeliveryAreas)
                    {
                        // Any property change on an area, such as IsChecked toggled from the grid,
                        // refreshes Edit and Delete; a weak listener keeps the area from holding
                        // this view model alive.
                        PropertyChangedWeakEventListener listener = new PropertyChangedWeakEventListener(area, delegate
                        {
                            this.EditCommand.RaiseCanExecuteChanged();
                            this.DeleteCommand.RaiseCanExecuteChanged();
                        });
                        this.CompositeDisposable.Add(listener);
                    }
                }
            }
        }
        /// <summary>
        /// 確定フラグ
        /// </summary>
        public Boolean IsAccept
        {
            get
            {
                return this._IsAccept;
            }
            set
            {
                if (this._IsAccept == value)
                {
                    return;
                }
                this._IsAccept = value;
                this.RaisePropertyChanged("IsAccept");
            }
        }
        /// <summary>
        /// 処理中フラグ
        /// </summary>
        public Boolean IsWorking
        {
            get
            {
                return this._IsWorking;
            }
            set
            {
                if (this._IsWorking == value)
                {
                    return;
                }
                this._IsWorking = value;
                this.RaisePropertyChanged("IsWorking");
            }
        }
        /// <summary>
        /// 担当者情報
        /// </summary>
        public OperatorInfo OperatorInfo
        {
            get
            {
                return this._OperatorInfo;
            }
            set
            {
                if (this._OperatorInfo == value)
                {
                    return;
                }
                this._OperatorInfo = value;
                this.RaisePropertyChanged("OperatorInfo");


                // The title is rebuilt only for a non-null operator, so setting null keeps the old
                // title; for DivisionName "A" and OperatorName "B" it becomes "配送エリア一覧 - [A - B]".
                if (this._OperatorInfo != null)
                { // ヘッダ文字列を設定
                    this.Title = "配送エリア一覧 - [" + this._OperatorInfo.DivisionName + " - " + this._OperatorInfo.OperatorName + "]";
                }
            }
        }
        /// <summary>
        /// タイトルテキスト
        /// </summary>
        public String Title
        {
            get
            {
                return this._Title;
            }
            set
            {
                if (_Title == value)
                {
                    return;
                }
                this._Title = value;
                this.RaisePropertyChanged("Title");
            }
        }
        #endregion

        #region コマンド
        #region AllCheckCommand
        /// <summary>
        /// 全選択(AllCheck)コマンド
        /// </summary>
        private ViewModelCommand _AllCheckCommand;
        /// <summary>
        /// 全選択(AllCheck)コマンドのメソッド判定
        /// </summary>
        /// <returns>判定結果</returns>
        public ViewModelCommand AllCheckCommand
        {
            get
            {
                if (this._AllCheckCommand == null)
                {
                    // Created lazily once and then reused, so every RaiseCanExecuteChanged call
                    // goes to the same instance.
                    this._AllCheckCommand = new ViewModelCommand(new Action(AllCheck), new Func<Boolean>(CanAllCheck));
                }
                return this._AllCheckCommand;
            }
        }
        /// <summary>
        /// 全選択(AllCheck)コマンドのメソッド判定
        /// </summary>
        /// <returns>判定結果</returns>
        public Boolean CanAllCheck()
        {
            if (this.IsWorking)
            { // 処理中は不可
                return false;
            }

            if (this.DeliveryAreas == null)
            { // 未処理状態
                return false;
            }

            // Enabled while at least one area is unchecked, counted over the whole list and not
            // just filtered rows: 2 of 3 checked gives 2 != 3, true; 3 of 3 gives false; an empty
            // list gives 0 == 0, false.
            return (this.DeliveryAreas.Count(c => c.IsChecked) != this.DeliveryAreas.Count);
        }
        /// <summary>
        /// 全選択(AllCheck)コマンドのメソッド実行
        /// </summary>
        public void AllCheck()
        {
            try
            {
                // Wait cursor and IsWorking are set before the loop, and the finally block undoes
                // both even if reading the grid throws.
                Mouse.OverrideCursor = Cursors.Wait;
                this.IsWorking = true;


                // Only items that pass the grid's current filter are checked; rows hidden by the
                // filter keep their state.
                foreach (var area in DataPresenterHelper.GetFilteredInItems<DeliveryArea>(this.DataPresenter))
                {
                    area.IsChecked = true;
                }


                // DataPresenter.InRecordsコレクションは処理を抜けないと更新されない為、
                // dispatcher処理で処理を抜ける
                Livet.DispatcherHelper.UIDispatcher?.Invoke(() => { }, System.Windows.Threading.DispatcherPriority.Background);
            }
            finally
            {
                // IsWorking is cleared before the refresh below, otherwise CanAllCheck and
                // CanAllUncheck would still see it as true and stay disabled.
                this.IsWorking = false;
                Mouse.OverrideCursor = null;

                // Bulk changes can flip every can-execute result, so all four commands with
                // conditions are re-evaluated here, not just Edit and Delete.
                this.RaiseCanExecuteChanged();
            }
        }
        #endregion

        #region AllUncheckCommand
        /// <summary>
        /// 全解除(AllUncheck)コマンド
        /// </summary>
        private ViewModelCommand _AllUncheckCommand;
        /// <summary>
        /// 全解除(AllUncheck)コマンドのメソッド判定
        /// </summary>
        /// <returns>判定結果</returns>
        public ViewModelCommand AllUncheckCommand
        {
            get
            {
                if (this._AllUncheckCommand == null)
                {
                    this._AllUncheckCommand = new ViewModelCommand(new Action(AllUncheck), new Func<Boolean>(CanAllUncheck));
                }
                return this._AllUncheckCommand;
            }
        }
        /// <summary>
        /// 全解除(AllUncheck)コマンドのメソッド判定
        /// </summary>
        /// <returns>判定結果</returns>
        public Boolean CanAllUncheck()
        {
            if (this.IsWorking)
            { // 処理中は不可
                return false;
            }
            if (this.DeliveryAreas == null)
            { // 未処理状態
                return false;
            }

            // The mirror of CanAllCheck: enabled while at least one area is checked. 1 of 3
            // checked gives 2 unchecked != 3, true; none checked gives 3 == 3, false.
            return (this.DeliveryAreas.Count(c => c.IsChecked == false) != this.DeliveryAreas.Count);
        }
        /// <summary>
        /// 全解除(AllUncheck)コマンドのメソッド実行
        /// </summary>
        public void AllUncheck()
        {
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                this.IsWorking = true;


                // As in AllCheck, only filtered-in items are unticked, and hidden rows keep their
                // check.
                foreach (var area in DataPresenterHelper.GetFilteredInItems<DeliveryArea>(this.DataPresenter))
                {
                    area.IsChecked = false;
                }


                // DataPresenter.InRecordsコレクションは処理を抜けないと更新されない為、
                // dispatcher処理で処理を抜ける
                Livet.DispatcherHelper.UIDispatcher?.Invoke(() => { }, System.Windows.Threading.DispatcherPriority.Background);
            }
            finally
            {
                this.IsWorking = false;
                Mouse.OverrideCursor = null;

                this.RaiseCanExecuteChanged();
            }
        }
        #endregion

        #region CloseCommand
        /// <summary>
        /// 閉じる(Close)コマンド
        /// </summary>
        private ViewModelCommand _CloseCommand;
        /// <summary>
        /// 閉じる(Close)コマンドのメソッド判定
        /// </summary>
        /// <returns>判定結果</returns>
        public ViewModelCommand CloseCommand
        {
            get
            {
                if (this._CloseCommand == null)
                {
                    this._CloseCommand = new ViewModelCommand(new Action(Close));
                }
                return this._CloseCommand;
            }
        }
        /// <summary>
        /// 閉じる(Close)コマンドのメソッド実行
        /// </summary>
        public void Close()
        {
            // Closes the window by raising a WindowActionMessage with key "Close", which the view
            // must handle under that key.
            Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
        }
        #endregion

        #region DeleteCommand
        /// <summary>
        /// 削除(Delete)コマンド
        /// </summary>
        private ViewModelCommand _DeleteCommand;
        /// <summary>
        /// 削除(Delete)コマンドのメソッド判定
        /// </summary>
        /// <returns>判定結果</returns>
        public ViewModelCommand DeleteCommand
        {
            get
            {
                if (this._DeleteCommand == null)
                {
                    this._DeleteCommand = new ViewModelCommand(new Action(Delete), new Func<Boolean>(CanDelete));
                }
                return this._DeleteCommand;
            }
        }
        /// <summary>
        /// 削除(Delete)コマンドのメソッド判定
        /// </summary>
        /// <returns>判定結果</returns>
        public Boolean CanDelete()
        {
            // A null list gives false through the ?? fallback; otherwise Delete is enabled as soon
            // as any single area is checked.
            return this.DeliveryAreas?.Any(area => area.IsChecked) ?? false;
        }
        /// <summary>
        /// 削除(Delete)コマンドのメソッド実行
        /// </summary>
        public void Delete()
        {
            // The default result is No, so pressing Enter or dismissing without choosing does not
            // delete; "ConfirmBox" is the key the view listens on.
            var message = new ConfirmationMessage("チェックされた配送エリアを削除しますか?", "配送エリア一覧", System.Windows.MessageBoxImage.None, System.Windows.MessageBoxButton.YesNo, System.Windows.MessageBoxResult.No, "ConfirmBox");

            // ConfirmMessageBox表示
            this.Messenger.Raise(message);


            // A null Response counts the same as No; nothing is deleted unless the answer is an
            // explicit true.
            if (message.Response.HasValue)
            {
                if (message.Response.Value)
                {
                    // The whole list is handed over, not a filtered subset. It is then reloaded
                    // through the setter, which also re-registers the change listeners for the new
                    // items.
                    Models.DeliveryAreas.Delete(this.DeliveryAreas);
                    this.DeliveryAreas = Models.DeliveryAreas.Create();
                }
            }
        }
        #endregion

        #region DriverCommand
        /// <summary>
        /// ドライバエリア(Driver)コマンド
        /// </summary>
        private ViewModelCommand _DriverCommand;
        /// <summary>
        /// ドライバエリア(Driver)コマンドのメソッド判定
        /// </summary>
        /// <returns>判定結果</returns>
        public ViewModelCommand DriverCommand
        {
            get
            {
                if (this._DriverCommand == null)
                {
                    // Built without a can-execute function, so the command stays enabled even when
                    // the list is empty.
                    this._DriverCommand = new ViewModelCommand(new Action(Driver));
                }
                return this._DriverCommand;
            }
        }
        /// <summary>
        /// ドライバエリア(Driver)コマンドのメソッド判定
        /// </summary>
        /// <returns>判定結果</returns>
        private Boolean CanDriver()
        {
            return (this.DeliveryAreas != null) && this.DeliveryAreas.Any();
        }
        /// <summary>
        /// ドライバエリア(Driver)コマンドのメソッド実行
        /// </summary>
        public void Driver()
        {
            // The child view model is disposed when the using block ends, after Raise returns and
            // after the list has been reloaded.
            using (var vm = new DriverAreaViewModel
            {
                OperatorInfo = this.OperatorInfo,
                DriverAreas = Models.DriverAreas.Create(),
                DeliveryAreas = this.DeliveryAreas,
            })
            {

                // The child receives this screen's current list instance as its DeliveryAreas, so
                // any changes it makes to that list are visible here until the reload below.
                this.Messenger.Raise(new TransitionMessage(vm, "DriverCommand"));

                this.DeliveryAreas = Models.DeliveryAreas.Create();
            }
        }
        #endregion

        #region EditCommand
        /// <summary>
        /// 編集(Edit)コマンド
        /// </summary>
        private ViewModelCommand _EditCommand;
        /// <summary>
        /// 編集(Edit)コマンドのメソッド判定
        /// </summary>
        /// <returns>判定結果</returns>
        public ViewModelCommand EditCommand
        {
            get
            {
                if (this._EditCommand == null)
                {
                    this._EditCommand = new ViewModelCommand(new Action(Edit), new Func<Boolean>(CanEdit));
                }
                return this._EditCommand;
            }
        }
        /// <summary>
        /// 編集(Edit)コマンドのメソッド判定
        /// </summary>
        /// <returns>判定結果</returns>
        public Boolean CanEdit()
        {

            // Always true, so Edit can run even when no DeliveryArea is selected and a null one is
            // passed on to the child.
            return true;
        }
        /// <summary>
        /// 編集(Edit)コマンドのメソッド実行
        /// </summary>
        public void Edit()
        {
            // Passes the currently selected area with IsNewly false, so the child treats it as an
            // existing record.
            using (var vm = new SelectAreaViewModel
            {
                OperatorInfo = this.OperatorInfo,
                DeliveryArea = this.DeliveryArea,
                IsNewly = false,
            })
            {

                this.Messenger.Raise(new TransitionMessage(vm, "EditCommand"));

                this.DeliveryAreas = Models.DeliveryAreas.Create();
            }
        }
        #endregion

        #region NewCommand
        /// <summary>
        /// 新規(New)コマンド
        /// </summary>
        private ViewModelCommand _NewCommand;
        /// <summary>
        /// 新規(New)コマンドのメソッド判定
        /// </summary>
        /// <returns>判定結果</returns>
        public ViewModelCommand NewCommand
        {
            get
            {
                if (this._NewCommand == null)
                {
                    this._NewCommand = new ViewModelCommand(new Action(NewArea));
                }
                return this._NewCommand;
            }
        }
        /// <summary>
        /// 新規(New)コマンドのメソッド実行
        /// </summary>
        public void NewArea()
        {
            // Passes a fresh DeliveryArea with IsNewly true. It reuses the "EditCommand" message
            // key, so the same view transition opens the editor for both new and existing areas.
            using (var vm = new SelectAreaViewModel
            {
                OperatorInfo = this.OperatorInfo,
                DeliveryArea = new DeliveryArea(),
                IsNewly = true,
            })
            {

                this.Messenger.Raise(new TransitionMessage(vm, "EditCommand"));

                // Reloads after the editor returns whether or not anything was saved, which also
                // re-registers the change listeners.
                this.DeliveryAreas = Models.DeliveryAreas.Create();
            }
        }
        #endregion
        #endregion

        #region メソッド

        #region Initialize(初期化処理)メソッド
        /// <summary>
        /// 初期化処理メソッド
        /// </summary>
        public void Initialize()
        {
            // Loads the list through the setter, so change listeners are attached; until this runs
            // the list stays empty and the commands with conditions stay disabled.
            this.DeliveryAreas = Models.DeliveryAreas.Create();
        }
        #endregion
        #region RaiseCanExecuteChanged(コマンド判定変更)メソッド
        /// <summary>
        /// コマンド判定変更メソッド
        /// </summary>
        public void RaiseCanExecuteChanged()
        {
            // Central refresh for every command that has a can-execute function; Close, Driver and
            // New have none, so they are left out.
            this.AllCheckCommand.RaiseCanExecuteChanged();
            this.AllUncheckCommand.RaiseCanExecuteChanged();
            this.DeleteCommand.RaiseCanExecuteChanged();
            this.EditCommand.RaiseCanExecuteChanged();
        }
        #endregion
        #endregion
    }
    #endregion

    #region DeliveriesChanedEventArgsクラス
    /// <summary>
    /// 配送依頼QCイベントパラメータークラス
    /// </summary>
    public sealed class DeliveriesChanedEventArgs : EventArgs
    {
        #region メンバ変数
        /// <summary>
        /// 最大件数
        /// </summary>
        private Int32 _MaxCount = 0;
        #endregion

        #region コンストラクション
        /// <summary>
        /// コストランクタオーバーロード
        /// </summary>
        /// <param name="maxCount">最大件数</param>
        public DeliveriesChanedEventArgs(Int32 maxCount)
        {
            // The count is stored once here and exposed only through a read-only property, so it
            // cannot change after construction.
            this._MaxCount = maxCount;
        }
        #endregion

        #region プロパティ
        /// <summary>
        /// 最大件数
        /// </summary>
        public Int32 MaxCount
        {
            get
            {
                return this._MaxCount;
            }
        }
        #endregion
    }
    #endregion
}
