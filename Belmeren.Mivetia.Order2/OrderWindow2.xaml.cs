/*
 * Code-behind for an order-entry window that switches between a read-only wait state and an
 * editable accept state, and fills its customer, schedule, stop-at, payment and charge controls
 * from a copied order. The view model is created in the constructor and kept as the DataContext.
 * The window reaches it through a weak reference and drives it directly. The area below the
 * customer row shows one of three layouts at a time: the plain stop-at, deliver, schedule and
 * charge controls, a history overlay, or a stop-at list overlay. Each overlay is created on first
 * use, placed in the same grid cells and hidden again by SetStopAtPlainControl when it closes. A
 * wait cursor is set at construction and cleared at the end of OnLoaded, and most operations wrap
 * their work in the same set-and-reset cursor pattern.
 */
using System;
using System.Linq;
using System.Data;
using System.Windows.Input;
using System.Windows.Interop;

using Belmeren.dss.Business;
using Belmeren.dss.Map;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;
using Belmeren.Tools.Presentation;
using Belmeren.Mivetia.Windows;
using Belmeren.Mivetia.Order;
using Belmeren.dss.Forms2;
using HistoryControl = Belmeren.Mivetia.Order.HistoryControl;
using StopAtControl = Belmeren.Mivetia.Order.StopAtControl;

namespace Belmeren.Mivetia.Order2
{
    public partial class OrderWindow2 : BaseWindow
    {
        /// <summary>
        /// History overlay, created lazily by SetHistoryControl and released by OnUnloaded; null
        /// until first shown.
        /// </summary>
        private HistoryControl _historyControler;

        public OrderWindow2(OperatorInfo operatorInfo)
        {
            InitializeComponent();
            // The DataContext holds the only strong reference to the view model created here, so
            // ViewModel stays non-null until Dispose clears DataContext.
            this.DataContext = new OrderViewModel2(this, operatorInfo);
            this.ViewModel = this.DataContext  as OrderViewModel2;
            // Window size and state are chosen from the primary screen width before the window is
            // shown.
            this.SetWindowState();
            // The wait cursor stays on through loading and is cleared as the last step of
            // OnLoaded.
            System.Windows.Input.Mouse.OverrideCursor = Cursors.Wait;
        }

        /// <summary>
        /// Set by OnWindowStateChanged and cleared after the following OnWindowSizeChanged, so one
        /// resize does not recompute the state-based width twice.
        /// </summary>
        private bool _isStateChange;
        /// <summary>
        /// Stop-at list overlay, created lazily by SetStopAtControl; null until the plain stop-at
        /// control's show button is first clicked.
        /// </summary>
        private StopAtControl _stopatControler;

        #region IDisposable has weak references

        private bool disposedValue;

        /// <summary>
        /// Closes the window on the first call even when disposing is false; the view model is
        /// disposed and DataContext dropped only when disposing is true, and later calls do
        /// nothing.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                this.Close();
                if(disposing)
                {
                    this.ViewModel.Dispose();
                    // After this the weak reference has no other holder here, so ViewModel can
                    // start returning null once the object is collected.
                    this.DataContext = null;
                }
            }
            disposedValue = true;
        }
        #endregion

        #region ViewModel

        /// <summary>
        /// Passes straight through to the view model, so it must not be used after Dispose has
        /// released it.
        /// </summary>
        public override OperatorInfo OperatorInfo {
            get {
                return this.ViewModel.OperatorInfo;
            }

            set{
                this.ViewModel.OperatorInfo = value;
            }
        }

        private System.WeakReference _weakViewModel;
        /// <summary>
        /// Returns null before the setter has run or after the target has been collected; the
        /// setter rejects null with ArgumentNullException.
        /// </summary>
        public OrderViewModel2 ViewModel
        {
            get
            {
                if (_weakViewModel == null)
                {
                    return null;
                }

                return (OrderViewModel2)_weakViewModel.Target;
            }

            private set
            {
                if (value == null)
                {
                    throw new System.ArgumentNullException("OrderWindow2.ViewModel にヌルを設定することはできません。");
                }

                _weakViewModel = new System.WeakReference(value);
            }
        }

        #endregion

        #region ドラッグ&ドロップ用

        /// <summary>
        /// Control that started the current drag, kept so a drop onto the same control is ignored;
        /// cleared after every drop attempt.
        /// </summary>
        private object _origin;

        /// <summary>
        /// Starts a copy drag of the control's customer on a left-button press only; an empty
        /// customer is never dragged.
        /// </summary>
        private void OnCustomerMouseDown(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            var control = sender as CustomerControl2;
            if(control.ViewModel.Customer.IsEmpty)
            {
                return;
            }

            if (e.ChangedButton != MouseButton.Left)
            {
                return;
            }

            _origin = sender;
            // DoDragDrop blocks until the drag ends, so _origin is still set while OnCustomerDrop
            // runs for this drag.
            System.Windows.DragDrop.DoDragDrop(control, control.ViewModel.Customer, System.Windows.DragDropEffects.Copy);
        }

        private void OnCustomerDragOver(object sender, System.Windows.DragEventArgs e)
        {
            // Copy is only offered when the drag data holds a Customer; for other data the effects
            // are left as they came.
            if (e.Data.GetDataPresent(typeof(Customer)))
            {
                e.Effects = System.Windows.DragDropEffects.Copy;
            }
        }

        private void OnCustomerDrop(object sender, System.Windows.DragEventArgs e)
        {
            try
            {
                // Dropping back on the source control does nothing, and the finally block still
                // clears _origin.
                if (sender.Equals(_origin))
                {
                    return;
                }

                var customerObject = e.Data.GetData(typeof(Customer));
                if (customerObject == null)
                {
                    return;
                }

                var control = sender as CustomerControl2;
                // Only a non-empty target asks before overwriting; any answer other than No or
                // Cancel goes ahead with the overwrite.
                if (!control.ViewModel.Customer.IsEmpty)
                {
                    var wih = new WindowInteropHelper(this);
                    var result = NativeMethods.SHMessageBoxCheck(wih.Handle, "顧客情報を上書きしますか?", "伝票登録", 4, 0, "Belmeren.Mivetia.Order.OrderWindow.OnCustomerDrop");
                    if (result == (int)System.Windows.Forms.DialogResult.No || result == (int)System.Windows.Forms.DialogResult.Cancel)
                    {
                        return;
                    }
                }
                // The relay mode is reset before the dropped customer is assigned, so the
                // assignment happens with no relay mode on this control.
                control.CustomerRelayMode = CustomerRelayMode.None;
                control.ViewModel.Customer = customerObject as Customer;
            }
            finally
            {
                _origin = null;
            }
        }

        #endregion

        #region コントロール

        /// <summary>
        /// Closing the history overlay returns to the plain layout and re-enables the accept button
        /// that SetHistoryControl disabled.
        /// </summary>
        private void _historyControler_Closed(object sender, System.Windows.RoutedEventArgs e)
        {
            System.Windows.Input.Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                this.SetStopAtPlainControl();
                this.ViewModel.IsAcceptButtonEnabled = true;
            }
            finally
            {
                System.Windows.Input.Mouse.OverrideCursor = null;
            }
        }

        private void _historyControler_Fixed(object sender, HistoryFixedEventArgs e)
        {
            System.Windows.Input.Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                var order = this._historyControler.DataContext as HistoryViewModel;
                // A deliver-only fix copies just the deliver customer; otherwise the whole chosen
                // order is copied, but without its schedules (isSetSchedule false).
                if (e.IsDeliverFixed)
                {
                    this.ViewModel.DeliverViewModel.Customer = order.Order.Deliver;
                }
                else
                {
                    this.SetOrderData((this._historyControler.DataContext as HistoryViewModel).Order, false);
                }

                this.SetStopAtPlainControl();
                this.ViewModel.IsAcceptButtonEnabled = true;
            }
            finally
            {
                System.Windows.Input.Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// Moves focus to textCopy as soon as the copy menu opens.
        /// </summary>
        private void menuCopy_Opened(object sender, System.Windows.RoutedEventArgs e)
        {
            this.textCopy.Focus();
        }

        /// <summary>
        /// Keeps the deliver schedule a fixed offset after the receipt schedule, e.g. a receipt at
        /// 10:00 with an offset setting of 60 gives a deliver time of 11:00; a cleared receipt
        /// schedule leaves the deliver schedule as it is.
        /// </summary>
        private void scheduleReceipt_ScheduleChanged(object sender, System.Windows.RoutedEventArgs e)
        {
            if (!this.scheduleReceipt.Schedule.HasValue)
            {
                return;
            }

            // scheduleDeliver can still be null if this event fires during InitializeComponent,
            // before that control exists.
            if (this.scheduleDeliver == null)
            {
                return;
            }

            this.scheduleDeliver.Schedule = this.scheduleReceipt.Schedule.Value.AddMinutes(SystemInfo.DefDeliverSchduleMinuits);
        }

        /// <summary>
        /// Closing the stop-at overlay returns to the plain layout and re-enables the accept button
        /// that stopatPlain_ButtonShowClicked disabled.
        /// </summary>
        private void stopatControler_Closed(object sender, System.EventArgs e)
        {
            System.Windows.Input.Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                this.SetStopAtPlainControl();
                this.ViewModel.IsAcceptButtonEnabled = true;
            }
            finally
            {
                System.Windows.Input.Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// Copies the overlay's table back to the plain stop-at control whenever the overlay
        /// reports a change, so both show the same rows.
        /// </summary>
        private void stopatControler_DataTableChanged(object sender, System.EventArgs e)
        {
            this.stopatPlain.Table = this._stopatControler.Table;
        }

        private void stopatPlain_ButtonShowClicked(object sender, System.Windows.RoutedEventArgs e)
        {
            this.SetStopAtControl();
            // Accepting is blocked while the stop-at overlay is open and is re-enabled by
            // stopatControler_Closed.
            this.ViewModel.IsAcceptButtonEnabled = false;
        }

        #endregion

        #region Window

        /// <summary>
        /// Puts both schedules in edit mode, shows each highway check box only when its setting is
        /// on, and fixes the account note's maximum height at its first laid-out height so later
        /// text does not grow it.
        /// </summary>
        private void OnLoaded(object sender, System.Windows.RoutedEventArgs e)
        {
            this.scheduleReceipt.ViewModel.EditStatus = EditState.Edit;
            this.scheduleDeliver.ViewModel.EditStatus = EditState.Edit;
            this.checkHighwayClient.Visibility = SystemInfo.IsHighwayClient ? System.Windows.Visibility.Visible : System.Windows.Visibility.Collapsed;
            this.checkHighwayNight.Visibility = SystemInfo.IsHighwayNight ? System.Windows.Visibility.Visible : System.Windows.Visibility.Collapsed;
            this.textAccountNote.MaxHeight = this.textAccountNote.ActualHeight;

            // Every window starts in the wait state, without the confirmation that
            // ChangeToWaitExecute shows.
            this.ChangeToWaitMethod();

            System.Windows.Input.Mouse.OverrideCursor = null;
        }

        /// <summary>
        /// Detaching the handlers and dropping the reference means a later SetHistoryControl builds
        /// and wires a new overlay.
        /// </summary>
        private void OnUnloaded(object sender, System.Windows.RoutedEventArgs e)
        {
            if (this._historyControler != null)
            {
                this._historyControler.Closed -= _historyControler_Closed;
                this._historyControler.Fixed -= _historyControler_Fixed;
                this._historyControler = null;
            }
        }

        private void OnWindowContentRendered(object sender, System.EventArgs e)
        {
            this.buttonEdit.Focus();

            // F7 is bound here, in a content-rendered handler, and the command depends on
            // IsDorrivoTrans. Each call adds another key binding.
            if(this.ViewModel.IsDorrivoTrans)
            {
                this.InputBindings.Add(new KeyBinding(this.ViewModel.RequestTransportCommand, Key.F7, ModifierKeys.None));
            }
            else
            {
                this.InputBindings.Add(new KeyBinding(this.ViewModel.GoogleMapCommand, Key.F7, ModifierKeys.None));
            }
        }

        /// <summary>
        /// Size changes that do not follow a state change first apply the working-area-based width,
        /// then narrow the controls further only when the window is wider than the working area.
        /// </summary>
        private void OnWindowSizeChanged(object sender, System.Windows.SizeChangedEventArgs e)
        {
            try
            {
                if (!this._isStateChange)
                {
                    OnWindowStateChanged(sender, e);
                }

                // UpdateLayout brings RenderSize up to date before it is compared with the working
                // area width.
                this.UpdateLayout();

                if (this.GetWorkingAreaWidth() >= this.RenderSize.Width)
                {
                    return;
                }

                // Each column gets half the rendered width less a margin, e.g. a 2000-pixel-wide
                // window gives 2000 / 2 - 16 = 984.
                var max = (this.RenderSize.Width / 2) - 16;
                this.SetContorolsMaxWidth(max);
            }
            finally
            {
                _isStateChange = false;
            }
        }

        /// <summary>
        /// Limits each column to half the primary working area less 15, with integer division on
        /// the width, e.g. 1365 gives 682 - 15 = 667; the flag set here stops the next size change
        /// from running this again.
        /// </summary>
        private void OnWindowStateChanged(object sender, System.EventArgs e)
        {
            _isStateChange = true;

            this.UpdateLayout();
            var max = this.GetWorkingAreaWidth() / 2 - 15;
            this.SetContorolsMaxWidth(max);
        }

        #endregion

        #region 外部メソッド

        /// <summary>
        /// 待機状態を解除する。
        /// </summary>
        public void ChangeToAccept()
        {
            if (this.ViewModel.IsWait == false)
            {
                return;
            }

            System.Windows.Input.Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                this.ViewModel.IsWait = false;
                this.ViewModel.IsReadOnly = false;

                // Only the values 0, 1 and 2 move focus; any other value leaves focus where it is.
                switch (SystemInfo.CustomerFirstFocus)
                {
                    case 0:
                        this.customerClient.CustomerName.Focus();
                        break;
                    case 1:
                        this.customerClient.CustomerKana.Focus();
                        break;
                    case 2:
                        this.customerClient.ComboTelephone.Focus();
                        break;
                }
                // The account customer always relays from the client, while the receipt customer
                // relays from the client unless DontCopyClientToRecipt is set.
                this.customerAccount.CustomerRelayMode = CustomerRelayMode.IsClientAccount;
                if (SystemInfo.DontCopyClientToRecipt)
                {
                    this.customerReceipt.CustomerRelayMode = CustomerRelayMode.None;
                }
                else
                {
                    this.customerReceipt.CustomerRelayMode = CustomerRelayMode.IsClient;
                }
                
                this.ViewModel.ChangeStateCommand.ExecuteAction = () => ChangeToWaitExecute();
            }
            finally
            {
                System.Windows.Input.Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// 待機状態を変更する。
        /// </summary>
        private void ChangeToWaitExecute()
        {
            if (this.ViewModel.IsWait == true)
            {
                return;
            }

            var windowHandle = WindowHelper.GetCurrentWindowHandle();
            var result = NativeMethods.SHMessageBoxCheck(windowHandle, "入力内容をクリアして、待機状態となります。\r\nよろしいですか?", "待機確認", 4, 0, "Belmeren.Mivetia.Order.OrderWindow.ChangeToWaitExecute");
            if (result == (int)System.Windows.Forms.DialogResult.No || result == (int)System.Windows.Forms.DialogResult.Cancel)
            {
                return;
            }

            this.ChangeToWaitMethod();
        }

        /// <summary>
        /// 待機状態に変更する。
        /// </summary>
        public void ChangeToWaitMethod()
        {
            System.Windows.Input.Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                this.ViewModel.IsWait = true;
                this.Clear();
                this.ViewModel.IsReadOnly = true;

                this.ViewModel.ChangeStateCommand.ExecuteAction = () => ChangeToAccept();

                this.ViewModel.ReceiptScheduleViewModel.Reserve = SystemInfo.DefaultReceiptReserve;
                this.ViewModel.DeliverScheduleViewModel.Reserve = SystemInfo.DefaultDeliverReserve;

                this.buttonEdit.Focus();
            }
            finally
            {
                System.Windows.Input.Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// クリアする。
        /// </summary>
        private void Clear()
        {
            System.Windows.Input.Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                this.ViewModel.Clear();
                this._stopatControler?.Clear();

                this.SetStopAtPlainControl();
                this.ViewModel.IsAcceptButtonEnabled = true;

                this.driverControler.Clear();
            }
            finally
            {
                System.Windows.Input.Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// クリアする。
        /// </summary>
        public void ClearExecute()
        {
            const string MESSAGE = "設定した内容をすべてクリアします。よろしいですか?";

            if (this.ViewModel.IsWait)
            {
                return;
            }

            if (System.Windows.MessageBox.Show(this, MESSAGE, "クリア確認", System.Windows.MessageBoxButton.YesNo, System.Windows.MessageBoxImage.None, System.Windows.MessageBoxResult.No) == System.Windows.MessageBoxResult.Yes)
            {
                this.Clear();
            }
        }



        /// <summary>
        /// 作業領域の幅を取得する。
        /// </summary>
        /// <returns></returns>
        private int GetWorkingAreaWidth()
        {
            // Uses the working area (the screen area minus docked bars) of the screen that
            // contains the primary screen's bounds, so it always measures the primary screen, not
            // the one the window is on.
            var workingArea = System.Windows.Forms.Screen.GetWorkingArea(System.Windows.Forms.Screen.PrimaryScreen.Bounds);
            return workingArea.Width;
        }

        /// <summary>
        /// Looks up an area-based base price from the receipt address, then each stop-at address in
        /// list order, then the deliver address. It does nothing when area pricing is turned off.
        /// </summary>
        public void SetCharge()
        {
            const string TITLE = "エリア料金";
            const string MESSAGE = "指定されたエリアに該当する料金は見つかりませんでした。";

            if (!SystemInfo.IsUseAreaPrice)
            {
                return;
            }

            System.Windows.Input.Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                var areaSearcher = new AreaSearcher(this.ViewModel.OperatorInfo.DivisionId, this.ViewModel.ChargeViewModel.PatternInfo.Id);
                areaSearcher.Add(this.customerReceipt.FullAddress);
                foreach (var item in stopatPlain.GetAddressList())
                {
                    areaSearcher.Add(item);
                }
                areaSearcher.Add(this.customerDeliver.FullAddress);

                var price = areaSearcher.GetPrice();
                // Zero means no price was found: a warning is shown only when the searcher reports
                // no error, and the current base price is kept either way.
                if (price == 0)
                {
                    if (!areaSearcher.HasError)
                    {
                        System.Windows.MessageBox.Show(this, MESSAGE, TITLE, System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning);
                    }
                }
                else
                {
                    this.chargeControler.PriceBase = price;
                }
            }
            finally
            {
                System.Windows.Input.Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// Copies an existing order by the code typed into the view model, leaving schedules out,
        /// and clears the typed code whatever the result.
        /// </summary>
        public void SetCodeData()
        {
            const string TITLE = "複写";

            System.Windows.Input.Mouse.OverrideCursor = System.Windows.Input.Cursors.Wait;
            var code = this.ViewModel.OrderCode;
            // The width is raised by one here and lowered in finally, so every path, including the
            // empty-code return, ends at the original width.
            Width += 1;
            try
            {
                if (String.IsNullOrEmpty(code))
                {
                    return;
                }

                // コード補完
                int number;
                // A plain number is expanded to a full code: the OrderHeadSpot setting, the server
                // date as yyMMdd, a hyphen and the number padded to four digits, e.g. 12 ends in
                // -0012.
                if(int.TryParse(code, out number))
                {
                    code = String.Format("{0}{1:yyMMdd}-{2:0000}", SystemInfo.Value("OrderHeadSpot"), ServerDate.Now(), Convert.ToInt32(code));
                }
                var orders = new OrderSearcher() { OrderCode = code }.GetCollection();
                if(orders.Any())
                {
                    // When more than one order matches, only the first one returned is copied.
                    var order = orders.First();
                    this.SetOrderData(order, false);
                }
                else
                {
                    var message = "指定されたコードの伝票は存在しません。" + Environment.NewLine + Environment.NewLine + code;
                    System.Windows.MessageBox.Show(this, message, TITLE);
                }
            }
            catch (ArgumentException ex)
            {
                // Only an ArgumentException whose ParamName is "伝票番号の検証" is shown as a not-found
                // message; any other ArgumentException is rethrown.
                if (ex.ParamName == "伝票番号の検証")
                {
                    var message = "指定されたコードの伝票は存在しません。" + Environment.NewLine + Environment.NewLine + code;
                    System.Windows.MessageBox.Show(this, message, TITLE);
                }
                else
                {
                    throw;
                }
            }
            finally
            {
                this.ViewModel.OrderCode = null;
                System.Windows.Input.Mouse.OverrideCursor = null;
                Width -= 1;
            }
        }

        #endregion

        #region 内部メソッド

        /// <summary>
        /// コントロールの最大幅を設定する。
        /// </summary>
        /// <param name="MaxWidth"></param>
        private void SetContorolsMaxWidth(double MaxWidth)
        {
            this.customerClient.MaxWidth = MaxWidth;
            this.customerReceipt.MaxWidth = MaxWidth;
            this.stopatPlain.MaxWidth = MaxWidth;
            this.customerDeliver.MaxWidth = MaxWidth;
            this.customerAccount.MaxWidth = MaxWidth;
            this.paymentAccount.MaxWidth = MaxWidth;
            this.chargeControler.MaxWidth = MaxWidth;

            if (this._historyControler != null)
            {
                this._historyControler.MaxWidth = MaxWidth * 2;
            }
            if (this._stopatControler != null)
            {
                this._stopatControler.MaxWidth = MaxWidth * 2;
            }
        }

        /// <summary>
        /// 履歴コントロールを非表示にする
        /// </summary>
        private void SetHiddenHistoryControl()
        {
            if (this._historyControler != null)
            {
                this._historyControler.Visibility = System.Windows.Visibility.Hidden;
            }
        }

        /// <summary>
        /// 中継一覧コントロールを非表示にする。
        /// </summary>
        private void SetHiddenStopAtControl()
        {
            if (this._stopatControler != null)
            {
                this._stopatControler.Visibility = System.Windows.Visibility.Hidden;
            }
        }

        /// <summary>
        /// 中継一覧用コントロールを非表示にする。
        /// </summary>
        private void SetHiddenStopAtPlainControl()
        {
            this.stopatPlain.Visibility = System.Windows.Visibility.Hidden;
            this.customerDeliver.Visibility = System.Windows.Visibility.Hidden;
            this.scheduleDeliver.Visibility = System.Windows.Visibility.Hidden;
            this.chargeControler.Visibility = System.Windows.Visibility.Hidden;
        }

        /// <summary>
        /// 履歴コントロールを初期化する。
        /// </summary>
        internal void SetHistoryControl()
        {
            try
            {
                this.SetHiddenStopAtControl();
                this.SetHiddenStopAtPlainControl();

                if (this._historyControler == null)
                {
                    this._historyControler = new HistoryControl();
                    // Row 4, column 0, spanning 3 columns and 4 rows: the same cells the stop-at
                    // overlay takes, which is why only one of them is visible at a time.
                    this._historyControler.SetValue(System.Windows.Controls.Grid.ColumnProperty, 0);
                    this._historyControler.SetValue(System.Windows.Controls.Grid.ColumnSpanProperty, 3);
                    this._historyControler.SetValue(System.Windows.Controls.Grid.RowSpanProperty, 4);
                    this._historyControler.SetValue(System.Windows.Controls.Grid.RowProperty, 4);
                    // The height is capped to the combined height of the client, stop-at and
                    // deliver schedule controls plus 8, so the overlay fits the space it covers.
                    this._historyControler.MaxHeight = this.customerClient.ActualHeight + this.stopatPlain.ActualHeight + this.scheduleDeliver.ActualHeight + 8;

                    this._historyControler.TabIndex = 10;
                    this._historyControler.Focusable = true;
                    // The default search start is OrderHistoryTerm months before the server date,
                    // truncated to midnight.
                    this._historyControler.BeginDate = ServerDate.Now().AddMonths(SystemInfo.OrderHistoryTerm * -1).Date;

                    this.gridOrder.Children.Add(this._historyControler);

                    this._historyControler.Closed += new HistoryControl.ClosedEventHandler(this._historyControler_Closed);
                    this._historyControler.Fixed += new HistoryControl.FixedEventHandler(this._historyControler_Fixed);
                }
                // The start date and customer are only reset when the client has changed, so
                // reopening for the same client keeps any date the user chose; a customer's own
                // HistorySearchBeginDate overrides the default.
                if (this._historyControler.CustomerId != this.customerClient.CustomerId)
                {
                    this._historyControler.CustomerId = this.customerClient.CustomerId;

                    if (this.customerClient.ViewModel.Customer.HistorySearchBeginDate != null)
                    {
                        this._historyControler.BeginDate = this.customerClient.ViewModel.Customer.HistorySearchBeginDate.Value;
                    }
                }

                this._historyControler.SetData(CustomerType.Client);
                this._historyControler.Visibility = System.Windows.Visibility.Visible;
                this._historyControler.Focus();
                this.ViewModel.IsAcceptButtonEnabled = false;
            }
            finally
            {
                // Only clears the cursor and does not set it, so a wait cursor set by the caller
                // is reset here even if an exception is thrown.
                System.Windows.Input.Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// 複写された値を設定する。
        /// </summary>
        internal void SetOrderData(Belmeren.dss.Business.OrderRow order, bool isSetSchedule = true)
        {
            try
            {
                this.ViewModel.ClientViewModel.Customer = order.Client;
                this.ViewModel.ReceiptViewModel.Customer = order.Receipt;
                if (isSetSchedule)
                {
                    this.ViewModel.ReceiptScheduleViewModel.SetData(order.伝票ID, order.荷受先ID);
                }

                this.ViewModel.DeliverViewModel.Customer = order.Deliver;
                if (isSetSchedule)
                {
                    this.ViewModel.DeliverScheduleViewModel.SetData(order.伝票ID, order.荷届先ID);
                }

                this.ViewModel.AccountViewModel.Customer = order.Account;
                this.ViewModel.PaymentViewModel.SetAccont(order.伝票ID, order.配送種別ID);
                this.ViewModel.PaymentViewModel.PaymentWay = (Belmeren.dss.Business.PaymentWay)order.支払方法ID;

                this.ViewModel.ChargeViewModel.IsLock = true;
                var table = DataTableFactory.CreateStopatList(order.伝票ID);
                // Every copied stop gets its kanryou_date cleared, so the new order starts with no
                // stops marked complete.
                foreach (DataRow item in table.Rows)
                {
                    item["kanryou_date"] = DBNull.Value;
                }
                this.stopatPlain.Table = table;

                // The charge account and pattern are set from the payment account and 配送種別ID
                // before any charge is copied, since SetCharge below runs against them.
                this.ViewModel.ChargeViewModel.Account = ViewModel.PaymentViewModel.Account;
                this.ViewModel.ChargeViewModel.SetPattern(order.配送種別ID, ValidEvent.Valid);
                // Charges are copied only for a "スポット" order that is not cancelled; cancelled and
                // other order kinds get a notice instead and keep the current charge.
                if(order.伝票種別 == "スポット")
                {
                    if(order.キャンセルフラグ)
                    {
                        var wih = new WindowInteropHelper(this);
                        NativeMethods.SHMessageBoxCheck(wih.Handle, "選択した伝票はキャンセル伝票のため、料金はコピーされません。", "伝票情報設定", 0, 0, "Belmeren.Mivetia.Order.OrderWindow.SetOrderData01");
                    }
                    else
                    {
                        // The charge is priced at the view model's account date when one is set,
                        // otherwise at the current server date.
                        var accountDate = ServerDate.Now();
                        if(ViewModel.AccountDate != null)
                        {
                            accountDate = ViewModel.AccountDate.Value;
                        }
                        this.ViewModel.ChargeViewModel.SetCharge(order.伝票ID, accountDate);
                    }
                }
                else
                {
                    var wih = new WindowInteropHelper(this);
                    NativeMethods.SHMessageBoxCheck(wih.Handle, "選択した伝票は" + order.伝票種別 + "のため、料金はコピーされません。", "伝票情報設定", 0, 0, "Belmeren.Mivetia.Order.OrderWindow.SetOrderData02");
                }

                // Notes are copied only when the matching setting is on, so otherwise any note
                // already entered stays.
                if (SystemInfo.IsCopyAccountNote)
                {
                    this.ViewModel.AccountNote = order.Origin請求備考;
                }
                if (SystemInfo.IsCopyOrderNote)
                {
                    this.ViewModel.OrderNote = order.Origin伝票備考;
                }

                this.ViewModel.IsDriverNotice = order.ドライバー通知フラグ;
            }
            finally
            {
                this.ViewModel.ChargeViewModel.IsLock = false;
            }
        }

        /// <summary>
        /// 直前複写のデータを設定する。
        /// </summary>
        public void SetPreviewData()
        {
            if(this.ViewModel.PreviewId == 0)
            {
                System.Windows.MessageBox.Show(this, "直前に登録された伝票はありません。", "直前複写");
                return;
            }

            Mouse.OverrideCursor = Cursors.Wait;
            this.Width += 1;
            try
            {
                var orders = new OrderSearcher() { OrderId = this.ViewModel.PreviewId }.GetCollection();
                // If the id no longer finds an order, nothing is copied and no message is shown.
                if(orders.Any())
                {
                    this.SetOrderData(orders.First(), true);
                }
            }
            finally
            {
                this.Width -= 1;
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// 中継一覧用コントロールを初期化する。
        /// </summary>
        private void SetStopAtControl()
        {
            System.Windows.Input.Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                this.SetHiddenHistoryControl();
                this.SetHiddenStopAtPlainControl();

                if (this._stopatControler == null)
                {
                    this._stopatControler = new StopAtControl(OperatorInfo);

                    this._stopatControler.ClientViewModel = this.ViewModel.ClientViewModel;
                    this.ViewModel.StopAtViewModel = (StopAtControlViewModel)this._stopatControler.DataContext;

                    var table = this._stopatControler.Table;
                    // A new overlay with no rows loads its grid data; otherwise its own table is
                    // assigned back to itself.
                    if (table == null || table.Rows.Count == 0)
                    {
                        this._stopatControler.SetGridData();
                    }
                    else
                    {
                        this._stopatControler.Table = table;
                    }

                    this.gridOrder.Children.Add(this._stopatControler);
                    this._stopatControler.SetValue(System.Windows.Controls.Grid.ColumnProperty, 0);
                    this._stopatControler.SetValue(System.Windows.Controls.Grid.ColumnSpanProperty, 3);
                    this._stopatControler.SetValue(System.Windows.Controls.Grid.RowSpanProperty, 4);
                    this._stopatControler.SetValue(System.Windows.Controls.Grid.RowProperty, 4);

                    var width = this.GetWorkingAreaWidth();
                    // The render width is set to the primary working area width, with the
                    // overlay's current height.
                    this._stopatControler.RenderSize = new System.Windows.Size(width, this._stopatControler.Height);

                    this._stopatControler.TabIndex = 10;

                    this._stopatControler.Closed += new StopAtControl.ClosedEventHandler(this.stopatControler_Closed);
                    this._stopatControler.DataTableChanged += new StopAtControl.DataTableChangedEventHandler(this.stopatControler_DataTableChanged);
                }
                // Every time it is shown, the overlay takes the plain control's current table, so
                // edits made in the plain view carry over.
                this._stopatControler.Table = this.stopatPlain.Table;
                this._stopatControler.Visibility = System.Windows.Visibility.Visible;
            }
            finally
            {
                System.Windows.Input.Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// 中継一覧用コントロールを初期化する。
        /// </summary>
        private void SetStopAtPlainControl()
        {
            this.SetHiddenHistoryControl();
            this.SetHiddenStopAtControl();

            this.stopatPlain.Visibility = System.Windows.Visibility.Visible;
            this.customerDeliver.Visibility = System.Windows.Visibility.Visible;
            this.scheduleDeliver.Visibility = System.Windows.Visibility.Visible;
            this.chargeControler.Visibility = System.Windows.Visibility.Visible;
        }

        /// <summary>
        /// ウィンドウの状態を設定する。
        /// </summary>
        private void SetWindowState()
        {
            // Screens up to 1280 wide get a maximized window with a 1024 × 768 restore size; wider
            // screens get a normal 1310 × 1000 window. The check uses full screen bounds, not the
            // working area.
            var wa = System.Windows.Forms.Screen.PrimaryScreen.Bounds;
            if (wa.Width <= 1280)
            {
                this.Height = 768;
                this.Width = 1024;
                this.WindowState = System.Windows.WindowState.Maximized;
            }
            else
            {
                this.Height = 1000;
                this.Width = 1310;
                this.WindowState = System.Windows.WindowState.Normal;
            }
        }

        #endregion
    }
}
