/*
 * Drives an order-entry window that switches between a read-only wait state and an editable accept
 * state, copies earlier orders into its panels, and computes area-based charges. The shared
 * ChangeStateCommand toggles between these states because each state hands its ExecuteAction to
 * the other. Customer panels exchange Customer objects by drag and drop, with _origin marking the
 * drag source. A history overlay and a stop-at detail overlay are created on first use and placed
 * in the same grid rows as the plain stop-at, deliver, schedule and charge panels, so only one of
 * these groups is visible at a time. Size and state events share _isStateChange to cap panel
 * widths.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Interop;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.dss.Map;
using Belmeren.Mivetia.Map2;
using Belmeren.Mivetia.Order;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using GrapeCity.Win.Editors;
using Belmeren.Tools.Win32;
using Cursors = System.Windows.Input.Cursors;
using KeyEventArgs = System.Windows.Input.KeyEventArgs;
using KeyEventHandler = System.Windows.Input.KeyEventHandler;
using Label = System.Windows.Controls.Label;
using MessageBox = System.Windows.MessageBox;
using Screen = System.Windows.Forms.Screen;
using HistoryControl = Belmeren.Mivetia.Order.HistoryControl;
using StopAtControl = Belmeren.Mivetia.Order.StopAtControl;

namespace Belmeren.Mivetia.Order2
{
    /// <summary>
    /// OrderInterruptWindow2.xaml の相互作用ロジック
    /// </summary>
    public partial class OrderInterruptWindow2 : BaseWindow
    {
        /// <summary>
        /// Created on first call to SetHistoryControl and kept for reuse; OnUnloaded detaches its
        /// handlers and sets it back to null.
        /// </summary>
        private HistoryControl _historyControler;
        /// <summary>
        /// Set by OnWindowStateChanged so that the following OnWindowSizeChanged does not run the
        /// state-change width logic a second time; OnWindowSizeChanged resets it in its finally
        /// block.
        /// </summary>
        private bool _isStateChange;
        /// <summary>
        /// Stays null until SetStopAtControl first runs, which is why Clear, SetHiddenStopAtControl
        /// and SetContorolsMaxWidth check it before use.
        /// </summary>
        private StopAtControl _stopatControler;

        private bool disposedValue;
        /// <summary>
        /// The view model is held only weakly here; the strong reference is the DataContext
        /// assigned in the constructor.
        /// </summary>
        private WeakReference _weakViewModel;
        /// <summary>
        /// The CustomerControl2 a drag started from, so OnCustomerDrop can ignore a drop back onto
        /// the same control.
        /// </summary>
        private object _origin;

        public OrderInterruptWindow2(OperatorInfo operatorInfo)
        {
            InitializeComponent();
           // The view model receives this window and the operator; ViewModel then reads it back
           // from DataContext, so both refer to the same instance.
           this.DataContext = new OrderInterruptViewModel2(this,operatorInfo);
            ViewModel = DataContext as OrderInterruptViewModel2;
            SetWindowState();
            // The wait cursor set here stays on until OnLoaded clears it after the initial switch
            // to the wait state.
            Mouse.OverrideCursor = Cursors.Wait;
        }

        #region Dispose

        /// <summary>
        /// Closes the window before anything else; with disposing true it also disposes the view
        /// model and drops DataContext, which removes the only strong reference, so ViewModel can
        /// return null once the object is collected.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                Close();
                if (disposing)
                {
                    ViewModel.Dispose();
                    DataContext = null;
                }
            }
            disposedValue = true;
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Has no backing field of its own; reads and writes go straight through to the view model.
        /// </summary>
        public override OperatorInfo OperatorInfo
        {
            get => ViewModel.OperatorInfo;
            set => ViewModel.OperatorInfo = value;
        }

        #endregion

        #region Public ViewModelプロパティ

        /// <summary>
        /// ビューモデルプロパティ
        /// </summary>
        public OrderInterruptViewModel2 ViewModel
        {
            get
            {
                // Returns null before the setter has run, and also after the weakly referenced
                // view model has been collected.
                return _weakViewModel == null
                    ? null
                    : (OrderInterruptViewModel2) _weakViewModel.Target;
            }
            private set
            {
                if (value == null)
                {
                    throw new ArgumentNullException(
                        "OrderWindow2.ViewModel にヌルを設定することはできません。");
                }
                _weakViewModel = new WeakReference(value);
            }
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Starts a copy drag carrying the panel's Customer object, but only for the left button
        /// and only when the panel already holds a customer; DoDragDrop does not return until the
        /// drag ends.
        /// </summary>
        private void OnCustomerMouseDown(object sender, MouseButtonEventArgs e)
        {
            var customer = sender as CustomerControl2;
            if (customer.ViewModel.Customer.IsEmpty)
            {
                return;
            }
            if (e.ChangedButton != MouseButton.Left)
            {
                return;
            }
            _origin = sender;
            DragDrop.DoDragDrop(customer, customer.ViewModel.Customer, DragDropEffects.Copy);
        }

        private void OnCustomerDragOver(object sender, System.Windows.DragEventArgs e)
        {
            // Only drags carrying a Customer get the Copy effect; any other data keeps the effects
            // it arrived with.
            if (e.Data.GetDataPresent(typeof(Customer)))
            {
                e.Effects = DragDropEffects.Copy;
            }
        }

        private void OnCustomerDrop(object sender, System.Windows.DragEventArgs e)
        {
            try
            {
                // Dropping a customer back onto the panel it came from changes nothing.
                if (sender.Equals(_origin))
                {
                    return;
                }
                var cust = e.Data.GetData(typeof(Customer));
                if (cust == null)
                {
                    return;
                }
                var control = sender as CustomerControl2;
                // An overwrite prompt is shown only when the target already holds a customer; an
                // empty target is filled without asking.
                if (!control.ViewModel.Customer.IsEmpty)
                {
                    var handle = new WindowInteropHelper(this);
                    // The last argument names this prompt for the shell's "don't show again" check
                    // box, so once the user ticks it the prompt is skipped and a stored answer is
                    // returned.
                    var ret = NativeMethods.SHMessageBoxCheck(
                        handle.Handle,
                        "顧客情報を上書きしますか?",
                        "伝票登録",
                        4,
                        0,
                        "Belmeren.Mivetia.Order.OrderWindow.OnCustomerDrop");
                    // Either of these result codes stops the drop and leaves the existing customer
                    // in place.
                    if (ret == 7 || ret == 2)
                    {
                        return;
                    }
                }
                // The target's relay mode is set to None before assigning, replacing the mode that
                // ChangeToAccept gives customerAccount or customerReceipt.
                control.CustomerRelayMode = CustomerRelayMode.None;
                control.ViewModel.Customer = cust as Customer;
            }
            finally
            {
                // Runs on every path, including the early returns, so the next drag starts with no
                // stale source.
                _origin = null;
            }
        }

        /// <summary>
        /// Closing the history overlay brings back the plain stop-at group and re-enables the
        /// accept button that SetHistoryControl disabled.
        /// </summary>
        private void _historyControler_Closed(object sender, EventArgs e)
        {
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                SetStopAtPlainControl();
                ViewModel.IsAcceptButtonEnabled = true;
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        private void _historyControler_Fixed(object sender, HistoryFixedEventArgs e)
        {
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                var order = (_historyControler.DataContext as HistoryViewModel).Order;
                // When only the deliver side was fixed, just the deliver customer is copied;
                // otherwise the whole order is copied through SetOrderData without its schedules.
                if (e.IsDeliverFixed)
                {
                    ViewModel.DeliverViewModel.Customer = order.Deliver;
                }
                else
                {
                    SetOrderData((_historyControler.DataContext as HistoryViewModel).Order, false);
                }
                SetStopAtPlainControl();
                ViewModel.IsAcceptButtonEnabled = true;
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        private void menuCopy_Opened(object sender, RoutedEventArgs e)
        {
            textCopy.Focus();
        }

        /// <summary>
        /// Keeps the deliver schedule a fixed number of minutes after the receipt schedule; with
        /// DefDeliverSchduleMinuits at 30, a receipt time of 10:00 sets delivery to 10:30.
        /// </summary>
        private void scheduleReceipt_ScheduleChanged(object sender, RoutedEventArgs e)
        {
            if (!scheduleReceipt.Schedule.HasValue)
            {
                return;
            }
            // Guards against this handler running before scheduleDeliver has been assigned.
            if (scheduleDeliver == null)
            {
                return;
            }
            var schedule = scheduleReceipt.Schedule.GetValueOrDefault();
            scheduleDeliver.Schedule = schedule.AddMinutes(SystemInfo.DefDeliverSchduleMinuits);
        }

        /// <summary>
        /// Same restore as closing the history overlay: back to the plain group, accept button
        /// enabled again.
        /// </summary>
        private void stopatControler_Closed(object sender, EventArgs e)
        {
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                SetStopAtPlainControl();
                ViewModel.IsAcceptButtonEnabled = true;
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        private void stopatControler_DataTableChanged(object sender, EventArgs e)
        {
            // Copies the detail view's edited table back into the plain view; SetStopAtControl
            // does the reverse copy when the detail view is shown.
            stopatPlain.Table = _stopatControler.Table;
        }

        private void stopatPlain_ButtonShowClicked(object sender, RoutedEventArgs e)
        {
            SetStopAtControl();
            // Accepting stays disabled while the detail overlay is open; stopatControler_Closed
            // turns it back on.
            ViewModel.IsAcceptButtonEnabled = false;
        }

        #region Window 関係

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            scheduleReceipt.ViewModel.EditStatus = EditState.Started;
            scheduleDeliver.ViewModel.EditStatus = EditState.Started;
            // The highway check boxes are shown only when the matching SystemInfo flags are set;
            // otherwise they are collapsed and take no space.
            checkHighwayClient.Visibility = SystemInfo.IsHighwayClient
                                            ? Visibility.Visible
                                            : Visibility.Collapsed;
            checkHighwayNight.Visibility = SystemInfo.IsHighwayNight
                                           ? Visibility.Visible
                                           : Visibility.Collapsed;

            // Pins the note box to its laid-out height so that longer text does not make it grow.
            textAccountNote.MaxHeight = textAccountNote.ActualHeight;
            // Every window starts in the wait state: cleared, read only, with the state command
            // set to ChangeToAccept.
            ChangeToWaitMethod();
            Mouse.OverrideCursor = null;
        }

        private void OnUnloaded(object sender, RoutedEventArgs e)
        {
            // Detaches the history handlers and drops the control; the stop-at detail control
            // keeps its handlers.
            if (_historyControler != null)
            {
                _historyControler.Closed -= _historyControler_Closed;
                _historyControler.Fixed -= _historyControler_Fixed;
                _historyControler = null;
            }
        }

        private void OnWindowContentRendered(object sender, EventArgs e)
        {
            // F7 is bound here rather than in the constructor, once the view model commands can be
            // read after rendering.
            buttonEdit.Focus();
            if (ViewModel.IsDorrivoTrans)
            {
                // F7 opens the transport request when IsDorrivoTrans is set, and the map
                // otherwise.
                InputBindings.Add(new KeyBinding(ViewModel.RequestTransportCommand, new KeyGesture(Key.F7)));
            }
            else
            {
                InputBindings.Add(new KeyBinding(ViewModel.GoogleMapCommand, new KeyGesture(Key.F7)));
            }
        }

        private void OnWindowSizeChanged(object sender, SizeChangedEventArgs e)
        {
            try
            {
                // A size change that did not come from a state change still applies the
                // half-working-area cap first.
                if (!_isStateChange)
                {
                    OnWindowStateChanged(sender, e);
                }
                UpdateLayout();
                // When the window fits inside the working area the cap just applied stays; only an
                // oversized window is capped again from its own width.
                if (GetWorkingAreaWidth() >= RenderSize.Width)
                {
                    return;
                }
                // Example: a 2000-wide render on a 1920 working area first gets 1920/2 - 15 = 945
                // from OnWindowStateChanged, then 2000/2 - 16 = 984 here.
                var maxWidth = RenderSize.Width / 2 - 16;
                SetContorolsMaxWidth(maxWidth);
            }
            finally
            {
                _isStateChange = false;
            }
        }

        private void OnWindowStateChanged(object sender, EventArgs e)
        {
            // Marks the state change so the SizeChanged that follows does not call this method
            // again.
            _isStateChange = true;
            UpdateLayout();
            // Half the primary working area minus 15; a 1920 working area gives 945.
            var width = GetWorkingAreaWidth() / 2 - 15;
            SetContorolsMaxWidth(width);
        }

        #region Command Execute Methods

        /// <summary>
        /// 伝票登録モードへ移行します。
        /// </summary>
        public void ChangeToAccept()
        {
            // Does nothing unless the window is waiting, so a second call while accepting has no
            // effect.
            if (!ViewModel.IsWait)
            {
                return;
            }
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                ViewModel.IsWait = false;
                ViewModel.IsReadOnly = false;
                // Picks the first focused field of the client panel from the setting: 0 name, 1
                // kana, 2 telephone; any other value leaves focus where it is.
                switch (SystemInfo.CustomerFirstFocus)
                {
                    case 0:
                        customerClient.CustomerName.Focus();
                        break;
                    case 1:
                        customerClient.CustomerKana.Focus();
                        break;
                    case 2:
                        customerClient.ComboTelephone.Focus();
                        break;
                }

                // From here the account panel relays the client, and the receipt panel relays it
                // too unless DontCopyClientToRecipt is set.
                customerAccount.CustomerRelayMode = CustomerRelayMode.IsClientAccount;

                if (SystemInfo.DontCopyClientToRecipt)
                {
                    customerReceipt.CustomerRelayMode = CustomerRelayMode.None;
                }
                else
                {
                    customerReceipt.CustomerRelayMode = CustomerRelayMode.IsClient;
                }

                // The same state command now leads back toward waiting, through the confirmation
                // in ChangeToWaitExecute.
                ViewModel.ChangeStateCommand.ExecuteAction = ChangeToWaitExecute;
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// Asks before leaving the accept state because switching to wait clears everything
        /// entered; it does nothing if already waiting.
        /// </summary>
        private void ChangeToWaitExecute()
        {
            if (ViewModel.IsWait)
                return;

            var ret = NativeMethods.SHMessageBoxCheck(
                WindowHelper.GetCurrentWindowHandle(),
                "入力内容をクリアして、待機状態となります。\r\nよろしいですか?",
                "待機確認",
                4,
                0,
                "Belmeren.Mivetia.Order.OrderWindow.ChangeToWaitExecute");
            // Either of these result codes cancels the switch and keeps the entered data.
            if (ret == 7 || ret == 2)
            {
                return;
            }

            ChangeToWaitMethod();
        }

        /// <summary>
        /// 待機状態へ移行します。
        /// </summary>
        public void ChangeToWaitMethod()
        {
            // IsWait is set before Clear runs and read-only only afterwards; the reserve defaults
            // and today's account date are applied after ViewModel.Clear has run, and the command
            // is pointed back to ChangeToAccept.
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {

                ViewModel.IsWait = true;
                Clear();
                ViewModel.IsReadOnly = true;
                ViewModel.ChangeStateCommand.ExecuteAction = ChangeToAccept;
                ViewModel.ReceiptScheduleViewModel.Reserve = SystemInfo.DefaultReceiptReserve;
                ViewModel.DeliverScheduleViewModel.Reserve = SystemInfo.DefaultDeliverReserve;
                ViewModel.AccountDate = DateTime.Today;
                buttonEdit.Focus();
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// Resets the view model, the stop-at detail view if it exists and the driver panel, and
        /// restores the plain stop-at group with accepting enabled.
        /// </summary>
        private void Clear()
        {
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                ViewModel.Clear();
                _stopatControler?.Clear();
                SetStopAtPlainControl();
                ViewModel.IsAcceptButtonEnabled = true;
                driverControler.Clear();
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// クリアボタンクリック時の動作を実装します。
        /// </summary>
        public void ClearExecute()
        {
            // Ignored in the wait state; the dialog's default button is No, so only an explicit
            // Yes clears.
            if (ViewModel.IsWait)
                return;

            if (MessageBox.Show(this, "設定した内容をすべてクリアします。よろしいですか?",
                    "クリア確認", MessageBoxButton.YesNo, MessageBoxImage.None,
                    MessageBoxResult.No) == MessageBoxResult.Yes)
            {
                Clear();
            }
        }

        /// <summary>
        /// 作業エリアの幅を取得します。
        /// </summary>
        /// <returns>作業エリアの幅(ピクセル単位)</returns>
        private int GetWorkingAreaWidth()
        {
            // Width of the working area of the screen holding the primary screen's bounds, which
            // is the primary working area with the taskbar left out.
            return Screen.GetWorkingArea(Screen.PrimaryScreen.Bounds).Width;
        }

        /// <summary>
        /// 料金を自動設定します。
        /// </summary>
        public void SetCharge()
        {
            // Does nothing unless area pricing is enabled.
            if (!SystemInfo.IsUseAreaPrice)
                return;
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                // Addresses are added in route order: receipt, then each plain stop-at address,
                // then deliver.
                var searcher = new AreaSearcher(ViewModel.OperatorInfo.DivisionId, ViewModel.ChargeViewModel.PatternInfo.Id);
                searcher.Add(customerReceipt.FullAddress);
                foreach (string address in stopatPlain.GetAddressList())
                {
                    searcher.Add(address);
                }
                searcher.Add(customerDeliver.FullAddress);
                decimal price = searcher.GetPrice();
                // A zero price gives a warning only when the searcher reports no error; a non-zero
                // price becomes the charge base.
                if (price == 0)
                {
                    if (!searcher.HasError)
                    {
                        MessageBox.Show(this, "指定されたエリアに該当する料金は見つかりませんでした。", "エリア料金",
                                        MessageBoxButton.OK, MessageBoxImage.Warning);
                    }
                }
                else
                {
                    chargeControler.PriceBase = price;
                }
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// コードの伝票データをビューにセットします。
        /// </summary>
        public void SetCodeData()
        {
            Mouse.OverrideCursor = Cursors.Wait;
            string orderCode = ViewModel.OrderCode;
            // The width is bumped by one pixel here and the finally block takes it back.
            Width += 1;
            try
            {
                // An empty code returns at once, but the finally block still clears OrderCode and
                // restores the cursor and width.
                if (String.IsNullOrEmpty(orderCode))
                    return;
                int codeNumber;
                // A purely numeric entry is expanded to a full code: 12 becomes the OrderHeadSpot
                // prefix, the server date as yyMMdd, then -0012.
                if (int.TryParse(orderCode, out codeNumber))
                {
                    orderCode = String.Format("{0}{1:yyMMdd}-{2:0000}",
                        SystemInfo.Value("OrderHeadSpot"),
                        ServerDate.Now(),
                        Convert.ToInt32(orderCode));
                }
                var searcher = new OrderSearcher
                {
                    OrderCode = orderCode
                };
                ObservableCollection<OrderRow> rows = searcher.GetCollection();
                if (rows.Any())
                {
                    // Only the first match is copied, and its schedules are left alone.
                    SetOrderData(rows.First(), false);
                }
                else
                {
                    MessageBox.Show(this, "指定されたコードの伝票は存在しません。\r\n\r\n" + orderCode, "複写");
                }
            }
            catch (ArgumentException ex)
            {
                // An argument error carrying this parameter name is reported as an unknown code;
                // any other argument error is rethrown.
                if (ex.ParamName == "伝票番号の検証")
                {
                    MessageBox.Show(this, "指定されたコードの伝票は存在しません。\r\n\r\n" + orderCode, "複写");
                }
                else
                {
                    throw;
                }
            }
            finally
            {
                // OrderCode is cleared on every path, so each lookup starts from an empty entry.
                ViewModel.OrderCode = null;
                Mouse.OverrideCursor = null;
                Width -= 1;
            }
        }

        /// <summary>
        /// 端末の解像度に合わせたビューのサイズを設定します。
        /// </summary>
        /// <param name="MaxWidth"></param>
        private void SetContorolsMaxWidth(double MaxWidth)
        {
            // The panels each take one column, while the history and stop-at overlays span three
            // columns and so get double the cap.
            customerClient.MaxWidth = MaxWidth;
            customerReceipt.MaxWidth = MaxWidth;
            stopatPlain.MaxWidth = MaxWidth;
            customerDeliver.MaxWidth = MaxWidth;
            customerAccount.MaxWidth = MaxWidth;
            paymentAccount.MaxWidth = MaxWidth;
            chargeControler.MaxWidth = MaxWidth;
            if (_historyControler != null)
            {
                _historyControler.MaxWidth = MaxWidth * 2;
            }
            if (_stopatControler != null)
            {
                _stopatControler.MaxWidth = MaxWidth * 2;
            }
        }

        /// <summary>
        /// 履歴選択ビューを非表示にします。
        /// </summary>
        private void SetHiddenHistoryControl()
        {
            if (_historyControler != null)
            {
                _historyControler.Visibility = Visibility.Hidden;
            }
        }

        /// <summary>
        /// 立寄ビューを非表示にします。
        /// </summary>
        private void SetHiddenStopAtControl()
        {
            if (_stopatControler != null)
            {
                _stopatControler.Visibility = Visibility.Hidden;
            }
        }

        /// <summary>
        /// 立寄ビュー(簡易ビュー)を非表示にします。
        /// </summary>
        private void SetHiddenStopAtPlainControl()
        {
            // The deliver, schedule and charge panels are hidden along with the plain stop-at view
            // because the overlays take the same grid rows (4 to 7).
            stopatPlain.Visibility = Visibility.Hidden;
            customerDeliver.Visibility = Visibility.Hidden;
            scheduleDeliver.Visibility = Visibility.Hidden;
            chargeControler.Visibility = Visibility.Hidden;
        }

        internal void SetHistoryControl()
        {
            try
            {
                // The other overlay and the plain group are hidden first so that only the history
                // view occupies rows 4 to 7.
                SetHiddenStopAtControl();
                SetHiddenStopAtPlainControl();
                if (_historyControler == null)
                {
                    _historyControler = new HistoryControl();
                    Grid.SetColumn(_historyControler, 0);
                    Grid.SetColumnSpan(_historyControler, 3);
                    Grid.SetRow(_historyControler, 4);
                    Grid.SetRowSpan(_historyControler, 4);
                    // Sized to cover the client, plain stop-at and deliver schedule panels plus 8.
                    _historyControler.MaxHeight = customerClient.ActualHeight +
                                                stopatPlain.ActualHeight +
                                               scheduleDeliver.ActualHeight + 8;
                    _historyControler.TabIndex = 10;
                    _historyControler.Focusable = true;
                    // The default search start is OrderHistoryTerm months before server time, date
                    // part only; a term of 6 goes back six months.
                    _historyControler.BeginDate =
                        ServerDate.Now().AddMonths(SystemInfo.OrderHistoryTerm * -1).Date;
                    gridOrder.Children.Add(_historyControler);
                    _historyControler.Closed += _historyControler_Closed;
                    _historyControler.Fixed += _historyControler_Fixed;
                }
                // The customer and start date are updated only when the client changed; the
                // customer's own HistorySearchBeginDate, if any, replaces the default start.
                if (_historyControler.CustomerId != customerClient.CustomerId)
                {
                    _historyControler.CustomerId = customerClient.CustomerId;
                    if (customerClient.ViewModel.Customer.HistorySearchBeginDate.HasValue)
                    {
                        _historyControler.BeginDate =
                            customerClient.ViewModel.Customer.HistorySearchBeginDate.GetValueOrDefault();
                    }
                }
                // Data is reloaded on every call, even when the customer is the same as before.
                _historyControler.SetData(CustomerType.Client);
                _historyControler.Visibility = Visibility.Visible;
                _historyControler.Focus();
                ViewModel.IsAcceptButtonEnabled = false;
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// Copies an order into every panel; history and code copies pass isSetSchedule false so
        /// the current receipt and deliver schedules are kept.
        /// </summary>
        internal void SetOrderData(OrderRow order,bool isSetSchedule = true)
        {
            try
            {
                ViewModel.ClientViewModel.Customer = order.Client;
                ViewModel.ReceiptViewModel.Customer = order.Receipt;
                if (isSetSchedule)
                {
                    ViewModel.ReceiptScheduleViewModel.SetData(order.伝票ID, order.荷受先ID);
                }
                ViewModel.DeliverViewModel.Customer = order.Deliver;
                if (isSetSchedule)
                {
                    ViewModel.DeliverScheduleViewModel.SetData(order.伝票ID, order.荷届先ID);
                }
                ViewModel.AccountViewModel.Customer = order.Account;
                ViewModel.PaymentViewModel.SetAccont(order.伝票ID, order.配送種別ID);
                ViewModel.PaymentViewModel.PaymentWay =
                    (PaymentWay)(byte)order.支払方法ID;
                // The charge view is locked while the panels are filled and unlocked in the
                // finally block even if an exception is thrown.
                ViewModel.ChargeViewModel.IsLock = true;
                var stoptatTable = DataTableFactory.CreateStopatList(order.伝票ID);
                foreach (DataRow row in stoptatTable.Rows)
                {
                    // The kanryou_date column is blanked for every copied stop so that value is
                    // not carried into the new order.
                    row["kanryou_date"] = DBNull.Value;
                }
                stopatPlain.Table = stoptatTable;
                // The payment account is handed to the charge view before the delivery-type
                // pattern is set.
                ViewModel.ChargeViewModel.Account = ViewModel.PaymentViewModel.Account;
                ViewModel.ChargeViewModel.SetPattern(
                    order.配送種別ID, ValidEvent.Valid);
                // Only a non-cancelled スポット order has its charge copied, priced at the account
                // date or else at server time; cancelled orders and other types only show a
                // notice.
                if (order.伝票種別 == "スポット")
                {
                    if (order.キャンセルフラグ)
                    {
                        var handle = new WindowInteropHelper(this);
                        NativeMethods.SHMessageBoxCheck(
                            handle.Handle,
                            "選択した伝票はキャンセル伝票のため、料金はコピーされません。",
                            "伝票情報設定",
                            0,
                            0,
                            "Belmeren.Mivetia.Order.OrderWindow.SetOrderData01");
                    }
                    else
                    {
                        DateTime dt = ServerDate.Now();
                        if (ViewModel.AccountDate.HasValue)
                        {
                            dt = ViewModel.AccountDate.GetValueOrDefault();
                        }
                        ViewModel.ChargeViewModel.SetCharge(order.伝票ID, dt);
                    }
                }
                else
                {
                    var handle = new WindowInteropHelper(this);
                    NativeMethods.SHMessageBoxCheck(
                        handle.Handle,
                        "選択した伝票は" + order.伝票種別 + "のため、料金はコピーされません。",
                        "伝票情報設定",
                        0,
                        0,
                        "Belmeren.Mivetia.Order.OrderWindow.SetOrderData02");
                }
                // Account and order notes are copied only when their SystemInfo flags allow it.
                if (SystemInfo.IsCopyAccountNote)
                {
                    ViewModel.AccountNote = order.Origin請求備考;
                }

                if (SystemInfo.IsCopyOrderNote)
                {
                    ViewModel.OrderNote = order.Origin伝票備考;
                }

                ViewModel.IsDriverNotice = order.ドライバー通知フラグ;
            }
            finally
            {
                ViewModel.ChargeViewModel.IsLock = false;
            }
        }

        public void SetPreviewData()
        {
            // A PreviewId of 0 means there is no previous order to copy.
            if (ViewModel.PreviewId == 0)
            {
                MessageBox.Show(this, "直前に登録された伝票はありません。", "直前複写");
                return;
            }
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                var searcher = new OrderSearcher()
                {
                    OrderId = ViewModel.PreviewId
                };
                var rows = searcher.GetCollection();
                if (rows.Any())
                {
                    Width += 1;
                    // Unlike the code and history copies, this one also takes over the schedules.
                    SetOrderData(rows.First());
                }
            }
            finally
            {
                Width -= 1;
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// 立寄ビューを表示します。
        /// </summary>
        private void SetStopAtControl()
        {
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                SetHiddenHistoryControl();
                SetHiddenStopAtPlainControl();
                // Built once; the detail view shares the client view model, and its DataContext
                // becomes ViewModel.StopAtViewModel.
                if (_stopatControler == null)
                {
                    _stopatControler = new StopAtControl(OperatorInfo)
                    {
                        ClientViewModel = ViewModel.ClientViewModel
                    };
                    ViewModel.StopAtViewModel = (StopAtControlViewModel)_stopatControler.DataContext;
                    DataTable table = _stopatControler.Table;
                    // An empty or missing table gets the default grid data; otherwise the existing
                    // table is assigned again.
                    if (table == null ||
                        table.Rows.Count == 0)
                    {
                        _stopatControler.SetGridData();
                    }
                    else
                    {
                        _stopatControler.Table = table;
                    }
                    gridOrder.Children.Add(_stopatControler);
                    Grid.SetColumn(_stopatControler, 0);
                    Grid.SetColumnSpan(_stopatControler, 3);
                    Grid.SetRow(_stopatControler, 4);
                    Grid.SetRowSpan(_stopatControler, 4);
                    // Laid out to the full working-area width and spanning the same rows as the
                    // history view.
                    int maxWidth = GetWorkingAreaWidth();
                    _stopatControler.RenderSize = new Size(maxWidth, _stopatControler.Height);
                    _stopatControler.TabIndex = 10;
                    _stopatControler.Closed += stopatControler_Closed;
                    _stopatControler.DataTableChanged += stopatControler_DataTableChanged;
                }
                // Each time the view opens it takes the plain view's table, so edits go plain to
                // detail here and detail to plain through DataTableChanged.
                _stopatControler.Table = stopatPlain.Table;
                _stopatControler.Visibility = Visibility.Visible;
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// 立寄ビュー(簡易ビュー)を表示します。
        /// </summary>
        private void SetStopAtPlainControl()
        {
            // Hides both overlays and shows the four panels they cover.
            SetHiddenHistoryControl();
            SetHiddenStopAtControl();
            stopatPlain.Visibility = Visibility.Visible;
            customerDeliver.Visibility = Visibility.Visible;
            scheduleDeliver.Visibility = Visibility.Visible;
            chargeControler.Visibility = Visibility.Visible;
        }

        #endregion

        #endregion

        /// <summary>
        /// 初期のウィンドウサイズを設定します。
        /// </summary>
        private void SetWindowState()
        {
            // A primary screen 1280 wide or narrower gets 1024 by 768 and opens maximized; wider
            // screens get 1310 by 1000 in the normal state.
            if (Screen.PrimaryScreen.Bounds.Width <= 1280)
            {
                Height = 768;
                Width = 1024;
                WindowState = WindowState.Maximized;
            }
            else
            {
                Height = 1000;
                Width = 1310;
                WindowState = WindowState.Normal;
            }

        }

        #endregion

    }
}
