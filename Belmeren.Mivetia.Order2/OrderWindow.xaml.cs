/*
 * Code-behind for an order-entry window that switches between a read-only wait state and an
 * editable accept state, and swaps panels in and out of gridOrder on demand. The history, stop-at
 * and map panels are created lazily the first time they are shown, then hidden and re-shown rather
 * than recreated, and their event handlers are detached on unload. ChangeStateCommand and
 * ChangeControlCommand on the view model have their ExecuteAction reassigned each time the mode
 * changes, so the same command toggles between two methods. Order data from a code lookup, the
 * previous order or a history pick flows through SetOrderData into the view model. Window resizing
 * recomputes MaxWidth for the left-hand panels from the screen working area or the rendered width.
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
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Map2;
using Belmeren.Mivetia.Order;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.dss.Map;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Win32;
using Belmeren.Database;
using Belmeren.Tools.Utilities;
using HistoryControl = Belmeren.Mivetia.Order.HistoryControl;
using StopAtControl = Belmeren.Mivetia.Order.StopAtControl;



namespace Belmeren.Mivetia.Order2
{
    /// <summary>
    /// OrderWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class OrderWindow : BaseWindow
    {
        #region メンバー変数

        /// <summary>
        /// Customer history panel; null until SetHistoryControl first creates it, and reset to null
        /// on unload.
        /// </summary>
        private HistoryControl _historyControler;
        /// <summary>
        /// Set by OnWindowStateChanged and cleared at the end of every OnWindowSizeChanged, so a
        /// size change that follows a state change skips recomputing the working-area widths a
        /// second time.
        /// </summary>
        private bool _isStateChange;
        /// <summary>
        /// Map panel; created lazily by SetMapControl, so every other use must null-check it first.
        /// </summary>
        private MapWpfControl _mapControler;
        /// <summary>
        /// Full stop-at editor; created lazily by SetStopAtControl, and it shares its DataTable
        /// with the compact stopatPlain list.
        /// </summary>
        private StopAtControl _stopatControler;
        /// <summary>
        /// Guards Dispose so that the close and view-model disposal run only on the first call.
        /// </summary>
        private bool disposedValue;
        /// <summary>
        /// The window keeps only a weak reference; the strong reference is held by DataContext, so
        /// the view model can be collected once DataContext is cleared.
        /// </summary>
        private WeakReference _weakViewModel;
        /// <summary>
        /// The customer control a drag started from; used by OnCustomerDrop to ignore drops back
        /// onto the same control.
        /// </summary>
        private object _origin;
        
        #endregion


        #region コンストラクタ
        
        /// <summary>
        /// インスタンスを生成します。
        /// </summary>
        /// <param name="operatorInfo">オペレーター</param>
        public OrderWindow(OperatorInfo operatorInfo)
        {
            InitializeComponent();
           
            // The view model is created with a back-reference to this window and assigned to
            // DataContext, which is what keeps it alive.
            this.DataContext = new OrderViewModel(this, operatorInfo);

            // ViewModel wraps the same instance in a WeakReference; it must be set before
            // SetWindowState or any handler reads this.ViewModel.
            this.ViewModel = this.DataContext as OrderViewModel;

            // The window size is chosen from the primary screen width before the window is first
            // shown.
            SetWindowState();
            
            // The wait cursor stays until OnLoaded clears it after the initial ChangeToWaitMethod.
            Mouse.OverrideCursor = Cursors.Wait;
        }

        #endregion

        #region IDisposableメンバ

        protected override void Dispose(bool disposing)
        {
            // Only the first call does any work; later calls just set the flag again.
            if (!this.disposedValue)
            {
                // The window is closed even when called from a finalizer path (disposing false).
                this.Close();

                // Managed cleanup: the view model is disposed and then released from DataContext,
                // after which ViewModel may return null once it is collected.
                if (disposing)
                {
                    this.ViewModel.Dispose();
                    this.DataContext = null;
                }
            }
            this.disposedValue = true;
        }

        #endregion

        #region プロパティ

        /// <summary>
        /// オペレーター情報を取得、設定します。
        /// </summary>
        public override OperatorInfo OperatorInfo
        {
            // Delegates to the view model, so this throws if the view model has already been
            // collected after Dispose.
            get { return this.ViewModel.OperatorInfo; }
            set { this.ViewModel.OperatorInfo = value; }
        }

        /// <summary>
        /// ViewModel取得、設定します。
        /// </summary>
        public OrderViewModel ViewModel
        {
            get
            {
                // Returns null before the setter has run; afterwards it returns whatever the weak
                // reference still holds, which can be null after DataContext is cleared and a
                // collection runs.
                if (this._weakViewModel == null)
                    return null;
                return (OrderViewModel)this._weakViewModel.Target;
            }
            private set
            {
                if (value == null)
                    throw new System.ArgumentNullException("OrderWindow.ViewModel にヌルを設定することはできません。");
                // A new WeakReference replaces any earlier one each time the setter runs.
                this._weakViewModel = new WeakReference(value);
            }
        }

        #endregion

        #region イベントハンドラ

        /// <summary>
        /// 顧客伝票内顧客項目マウスダウンイベントで呼び出されます。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OnCustomerMouseDown(object sender, MouseButtonEventArgs e)
        {
            Belmeren.Mivetia.Order.CustomerControl controler = sender as Belmeren.Mivetia.Order.CustomerControl;

            // An empty customer is never dragged, so only filled-in customer panels can act as
            // drag sources.
            if (controler.ViewModel.Customer.IsEmpty)
            {
                return;
            }

            // Only a left-button press starts a drag; other buttons are ignored.
            if (e.ChangedButton != MouseButton.Left)
            {
                return;
            }

            // The source is recorded before DoDragDrop, because DoDragDrop blocks until the drop
            // ends and OnCustomerDrop needs this value during that time.
            this._origin = sender;
            // The Customer object itself is the drag payload, offered as a copy.
            DragDrop.DoDragDrop(controler, controler.ViewModel.Customer, DragDropEffects.Copy);
        
        }

        /// <summary>
        /// 顧客伝票内顧客項目ドラッグオーバーイベントで呼び出されます。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OnCustomerDragOver(object sender, DragEventArgs e)
        {
            // Copy is advertised only when the payload holds a Customer; for other data the effect
            // is left unchanged.
            if (e.Data.GetDataPresent(typeof(Customer)))
            {
                e.Effects = DragDropEffects.Copy;
            }
        }

        /// <summary>
        /// 顧客伝票内顧客項目ドロップイベントで呼び出されます。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void OnCustomerDrop(object sender, DragEventArgs e)
        {
            try
            {
                // Dropping onto the control the drag started from does nothing.
                if (sender.Equals(this._origin))
                {
                    return;
                }

                Object o = e.Data.GetData(typeof(Customer));

                if (o == null)
                {
                    return;
                }

                Belmeren.Mivetia.Order.CustomerControl controler = sender as Belmeren.Mivetia.Order.CustomerControl;
                
                // Asking first matters only when the target already holds a customer; an empty
                // target is filled without asking.
                if (!controler.ViewModel.Customer.IsEmpty)
                {
                    WindowInteropHelper x = new WindowInteropHelper(this);
                    // SHMessageBoxCheck shows a yes/no box that the user can suppress; the last
                    // argument is the key under which that choice is remembered, and 0 is the
                    // result returned when the box is suppressed.
                    int result = NativeMethods.SHMessageBoxCheck(x.Handle, 
                        "顧客情報を上書きしますか?", "伝票登録",
                         (uint)NativeMethods.SMB_BUTTON.MB_YESNO, 0,
                         "Belmeren.Mivetia.Order.OrderWindow.OnCustomerDrop");


                    // Only Cancel or No stop the overwrite; any other result, including the
                    // suppressed default of 0, goes on to replace the customer.
                    if (result == (int)NativeMethods.DIALOGRESULT.IDCANCEL
                        || result == (int)NativeMethods.DIALOGRESULT.IDNO)
                    {
                        return;
                    }
                }

                // Relay is switched off before the customer is set, so the dropped customer is not
                // passed on to linked panels the way typed input would be.
                controler.CustomerRelayMode = CustomerRelayMode.None;
                controler.ViewModel.Customer = o as Customer;

            }
            finally
            {
                // The drag source is cleared on every exit path, including the early returns
                // above.
                this._origin = null;

            }
        }

        /// <summary>
        /// 顧客検索依頼クローズでじ呼び出されます
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void _historyControler_Closed(object sender, RoutedEventArgs e)
        {
            // Closing the history panel without a selection returns to the compact stop-at layout
            // and re-enables accept, which SetHistoryControl had disabled.
            Mouse.OverrideCursor = Cursors.Wait;
            
            try
            {
                SetStopAtPlainControl();
                this.ViewModel.IsAcceptButtonEnabled = true;

            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
            
        }

        /// <summary>
        /// 顧客検索完了後入力完了イベントで呼び出されます。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void _historyControler_Fixed(object sender, HistoryFixedEventArgs e)
        {  
            Mouse.OverrideCursor = Cursors.Wait;
            
            try
            {
                // The chosen order is read from the history panel's view model, not from the event
                // arguments.
                OrderRow order = (_historyControler.DataContext as HistoryViewModel).Order;


                // When only the delivery destination was fixed, just the deliver customer is
                // copied; otherwise the whole order is copied without schedules (isSetSchedule
                // false).
                if (e.IsDeliverFixed)
                {
                    ViewModel.DeliverViewModel.Customer = order.Deliver;
                }
                else
                {
                    SetOrderData((_historyControler.DataContext as HistoryViewModel).Order, false);
                }

                // Whichever branch ran, the history panel is hidden and the compact stop-at panels
                // come back.
                SetStopAtPlainControl();
                this.ViewModel.IsAcceptButtonEnabled = true;

            }
            finally
            {
                Mouse.OverrideCursor = null;
            }

        }

        private void menuCopy_Opened(object sender, RoutedEventArgs e)
        {
            // Opening the copy menu moves focus to the code text box.
            textCopy.Focus();
        }

        private void scheduleReceipt_ScheduleChanged(object sender, RoutedEventArgs e)
        {
            // Clearing the receipt schedule leaves the delivery schedule as it is.
            if (!scheduleReceipt.Schedule.HasValue)
            {
                return;
            }

            // Returns when scheduleDeliver is still null, so the handler does nothing if it runs
            // before that control has been set.
            if (scheduleDeliver == null)
            {
                return;
            }

            // Delivery is set to receipt time plus the configured offset in minutes; for example,
            // a 10:00 receipt with an offset of 60 gives 11:00.
            scheduleDeliver.Schedule = scheduleReceipt.Schedule.GetValueOrDefault().AddMinutes(SystemInfo.DefDeliverSchduleMinuits);
        }

        /// <summary>
        /// 停車地検索してクローズしたときに呼び出されます。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void stopatControler_Closed(object sender, EventArgs e)
        {
            Mouse.OverrideCursor = Cursors.Wait;

            try
            {
                // Same return path as closing the history panel: compact stop-at layout, accept
                // enabled again.
                SetStopAtPlainControl();
                ViewModel.IsAcceptButtonEnabled = true;

            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// 初期表示する停車地のタブを表示してるとき呼び出されます。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void stopatControler_DataTableChanged(object sender, EventArgs e)
        {
            // Edits made in the full stop-at editor are pushed back into the compact list, so the
            // two views keep the same table.
            this.stopatPlain.Table = this._stopatControler.Table;
        }

        /// <summary>
        /// 停車地詳細ボタンがクリックされたとき呼び出されます。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void stopatPlain_ButtonShowClicked(object sender, RoutedEventArgs e)
        {
            // Opening the full stop-at editor hides the compact panels; accept stays disabled
            // until stopatControler_Closed or Clear re-enables it.
            this.SetStopAtControl();

            this.ViewModel.IsAcceptButtonEnabled = false;
        }

        /// <summary>
        /// ロードイベントで呼び出されます。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            this.scheduleReceipt.ViewModel.EditStatus = EditState.Edit;
            this.scheduleDeliver.ViewModel.EditStatus = EditState.Edit;

            // The two highway check boxes are collapsed, taking no layout space, unless their
            // system settings are on.
            this.checkHighwayClient.Visibility = (SystemInfo.IsHighwayClient ? Visibility.Visible : Visibility.Collapsed);
            this.checkHighwayNight.Visibility = (SystemInfo.IsHighwayNight ? Visibility.Visible : Visibility.Collapsed);

            // Fixes the note box's maximum height at its first rendered height, so long text
            // scrolls instead of growing the layout.
            this.textAccountNote.MaxHeight = this.textAccountNote.ActualHeight;
            // Every window starts in the wait state with cleared, read-only inputs.
            ChangeToWaitMethod();

            // Ends the wait cursor that the constructor set.
            Mouse.OverrideCursor = null;
        }

        /// <summary>
        /// アンロードイベントで呼び出されます。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OnUnloaded(object sender, RoutedEventArgs e)
        {
            // Handlers are detached before the reference is dropped, so a later event from the
            // panel cannot call back into this window.
            if (this._historyControler != null)
            {
                this._historyControler.Closed -= _historyControler_Closed;
                this._historyControler.Fixed -= _historyControler_Fixed;
                this._historyControler = null;
            }

            // The map panel has no handlers to detach here; only the reference is dropped.
            this._mapControler = null;

            if (this._stopatControler != null)
            {
                this._stopatControler.Closed -= stopatControler_Closed;
                this._stopatControler.DataTableChanged -= stopatControler_DataTableChanged;
                this._stopatControler = null;
            }
        }

        /// <summary>
        /// ウィンドウコンテンツ表示完了で呼び出されます。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OnWindowContentRendered(object sender, EventArgs e)
        {
            // Focus starts on the edit button, which toggles the wait and accept states.
            this.buttonEdit.Focus();

            // F7 is bound to exactly one command: the transport request when IsDorrivoTrans is
            // set, otherwise the view model's map command.
            if (this.ViewModel.IsDorrivoTrans)
            {
                this.InputBindings.Add(new KeyBinding(this.ViewModel.RequestTransportCommand, new KeyGesture(System.Windows.Input.Key.F7)));
                return;
            }

            this.InputBindings.Add(new KeyBinding(this.ViewModel.GoogleMapCommand, new KeyGesture(System.Windows.Input.Key.F7)));
        
        }

        /// <summary>
        /// ウィンドウサイズ変更で呼び出されます。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OnWindowSizeChanged(object sender, SizeChangedEventArgs e)
        {
            try
            {
                // When no state change came just before, the working-area based widths are applied
                // first.
                if (!this._isStateChange)
                {
                    OnWindowStateChanged(sender, e);
                }

                // Forces layout so that RenderSize reflects the new size before it is compared.
                this.UpdateLayout();

                // If the window fits within the working area, the widths from the working area are
                // kept.
                if (GetWorkingAreaWidth() >= this.RenderSize.Width)
                {
                    return;
                }

                // Otherwise each half of the rendered width less 16 is used; for example, 2000
                // gives 984.
                double width = (this.RenderSize.Width / 2) - 16;

                SetContorolsMaxWidth(width);

            }
            finally
            {
                // Always cleared, so the next size change recomputes from the working area again.
                this._isStateChange = false;
            }
        }

        /// <summary>
        /// ウィンドウ表示状態変更で呼び出されます。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OnWindowStateChanged(object sender, EventArgs e)
        {
            // Tells the SizeChanged handler that the working-area widths have just been applied.
            this._isStateChange = true;

            this.UpdateLayout();

            // Half of the working area less 15; for example, a 1920-pixel working area gives 945.
            int width = (GetWorkingAreaWidth() / 2) - 15;

            SetContorolsMaxWidth(width);

        }

        #endregion

        #region メソッド

        /// <summary>
        /// 伝票登録に切り替えます。
        /// </summary>
        public void ChangeToAccept()
        {
            // Only acts from the wait state; calling it while already accepting does nothing.
            if (!this.ViewModel.IsWait)
            {
                return;
            }

            Mouse.OverrideCursor = Cursors.Wait;

            try
            {
                this.ViewModel.IsWait = false;
                this.ViewModel.IsReadOnly = false;

                // The first input field to focus is chosen by setting: 0 name, 1 kana, 2
                // telephone; any other value leaves focus where it is.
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

                // The account panel follows the client panel, and the receipt panel does too
                // unless DontCopyClientToRecipt is set.
                this.customerAccount.CustomerRelayMode = CustomerRelayMode.IsClientAccount;

                if (SystemInfo.DontCopyClientToRecipt)
                {
                    this.customerReceipt.CustomerRelayMode = CustomerRelayMode.None;
                }
                else
                {
                    this.customerReceipt.CustomerRelayMode = CustomerRelayMode.IsClient;
                }


                // The state command now runs the confirmed switch back to wait; ChangeToWaitMethod
                // swaps it back to ChangeToAccept.
                this.ViewModel.ChangeStateCommand.ExecuteAction = ChangeToWaitExecute;
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }

        }

        /// <summary>
        /// 待機に切り替えます。
        /// </summary>
        private void ChangeToWaitExecute()
        {
            // Already waiting means there is nothing to clear or confirm.
            if (this.ViewModel.IsWait)
            {
                return;
            }

            // The same suppressible box as in OnCustomerDrop; only Cancel or No keep the entered
            // data.
            int result = NativeMethods.SHMessageBoxCheck(Belmeren.Tools.Presentation.WindowHelper.GetCurrentWindowHandle(),
                        "入力内容をクリアして、待機状態となります。\r\nよろしいですか?", "待機確認",
                        (uint)(NativeMethods.SMB_BUTTON.MB_YESNO), 0, "Belmeren.Mivetia.Order.OrderWindow.ChangeToWaitExecute");

            if (result == (int)NativeMethods.DIALOGRESULT.IDCANCEL
                || result == (int)NativeMethods.DIALOGRESULT.IDNO)
            {
                return;
            }

            ChangeToWaitMethod();
        }

        /// <summary>
        /// 待機に切り替えます。
        /// </summary>
        public void ChangeToWaitMethod()
        {
            Mouse.OverrideCursor = Cursors.Wait;

            try
            {
                // IsWait is set before Clear, and read-only after it, so the panels are cleared
                // while still editable.
                this.ViewModel.IsWait = true;

                this.Clear();

                this.ViewModel.IsReadOnly = true;

                // If a map has ever been created, the account panel replaces it and any map still
                // in the grid is cleared and hidden.
                if (this._mapControler != null)
                {
                    SetAccountControl();

                    if (this.gridOrder.Children.Contains(this._mapControler))
                    {
                        this._mapControler.Clear();
                        this._mapControler.Visibility = Visibility.Hidden;
                    }
                }

                // Both commands are reset to their wait-state actions: the control toggle opens
                // the map and the state toggle starts accepting.
                this.ViewModel.ChangeControlCommand.ExecuteAction = SetMapControlThread;
                this.ViewModel.ChangeStateCommand.ExecuteAction = ChangeToAccept;

                // Reservation flags return to their configured defaults after the clear.
                this.ViewModel.ReceiptScheduleViewModel.Reserve = SystemInfo.DefaultReceiptReserve;
                this.ViewModel.DeliverScheduleViewModel.Reserve = SystemInfo.DefaultDeliverReserve;

                this.buttonEdit.Focus();

            }
            finally
            {
                Mouse.OverrideCursor = null;
            }

        }

        /// <summary>
        /// 画面の内容をクリアします。
        /// </summary>
        private void Clear()
        {
            Mouse.OverrideCursor = Cursors.Wait;

            try
            {
                // The view model clears its own fields; the map, stop-at editor and driver panel
                // are cleared separately because they hold state outside it.
                this.ViewModel.Clear();

                if (this._mapControler != null)
                {
                    this._mapControler.Clear();
                }

                if (this._stopatControler != null)
                {
                    this._stopatControler.Clear();
                }

                // Clearing always ends in the compact stop-at layout with accept enabled, even if
                // a history or stop-at panel was open.
                this.SetStopAtPlainControl();

                this.ViewModel.IsAcceptButtonEnabled = true;


                this.driverControler.Clear();
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// 画面の内容をクリアします。
        /// </summary>
        public void ClearExecute()
        {
            // Nothing to clear in the wait state.
            if (this.ViewModel.IsWait)
            {
                return;
            }

            // No is the default button, so pressing Enter keeps the data.
            MessageBoxResult result = MessageBox.Show(this, "設定した内容をすべてクリアします。よろしいですか?"
                                , "クリア確認", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);

            if (result != MessageBoxResult.Yes)
            {
                return;
            }

            Clear();
        }

        /// <summary>
        /// 作業領域の幅を取得します。
        /// </summary>
        private int GetWorkingAreaWidth()
        {
            // Uses the WinForms screen API on the primary screen only, in device pixels, whatever
            // monitor the window is on.
            return System.Windows.Forms.Screen.GetWorkingArea(System.Windows.Forms.Screen.PrimaryScreen.Bounds).Width;
        }

        /// <summary>
        /// ルート検索をおこないます。
        /// </summary>
        public void SearchRoute()
        {
            Mouse.OverrideCursor = Cursors.Wait;

            try
            {
                // The map is created or re-shown before searching, so it can be used below.
                if (this._mapControler == null || this._mapControler.Visibility == Visibility.Hidden)
                {
                    SetMapControl();
                }

                // Pattern information is refreshed first, since the tollway branch below reads the
                // pattern id from the charge view model.
                this.ViewModel.SetPatternInfo();

                // The route runs receipt address, then stop-at addresses in list order, then
                // delivery address.
                this._mapControler.SetStartPoint(this.customerReceipt.FullAddress);
                this._mapControler.SetStopAtPoint(this.stopatPlain.GetAddressList());

                // If the goal cannot be set, the search and all charge updates are skipped.
                if (!this._mapControler.SetGoalPoint(this.customerDeliver.FullAddress))
                {
                    return;
                }

                // The start time is passed only when a receipt schedule exists; otherwise the
                // map's own StartDate stays as it was.
                if (this.scheduleReceipt.Schedule.HasValue)
                {
                    this._mapControler.StartDate = this.scheduleReceipt.Schedule.GetValueOrDefault();
                }

                this._mapControler.Search();


                // The distance becomes the base quantity only for distance-based charging.
                if (this.chargeControler.IsDistance)
                {
                    this.chargeControler.BaseCount = (decimal)this._mapControler.Distance;
                }

                // A zero area price leaves the current base price untouched.
                if (this._mapControler.AreaPrice != decimal.Zero)
                {
                    this.chargeControler.PriceBase = this._mapControler.AreaPrice;
                }

                // The pattern is reloaded by id to read its tollway flag.
                PatternInfo pattern = PatternInfo.Create(this.ViewModel.ChargeViewModel.PatternInfo.Id);

                // With sales tollway on, the tollway goes into the sales field as the total less
                // the value Tax.GetInclusive returns for it at the rate for the account date, or
                // for now when there is none.
                if (SystemInfo.IsSalesTollway)
                {
                    // A pattern whose Tallway is 0 gets a zero tollway amount in whichever field
                    // applies.
                    if (pattern.Tallway == 0)
                    {
                        this.chargeControler.PriceSalesTollway = decimal.Zero;
                        return;
                    }

                    decimal totalTollwayCharge = this._mapControler.TollwayCharge;
                    Tax tax = Tax.Create(this.ViewModel.AccountDate.GetValueOrDefault(DateTime.Now));
                    this.chargeControler.PriceSalesTollway = totalTollwayCharge - Tax.GetInclusive(totalTollwayCharge, tax.Rate);

                    return;
                }


                if (pattern.Tallway == 0)
                {
                    this.chargeControler.PriceTollway = decimal.Zero;
                    return;
                }

                // Otherwise the map's tollway charge is used unchanged.
                this.chargeControler.PriceTollway = this._mapControler.TollwayCharge;


            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// 請求コントロールを表示します。
        /// </summary>
        private void SetAccountControl()
        {
            Mouse.OverrideCursor = Cursors.Wait;

            try
            {
                // Hides the map instead of removing it, so it keeps its state for the next time it
                // is shown.
                if (this._mapControler != null)
                {
                    this._mapControler.Visibility = Visibility.Hidden;
                }

                this.customerAccount.Visibility = Visibility.Visible;

                // The control toggle now switches back to the map.
                this.ViewModel.ChangeControlCommand.ExecuteAction = SetMapControlThread;

            }
            finally
            {
                Mouse.OverrideCursor = null;
            }

        }

        /// <summary>
        /// エリア料金を設定します。
        /// </summary>
        public void SetCharge()
        {
            // Does nothing when area pricing is turned off.
            if (!SystemInfo.IsUseAreaPrice)
            {
                return;
            }

            Mouse.OverrideCursor = Cursors.Wait;

            try
            {
                
                // The search is scoped to the operator's division and the current charge pattern.
                AreaSearcher sarcher = new AreaSearcher(this.ViewModel.OperatorInfo.DivisionId, this.ViewModel.ChargeViewModel.PatternInfo.Id);

                // Addresses are added in route order: receipt, each stop-at, then delivery.
                sarcher.Add(this.customerReceipt.FullAddress);

                foreach (string address in this.stopatPlain.GetAddressList())
                {
                    sarcher.Add(address);
                }

                sarcher.Add(this.customerDeliver.FullAddress);

                decimal result = sarcher.GetPrice();

                // A zero price with no error warns that no area matched; a zero price with
                // HasError set returns quietly; any other price becomes the base price.
                if (result == decimal.Zero)
                {
                    if (!sarcher.HasError)
                    {
                        MessageBox.Show(this, "指定されたエリアに該当する料金は見つかりませんでした。", 
                                            "エリア料金", MessageBoxButton.OK, MessageBoxImage.Warning);
                        return;
                    }
                }
                else
                {
                    this.chargeControler.PriceBase = result;
                }

            }
            finally
            {
                Mouse.OverrideCursor = null;
            }

        }

        /// <summary>
        /// 指定された伝票コードのデータを取得し伝票に設定します。
        /// </summary>
        public void SetCodeData()
        {
            Mouse.OverrideCursor = Cursors.Wait;
            
            // The code is read before the try block so the finally block can clear it from the
            // view model whatever happens.
            string ordercode = this.ViewModel.OrderCode;
            
            // The width grows by one here and is restored in the finally block, so the window ends
            // at its earlier size.
            this.Width += 1;
            
            try
            {
                // An empty code returns at once; the finally block still runs.
                if (string.IsNullOrEmpty(ordercode))
                {
                    return;
                }

                int id;

                // A plain number is expanded to a full code: the OrderHeadSpot prefix, the server
                // date as yyMMdd, a dash and the number padded to four digits; for example, 12
                // becomes prefix + yyMMdd + "-0012".
                if (int.TryParse(ordercode, out id))
                {
                    ordercode = string.Format("{0}{1:yyMMdd}-{2:0000}", SystemInfo.Value("OrderHeadSpot"), ServerDate.Now(), Convert.ToInt32(ordercode));
                }

                OrderSearcher searcher = new OrderSearcher();
                searcher.OrderCode = ordercode;
                
                ObservableCollection<OrderRow> result = searcher.GetCollection();
                
                // Only the first match is copied, and its schedules are not copied.
                if (result.Any())
                {
                    SetOrderData(result.First(), false);
                }
                else
                {
                    MessageBox.Show(this, "指定されたコードの伝票は存在しません。\r\n\r\n" + ordercode , "複写");
                }
                
            }
            catch (ArgumentException ex)
            {
                // An ArgumentException with this parameter name is reported as a missing order;
                // every other ArgumentException is rethrown.
                if (ex.ParamName == "伝票番号の検証")
                {
                    MessageBox.Show(this, "指定されたコードの伝票は存在しません。\r\n\r\n" + ordercode, "複写");
                }
                else
                {
                    throw;
                }
            }
            finally
            {
                // The code field is always emptied so the next lookup starts fresh.
                this.ViewModel.OrderCode = null;
                Mouse.OverrideCursor = null;

                this.Width -= 1;
            }
        }

        /// <summary>
        /// コントロールの最大幅を指定された幅に設定します。
        /// </summary>
        /// <param name="MaxWidth">指定幅</param>
        private void SetContorolsMaxWidth(double MaxWidth)
        {
            // The seven left-column panels all get the same limit.
            this.customerClient.MaxWidth = MaxWidth;
            this.customerReceipt.MaxWidth = MaxWidth;
            this.stopatPlain.MaxWidth = MaxWidth;
            this.customerDeliver.MaxWidth = MaxWidth;
            this.customerAccount.MaxWidth = MaxWidth;
            this.paymentAccount.MaxWidth = MaxWidth;
            this.chargeControler.MaxWidth = MaxWidth;

            // The lazily created panels are limited only once they exist.
            if (this._mapControler != null)
            {
                this._mapControler.MaxWidth = MaxWidth;
            }

            if (this._historyControler != null)
            {
                // The history and stop-at panels span three columns, so they get twice the
                // single-column width.
                this._historyControler.MaxWidth = MaxWidth * 2;
            }

            if (this._stopatControler != null)
            {
                this._stopatControler.MaxWidth = MaxWidth * 2;
            }
        }

        /// <summary>
        /// 顧客検索履歴を非表示にします。
        /// </summary>
        private void SetHiddenHistoryControl()
        {
            // Safe to call before the history panel exists; it then does nothing.
            if (this._historyControler != null)
            {
                this._historyControler.Visibility = System.Windows.Visibility.Hidden;
            }
        }

        /// <summary>
        /// 停車地すべて表示準備を非表示にします。
        /// </summary>
        private void SetHiddenStopAtControl()
        {
            if (this._stopatControler != null)
            {
                this._stopatControler.Visibility = System.Windows.Visibility.Hidden;
            }
        }

        /// <summary>
        /// 停車地簡易版を非表示にします。
        /// </summary>
        private void SetHiddenStopAtPlainControl()
        {
            // Hides the compact stop-at list and, with it, the delivery customer, delivery
            // schedule and charge panels that share that area of the grid.
            this.stopatPlain.Visibility = System.Windows.Visibility.Hidden;
            this.customerDeliver.Visibility = System.Windows.Visibility.Hidden;
            this.scheduleDeliver.Visibility = System.Windows.Visibility.Hidden;
            this.chargeControler.Visibility = System.Windows.Visibility.Hidden;
        }

        /// <summary>
        /// 履歴検索コントロールを表示します。
        /// </summary>
        internal void SetHistoryControl()
        {
            try
            {
                // The other panels that use the same grid area are hidden first.
                SetHiddenStopAtControl();
                SetHiddenStopAtPlainControl();


                // Created once and kept in gridOrder: column 0 spanning 3, row 4 spanning 4, which
                // is the area of the hidden compact panels.
                if (this._historyControler == null)
                {
                    this._historyControler = new HistoryControl();
                    Grid.SetColumn(this._historyControler, 0);
                    Grid.SetColumnSpan(this._historyControler, 3);
                    Grid.SetRow(this._historyControler, 4);
                    Grid.SetRowSpan(this._historyControler, 4);
                    // Its height limit is the sum of three panel heights plus 8, so it fits the
                    // space they leave.
                    this._historyControler.MaxHeight = this.customerClient.ActualHeight + this.stopatPlain.ActualHeight + this.scheduleDeliver.ActualHeight + 8;
                    this._historyControler.TabIndex = 10;
                    this._historyControler.Focusable = true;
                    // The default search start is today on the server, less OrderHistoryTerm
                    // months, truncated to the date.
                    this._historyControler.BeginDate = ServerDate.Now().AddMonths(SystemInfo.OrderHistoryTerm * -1).Date;

                    this.gridOrder.Children.Add(this._historyControler);
                    this._historyControler.Closed += _historyControler_Closed;
                    this._historyControler.Fixed += _historyControler_Fixed;
                }


                // The id and the customer's own start date are only reapplied when the client
                // changed, so an earlier start date stays for the same customer.
                if (this._historyControler.CustomerId != this.customerClient.CustomerId)
                {
                    this._historyControler.CustomerId = this.customerClient.CustomerId;

                    if (this.customerClient.ViewModel.Customer.HistorySearchBeginDate.HasValue)
                    {
                        this._historyControler.BeginDate = this.customerClient.ViewModel.Customer.HistorySearchBeginDate.GetValueOrDefault();
                    }
                }

                // Data is reloaded on every call, even when the customer is unchanged.
                this._historyControler.SetData(CustomerType.Client);
                this._historyControler.Visibility = System.Windows.Visibility.Visible;
                this._historyControler.Focus();


                // Accept stays disabled until the history panel raises Closed or Fixed.
                this.ViewModel.IsAcceptButtonEnabled = false;
            }
            finally
            {
                // Clears any wait cursor that a caller set.
                Mouse.OverrideCursor = null;
            }

        }

        /// <summary>
        /// 地図コントロールを表示します。
        /// </summary>
        private void SetMapControl()
        {
            Mouse.OverrideCursor = Cursors.Wait;

            try
            {
                // Created once: column 2, rows 0 to 3, and its view model is handed to the
                // window's view model so SetOrderData can set route configuration.
                if (this._mapControler == null)
                {
                    this._mapControler = new MapWpfControl(OperatorInfo);
                    this.gridOrder.Children.Add(this._mapControler);
                    Grid.SetColumn(this._mapControler, 2);
                    Grid.SetRow(this._mapControler, 0);
                    Grid.SetRowSpan(this._mapControler, 4);


                    do
                    {
                    } while (this._mapControler.IsLoaded == true);

                    this.ViewModel.MapViewModel = (MapWpfControlViewModel)this._mapControler.DataContext;
                }

                // The height limit is recomputed on every show from the client, receipt and
                // receipt schedule panels plus 8.
                this._mapControler.Visibility = System.Windows.Visibility.Visible;
                this._mapControler.MaxHeight = this.customerClient.ActualHeight + this.customerReceipt.ActualHeight + this.scheduleReceipt.ActualHeight + 8;
                this._mapControler.TabIndex = 8;

                // The map takes the place of the account panel, and the control toggle now
                // switches back to it.
                this.customerAccount.Visibility = Visibility.Hidden;
                this.ViewModel.ChangeControlCommand.ExecuteAction = SetAccountControl;
                this.Focus();

            }
            catch (System.Windows.Forms.AxHost.InvalidActiveXStateException ex)
            {
                // A map control in a bad ActiveX state shows a warning and then ends the whole
                // process with Environment.Exit(0).
                MessageBox.Show(this, "地図コントロールが正常にインストールされてないためエラーが発生しました。\n\n" + ex.Message + "\n\n快走韋駄天は継続不能のため終了します。\n「快走韋駄天 地図コントロール」をアンインストールし、快走韋駄天を再起動して下さい。", "地図コントロール"
                            , MessageBoxButton.OK, MessageBoxImage.Warning);

                Environment.Exit(0);
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }

        }

        /// <summary>
        /// 地図コントロールを表示する旨の依頼をWPFに出します。
        /// </summary>
        public void SetMapControlThread()
        {
            // アクションをディスパッチに依頼
            this.Dispatcher.BeginInvoke(new Action(() =>
            {
                // Runs later on the UI thread through the dispatcher, so the command returns
                // before the map is created or shown.
                SetMapControl();
            }));
        }

        /// <summary>
        /// 指定された伝票コードのデータを指定の伝票に設定します。
        /// </summary>
        /// <param name="order">伝票行</param>
        /// <param name="isSetSchedule">スケジュール表示しようと</param>
        internal void SetOrderData(OrderRow order, bool isSetSchedule = true)
        {
            try
            {
                // Any previous route on the map is cleared before new addresses come in.
                if (this._mapControler != null)
                {
                    this._mapControler.Clear();
                }

                // Client and receipt are always copied; schedules are copied only when
                // isSetSchedule is true, which is the case for the previous-order copy and not for
                // code or history copies.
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
                // Payment account and payment method come from the source order; the method id is
                // converted to the PaymentWay enum.
                this.ViewModel.PaymentViewModel.SetAccont(order.伝票ID, order.配送種別ID);
                this.ViewModel.PaymentViewModel.PaymentWay = (PaymentWay)Convert.ToInt32(order.支払方法ID);
                // The charge view model is locked while the fields change and unlocked in the
                // finally block, even if a step throws.
                this.ViewModel.ChargeViewModel.IsLock = true;

                DataTable dt = DataTableFactory.CreateStopatList(order.伝票ID);

                // Each copied stop-at row has its completion date cleared, so the new order starts
                // with no stop marked as done.
                foreach (DataRow row in dt.Rows)
                {
                    row["kanryou_date"] = System.DBNull.Value;
                }

                this.stopatPlain.Table = dt;

                // Route settings are copied only if the map has been opened at some point, because
                // MapViewModel is set only by SetMapControl.
                if (this.ViewModel.MapViewModel != null)
                {
                    this.ViewModel.MapViewModel.RouteConfig = RouteConfigFactory.Create(order.伝票ID);
                }

                // The account must be set before SetPattern so the pattern is applied for the
                // copied account.
                this.ViewModel.ChargeViewModel.Account = this.ViewModel.PaymentViewModel.Account;
                this.ViewModel.ChargeViewModel.SetPattern(order.配送種別ID, ValidEvent.Valid);

                // Charges are copied only from a non-cancelled order whose type is "スポット"; any
                // other type or a cancelled order gets a suppressible notice and keeps the current
                // charges.
                if (order.伝票種別 == "スポット")
                {
                    if (order.キャンセルフラグ)
                    {
                        NativeMethods.SHMessageBoxCheck(new WindowInteropHelper(this).Handle,
                                                        "選択した伝票はキャンセル伝票のため、料金はコピーされません。",
                                                        "伝票情報設定", 0, 0,
                                                        "Belmeren.Mivetia.Order.OrderWindow.SetOrderData01");
                    }
                    else
                    {
                        // Charges are priced for the account date when one is set, otherwise for
                        // the current server date.
                        DateTime targetDate = ServerDate.Now();

                        if (this.ViewModel.AccountDate.HasValue)
                        {
                            targetDate = this.ViewModel.AccountDate.GetValueOrDefault();
                        }

                        this.ViewModel.ChargeViewModel.SetCharge(order.伝票ID, targetDate);
                    }

                }
                else
                {
                    NativeMethods.SHMessageBoxCheck(new WindowInteropHelper(this).Handle,
                                                    "選択した伝票は" + order.伝票種別 + "のため、料金はコピーされません。",
                                                    "伝票情報設定", 0, 0,
                                                    "Belmeren.Mivetia.Order.OrderWindow.SetOrderData02");
                }

                // Both notes are copied only when their settings allow it; the driver notice flag
                // is always copied.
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
        /// 直前の伝票を複写してきます
        /// </summary>
        public void SetPreviewData()
        {
            // A PreviewId of 0 means no order has been registered yet, so only a message is shown.
            if (this.ViewModel.PreviewId == 0)
            {
                MessageBox.Show(this, "直前に登録された伝票はありません。", "直前複写");
                return;
            }

            Mouse.OverrideCursor = Cursors.Wait;

            this.Width += 1;

            try
            {
                OrderSearcher searcher = new OrderSearcher();
                searcher.OrderId = this.ViewModel.PreviewId;

                ObservableCollection<OrderRow> result = searcher.GetCollection();

                if (result.Any())
                {
                    // Unlike the code copy, the previous order's schedules are copied too; if
                    // nothing matches, nothing changes.
                    SetOrderData(result.First(), true);
                }


            }
            finally
            {
                this.Width -= 1;
                Mouse.OverrideCursor = null;

            }

        }

        /// <summary>
        /// 停車地すべて表示準備を表示します
        /// </summary>
        private void SetStopAtControl()
        {
            Mouse.OverrideCursor = Cursors.Wait;

            try
            {
                SetHiddenHistoryControl();
                SetHiddenStopAtPlainControl();

                // Created once; its view model is handed to the window's view model and it starts
                // from its own grid data when its table is empty.
                if (this._stopatControler == null)
                {
                    this._stopatControler = new StopAtControl(OperatorInfo);
                    this._stopatControler.ClientViewModel = this.ViewModel.ClientViewModel;
                    this.ViewModel.StopAtViewModel = (StopAtControlViewModel)this._stopatControler.DataContext;

                    DataTable dt = this._stopatControler.Table;

                    if (dt == null || dt.Rows.Count == 0)
                    {
                        this._stopatControler.SetGridData();
                    }
                    else
                    {
                        this._stopatControler.Table = dt;
                    }

                    // Placed in the same grid area as the history panel, with its render width set
                    // to the working-area width.
                    this.gridOrder.Children.Add(this._stopatControler);
                    Grid.SetColumn(this._stopatControler, 0);
                    Grid.SetColumnSpan(this._stopatControler, 3);
                    Grid.SetRow(this._stopatControler, 4);
                    Grid.SetRowSpan(this._stopatControler, 4);

                    int width = GetWorkingAreaWidth();
                    this._stopatControler.RenderSize = new Size(width, this._stopatControler.Height);
                    this._stopatControler.TabIndex = 10;
                    this._stopatControler.Closed += stopatControler_Closed;
                    this._stopatControler.DataTableChanged += stopatControler_DataTableChanged;
                }

                // On every show it takes the compact list's current table, so edits made in the
                // compact list are carried over.
                this._stopatControler.Table = this.stopatPlain.Table;
                this._stopatControler.Visibility = System.Windows.Visibility.Visible;


            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// 停車地簡易版を表示します
        /// </summary>
        private void SetStopAtPlainControl()
        {
            // Returns to the default layout: both full-width panels hidden, and the compact
            // stop-at list with the delivery, schedule and charge panels shown.
            SetHiddenHistoryControl();
            SetHiddenStopAtControl();

            this.stopatPlain.Visibility = Visibility.Visible;
            this.customerDeliver.Visibility = Visibility.Visible;
            this.scheduleDeliver.Visibility = Visibility.Visible;
            this.chargeControler.Visibility = Visibility.Visible;
        }

        /// <summary>
        /// ウィンドウの初期状態を設定します。
        /// </summary>
        private void SetWindowState()
        {
            // A primary screen 1280 pixels wide or less gets a 1024 by 768 size and opens
            // maximized; wider screens get 1310 by 1000 in the normal state.
            if (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width <= 1280)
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
