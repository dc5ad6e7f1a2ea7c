/*
 * Drives a customer search screen. The user sets text criteria, a prefecture and customer-type
 * checkboxes, a query runs through CustomerSearcher, and the result replaces the Customers
 * collection shown in the grid that the base class exposes as DataPresenter. Commands open an edit
 * dialog for the selected or a new customer, check or uncheck the rows the grid filter lets
 * through, delete checked rows, export the grid to CSV and reset the criteria. Every CanExecute
 * predicate defined here first checks the shared IsWorking flag. The _IsCleared flag links
 * Customers and ClearCommand: a non-empty result enables Clear, and Clear turns it off again.
 */
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Diagnostics;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using System.Windows.Threading;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.Controls;
using MySql.Data.MySqlClient;
using Livet;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Master
{
    /// <summary>
    ///     顧客検索画面の ViewModel です。
    /// </summary>
    public sealed class CustomerListViewModel : BaseViewModel
    {
        /// <summary>
        /// Guards Dispose so the release steps run only once, however often it is called.
        /// </summary>
        private bool _disposed;

        private string _Address;

        private string _CompanyCode;

        private string _CustomerCode;

        private string _CustomerKana;

        private string _CustomerName;

        private ObservableCollection<Customer> _Customers;

        /// <summary>
        /// When false, the parameterless search cuts its result to the first 1000 rows; when true,
        /// every row found is kept.
        /// </summary>
        private bool _IsUnlimitThousand;

        /// <summary>
        /// Starts true, so ClearCommand stays disabled until a search puts at least one row into
        /// Customers. Only the Customers setter sets it false, and only Clear sets it true again.
        /// </summary>
        private bool _IsCleared = true;

        private bool _IsMonthly;

        /// <summary>
        /// The five customer-type flags all start true, so the first search sends the type value
        /// 1+2+4+8+16 = 31 from GetCustomerType.
        /// </summary>
        private bool _IsAccount = true;

        private bool _IsClient = true;

        private bool _IsDeliver = true;

        private bool _IsReceipt = true;

        private bool _IsStopAt = true;

        private string _KanaFormat;

        private Prefecture _Prefecture;

        private System.Collections.ObjectModel.Collection<Prefecture> _Prefectures;

        private Customer _SelectedCustomer;

        private string _Telephone;

        /// <summary>
        /// Held for the view. Its setter raises no PropertyChanged, so bindings do not see later
        /// changes.
        /// </summary>
        private Window _Window;

        private ViewModelCommand _AcceptCommand;

        private ViewModelCommand _AllCheckCommand;

        private ViewModelCommand _AllUncheckCommand;

        private ViewModelCommand _ClearCommand;

        private ViewModelCommand _DeleteCommand;

        private ViewModelCommand _ExportCsvCommand;

        private ViewModelCommand _NewCommand;

        private ViewModelCommand _SearchCommand;

        public CustomerListViewModel()
        {
            // Created before SystemInfo is consulted, so Customers is not null even when
            // SystemInfo has no instance.
            Customers = new ObservableCollection<Customer>();

            // The kana format and prefecture list are loaded only when SystemInfo has an instance;
            // otherwise Prefectures and Prefecture both stay null.
            if (SystemInfo.HasInstance)
            {
                KanaFormat = SystemInfo.GcTextKanaFormat;
                // The Prefectures setter runs here and picks the default prefecture before the
                // blank entry is inserted below. If no name matches, First() therefore picks the
                // first loaded prefecture, not the blank one.
                Prefectures = SystemInfo.PrefectureCollection;
                // Adds a choice with id -1 and an empty name at index 0 of the collection object
                // now held in Prefectures.
                Prefectures.Insert(0, new Prefecture(-1, ""));
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (this._disposed)
            {
                return;
            }

            // Base disposal runs first; the local references are dropped only on an explicit
            // dispose, not from a finalizer path.
            base.Dispose(disposing);

            if (disposing)
            {
                if (this._Customers != null)
                {
                    // The list is emptied before its reference is dropped, so anything still bound
                    // to this collection sees it empty.
                    this._Customers.Clear();
                    this._Customers = null;
                }

                if (this._Prefectures != null)
                {
                    this._Prefectures = null;
                }

                if (this._SelectedCustomer != null)
                {
                    this._SelectedCustomer = null;
                }
            }

            this._disposed = true;
        }

        /// <summary>
        ///     検索条件の所在地を取得または設定します。
        /// </summary>
        /// <value>
        ///     検索条件の所在地。
        /// </value>
        public string Address
        {
            get
            {
                return this._Address;
            }
            set
            {
                // Equals skips the notification when the value is unchanged; two nulls or equal
                // strings count as unchanged. Every setter in this class uses this guard.
                if (Equals(this._Address, value))
                {
                    return;
                }

                this._Address = value;
                RaisePropertyChanged("Address");
            }
        }

        /// <summary>
        ///     検索条件の管理法人コードを取得または設定します。
        /// </summary>
        /// <value>
        ///     検索条件の管理法人コード。
        /// </value>
        public string CompanyCode
        {
            get
            {
                return this._CompanyCode;
            }
            set
            {
                if (Equals(this._CompanyCode, value))
                {
                    return;
                }

                this._CompanyCode = value;
                RaisePropertyChanged("CompanyCode");
            }
        }

        /// <summary>
        ///     検索条件の顧客コードを取得または設定します。
        /// </summary>
        /// <value>
        ///     検索条件の顧客コード。
        /// </value>
        public string CustomerCode
        {
            get
            {
                return this._CustomerCode;
            }
            set
            {
                if (Equals(this._CustomerCode, value))
                {
                    return;
                }

                this._CustomerCode = value;
                RaisePropertyChanged("CustomerCode");
            }
        }

        /// <summary>
        ///     検索条件の顧客カナを取得または設定します。
        /// </summary>
        /// <value>
        ///     検索条件の顧客カナ。
        /// </value>
        public string CustomerKana
        {
            get
            {
                return this._CustomerKana;
            }
            set
            {
                if (Equals(this._CustomerKana, value))
                {
                    return;
                }

                this._CustomerKana = value;
                RaisePropertyChanged("CustomerKana");
            }
        }

        /// <summary>
        ///     検索条件の顧客漢字を取得または設定します。
        /// </summary>
        /// <value>
        ///     検索条件の顧客漢字。
        /// </value>
        public string CustomerName
        {
            get
            {
                return this._CustomerName;
            }
            set
            {
                if (Equals(this._CustomerName, value))
                {
                    return;
                }

                this._CustomerName = value;
                RaisePropertyChanged("CustomerName");
            }
        }

        /// <summary>
        ///     検索結果の顧客一覧を取得または設定します。
        /// </summary>
        /// <value>
        ///     検索結果の顧客一覧。
        /// </value>
        public ObservableCollection<Customer> Customers
        {
            get
            {
                return this._Customers;
            }
            set
            {
                // Assigning the same instance does nothing, so the current list is never cleared
                // through its own replacement.
                if (Equals(this._Customers, value))
                {
                    return;
                }

                // The outgoing collection is emptied on the UI dispatcher before the reference is
                // swapped, because a bound ObservableCollection must be changed on the UI thread.
                // If no UI dispatcher is set, the old list is left as it is.
                if (this._Customers != null)
                {
                    // UI スレッドでの起動を保証する
                    var dispatcher = DispatcherHelper.UIDispatcher;
                    if (dispatcher != null)
                    {
                        dispatcher.Invoke(
                            new Action(
                                () =>
                                    {
                                        this._Customers.Clear();
                                    }));
                    }
                }

                this._Customers = value;
                // Only a non-empty result enables Clear; an empty or null result leaves _IsCleared
                // as it was.
                if (this._Customers != null && this._Customers.Any())
                {
                    this._IsCleared = false;
                }

                RaisePropertyChanged("Customers");
                // Accept and Delete depend on the rows, so their button states are refreshed with
                // each new list.
                AcceptCommand.RaiseCanExecuteChanged();
                DeleteCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        ///     条件の顧客属性（入金専用）を取得または設定します。
        /// </summary>
        /// <value>
        ///     条件の顧客属性（入金専用）。
        /// </value>
        public bool IsAccount
        {
            get
            {
                return this._IsAccount;
            }
            set
            {
                if (this._IsAccount == value)
                {
                    return;
                }

                this._IsAccount = value;
                RaisePropertyChanged("IsAccount");
            }
        }

        /// <summary>
        ///     条件の顧客属性（依頼元）を取得または設定します。
        /// </summary>
        /// <value>
        ///     条件の顧客属性（依頼元）。
        /// </value>
        public bool IsClient
        {
            get
            {
                return this._IsClient;
            }
            set
            {
                if (this._IsClient == value)
                {
                    return;
                }

                this._IsClient = value;
                RaisePropertyChanged("IsClient");
            }
        }

        /// <summary>
        ///     条件の顧客属性（配達先）を取得または設定します。
        /// </summary>
        /// <value>
        ///     条件の顧客属性（配達先）。
        /// </value>
        public bool IsDeliver
        {
            get
            {
                return this._IsDeliver;
            }
            set
            {
                if (this._IsDeliver == value)
                {
                    return;
                }

                this._IsDeliver = value;
                RaisePropertyChanged("IsDeliver");
            }
        }

        /// <summary>
        ///     条件の「上限を超えても表示する」を取得または設定します。
        /// </summary>
        /// <value>
        ///     条件の「上限を超えても表示する」。
        /// </value>
        public bool IsUnlimitThousand
        {
            get
            {
                return this._IsUnlimitThousand;
            }
            set
            {
                if (this._IsUnlimitThousand == value)
                {
                    return;
                }

                this._IsUnlimitThousand = value;
                RaisePropertyChanged("IsUnlimitThousand");
            }
        }

        /// <summary>
        ///     条件の「月額更新のみ」を取得または設定します。
        /// </summary>
        /// <value>
        ///     条件の「月額更新のみ」。
        /// </value>
        public bool IsMonthly
        {
            get
            {
                return this._IsMonthly;
            }
            set
            {
                if (this._IsMonthly == value)
                {
                    return;
                }

                this._IsMonthly = value;
                RaisePropertyChanged("IsMonthly");
            }
        }

        /// <summary>
        ///     条件の顧客属性（受取人）を取得または設定します。
        /// </summary>
        /// <value>
        ///     条件の顧客属性（受取人）。
        /// </value>
        public bool IsReceipt
        {
            get
            {
                return this._IsReceipt;
            }
            set
            {
                if (this._IsReceipt == value)
                {
                    return;
                }

                this._IsReceipt = value;
                RaisePropertyChanged("IsReceipt");
            }
        }

        /// <summary>
        ///     条件の顧客属性（継立所）を取得または設定します。
        /// </summary>
        /// <value>
        ///     条件の顧客属性（継立所）。
        /// </value>
        public bool IsStopAt
        {
            get
            {
                return this._IsStopAt;
            }
            set
            {
                if (this._IsStopAt == value)
                {
                    return;
                }

                this._IsStopAt = value;
                RaisePropertyChanged("IsStopAt");
            }
        }

        /// <summary>
        ///     カナのフォーマットを取得します。
        /// </summary>
        public string KanaFormat
        {
            get
            {
                return this._KanaFormat;
            }
            // Private setter, set only from SystemInfo in the constructor.
            private set
            {
                if (Equals(this._KanaFormat, value))
                {
                    return;
                }

                this._KanaFormat = value;
                RaisePropertyChanged("KanaFormat");
            }
        }

        /// <summary>
        ///     検索条件の都道府県を取得または設定します。
        /// </summary>
        /// <value>
        ///     検索条件の都道府県。
        /// </value>
        public Prefecture Prefecture
        {
            get
            {
                return this._Prefecture;
            }
            set
            {
                if (Equals(this._Prefecture, value))
                {
                    return;
                }

                this._Prefecture = value;
                RaisePropertyChanged("Prefecture");
            }
        }

        /// <summary>
        ///     検索結果の都道府県一覧を取得または設定します。
        /// </summary>
        /// <value>
        ///     検索結果の都道府県一覧。
        /// </value>
        public System.Collections.ObjectModel.Collection<Prefecture> Prefectures
        {
            get
            {
                return this._Prefectures;
            }
            set
            {
                if (Equals(this._Prefectures, value))
                {
                    return;
                }

                // The list is announced before a selection is chosen, so the bound list is current
                // when Prefecture changes below.
                this._Prefectures = value;
                RaisePropertyChanged("Prefectures");

                // A null list leaves the current Prefecture as it was.
                if (this._Prefectures == null)
                {
                    return;
                }

                // Looks for the entry whose name equals SystemInfo.DefaultPrefecture.
                var defaultPref = this._Prefectures.FirstOrDefault(p => p.Name == SystemInfo.DefaultPrefecture);

                // A match with a non-empty name wins. Otherwise the first entry of the list is
                // chosen, and for an empty list a fresh blank entry with id -1. Example: if the
                // default is not found in a list whose first entry is the blank -1 entry, that
                // blank entry is selected.
                if (!string.IsNullOrEmpty(defaultPref.Name))
                {
                    Prefecture = defaultPref;
                }
                else if (this._Prefectures.Any())
                {
                    Prefecture = this._Prefectures.First();
                }
                else
                {
                    Prefecture = new Prefecture(-1, "");
                }
            }
        }

        /// <summary>
        ///  選択された顧客を取得または設定します。
        /// </summary>
        /// <value>
        /// 選択された顧客。
        /// </value>
        public Customer SelectedCustomer
        {
            get
            {
                return this._SelectedCustomer;
            }
            set
            {
                if (Equals(this._SelectedCustomer, value))
                {
                    return;
                }

                this._SelectedCustomer = value;
                RaisePropertyChanged("SelectedCustomer");

                // Each non-null selection gets a new weak listener on the customer's IsChecked, so
                // ticking a row's checkbox refreshes DeleteCommand.
                if (this._SelectedCustomer != null)
                {
                    // INotifyPropertyChanged なオブジェクトの PropertyChanged を集約するリスナ
                    var pcw = new PropertyChangedWeakEventListener(this._SelectedCustomer);
                    // PropertyChanged ハンドラを追加します
                    pcw.Add(
                        "IsChecked",
                        (sender, e) =>
                        {
                            this.DeleteCommand.RaiseCanExecuteChanged();
                        });
                    // The listener is kept in CompositeDisposable. Listeners from earlier
                    // selections are not removed here, so each customer ever selected keeps its
                    // listener in that container.
                    this.CompositeDisposable.Add(pcw);
                }

                // Accept needs a selection, so its state follows every selection change, including
                // a change to null.
                this.AcceptCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        ///     検索条件の電話番号を取得または設定します。
        /// </summary>
        /// <value>
        ///     検索条件の電話番号。
        /// </value>
        public string Telephone
        {
            get
            {
                return this._Telephone;
            }
            set
            {
                if (Equals(this._Telephone, value))
                {
                    return;
                }

                this._Telephone = value;
                RaisePropertyChanged("Telephone");
            }
        }

        /// <summary>
        ///     顧客検索画面の Window を取得または設定します。
        /// </summary>
        /// <value>
        ///     顧客検索画面の Window。
        /// </value>
        public Window Window
        {
            get
            {
                return this._Window;
            }
            set
            {
                if (Equals(this._Window, value))
                {
                    return;
                }

                this._Window = value;
            }
        }

        #region AcceptCommand

        public ViewModelCommand AcceptCommand
        {
            get
            {
                // Created on first access and then cached; every command below follows this
                // pattern. RaiseCanExecuteChanged reads all the getters, so calling it also
                // creates any command not yet built.
                if (this._AcceptCommand == null)
                {
                    this._AcceptCommand = new ViewModelCommand(this.Accept, this.CanAccept);
                }
                return this._AcceptCommand;
            }
        }

        /// <summary>
        /// Enabled only when the screen is idle and a customer is selected.
        /// </summary>
        private bool CanAccept()
        {
            if (this.IsWorking)
            {
                return false;
            }

            return this.SelectedCustomer != null;
        }

        private void Accept()
        {
            // The busy flag is set before the dialog opens, so the commands are disabled while it
            // is open. The finally block clears it on every path, including the early return.
            IsWorking = true;
            try
            {
                int lastId;
                bool isEdited;
                using (var vm = new CustomerEditViewModel())
                {
                    vm.OperatorInfo = this.OperatorInfo;
                    // The editor gets only the rows the grid filter currently lets through,
                    // together with the selected customer.
                    vm.Customers = this.DataPresenter.GetFilteredInItems<Customer>();
                    vm.Customer = this.SelectedCustomer;

                    // The transition key "AcceptCommand" selects the view's handler. IsEdited and
                    // LastId are read right after Raise, so the code relies on the dialog having
                    // finished when Raise returns.
                    Messenger.Raise(new Livet.Messaging.TransitionMessage(vm, "AcceptCommand"));

                    // Copied to locals because vm is disposed at the end of the using block.
                    isEdited = vm.IsEdited;
                    lastId = vm.LastId;
                }

                if (!isEdited)
                {
                    return;
                }

                // Re-queries only when the list already has rows. The synchronous Search(lastId)
                // reruns the current criteria and reselects the saved customer by its id.
                if (this.Customers.Any())
                {
                    Search(lastId);
                }
            }
            finally
            {
                this.IsWorking = false;
            }
        }

        #endregion

        #region AllCheckCommand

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

        /// <summary>
        /// Enabled when idle, when the grid exists and has records, and when at least one
        /// filtered-in row is still unchecked. CanAllUncheck is the mirror of this rule, needing a
        /// checked row.
        /// </summary>
        private bool CanAllCheck()
        {
            if (this.IsWorking)
            {
                return false;
            }

            if (this.DataPresenter == null)
            {
                return false;
            }

            if (!this.DataPresenter.Records.Any())
            {
                return false;
            }

            return this.DataPresenter.GetFilteredInItems<Customer>().Any(row => !row.IsChecked);
        }

        private void AllCheck()
        {
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                IsWorking = true;

                // Only rows that pass the grid's filter are changed; rows hidden by the filter
                // keep their state.
                foreach (var customer in this.DataPresenter.GetFilteredInItems<Customer>())
                {
                    customer.IsChecked = true;
                }
                // Refreshes all command states, so Delete and AllUncheck become available and
                // AllCheck turns off.
                this.RaiseCanExecuteChanged();

                // UI スレッドでの起動を保証する
                var dispatcher = DispatcherHelper.UIDispatcher;
                if (dispatcher != null)
                {
                    // A synchronous Invoke of an empty action at Background priority returns only
                    // after the dispatcher has run its pending higher-priority work, such as
                    // rendering. The grid therefore shows the new checks before the wait cursor is
                    // removed.
                    dispatcher.Invoke(() => { }, DispatcherPriority.Background);
                }
            }
            finally
            {
                // The idle state and the default cursor are restored even if setting a row throws.
                IsWorking = false;
                Mouse.OverrideCursor = null;
            }
        }

        #endregion

        #region AllUncheckCommand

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

        private bool CanAllUncheck()
        {
            if (this.IsWorking)
            {
                return false;
            }

            if (this.DataPresenter == null)
            {
                return false;
            }

            if (!this.DataPresenter.Records.Any())
            {
                return false;
            }

            return this.DataPresenter.GetFilteredInItems<Customer>().Any(row => row.IsChecked);
        }

        private void AllUncheck()
        {
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                IsWorking = true;

                // Same steps as AllCheck, with each filtered-in row's flag cleared instead of set.
                foreach (var customer in this.DataPresenter.GetFilteredInItems<Customer>())
                {
                    customer.IsChecked = false;
                }
                this.RaiseCanExecuteChanged();

                // UI スレッドでの起動を保証する
                var dispatcher = DispatcherHelper.UIDispatcher;
                if (dispatcher != null)
                {
                    dispatcher.Invoke(() => { }, DispatcherPriority.Background);
                }
            }
            finally
            {
                IsWorking = false;
                Mouse.OverrideCursor = null;
            }
        }

        #endregion

        #region ClearCommand

        public ViewModelCommand ClearCommand
        {
            get
            {
                if (this._ClearCommand == null)
                {
                    this._ClearCommand = new ViewModelCommand(this.Clear, this.CanClear);
                }
                return this._ClearCommand;
            }
        }

        private bool CanClear()
        {
            // Enabled only when idle and when the list has not already been cleared since the last
            // non-empty result.
            return !this.IsWorking && !this._IsCleared;
        }

        private void Clear()
        {
            // The text criteria go back to null. The type checkboxes, IsMonthly and
            // IsUnlimitThousand keep their current values.
            this.Address = null;
            this.CompanyCode = null;
            this.CustomerCode = null;
            this.CustomerKana = null;
            this.CustomerName = null;
            // The list is emptied in place through the collection, not through the setter, so
            // _IsCleared changes only at the end of this method.
            if (Customers == null)
            {
                Customers = new ObservableCollection<Customer>();
            }
            else
            {
                Customers.Clear();
            }
            this.SelectedCustomer = null;
            this.Telephone = null;
            // With no prefecture list, one is loaded as in the constructor. Otherwise the default
            // prefecture is selected by the same rule the Prefectures setter uses: the named
            // default, else the first entry, else a blank -1 entry.
            if (Prefectures == null)
            {
                Prefectures = SystemInfo.PrefectureCollection;
                Prefectures.Insert(0, new Prefecture(-1, ""));
            }
            else
            {
                var defaultPref = Prefectures.FirstOrDefault(p => p.Name == SystemInfo.DefaultPrefecture);
                if (!string.IsNullOrEmpty(defaultPref.Name))
                {
                    Prefecture = defaultPref;
                }
                else if (Prefectures.Any())
                {
                    Prefecture = Prefectures.First();
                }
                else
                {
                    Prefecture = new Prefecture(-1, "");
                }
            }

            // Grid filtering on the first field layout is reset: its record filters are cleared,
            // and each filter the collection then lists gets a Contains comparison condition.
            if (this.DataPresenter != null)
            {
                this.DataPresenter.FieldLayouts[0].RecordFilters.Clear();
                foreach (var recordFilter in this.DataPresenter.FieldLayouts[0].RecordFilters)
                {
                    recordFilter.Conditions.Add(
                        new ComparisonCondition
                            {
                                Operator = ComparisonOperator.Contains
                            });
                }
            }

            // Keeps Clear disabled until the next search returns rows; the refresh below applies
            // this to the button.
            this._IsCleared = true;

            this.RaiseCanExecuteChanged();
        }

        #endregion

        #region DeleteCommand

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

        /// <summary>
        /// Enabled when idle, when the grid has records and when a filtered-in row is checked. The
        /// IsChecked listener from SelectedCustomer and the Customers setter trigger this check.
        /// </summary>
        private bool CanDelete()
        {
            if (this.IsWorking)
            {
                return false;
            }

            if (this.DataPresenter == null)
            {
                return false;
            }

            if (!this.DataPresenter.Records.Any())
            {
                return false;
            }

            return this.DataPresenter.GetFilteredInItems<Customer>().Any(row => row.IsChecked);
        }

        private void Delete()
        {
            // Nothing is deleted unless the user answers Yes; No is the default button.
            if (
                MessageBox.Show(
                    "チェックされた顧客を削除します。よろしいですか?\n\n※ 定期便／常駐便で使用中の顧客は削除できません。",
                    "顧客検索",
                    MessageBoxButton.YesNo,
                    MessageBoxImage.Exclamation,
                    MessageBoxResult.No) == MessageBoxResult.Yes)
            {
                // Only checked rows that pass the grid filter are passed. The count shown next is
                // whatever Customers.Delete returns, which can be lower than the number of rows
                // checked.
                int deleted = Belmeren.dss.Business.Customers.Delete(this.DataPresenter.GetFilteredInItems<Customer>().Where(customer => customer.IsChecked), OperatorInfo);

                MessageBox.Show(string.Format("{0} 件の顧客情報を削除しました。", deleted), "顧客検索");

                // Runs the asynchronous re-query with the current criteria, which selects the
                // first row instead of keeping the earlier selection.
                this.Search();
            }
        }

        #endregion

        #region ExportCsvCommand

        public ViewModelCommand ExportCsvCommand
        {
            get
            {
                if (this._ExportCsvCommand == null)
                {
                    // Export uses CanGridCommandExecute: idle, the grid has records, and at least
                    // one row passes the filter.
                    this._ExportCsvCommand = new ViewModelCommand(this.ExportCsv, this.CanGridCommandExecute);
                }
                return this._ExportCsvCommand;
            }
        }

        private void ExportCsv()
        {
            // Exports the grid's data through the shared grid helper.
            XamDataGridSupporter.ExportCsv(this.DataPresenter);
        }

        protected override bool CanExportExcel()
        {
            // The base rule is checked first, so DataPresenter is read only when the base already
            // allows export; at least one filtered-in row is then also required.
            var canExportExcel = base.CanExportExcel();

            if (canExportExcel)
            {
                canExportExcel = this.DataPresenter.GetFilteredInItems<Customer>().Any();
            }

            return canExportExcel;
        }
        #endregion

        #region NewCommand
        public ViewModelCommand NewCommand
        {
            get
            {
                if (this._NewCommand == null)
                {
                    this._NewCommand = new ViewModelCommand(this.NewMethod, this.CanNew);
                }
                return this._NewCommand;
            }
        }

        /// <summary>
        /// Only the busy flag matters, so a new customer can be created with an empty grid.
        /// </summary>
        private bool CanNew()
        {
            if (this.IsWorking)
            {
                return false;
            }

            return true;
        }

        private void NewMethod()
        {
            // Same busy handling as Accept: set before the dialog opens and cleared in finally.
            this.IsWorking = true;
            try
            {
                int lastId;
                bool isEdited;
                using (var vm = new CustomerEditViewModel())
                {
                    vm.OperatorInfo = this.OperatorInfo;
                    // Unlike Accept, the editor gets a fresh Customer and no list of grid rows.
                    vm.Customer = new Customer();

                    // The transition key "NewCommand" selects the view's handler; the results are
                    // read once Raise returns.
                    Messenger.Raise(new Livet.Messaging.TransitionMessage(vm, "NewCommand"));

                    isEdited = vm.IsEdited;
                    lastId = vm.LastId;
                }

                if (!isEdited)
                {
                    return;
                }

                // Same rule as Accept: the list is re-queried only if it already has rows, and the
                // new customer is reselected by the id from LastId.
                if (this.Customers.Any())
                {
                    Search(lastId);
                }
            }
            finally
            {
                this.IsWorking = false;
            }
        }
        #endregion

        #region SearchCommand

        public ViewModelCommand SearchCommand
        {
            get
            {
                if (this._SearchCommand == null)
                {
                    // Bound to the parameterless asynchronous Search, not to the id-based
                    // overload.
                    this._SearchCommand = new ViewModelCommand(this.Search, this.CanSearch);
                }
                return this._SearchCommand;
            }
        }

        /// <summary>
        /// Searching needs only the idle state, so it works with an empty grid.
        /// </summary>
        private bool CanSearch()
        {
            return !this.IsWorking;
        }

        /// <summary>
        /// Shared rule for grid-based commands. Each check short-circuits, so Records and the
        /// filtered items are read only when the grid exists.
        /// </summary>
        private bool CanGridCommandExecute()
        {
            if (this.IsWorking)
            {
                return false;
            }

            if (this.DataPresenter == null)
            {
                return false;
            }

            if (!this.DataPresenter.Records.Any())
            {
                return false;
            }

            return this.DataPresenter.GetFilteredInItems<Customer>().Any();
        }

        /// <summary>
        /// Packs the five type checkboxes into bit flags: Client 1, Receipt 2, Deliver 4, StopAt 8,
        /// Account 16. For example, only Client and Deliver checked gives 1+4 = 5, and nothing
        /// checked gives 0.
        /// </summary>
        private int GetCustomerType()
        {
            int customerType = 0;

            if (IsClient)
            {
                customerType++;
            }

            if (IsReceipt)
            {
                customerType += 2;
            }

            if (IsDeliver)
            {
                customerType += 4;
            }

            if (IsStopAt)
            {
                customerType += 8;
            }

            if (IsAccount)
            {
                customerType += 16;
            }

            return customerType;
        }

        #endregion

        #region RaiseCanExecuteChanged

        /// <summary>
        /// After the base refresh, re-evaluates the CanExecute state of all eight commands of this
        /// screen.
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();

            this.AcceptCommand.RaiseCanExecuteChanged();
            this.AllCheckCommand.RaiseCanExecuteChanged();
            this.AllUncheckCommand.RaiseCanExecuteChanged();
            this.ClearCommand.RaiseCanExecuteChanged();
            this.DeleteCommand.RaiseCanExecuteChanged();
            this.ExportCsvCommand.RaiseCanExecuteChanged();
            this.NewCommand.RaiseCanExecuteChanged();
            this.SearchCommand.RaiseCanExecuteChanged();
        }

        #endregion

        #region PrivateMethods

        /// <summary>
        /// Synchronous search used after the edit dialogs. It runs on the calling thread, applies
        /// no 1000-row cap, leaves IsWorking to the caller and reselects the customer with the
        /// given id.
        /// </summary>
        private void Search(int customerId)
        {
            // 現在のコレクションをクリア
            this.Customers.Clear();

            try
            {
                // The criteria are carried to the searcher as a template Customer built from the
                // current properties. Prefecture is read for its Id and Name, so it must be set.
                var customerSearcher = new CustomerSearcher(
                    new Customer
                        {
                            Address = this.Address,
                            Code = this.CustomerCode,
                            CompanyCode = this.CompanyCode,
                            Name = this.CustomerName,
                            Kana = this.CustomerKana,
                            PrefectureId = this.Prefecture.Id,
                            PrefectureName = this.Prefecture.Name,
                            Telephone = this.Telephone
                        });

                // Same call as the asynchronous search: the monthly flag, a fixed false, the type
                // bit value from GetCustomerType and the unlimited flag.
                var customers = customerSearcher.GetCollection(this.IsMonthly, false, this.GetCustomerType(), this.IsUnlimitThousand);

                this.Customers = customers;

                if (this.Customers.Any())
                {
                    // If the id is not in the new list, FirstOrDefault yields null and no row
                    // stays selected.
                    this.SelectedCustomer = this.Customers.FirstOrDefault(c => c.Id == customerId);
                }

                // 全体リレイアウト
                DataPresenter.UpdateLayout();
            }
            catch (MySqlException e)
            {
                // MySQL errors are mapped by error number to a message. A missing stored procedure
                // shows the same text as a parse error, and any other number shows the number with
                // the server message.
                switch (e.Number)
                {
                    case (int)MySqlErrorCode.UnableToConnectToHost:
                        MessageBox.Show("データベースへの接続に失敗しました。サーバーに接続できません。\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。",
                            "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case (int)MySqlErrorCode.BadFieldError:
                        MessageBox.Show("存在しないフィールドを指定しました。開発元に連絡してください。\n\n" + e.Message,
                            "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case (int)MySqlErrorCode.ParseError:
                        MessageBox.Show("不正なクエリが検出されました。開発元に連絡してください。\n\n" + e.Message,
                            "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case (int)MySqlErrorCode.StoredProcedureDoesNotExist:
                        MessageBox.Show("不正なクエリが検出されました。開発元に連絡してください。\n\n" + e.Message,
                            "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case (int)MySqlErrorCode.LockDeadlock:
                        MessageBox.Show("サーバーでデッドロックが発生しました。\nしばらく時間を置いてから再度実行ください。",
                            "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    default:
                        MessageBox.Show(string.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。\n\n{1}", e.Number, e.Message),
                            "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                }
            }
            catch (System.Net.WebException e)
            {
                // A WebException without a response is reported as a failed connection.
                if (e.Response == null)
                {
                    MessageBox.Show("リモートへの接続に失敗しました。\nネットワークの接続を確認してください。",
                        "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    return;
                }

                // Otherwise the response is taken as an HTTP response, and its status code is
                // shown.
                var res = e.Response as System.Net.HttpWebResponse;

                MessageBox.Show(string.Format("リモートへの接続に失敗しました。\nエラーコード : {0}\nネットワークに障害が発生しています。", res.StatusCode),
                    "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
            catch (Exception e)
            {
                // Any other exception is reported with its message, so no exception leaves this
                // method.
                MessageBox.Show("問題が発生しました。\n\n" + e.Message + "\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。",
                    "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
        }

        /// <summary>
        /// Asynchronous search started by SearchCommand and after Delete. It marks the screen busy,
        /// runs the query on the thread pool and replaces the list once the query returns.
        /// </summary>
        private async void Search()
        {
            // Set before the await, so every command is disabled while the query runs.
            this.IsWorking = true;

            var customers = new ObservableCollection<Customer>();

            try
            {
                // The query runs on a thread-pool thread and reads the view-model properties from
                // there. An exception it throws resurfaces at the await and reaches the catch
                // blocks below.
                await Task.Run(() =>
                {
                    var customerSearcher = new CustomerSearcher(
                        new Customer
                        {
                            Address = this.Address,
                            Code = this.CustomerCode,
                            CompanyCode = this.CompanyCode,
                            Name = this.CustomerName,
                            Kana = this.CustomerKana,
                            PrefectureId = this.Prefecture.Id,
                            PrefectureName = this.Prefecture.Name,
                            Telephone = this.Telephone
                        });

                    // The result is assigned to the outer variable inside the task, and that
                    // variable is read after the await.
                    customers = customerSearcher.GetCollection(this.IsMonthly, false, this.GetCustomerType(), this.IsUnlimitThousand);

                    // 検索limitを超えた場合に限り、そのままだと処理が終わらなくなるので強制的にlimitをつけた再検索
                    if (!this.IsUnlimitThousand && customers.Count > 1000)
                    {
                        // メッセージで確認とらない
                        var stackTrace = new StackTrace(1, false);
                        // The notice below is skipped when the frame one above the current one
                        // belongs to a method named Accept.
                        var callMethod = stackTrace.GetFrame(0).GetMethod();

                        if (callMethod.Name != "Accept")
                        {
                            // The notice is shown on the UI dispatcher, and the worker waits until
                            // it closes; with no dispatcher it is skipped. The last argument,
                            // built from the namespace and type name plus ".Search", is the key
                            // the shell message box uses to remember its "don't show again"
                            // choice.
                            DispatcherHelper.UIDispatcher?.Invoke(() =>
                            {
                                NativeMethods.SHMessageBoxCheck(
                                    WindowHelper.GetCurrentWindowHandle(),
                                    "該当するデータが 1000 件を超えたため、最初の 1000 件のみ表示します。\n条件を絞り込んで検索してください。",
                                    "顧客検索",
                                    0,
                                    NativeMessageBoxResult.OK,
                                    string.Format("{0}.{1}.Search", GetType().Namespace, GetType().Name));
                            });
                        }
                        // Keeps the first 1000 rows in the order the query returned them; for
                        // example, 1200 rows become 1000.
                        customers = new ObservableCollection<Customer>(customers.Take(1000));
                    }
                });
                // The assignment goes through the Customers setter, which empties the old list,
                // enables Clear when rows exist and refreshes Accept and Delete.
                this.Customers = customers;

                if (this.Customers.Any())
                {
                    var firstRow = this.Customers.First();

                    // The first row is selected, which enables Accept.
                    this.SelectedCustomer = firstRow;
                }

                // 全体リレイアウト
                DataPresenter.UpdateLayout();
            }
            catch (MySqlException e)
            {
                // Same error-number mapping as the id-based search.
                switch (e.Number)
                {
                    case (int)MySqlErrorCode.UnableToConnectToHost:
                        MessageBox.Show("データベースへの接続に失敗しました。サーバーに接続できません。\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。",
                            "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case (int)MySqlErrorCode.BadFieldError:
                        MessageBox.Show("存在しないフィールドを指定しました。開発元に連絡してください。\n\n" + e.Message,
                            "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case (int)MySqlErrorCode.ParseError:
                        MessageBox.Show("不正なクエリが検出されました。開発元に連絡してください。\n\n" + e.Message,
                            "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case (int)MySqlErrorCode.StoredProcedureDoesNotExist:
                        MessageBox.Show("不正なクエリが検出されました。開発元に連絡してください。\n\n" + e.Message,
                            "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case (int)MySqlErrorCode.LockDeadlock:
                        MessageBox.Show("サーバーでデッドロックが発生しました。\nしばらく時間を置いてから再度実行ください。",
                            "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    default:
                        MessageBox.Show(string.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。\n\n{1}", e.Number, e.Message),
                            "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                }
            }
            catch (System.Net.WebException e)
            {
                // A missing response is reported as a failed connection and returns at once; the
                // finally block still resets the busy flag.
                if (e.Response == null)
                {
                    MessageBox.Show("リモートへの接続に失敗しました。\nネットワークの接続を確認してください。",
                        "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    return;
                }

                var res = e.Response as System.Net.HttpWebResponse;

                MessageBox.Show(string.Format("リモートへの接続に失敗しました。\nエラーコード : {0}\nネットワークに障害が発生しています。", res.StatusCode),
                    "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
            catch (Exception e)
            {
                // Any other exception is shown with its message instead of leaving this async void
                // method.
                MessageBox.Show("問題が発生しました。\n\n" + e.Message + "\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。",
                    "顧客検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
            finally
            {
                // The busy flag is reset on every path, success or failure.
                IsWorking = false;
            }
        }

        /// <summary>
        /// 画面のタイトルを設定します。
        /// </summary>
        protected override void SetTitle()
        {
            // The title shows the division and operator names. Without operator info the title is
            // left unchanged.
            if (this._OperatorInfo != null)
            {
                base.Title = "顧客検索 - [" + this._OperatorInfo.DivisionName + " - " + this._OperatorInfo.OperatorName + "]";
            }
        }

        #endregion
    }
}
