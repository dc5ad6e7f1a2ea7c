/*
 * Edits the list of allowance records billed to drivers (BillAllowance), built from an allowance
 * master list (Allowances), a driver group filter and a driver selection. Both constructors load
 * the records and keep a deep copy in _originBillAllowances as the baseline. UpdateCommand becomes
 * available only when the current records differ from that baseline. Update then writes both
 * collections through Drivers2.BillAllowances.Update, reloads the records and resets the baseline.
 * When built from a DriverBillSubmitViewModel, it takes the parent's operator, driver and
 * allowances and locks the driver and group. After an update it pushes a copy of the records back
 * into the parent's bill and recalculates it. Whenever selections or records change, the
 * RaiseCanExecuteChanged override re-evaluates the commands that have can-execute checks.
 */
using Livet;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using System.Windows.Threading;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// 下払請求手当ビューモデルです。
    /// </summary>
    public sealed class DriverAllowanceViewModel : BaseViewModel
    {
        #region フィールド

        /// <summary>
        /// 更新前の下払請求手当コレクション
        /// </summary>
        private ObservableCollection<BillAllowance> _originBillAllowances;

        #endregion

        #region プロパティ

        /// <summary>
        /// 手当コレクションを取得または設定します。
        /// </summary>
        public ObservableCollection<Allowance> Allowances
        {
            get
            {
                return _Allowances;
            }
            set
            {
                // Equals on the collections compares instances, so assigning the same collection
                // again raises no notification.
                if (Equals(_Allowances, value))
                    return;

                _Allowances = value;
                RaisePropertyChanged();
            }
        }
        private ObservableCollection<Allowance> _Allowances;

        /// <summary>
        /// 下払請求手当コレクションを取得または設定します。
        /// </summary>
        public ObservableCollection<BillAllowance> BillAllowances
        {
            get
            {
                return _BillAllowances;
            }
            set
            {
                if (Equals(_BillAllowances, value))
                    return;

                _BillAllowances = value;
                RaisePropertyChanged();
                // Replacing the collection also re-evaluates every command, because CanUpdate and
                // the grid commands read the records through BillAllowances and the data
                // presenter.
                RaiseCanExecuteChanged();
            }
        }
        private ObservableCollection<BillAllowance> _BillAllowances;

        /// <summary>
        /// ドライバーコレクションを取得または設定します。
        /// </summary>
        public IEnumerable<Driver> Drivers
        {
            get
            {
                return _Drivers;
            }
            set
            {
                if (Equals(_Drivers, value))
                    return;

                _Drivers = value;
                RaisePropertyChanged();
            }
        }
        /// <summary>
        /// May hold the full OriginDrivers sequence or a deferred Where query over it, which the
        /// SelectedGroup setter builds; a query is re-run against OriginDrivers each time it is
        /// enumerated.
        /// </summary>
        private IEnumerable<Driver> _Drivers;

        /// <summary>
        /// ドライバーグループコレクションを取得または設定します。
        /// </summary>
        public ObservableCollection<DriverGroup> Groups
        {
            get
            {
                return _Groups;
            }
            set
            {
                if (Equals(_Groups, value))
                    return;

                _Groups = value;
                RaisePropertyChanged();
            }
        }
        private ObservableCollection<DriverGroup> _Groups;

        /// <summary>
        /// ドライバー選択オプションが可能かどうかを取得します。
        /// </summary>
        public bool IsDriverLocked
        {
            get
            {
                return _IsDriverLocked;
            }
            private set
            {
                if (_IsDriverLocked == value)
                    return;

                _IsDriverLocked = value;
                RaisePropertyChanged();
            }
        }
        /// <summary>
        /// Becomes true only at the end of the parent-based constructor. From then on the
        /// SelectedDriver and SelectedGroup setters ignore every assignment, and Generate and
        /// Update work on the selected driver only.
        /// </summary>
        private bool _IsDriverLocked;

        /// <summary>
        /// オペレーター情報を取得または設定します。
        /// </summary>
        public override OperatorInfo OperatorInfo
        {
            get
            {
                return _OperatorInfo;
            }
            set
            {
                if (Equals(_OperatorInfo, value))
                    return;
                _OperatorInfo = value;
                RaisePropertyChanged();

                // A null operator is stored and announced, but the title, groups and drivers keep
                // their previous values.
                if (_OperatorInfo == null)
                    return;

                // タイトルバー設定
                this.SetTitle();

                // グループコレクション
                Groups = DriverGroups.Create(_OperatorInfo);
                // A default-constructed DriverGroup is put at index 0 and selected next. The
                // SelectedGroup setter treats a null group or one whose Enpty is true as showing
                // all drivers.
                Groups.Insert(0, new DriverGroup());
                // This runs before OriginDrivers is loaded below, so any filtering the group
                // setter does here is replaced when Drivers is set to the full list two lines
                // later.
                SelectedGroup = Groups.First();
                // ドライバーコレクション
                OriginDrivers = dss.Business.Drivers.Create(_OperatorInfo, DriverAciveType.Active, true, false);
                // After a new operator, the driver list always starts unfiltered, whatever the
                // group setter produced above.
                Drivers = OriginDrivers;
            }
        }

        /// <summary>
        /// 全ドライバーコレクションを取得または設定します。
        /// </summary>
        public IEnumerable<Driver> OriginDrivers
        {
            get
            {
                return _OriginDrivers;
            }
            set
            {
                if (Equals(_OriginDrivers, value))
                    return;

                _OriginDrivers = value;
                RaisePropertyChanged();
            }
        }
        private IEnumerable<Driver> _OriginDrivers;

        /// <summary>
        /// 親ビューモデルを取得 または設定 します。
        /// </summary>
        public DriverBillSubmitViewModel Parent
        {
            get
            {
                return _Parent;
            }
            private set
            {
                if (Equals(_Parent, value))
                    return;

                // No change notification is raised, because Parent is set only once, in the
                // parent-based constructor, before any binding reads it.
                _Parent = value;
            }
        }
        private DriverBillSubmitViewModel _Parent;

        /// <summary>
        /// 手当の単価を取得または設定します。
        /// </summary>
        public decimal Price
        {
            get { return _Price; }
            set
            {
                if (_Price == value)
                    return;
                _Price = value;
                RaisePropertyChanged();

                // CanAdd requires Price or SubjectPercent to be non-zero, so each change of either
                // re-evaluates the add command.
                AddCommand.RaiseCanExecuteChanged();
            }
        }
        private decimal _Price;

        /// <summary>
        /// 手当を取得または設定します。
        /// </summary>
        public Allowance SelectedAllowance
        {
            get
            {
                return _SelectedAllowance;
            }
            set
            {
                if (Equals(_SelectedAllowance, value))
                    return;
                _SelectedAllowance = value;
                RaisePropertyChanged();

                // Choosing an allowance copies its default price and percent into the editable
                // Price and SubjectPercent. Choosing null keeps the last values.
                if (_SelectedAllowance != null)
                {
                    Price = _SelectedAllowance.DefaultPrice;
                    SubjectPercent = _SelectedAllowance.SubjectPercent;
                }

                AddCommand.RaiseCanExecuteChanged();
            }
        }
        private Allowance _SelectedAllowance;

        /// <summary>
        /// 基本給の取得タイプを取得または設定します。
        /// </summary>
        public CalculateSubjectType SelectedCalculateType
        {
            get { return _SelectedCalculateType; }
            set
            {
                if (Equals(_SelectedCalculateType, value))
                    return;
                _SelectedCalculateType = value;
                RaisePropertyChanged();
            }
        }
        private CalculateSubjectType _SelectedCalculateType;

        /// <summary>
        /// 選択されている下払請求手当を取得または設定します。
        /// </summary>
        public BillAllowance SelectedBill
        {
            get
            {
                return _SelectedBill;
            }
            set
            {
                if (Equals(_SelectedBill, value))
                    return;
                _SelectedBill = value;
                RaisePropertyChanged();

                // Each time a non-null record becomes selected, a new weak listener is created and
                // added to CompositeDisposable. Earlier listeners are not removed here and stay in
                // that collection with it.
                if (_SelectedBill != null)
                {
                    // プロパティ変更イベントリスナー
                    var listener = new PropertyChangedWeakEventListener(_SelectedBill);

                    // 指名変更
                    listener.Add("IsChecked", (sender, e) =>
                    {
                        // A check mark changes what AllCheck, AllUncheck and Delete can act on.
                        RaiseCanExecuteChanged();
                    });
                    listener.Add("AllowanceName", (sender, e) =>
                    {
                        // The name is part of the (Id, AllowanceName, Price) tuple that CanUpdate
                        // compares, so a rename can enable or disable the update command.
                        RaiseCanExecuteChanged();
                    });
                    listener.Add("Price", (sender, e) =>
                    {
                        // The handler reads the currently selected record's price rather than the
                        // sender's. Zero stores a message under the key SelectedBill in _errors
                        // and shows it in a warning box; any other value clears that key.
                        if (_SelectedBill.Price == 0)
                        {
                            _errors["SelectedBill"] = "金額は 0 にできません。";
                            System.Windows.MessageBox.Show(
                                _errors["SelectedBill"],
                                "下払請求手当", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        }
                        else
                        {
                            _errors["SelectedBill"] = null;
                        }
                        UpdateCommand.RaiseCanExecuteChanged();
                    });

                    // リスナー破棄登録
                    this.CompositeDisposable.Add(listener);
                }
            }
        }
        private BillAllowance _SelectedBill;

        /// <summary>
        /// 選択されているドライバーを取得または設定します。
        /// </summary>
        public Driver SelectedDriver
        {
            get
            {
                return _SelectedDriver;
            }
            set
            {
                // 下払請求からの起動
                if (IsDriverLocked)
                    return;

                // This check runs only while unlocked; once IsDriverLocked is true, even null
                // assignments are dropped.
                if (Equals(_SelectedDriver, value))
                    return;
                _SelectedDriver = value;
                RaisePropertyChanged();
                // CanAdd depends on the selected driver, so the add command is re-evaluated along
                // with the others.
                this.RaiseCanExecuteChanged();
            }
        }
        private Driver _SelectedDriver;

        /// <summary>
        /// 選択されているドライバーグループを取得または設定します。
        /// </summary>
        public DriverGroup SelectedGroup
        {
            get
            {
                return _SelectedGroup;
            }
            set
            {
                // 下払請求からの起動
                if (IsDriverLocked)
                    return;

                if (Equals(_SelectedGroup, value))
                    return;
                _SelectedGroup = value;
                RaisePropertyChanged();

                // A group filters drivers whose DeliverGroup string equals the group's Name. For
                // example, group "B" keeps only drivers with DeliverGroup "B", and a null or Enpty
                // group shows all of OriginDrivers.
                if (SelectedGroup == null || SelectedGroup.Enpty)
                    Drivers = OriginDrivers;
                else
                    Drivers = OriginDrivers.Where(d => d.DeliverGroup == SelectedGroup.Name);
            }
        }
        private DriverGroup _SelectedGroup;

        /// <summary>
        /// 消費税対象手当の単価を取得または設定します。
        /// </summary>
        public decimal SubjectPercent
        {
            get { return _SubjectPercent; }
            set
            {
                if (Equals(_SubjectPercent, value))
                    return;
                _SubjectPercent = value;
                RaisePropertyChanged();

                // Like Price, this takes part in CanAdd's "not both zero" rule.
                AddCommand.RaiseCanExecuteChanged();
            }
        }
        private decimal _SubjectPercent;

        #endregion
        #region コマンド

        #region AddCommand

        /// <summary>
        /// 手当を追加します。
        /// </summary>
        public ViewModelCommand AddCommand
        {
            get
            {
                return _AddCommand ??
                    (_AddCommand = new ViewModelCommand(Add, CanAdd));
            }
        }

        /// <summary>
        /// Enabled only with a driver whose DriverId is not 0, an allowance chosen, and a non-zero
        /// Price or SubjectPercent. For example, Price 0 with SubjectPercent 5 enables it; Price 0
        /// with SubjectPercent 0 does not.
        /// </summary>
        private bool CanAdd()
        {
            // ドライバー未選択は、Falseを返す 
            if (SelectedDriver == null || SelectedDriver?.DriverId == 0)
                return false;

            // 手当未選択は、Falseを返す 
            if (SelectedAllowance == null)
                return false;

            // 単価と歩合が無ければ、Falseを返す 
            if (Price == 0 && SubjectPercent == 0)
                return false;

            return true;
        }

        /// <summary>
        /// A record with the same driver id and allowance name triggers a yes/no prompt first. Only
        /// a return of 7 cancels; any other result goes on to add. The record is added to
        /// BillAllowances only, not to the baseline, so it counts as a pending change.
        /// </summary>
        private void Add()
        {
            // すでに手当が登録されているかどうか
            if (ExistsBill())
            {
                // 4: はい/いいえ、7: いいえ
                int nResult = NativeMethods.SHMessageBoxCheck(
                    WindowHelper.GetCurrentWindowHandle(), "その請求手当はすでに登録されています。\n" +
                    "重ねて登録してもよろしいですか?\nなお、手当追加後の名称変更は可能です。",
                    "下払請求手当", 4, 0, "Belmeren.dss.Business.DriverAllowanceViewModel.Add1");

                // The last argument of each SHMessageBoxCheck call is a distinct key string per
                // message, so each prompt is identified separately.
                if (nResult == 7)
                    return;
            }

            // メッセージ
            NativeMethods.SHMessageBoxCheck(
                    WindowHelper.GetCurrentWindowHandle(), 
                    "レコードを追加します。\n" +
                    "この機能でレコードを追加しても、「更新」を実行しない限り請求には反映されません。",
                    "下払請求手当", 0, 0, "Belmeren.dss.Business.DriverAllowanceViewModel.Add2");


            // コレクションに追加
            var bill = new BillAllowance()
            {
                AllowanceName = SelectedAllowance.Name,
                AllowanceType = SelectedAllowance.AllowanceType,
                CalculateSubjectType = SelectedAllowance.CalculateSubjectType,
                DriverCode = SelectedDriver.DriverCode,
                DriverId = SelectedDriver.DriverId,
                GroupName = SelectedDriver.DeliverGroup,
                IsTax = SelectedAllowance.IsTax,
                Price = Price,
                SubjectPercent = SubjectPercent
            };
            // The new record is appended to the end, so the current sequence is one longer than
            // the baseline. CanUpdate then returns true after the commands are re-evaluated below.
            BillAllowances.Add(bill);
            RaiseCanExecuteChanged();
        }
        private ViewModelCommand _AddCommand;

        #endregion

        #region AllCheckCommand

        /// <summary>
        /// 全チェックにします。
        /// </summary>
        public ViewModelCommand AllCheckCommand
        {
            get
            {
                return _AllCheckCommand ??
                      (_AllCheckCommand = new ViewModelCommand(AllCheck, CanAllCheck));
            }
        }

        /// <summary>
        /// True only when at least one record the presenter reports as filtered in is unchecked.
        /// Records outside that set neither enable the command nor get changed by it.
        /// </summary>
        private bool CanAllCheck()
        {
            // 処理中はFalse
            if (IsWorking)
                return false;

            // データプレゼンタ有り、有効
            if (DataPresenter == null)
                return false;
            if (!DataPresenter.Records.Any())
                return false;

            return DataPresenter
                .GetFilteredInItems<BillAllowance>()
                .Any(bill => !bill.IsChecked);
        }

        /// <summary>
        /// Sets IsChecked on each record the presenter reports as filtered in. The wait cursor and
        /// IsWorking disable the grid commands while the loop runs.
        /// </summary>
        private void AllCheck()
        {
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                IsWorking = true;

                // After the loop, an empty delegate is invoked on the UI dispatcher at Background
                // priority, so the call returns only after queued work of higher priority has run.
                foreach (var bill in DataPresenter.GetFilteredInItems<BillAllowance>())
                {
                    bill.IsChecked = true;
                }

                // 画面の描画を待つ
                DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                }, DispatcherPriority.Background);
            }
            finally
            {
                // The finally block clears the flag and cursor even when a setter throws, then
                // re-evaluates the commands, since the check states have changed.
                IsWorking = false;
                Mouse.OverrideCursor = null;
                RaiseCanExecuteChanged();
            }
        }
        private ViewModelCommand _AllCheckCommand;

        #endregion

        #region AllUncheckCommand

        /// <summary>
        /// 全チェックを外します。
        /// </summary>
        public ViewModelCommand AllUncheckCommand
        {
            get
            {
                return _AllUncheckCommand ??
                      (_AllUncheckCommand = new ViewModelCommand(AllUncheck, CanAllUncheck));
            }
        }

        /// <summary>
        /// Mirror of CanAllCheck: true when at least one filtered-in record is checked.
        /// </summary>
        private bool CanAllUncheck()
        {
            // 処理中はFalse
            if (IsWorking)
                return false;

            // データプレゼンタ有り、有効
            if (DataPresenter == null)
                return false;
            if (!DataPresenter.Records.Any())
                return false;

            return DataPresenter
                .GetFilteredInItems<BillAllowance>()
                .Any(bill => bill.IsChecked);
        }

        private void AllUncheck()
        {
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                IsWorking = true;

                // Same flow as AllCheck, but clears the check marks instead.
                foreach (var bill in DataPresenter.GetFilteredInItems<BillAllowance>())
                {
                    bill.IsChecked = false;
                }

                // 画面の描画を待つ
                DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                }, DispatcherPriority.Background);
            }
            finally
            {
                // The flag and cursor are restored in finally, and the commands are refreshed
                // because the check states have changed.
                IsWorking = false;
                Mouse.OverrideCursor = null;
                RaiseCanExecuteChanged();
            }
        }
        private ViewModelCommand _AllUncheckCommand;

        #endregion

        #region AllowanceCommand

        /// <summary>
        /// 手当マスタ画面を表示して手当コレクションを再作成します。
        /// </summary>
        public ViewModelCommand AllowanceCommand
        {
            get { return _AllowanceCommand ?? (_AllowanceCommand = new ViewModelCommand(Allowance)); }
        }

        /// <summary>
        /// Opens the allowance list screen with the current operator, then reloads the master list
        /// once Raise returns. SelectedAllowance still refers to its instance from before the
        /// reload.
        /// </summary>
        private void Allowance()
        {
            // 手当のリスト画面を表示
            var viewModel = new AllowanceListViewModel()
            {
                OperatorInfo = OperatorInfo
            };
            // The message key "AllowanceCommand" is what the view uses to pick the transition for
            // this screen.
            Messenger.Raise(new TransitionMessage(viewModel, "AllowanceCommand"));

            // 手当を作り直し
            Allowances = dss.Business.Allowances.Create();
        }
        private ViewModelCommand _AllowanceCommand;

        #endregion

        #region DeleteCommand

        /// <summary>
        ///  チェック済みのレコードを削除します。
        /// </summary>
        public ViewModelCommand DeleteCommand
        {
            get
            {
                return _DeleteCommand ??
                      (_DeleteCommand = new ViewModelCommand(Delete, CanDelete));
            }
        }

        /// <summary>
        /// Uses the same rule as CanAllUncheck: at least one filtered-in record must be checked.
        /// </summary>
        private bool CanDelete()
        {
            // 処理中はFalse
            if (IsWorking)
                return false;

            // データプレゼンタ有り、有効
            if (DataPresenter == null)
                return false;
            if (!DataPresenter.Records.Any())
                return false;

            return DataPresenter
                .GetFilteredInItems<BillAllowance>()
                .Any(bill => bill.IsChecked);
        }

        /// <summary>
        /// The notice's return value is ignored, so deletion always proceeds. Removed records stay
        /// in the baseline, so the deletion counts as a change for CanUpdate.
        /// </summary>
        private void Delete()
        {
            // メッセージ
            NativeMethods.SHMessageBoxCheck(
                    WindowHelper.GetCurrentWindowHandle(),
                    "チェックされているレコードを削除します。\n" +
                    "この機能でレコードを削除しても、「更新」を実行しない限り請求には反映されません。",
                    "下払請求手当", 0, 0, "Belmeren.dss.Business.DriverAllowanceViewModel.Delete");

            // 削除対象レコード
            var bills = DataPresenter
                .GetFilteredInItems<BillAllowance>()
                .Where(bill => bill.IsChecked)
                ;
            // The query is deferred, so Count is taken once and each ElementAt re-runs it. Walking
            // from the last index down keeps the lower positions valid. For example, with checked
            // A, B, C: index 2 removes C, then 1 removes B, then 0 removes A.
            if (bills.Any())
            {
                // 下から削除する 
                for (int i = bills.Count() - 1; i >= 0; i--)
                {
                    // Records are removed from BillAllowances, the collection CanUpdate compares
                    // with the baseline.
                    this.BillAllowances.Remove(
                        bills.ElementAt(i)
                    );
                }

                // ビューモデルの 使用可能フラグを設定
                RaiseCanExecuteChanged();
            }
        }
        private ViewModelCommand _DeleteCommand;

        #endregion

        #region GenerateCommand

        /// <summary>
        /// ドライバーから手当を一括生成します。
        /// </summary>
        public ViewModelCommand GenerateCommand
        {
            get
            {
                return _GenerateCommand ??
                      (_GenerateCommand = new ViewModelCommand(Generate));
            }
        }


        /// <summary>
        /// When locked, only the selected driver's records are generated and written to storage at
        /// once. Otherwise records for all drivers are generated and only added to the screen.
        /// </summary>
        private void Generate()
        {
            // 下払請求からの起動
            if (IsDriverLocked)
            {
                GenelateDriver();
                return;
            }

            // 一括作成
            GenelateAll();
        }

        /// <summary>
        /// 全ドライバーから手当を一括生成します。
        /// </summary>
        private void GenelateAll()
        {
            // 確認メッセージ
            var owner = new Window { Topmost = true };
            // A temporary topmost window serves as the owner, so the confirmation appears in
            // front; it is closed right after the answer.
            var answer = System.Windows.MessageBox.Show(owner,
                    "ドライバーマスタから手当を一括作成します。よろしいですか?",
                    "ドライバー手当管理",
                    MessageBoxButton.YesNo);
            owner.Close();
            if (answer != MessageBoxResult.Yes)
                return;

            Mouse.OverrideCursor = Cursors.Wait;

            try
            {
                // Each generated record goes into both the current list and the baseline, the
                // baseline getting a deep copy. Because the same tail is appended to both,
                // generation alone does not make CanUpdate true, and later edits to the shown
                // record do not change the baseline.
                ObservableCollection<BillAllowance> allowances = Drivers2.BillAllowances.Generate();
                foreach (BillAllowance bill in allowances)
                {
                    BillAllowances.Add(bill);
                    _originBillAllowances.Add(CommonModule.DeepCopy(bill));
                }
                // The completion notice appears only when at least one record was generated.
                if (allowances.Any())
                {
                    NativeMethods.SHMessageBoxCheck(
                        WindowHelper.GetCurrentWindowHandle(),
                        "ドライバー手当を一括作成しました。",
                        "ドライバー手当管理", 0, 0, "Belmeren.dss.Business.DriverAllowanceViewModel.GenelateAll");
                }
            }
            finally
            {
                // The cursor is reset in finally even if generation throws.
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// 選択ドライバーから手当を生成します。
        /// </summary>
        private void GenelateDriver()
        {
            // 確認メッセージ
            var owner = new Window { Topmost = true };
            // Same owner-window pattern as GenelateAll.
            var answer = System.Windows.MessageBox.Show(owner,
                    "ドライバーマスタから手当を作成します。よろしいですか?",
                    "ドライバー手当管理",
                    MessageBoxButton.YesNo);
            owner.Close();
            if (answer != MessageBoxResult.Yes)
                return;

            Mouse.OverrideCursor = Cursors.Wait;

            try
            {
                // ドライバーID
                var driverId = SelectedDriver.DriverId;

                // 下払請求手当コレクション作成
                var allowances = Drivers2.BillAllowances.Generate(driverId);

                // As in GenelateAll, each record goes to both lists, the baseline getting a deep
                // copy, before they are handed to storage.
                foreach (BillAllowance bill in allowances)
                {
                    BillAllowances.Add(bill);
                    _originBillAllowances.Add(CommonModule.DeepCopy(bill));
                }

                // データベースに登録
                Drivers2.BillAllowances.Update(BillAllowances, _originBillAllowances, driverId);

                if (allowances.Any())
                {
                    NativeMethods.SHMessageBoxCheck(
                        WindowHelper.GetCurrentWindowHandle(),
                        "ドライバー手当を作成しました。",
                        "ドライバー手当管理", 0, 0, "Belmeren.dss.Business.DriverAllowanceViewModel.GenelateDriver");
                }
            }
            finally
            {
                // Restores the cursor whether or not the generation or the write succeeded.
                Mouse.OverrideCursor = null;
            }
        }
        private ViewModelCommand _GenerateCommand;

        #endregion

        #region PrintCommand

        /// <summary>
        /// 印刷プレビューを表示します。
        /// </summary>
        public ViewModelCommand PrintCommand
        {
            get
            {
                // Can-execute uses CanGridCommandExecute, so printing needs at least one
                // filtered-in record and no work in progress.
                return _PrintCommand ??
                    (_PrintCommand = new ViewModelCommand(Print, CanGridCommandExecute));
            }
        }
        /// <summary>
        /// 印刷プレビューを表示します。
        /// </summary>
        private async void Print()
        {
            // An async void handler: the cursor and IsWorking are set before the first await and
            // cleared only after the preview window closes.
            Mouse.OverrideCursor = Cursors.Wait;

            IsWorking = true;

            // ここから非同期で処理 
            await Task.Run(() =>
            {
                // Task.Run only carries a synchronous Invoke at Send priority, so the report is
                // built and shown on the UI thread while the pool thread waits. The await ends
                // after ShowDialog returns.
                System.Windows.Application.Current.Dispatcher.Invoke(new Action(() =>
                {
                    // レポートを作成
                    var report = new Infragistics.Windows.Reporting.Report();
                    report.ReportSettings.HorizontalPaginationMode =
                        Infragistics.Windows.Reporting.HorizontalPaginationMode.Mosaic;
                    // Thickness order is left, top, right, bottom: 10 left, 30 top, 24 right and
                    // 30 bottom.
                    report.ReportSettings.Margin = new Thickness(10.0, 30.0, 24.0, 30.0);
                    report.ReportSettings.PageOrientation =
                        Infragistics.Windows.Reporting.PageOrientation.Portrait;
                    // 指定ページ選択可能に
                    report.ReportSettings.UserPageRangeEnabled = true;

                    // データグリッドをレポートのセクションに追加
                    var section = new Infragistics.Windows.Reporting.EmbeddedVisualReportSection(DataPresenter);
                    // The grid visual itself is the report's only section, so the printout follows
                    // what the presenter currently shows.
                    report.Sections.Add(section);

                    // プレビューウィンドウを作成
                    var preview = new Belmeren.Mivetia.Reports.PreviewWindow(Title);
                    // The footer comes from the application resource "FooterTemplate"; the cast
                    // expects a DataTemplate there.
                    report.PageFooterTemplate = (DataTemplate)System.Windows.Application.Current.Resources["FooterTemplate"];

                    preview.Preview.GeneratePreview(report, false, true);
                    // ShowDialog blocks until the preview closes, which is what keeps IsWorking
                    // true during the preview.
                    preview.ShowDialog();
                }), System.Windows.Threading.DispatcherPriority.Send);
            });

            IsWorking = false;

            Mouse.OverrideCursor = null;
        }
        private ViewModelCommand _PrintCommand;

        #endregion

        #region UpdateCommand

        /// <summary>
        /// 手当データに変更があるときに更新を有効化します。
        /// </summary>
        public ViewModelCommand UpdateCommand
        {
            get
            {
                return _UpdateCommand ??
                    (_UpdateCommand = new ViewModelCommand(Update, CanUpdate));
            }
        }

        /// <summary>
        /// Compares (Id, AllowanceName, Price) tuples in order between baseline and current list.
        /// For example, baseline [(1,"A",100)] against current [(1,"A",120)] returns true. Changes
        /// to other fields, such as IsChecked or SubjectPercent, do not enable the command, while
        /// reordering or a different count does.
        /// </summary>
        private bool CanUpdate()
        {
            // データプレゼンタ有り、有効
            if (DataPresenter == null)
                return false;
            // Without a baseline (the designer path) there is nothing to compare, so update stays
            // disabled.
            if (DataPresenter.Records == null)
                return false;
            if (_originBillAllowances == null)
                return false;

            // 画面上で追加、更新の判断は、PrimaryKey IDの有無で判断する
            var originIds = _originBillAllowances.Select(o => (o.Id, o.AllowanceName, o.Price));
            var currentIds = BillAllowances.Select(o => (o.Id, o.AllowanceName, o.Price));
            return !originIds.SequenceEqual(currentIds);
        }

        private void Update()
        {
            // 確認メッセージ
            var owner = new Window { Topmost = true };
            var answer = System.Windows.MessageBox.Show(owner,
                    "ドライバー手当を更新しますが、よろしいですか?",
                    "ドライバー手当管理",
                    MessageBoxButton.YesNo);
            owner.Close();
            if (answer != MessageBoxResult.Yes)
                return;

            Mouse.OverrideCursor = Cursors.Wait;

            try
            {
                // The driver id is passed only when locked; otherwise null is passed for the
                // unrestricted list.
                Drivers2.BillAllowances.Update(BillAllowances, _originBillAllowances, 
                    IsDriverLocked ? (int?)SelectedDriver.DriverId : null);

                // 画面の下払請求手当コレクションを作り直して、下払請求画面の下払請求手当も再作成する
                if (IsDriverLocked)
                {
                    // Reloads the driver's records from storage, then hands a deep copy to the
                    // parent's bill as its OriginAllowances and recalculates it, so the parent
                    // reflects what was just written.
                    BillAllowances = Drivers2.BillAllowances.Create(
                        SelectedDriver.DriverId);

                    // 「更新」をキャンセルして、再度、下払請求画面の「請求手当」を表示すると
                    // ここを実行する前の値が表示されるが、データベースは更新されている。
                    Parent.Bill.OriginAllowances = CommonModule.DeepCopy(BillAllowances);
                    Parent.Bill.Calculate();
                }
                else
                {
                    // Unlocked, the full record list is reloaded.
                    BillAllowances = Drivers2.BillAllowances.Create();
                }

                // The baseline is reset to a deep copy of the reloaded records, so the current and
                // baseline sequences match again and CanUpdate returns false.
                _originBillAllowances = CommonModule.DeepCopy(BillAllowances);
            }
            finally
            {
                // The cursor is reset even on failure. Any exception then leaves the method before
                // the completion notice, so that notice only follows a successful update.
                Mouse.OverrideCursor = null;
            }

            // 更新完了メッセージ
            NativeMethods.SHMessageBoxCheck(
                    WindowHelper.GetCurrentWindowHandle(),
                    "ドライバー手当を更新しました。",
                    "ドライバー手当管理", 0, 0, "Belmeren.dss.Business.DriverAllowanceViewModel.Update");
        }
        private ViewModelCommand _UpdateCommand;

        #endregion

        #endregion

        #region コマンド用メソッド

        /// <summary>
        /// コマンドの実行可否を判断します。
        /// </summary>
        /// <returns></returns>
        private bool CanGridCommandExecute()
        {
            // 処理中はFalse
            if (IsWorking)
                return false;
            
            // データプレゼンタ有り、有効
            if (DataPresenter == null)
                return false;
            // Besides the records check, at least one record must be filtered in.
            if (!DataPresenter.Records.Any())
                return false;

            // 有効な下払請求手当、有り
            return DataPresenter
                .GetFilteredInItems<BillAllowance>().Any();
        }

        /// <summary>
        /// 同じ手当が登録されているかどうかを判断します。
        /// </summary>
        /// <returns>
        /// 登録されていれば、true。
        /// そうでなければ、false。
        /// </returns>
        private bool ExistsBill()
        {
            // A missing driver or allowance gives null here, which is compared as is against each
            // record.
            int? driverId = this.SelectedDriver?.DriverId;
            string name = this.SelectedAllowance?.Name;

            // True when any record has the same driver id and exactly the same allowance name
            // string. For example, driver 12 with "A" matches an existing (12, "A") but not (12,
            // "B").
            return this.BillAllowances.Any(
                bill => Equals(driverId, bill.DriverId) && Equals(name, bill.AllowanceName));
        }

        #endregion

        #region コンストラクタ・デストラクタ
        /// <summary>
        /// デフォルトコンストラクタ
        /// </summary>
        public DriverAllowanceViewModel()
        {
            // Visual Studioのデザイナから起動時の処理
            if (SystemInfo.HasInstance == false)
            {
                // Designer path: only an empty record list is created. There is no baseline, so
                // CanUpdate stays false.
                BillAllowances = new ObservableCollection<BillAllowance>();
                return;
            }

            // 手当コレクション
            Allowances = dss.Business.Allowances.Create();
            // The first allowance becomes the selection, which also fills Price and SubjectPercent
            // from its defaults through the SelectedAllowance setter.
            if (Allowances != null && Allowances.Any())
            {
                SelectedAllowance = Allowances.First();
            }

            // 下払請求手当コレクション
            BillAllowances = Drivers2.BillAllowances.Create();
            // A deep copy, so edits to the displayed records do not change the baseline CanUpdate
            // compares against.
            _originBillAllowances = CommonModule.DeepCopy(BillAllowances);
            // Selecting the first record also attaches its property listeners in the SelectedBill
            // setter.
            if (BillAllowances != null && BillAllowances.Any())
            {
                // 選択下払請求手当
                SelectedBill = BillAllowances.First();
            }

        }

        /// <summary>
        /// 下払請求画面から呼び出す場合のコンストラクタ
        /// </summary>
        public DriverAllowanceViewModel(DriverBillSubmitViewModel parent) : this()
        {
            // 親ビューモデル
            this.Parent = parent;


            // オペレーター情報
            OperatorInfo = parent.OperatorInfo;

            // 選択ドライバー
            var driver = parent.Driver;

            // 選択グループ
            SelectedGroup = Groups.First(g => g.Name == driver.DeliverGroup);
            // Groups and Drivers are set through OperatorInfo above, and the group is chosen
            // before the driver so that Drivers is already narrowed to that group. First throws
            // InvalidOperationException when no group or driver matches, so the parent's driver
            // must be among the loaded active drivers.
            SelectedDriver = Drivers.First(d => d.DriverId == driver.DriverId);

            // 下払請求手当コレクション
            this.BillAllowances = new ObservableCollection<BillAllowance>(
                parent.Bill.SalesAllowances.Union(parent.Bill.AdvanceAllowances));
            // The parent's sales and advance allowances replace the list loaded by this(), with
            // duplicates dropped by Union. The baseline is re-copied from that union.
            _originBillAllowances = CommonModule.DeepCopy(this.BillAllowances);
            // As in the default constructor, the first record is selected and gets its listeners.
            if (BillAllowances != null && BillAllowances.Any())
            {
                // 選択下払請求手当
                SelectedBill = this.BillAllowances.First();
            }

            // ドライバー選択を固定
            IsDriverLocked = true;

        }

        #region IDisposable メンバ

        /// <summary>
        /// リソースを解放します。
        /// </summary>
        /// <param name="disposing">マネージリソースとアンマネージリソースを解放する場合は true。アンマネージリソースだけを解放する場合は false。</param>
        protected override void Dispose(bool disposing)
        {
            // Only delegates to the base class; this class releases nothing itself here.
            base.Dispose(disposing);

            return;
        }
        #endregion


        #endregion

        #region その他のメソッド

        /// <summary>
        /// ビューモデルで使用しているコマンドの有効 / 無効の再判定を行います。
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            // The base runs first, then the six commands that have can-execute checks.
            // AllowanceCommand and GenerateCommand are left out because they have none. Reading
            // each property also creates its command on first use.
            base.RaiseCanExecuteChanged();

            AddCommand.RaiseCanExecuteChanged();
            AllCheckCommand.RaiseCanExecuteChanged();
            AllUncheckCommand.RaiseCanExecuteChanged();
            DeleteCommand.RaiseCanExecuteChanged();
            PrintCommand.RaiseCanExecuteChanged();
            UpdateCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// タイトルを設定します
        /// </summary>
        protected override void SetTitle()
        {
            // With no operator the title keeps its previous value. Otherwise, for example,
            // division "X" and operator "Y" give "新規ドライバー手当登録 - [X - Y]".
            if (_OperatorInfo != null)
            {
                Title = "新規ドライバー手当登録" +
                    " - " + "[" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }

        #endregion
    }
}
