/*
 * A WPF user control for entering the customer on an order screen. It takes its CustomerViewModel
 * from the DataContext and points that view model's search command at CustomerSearch. It also
 * exposes a few editors and customer values to the host. CustomerSearch builds a CustomerSearcher
 * from the entered fields and the view model's codes. One hit is set as the customer directly;
 * several hits open a selection window; none lead to a duplicate check or a not-found message.
 * Arrow-key handlers move focus among the person combo, telephone combo, name, kana, branch and
 * note fields, sharing the _keyFocus and _InputStatus flags.
 */
using System;
using System.Diagnostics;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Belmeren.Mivetia.Order;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using System.ComponentModel;
using System.Linq;
using MySql.Data.MySqlClient;
using System.Data;

namespace Belmeren.Mivetia.Order2
{
    public sealed partial class CustomerControl2 : System.Windows.Controls.UserControl
    {
        /// <summary>
        /// 検索コマンド ショートカットキー[Ctrl] + [C]
        /// </summary>
        public static RoutedCommand ShowCustomerCodeCommand = new RoutedCommand();
        /// <summary>
        /// 検索コマンド ショートカットキー[Ctrl] + [G]
        /// </summary>
        public static RoutedCommand ShowGroupCodeCommand = new RoutedCommand();

        /// <summary>
        /// ビューモデル
        /// </summary>
        private CustomerViewModel _ViewModel;

        /// <summary>
        /// Only builds the XAML tree. _ViewModel stays null until OnDataContextChanged receives a
        /// CustomerViewModel, so members that read it without a null check (CustomerId,
        /// FullAddress, the search and key handlers) need that DataContext first.
        /// </summary>
        public CustomerControl2()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// 電話番号エディット
        /// </summary>
        public Control ComboTelephone
        {
            get
            {
                if (this.comboTel == null) return null;
                return this.comboTel;
            }
        }

        /// <summary>
        /// 顧客カナエディット
        /// </summary>
        public Control CustomerKana
        {
            get
            {
                if (this.textCustomerKana == null) return null;
                return this.textCustomerKana;
            }
        }

        /// <summary>
        /// 顧客名エディット
        /// </summary>
        public Control CustomerName
        {
            get
            {
                if (this.textCustomerName == null) return null;
                return this.textCustomerName;
            }
        }

        /// <summary>
        /// 得意先ＩＤ
        /// </summary>
        public int CustomerId
        {
            get
            {
                // Returns 0 when no customer is set, so 0 stands for no customer; the view model
                // itself must already be attached.
                if (this._ViewModel.Customer == null) return 0;
                return this._ViewModel.Customer.Id;
            }
        }

        /// <summary>
        /// 得意先の取得モード
        /// </summary>
        public CustomerRelayMode CustomerRelayMode
        {
            get
            {
                // Before a view model is attached, reads give None and writes are dropped without
                // any error.
                if (this._ViewModel == null) return CustomerRelayMode.None;
                return this._ViewModel.CustomerRelayMode;
            }
            set
            {
                if (this._ViewModel != null) this._ViewModel.CustomerRelayMode = value;
            }
        }

        /// <summary>
        /// 得意先種別の取得・設定
        /// </summary>
        public CustomerType CustomerType
        {
            [DebuggerNonUserCode()]
            get
            {
                // Same rule as CustomerRelayMode: without a view model the getter gives None and
                // the setter does nothing.
                if (this._ViewModel == null) return CustomerType.None;
                return this._ViewModel.CustomerType;
            }
            set
            {
                if (this._ViewModel != null) this._ViewModel.CustomerType = value;
            }
        }

        /// <summary>
        /// 検索した住所（都道府県＋住所）
        /// </summary>
        public string FullAddress
        {
            // Joins prefecture and address with no separator, so prefecture "A" and address "B"
            // give "AB"; both the view model and its Customer must be set.
            get { return this._ViewModel.Customer.PrefectureName + this._ViewModel.Customer.Address; }
        }

        /// <summary>
        /// ビューモデルの取得
        /// </summary>
        public CustomerViewModel ViewModel
        {
            get { return this._ViewModel; }
        }

        /// <summary>
        /// 検索メニュー表示
        /// </summary>
        private void menuSearch_Opened(object sender, RoutedEventArgs e)
        {
            this.textCustomerCode.Focus();
        }

        /// <summary>
        /// データコンテキスト変更
        /// </summary>
        private void OnDataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // デザインモード時は処理を行わない
            if (DesignerProperties.GetIsInDesignMode(this)) return;

            // A DataContext that is not a CustomerViewModel leaves the earlier _ViewModel in place
            // rather than clearing it.
            CustomerViewModel viewModel = this.DataContext as CustomerViewModel;
            {
                if (viewModel != null)
                {
                    // From here on, executing the view model's search command runs CustomerSearch
                    // on this control, so the search uses this control's cursor, menu and dialogs.
                    this._ViewModel = viewModel;

                    // 検索
                    this._ViewModel.SearchCommand.ExecuteAction = new Action(this.CustomerSearch);

                    // 最終列の幅を調整
                    if (this._ViewModel.CustomerType == CustomerType.Client && this._ViewModel.EditState == EditState.Started)
                    {
                        // For a client-type customer whose edit has started, the last grid column
                        // is fixed at 44 device-independent pixels.
                        this.Layout.ColumnDefinitions.Last().Width = new GridLength(44);
                    }
                }
            }
        }

        /// <summary>
        /// 読み込み完了
        /// </summary>
        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            // 摘要の最大サイズをリセット
            this.textNote.MaxHeight = this.textNote.ActualHeight;

            // デザインモード時は処理を行わない
            if (DesignerProperties.GetIsInDesignMode(this)) return;

            //住所にフォーカス
            if (this._ViewModel.CustomerType != CustomerType.Account && this._ViewModel.CustomerType != CustomerType.Client)
            {
                // Address gets the initial focus only for types other than Account and Client; for
                // those two, focus is left where it is.
                this.textAddress.Focus();
            }

            // [2014/06/27] 変換確定時のイベントの不具合を対応
            AddTextCompositionManagerHandler();
        }

        /// <summary>
        /// 顧客検索
        /// </summary>
        public void CustomerSearch()
        {
            // The wait cursor covers the whole search. The finally block resets it and closes the
            // search menu even when an exception escapes.
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                // 顧客検索情報
                var searchCustomer = this._ViewModel.GetCustomer();

                // 顧客検索sql
                var searcher = new CustomerSearcher(searchCustomer)
                {
                    CustomerCode = this._ViewModel.CustomerCode,
                    GroupCode = this._ViewModel.GroupCode
                };

                // 検索のみのコードをクリア
                this._ViewModel.CustomerCode = null;
                // The codes were copied into the searcher just above, so clearing them on the view
                // model makes them apply to this search only; the next search starts without them.
                this._ViewModel.GroupCode = null;

                // 得意先種別
                var customerType = this._ViewModel.CustomerType;

                // 得意先種別がなくても検索をする
                if (SystemInfo.IsSearchCustomerAllType)
                {
                    // With this system setting on, every customer type is searched, but the search
                    // window is still given the view model's own type.
                    customerType = CustomerType.All;
                }

                // Both the command and the table are disposed when this block ends, which is after
                // any dialog opened inside it has closed.
                using (var command = searcher.GetCustomerList(customerType))
                using (var table = searcher.GetDataTable(command))
                {
                    // Row count picks the path. Exactly one row becomes the customer directly; two
                    // or more open the selection window; zero goes to the duplicate check when
                    // that setting is on, else to a not-found message.
                    if (table.Rows.Count == 1)
                    {
                        //ヒットが1件の場合は、その顧客を得意先に設定
                        searchCustomer = searcher.GetCustomer(table.Rows[0]);
                        // Replacing the view model's Customer is what CustomerId and FullAddress
                        // then read.
                        this._ViewModel.Customer = searchCustomer;
                    }
                    else if (1 < table.Rows.Count)
                    {
                        //ヒットが2件以上の場合
                        bool hasEmpty = (string.IsNullOrEmpty(searchCustomer.Name)
                            && string.IsNullOrEmpty(searchCustomer.Address)
                            && string.IsNullOrEmpty(searchCustomer.SubAddress)
                            && string.IsNullOrEmpty(searchCustomer.Branch)
                            && string.IsNullOrEmpty(searchCustomer.Post)
                            && string.IsNullOrEmpty(searchCustomer.Telephone)
                            && string.IsNullOrEmpty(searchCustomer.Person)
                            && string.IsNullOrEmpty(searchCustomer.Note));

                        // hasEmpty is true only when all eight text fields of the entered customer
                        // are null or empty, for example a search by customer or group code alone.
                        // The list is then queried again with HasAddress and HasName set before
                        // the result is limited and shown.
                        if (hasEmpty == true)
                        {
                            //検索コードが空ならば、得意先情報をリミット以内までに絞り込んでから表示する
                            searcher.HasAddress = true;
                            searcher.HasName = true;

                            // This second query supplies the rows shown in the window; the first
                            // table is still disposed by the outer using.
                            using (var command1 = searcher.GetCustomerList(customerType))
                            using (var table1 = searcher.GetDataTable(command1))
                            {
                                // 表示期間の限定を行う
                                searcher.SetLimit(WindowHelper.GetCurrentWindowHandle(), table1);

                                // 検索画面を開く
                                this.ShowSearchWindow(searchCustomer, table1);
                                // Reset removes all rows and columns from the table once the
                                // dialog has closed.
                                table1.Reset();
                            }
                        }
                        else
                        {
                            // 表示期間の限定を行う
                            searcher.SetLimit(WindowHelper.GetCurrentWindowHandle(), table);

                            // 検索画面を開く
                            this.ShowSearchWindow(searchCustomer, table);
                        }
                    }
                    else if (SystemInfo.IsValidateDuplicateCustomer)
                    {
                        // 重複チェック
                        this.ValidateDuplicate(searchCustomer);
                    }
                    else
                    {
                        // The message box gets a new topmost window as its owner so it shows in
                        // front of the order screen. That window is never shown and is closed
                        // once the message has been dismissed.
                        var owner = new Window() { Topmost = true };
                        System.Windows.MessageBox.Show(owner, "該当する顧客は見つかりませんでした。", "顧客検索");
                        owner.Close();
                    }
                    // Runs after every branch above, including the duplicate check and the
                    // not-found message.
                    table.Reset();
                }
            }
            catch (TimeoutException)
            {
                // Only TimeoutException is handled here, using the same unshown topmost owner as
                // the not-found message. Other exceptions propagate to the caller after the
                // finally block.
                var owner = new Window() { Topmost = true };
                System.Windows.MessageBox.Show(
                    owner, "ネットワークの接続に時間がかかっております。再度お試しください。",
                    "ネットワークエラー", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                owner.Close();
            }
            finally
            {
                // The search menu closes after every search, whether it found one, many or no
                // customers.
                this.menuSearch.IsOpen = false;
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// 顧客コードの検索メニューを表示する
        /// </summary>
        private void ShowCustomerCode(object sender, RoutedEventArgs e)
        {
            // Opens the search menu with the customer code box focused; menuSearch_Opened also
            // focuses that box when the menu opens.
            this.menuSearch.IsOpen = true;
            this.textCustomerCode.Focus();
        }

        /// <summary>
        /// グループコードの検索メニューを表示する
        /// </summary>
        private void ShowGroupCode(object sender, RoutedEventArgs e)
        {
            // Same as ShowCustomerCode, but focus goes to the group code box instead.
            this.menuSearch.IsOpen = true;
            this.textGroupCode.Focus();
        }

        /// <summary>
        /// 顧客検索システムを起動する
        /// </summary>
        private void ShowSearchWindow(Customer customer, DataTable table)
        {
            // This sets the wait cursor again and clears it on exit, so the cursor is already back
            // to normal when CustomerSearch's own finally runs.
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                // The window receives the entered customer, the view model's customer type and
                // operator, and the table's default view as its list.
                using (var window = new CustomerSearchWindow() { Customer = customer, CustomerType = this._ViewModel.CustomerType, OperatorInfo = this._ViewModel.OperatorInfo, Customers = table.DefaultView })
                {
                    window.Owner = WindowHelper.GetCurrentWindow();
                    // Only a true dialog result replaces the view model's customer; cancelling
                    // leaves it unchanged.
                    if (window.ShowDialog() == true)
                    {
                        // 得意先コードの取得
                        this._ViewModel.Customer = window.Customer;
                    }
                }
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// 重複した関係先を検出する
        /// </summary>
        public bool ValidateDuplicate(Customer customer)
        {
            // [2013/03/29] 検索条件が何もない時は検索結果なしで終わらせる
            if (customer.IsEmpty) return true;

            // true:重複が無いなら入力可能/false:重複しているので入力不可能
            bool result = false;

            // 重複データベースを検索
            DataTable table = new CustomerDuplicateSearcher(customer).GetCustomers();

            // Returns true in three cases: the entered customer is empty (no search is made), the
            // duplicate search finds nothing, or the duplicate window is accepted. It returns
            // false only when that window closes without a true result.
            if (table.AsEnumerable().Any() == false)
            {
                // 該当する得意先はありません。
                var owner = new Window() { Topmost = true };
                MessageBox.Show(owner, "該当する顧客および重複する顧客は見つかりませんでした。", "顧客検索");
                owner.Close();
                result = true;
            }
            else
            {
                using (var window = new CustomerDuplicateWindow() { OperatorInfo = this._ViewModel.OperatorInfo, Customers = table.DefaultView })
                {
                    if (window.ShowDialog() == true)
                    {
                        // An accepted window whose customer Id is 0 still returns true but leaves
                        // the view model's customer unchanged.
                        if (window.Customer.Id != 0)
                        {
                            // 得意先種別
                            Customer tmp = window.Customer;
                            // The chosen record takes this control's customer type, which comes
                            // from the view model. SetOrderNo is then called with that same type
                            // before the record becomes the view model's customer.
                            tmp.CustomerType = this.CustomerType;
                            tmp.SetOrderNo(this._ViewModel.CustomerType);
                            this._ViewModel.Customer = tmp;
                        }
                        result = true;
                    }
                }
            }
            // CustomerSearch ignores this result; other callers can use it to decide whether entry
            // may go on.
            return result;
        }

        /// <summary>
        /// 関係者コンボのKeyUpイベント
        /// </summary>
        private void comboPerson_KeyUp(object sender, KeyEventArgs e)
        {
            // [2015/07/30] 事前編集中ならリターン
            if (_InputStatus == true) return;

            // Keys are ignored while the drop-down is open, so arrows move through its items
            // instead of leaving the combo.
            if (((ComboBox)sender).IsDropDownOpen) return;
            // When _keyFocus is set, this KeyUp is swallowed and the flag cleared without moving
            // focus.
            if (_keyFocus)
            {
                _keyFocus = false;
                e.Handled = true;
                return;
            }

            // Up goes to the branch box and Down to the note box; other keys pass through.
            if (e.Key == System.Windows.Input.Key.Up)
            {
                e.Handled = true;
                System.Windows.Input.Keyboard.Focus(this.textBranch);
            }
            if (e.Key == System.Windows.Input.Key.Down)
            {
                e.Handled = true;
                System.Windows.Input.Keyboard.Focus(this.textNote);
            }
        }

        private void comboTel_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            // With this system setting on, Enter in the telephone combo moves focus to the search
            // button. It is handled in PreviewKeyDown so the combo never processes the key.
            if (e.Key == System.Windows.Input.Key.Return && Belmeren.dss.Forms2.SystemInfo.IsEnterFromTelephoneToSearch)
            {
                //検索ボタンにフォーカスを移行
                this.buttonSearch.Focus();

                //イベントを完了
                e.Handled = true;
            }
        }

        private void comboTel_KeyUp(object sender, KeyEventArgs e)
        {
            // Same open drop-down and _keyFocus rules as comboPerson_KeyUp, but this handler does
            // not check _InputStatus.
            if (((ComboBox)sender).IsDropDownOpen) return;
            if (_keyFocus)
            {
                _keyFocus = false;
                e.Handled = true;
                return;
            }

            switch (e.Key)
            {
                case System.Windows.Input.Key.Up:
                    // The order of name and kana depends on RequiredCustomerName. When it is true,
                    // Up goes to name and Down to kana; otherwise the two targets swap.
                    if (this._ViewModel.RequiredCustomerName)
                    {
                        textCustomerName.Focus();
                    }
                    else
                    {
                        textCustomerKana.Focus();
                    }
                    break;
                case System.Windows.Input.Key.Down:
                    if (this._ViewModel.RequiredCustomerName)
                    {
                        textCustomerKana.Focus();
                    }
                    else
                    {
                        textCustomerName.Focus();
                    }
                    break;
            }
        }

        /// <summary>
        /// Shared by both combo KeyUp handlers. A raised flag is consumed by whichever combo gets
        /// the next KeyUp.
        /// </summary>
        private bool _keyFocus;

        private void textBranch_GotFocus(object sender, RoutedEventArgs e)
        {
            // Gaining focus on the branch box raises the flag, as does the note box below.
            _keyFocus = true;
        }
        private void textNote_GotFocus(object sender, RoutedEventArgs e)
        {
            _keyFocus = true;
        }

        /// <summary>
        /// 入力状態
        /// </summary>
        private bool _InputStatus;

        /// <summary>
        /// 方向キー押下
        /// </summary>
        private void textCustomerKana_KeyUp(object sender, KeyEventArgs e)
        {
            // Any key released in the kana box raises the flag, not only arrow keys.
            _keyFocus = true;
        }

        /// <summary>
        /// 方向キー押下
        /// </summary>
        private void textCustomerName_KeyUp(object sender, KeyEventArgs e)
        {
            // Same as the kana box: any released key raises the flag.
            _keyFocus = true;
        }

        /// <summary>
        /// [2014/06/27] 変換確定時のイベントの不具合を対応
        /// </summary>
        private void AddTextCompositionManagerHandler()
        {
            // On the person combo, _InputStatus is true from the start of a text composition until
            // its text input arrives. comboPerson_KeyUp returns early during that time, so keys
            // used while converting text do not move focus.
            System.Windows.Input.TextCompositionManager.AddPreviewTextInputStartHandler(this.comboPerson, (sender, e) =>
            {
                this._InputStatus = true;
            });

            System.Windows.Input.TextCompositionManager.AddPreviewTextInputHandler(this.comboPerson, (sender, e) =>
            {
                this._InputStatus = false;
            });
        }
    }
}
