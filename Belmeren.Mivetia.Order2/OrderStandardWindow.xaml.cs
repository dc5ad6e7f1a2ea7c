/*
 * Drives a freight order-entry window that switches between a read-only waiting state and an
 * editable accepting state. ChangeToWaitMethod and ChangeToAccept each re-point the view model's
 * ChangeStateCommand at the opposite transition. The history list, the full stop-at editor and the
 * map are created on first use and added to gridOrder. They then take turns with the plain
 * stop-at, deliver, schedule and charge controls for the same grid rows, so each Set…Control
 * method hides the others before showing its own. Orders found by code, by the last registered id
 * or from history are copied into the view models through SetOrderData. SearchRoute and SetCharge
 * feed route distance, area price and toll figures into the charge control.
 */
using GrapeCity.Windows.InputMan;
using System;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Interop;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Order;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;
using HistoryControl = Belmeren.Mivetia.Order.HistoryControl;
using StopAtControl = Belmeren.Mivetia.Order.StopAtControl;

namespace Belmeren.Mivetia.Order2 {
	/// <summary>
	/// OrderStandardWindow.xaml の相互作用ロジック
	/// </summary>
	public partial class OrderStandardWindow : BaseWindow {
		/// <summary>
		/// Created by SetHistoryControl on first use and unhooked and dropped in OnUnloaded.
		/// </summary>
		HistoryControl _historyControler;
		/// <summary>
		/// Set by OnWindowStateChanged so that the SizeChanged that follows does not rerun it;
		/// OnWindowSizeChanged clears it in its finally block.
		/// </summary>
		bool _isStateChange;
		/// <summary>
		/// Stays null until SearchRoute or the change-control command first calls SetMapControl;
		/// many methods check it for null for that reason.
		/// </summary>
		Belmeren.dss.Map.MapWpfControl _mapControler;
		/// <summary>
		/// Created by SetStopAtControl on first use; its table is kept in step with stopatPlain in
		/// both directions.
		/// </summary>
		StopAtControl _stopatControler;
		/// <summary>
		/// Set after the first Dispose call, so later calls neither close the window again nor
		/// dispose the view model a second time.
		/// </summary>
		private bool disposedValue;

		#region コンストラクタ
		public OrderStandardWindow(OperatorInfo operatorInfo) {
			InitializeComponent();
			// ビューモデル設定
			this.DataContext = new OrderStandardViewModel(this, operatorInfo);
			// The view model is kept only through a weak reference, so the strong reference held
			// by DataContext is what keeps it alive until Dispose clears it.
			this.ViewModel = this.DataContext as OrderStandardViewModel;
			// 画面初期設定
			this.SetWindowState();
			// The wait cursor stays on through layout until OnLoaded resets it.
			Mouse.OverrideCursor = Cursors.Wait;
		}
		#endregion
		#region ディスポーザブルパターン実装(Dispose メソッド)
		/// <summary>
		/// IDisposable のオーバーライド。CustomWindow が保持するリソースの後始末を行います。
		/// </summary>
		/// <param name="disposing">マネージドリソースの後始末が必要な場合は true。</param>
		protected override void Dispose(bool disposing) {
			if (!this.disposedValue) {
				// ビューモデルの破棄が原因でエラーが発生しないよう、Close()で不可視状態にしておく。
				this.Close();
				if (disposing) {
					// マネージオブジェクトのアンマネージ化
					this.ViewModel.Dispose();
					// Viewの解除
					this.DataContext = null;
				}
			}
			// This is set even when disposing is false, so a later Dispose(true) does not dispose
			// the view model.
			this.disposedValue = true;
		}
		#endregion
		#region 継承プロパティ上書き
		/// <summary>
		/// 担当営業所情報を取得、もしくは設定します。
		/// </summary>
		public override OperatorInfo OperatorInfo {
			// Both accessors go through the weakly held ViewModel, so they depend on DataContext
			// still holding it.
			get { return this.ViewModel.OperatorInfo; }
			set { this.ViewModel.OperatorInfo = value; }
		}
		#endregion
		#region ViewModelプロパティ作成
		/// <summary>
		/// Holds the view model without keeping it alive by itself; see ViewModel.
		/// </summary>
		private System.WeakReference _weakViewModel;
		public OrderStandardViewModel ViewModel {
			get {
				// Before the first assignment there is no reference, so the getter returns null
				// instead of throwing.
				if (this._weakViewModel == null) {
					return null;
				}
				// Target becomes null once the view model has been collected, for example after
				// Dispose has cleared DataContext.
				return this._weakViewModel.Target as OrderStandardViewModel;
			}
			private set {
				if (value == null) {
					throw new ArgumentNullException("OrderWindow.ViewModel にヌルを設定することはできません。");
				}
				this._weakViewModel = new WeakReference(value);
			}
		}
		#endregion
		#region コントロールイベント
		#region 顧客ドラッグ
		/// <summary>
		/// The CustomerControl that started the current drag, so a drop back onto that same control
		/// can be ignored.
		/// </summary>
		private object _origin;
		/// <summary>
		/// Starts a copy drag of the customer from a CustomerControl. Empty customers are skipped,
		/// and so are buttons other than the left one.
		/// </summary>
		private void OnCustomerMouseDown(object sender, MouseButtonEventArgs e) {
			Belmeren.Mivetia.Order.CustomerControl control = sender as Belmeren.Mivetia.Order.CustomerControl;
			if (control.ViewModel.Customer.IsEmpty) {
				return;
			}
			if (e.ChangedButton != MouseButton.Left) {
				return;
			}
			this._origin = sender;
			// DragDrop.DoDragDrop blocks until the drop ends, so _origin is still set when
			// OnCustomerDrop runs for this drag.
			DragDrop.DoDragDrop(control, control.ViewModel.Customer, DragDropEffects.Copy);
		}
		private void OnCustomerDragOver(object sender, DragEventArgs e) {
			// Only Customer payloads show the copy effect; other data keeps the default effect.
			if (e.Data.GetDataPresent(typeof(Customer))) {
				e.Effects = DragDropEffects.Copy;
			}
		}
		private void OnCustomerDrop(object sender, DragEventArgs e) {
			try {
				// A drop onto the control that started the drag does nothing; the finally block
				// still clears _origin.
				if (sender.Equals(this._origin))
					return;
				object value = e.Data.GetData(typeof(Customer));
				if (value == null) {
					return;
				}
				var control = sender as Belmeren.Mivetia.Order.CustomerControl;
				// An empty target is overwritten without asking; a filled target first needs
				// confirmation.
				if (!control.ViewModel.Customer.IsEmpty) {
					var windowHandler = new System.Windows.Interop.WindowInteropHelper(this);
					// Yes/No shell prompt. The last argument names the prompt so the shell can
					// remember a "don't show again" choice, and once that is chosen the call
					// returns the given default 0.
					int result = NativeMethods.SHMessageBoxCheck(windowHandler.Handle
						, "顧客情報を上書きしますか?", "伝票登録", 4, 0, "Belmeren.Mivetia.Order.OrderWindow.OnCustomerDrop");
					// 7 and 2 are the Win32 IDNO and IDCANCEL results. Any other value, including
					// the default 0 returned for a suppressed prompt, goes on to overwrite.
					if (result == 7 || result == 2) {
						return;
					}
				}
				// Relay mode is turned off before the customer is assigned, so the dropped
				// customer is set with no relay mode active.
				control.CustomerRelayMode = CustomerRelayMode.None;
				control.ViewModel.Customer = value as Customer;
			} finally {
				this._origin = null;
			}
		}
		#endregion

		/// <summary>
		/// Closing the history list brings back the plain stop-at, deliver, schedule and charge
		/// controls and re-enables the accept button that SetHistoryControl disabled.
		/// </summary>
		private void _historyControler_Closed(object sender, RoutedEventArgs e) {
			Mouse.OverrideCursor = Cursors.Wait;
			try {
				SetStopAtPlainControl();
				this.ViewModel.IsAcceptButtonEnabled = true;
			} finally {
				Mouse.OverrideCursor = null;
			}
		}
		private void _historyControler_Fixed(object sender, HistoryFixedEventArgs e) {
			Mouse.OverrideCursor = Cursors.Wait;
			try {
				// The chosen order is read from the history control's view model rather than from
				// the event args.
				OrderRow order = (this._historyControler.DataContext as HistoryViewModel).Order;
				// A deliver-only choice copies just the deliver customer. Otherwise the whole
				// order is copied without its schedules, because SetOrderData is called with
				// isSetSchedule false.
				if (e.IsDeliverFixed) {
					this.ViewModel.DeliverViewModel.Customer = order.Deliver;
				} else {
					SetOrderData((this._historyControler.DataContext as HistoryViewModel).Order, false);
				}
				SetStopAtPlainControl();
				this.ViewModel.IsAcceptButtonEnabled = true;
			} finally {
				Mouse.OverrideCursor = null;
			}
		}
		/// <summary>
		/// Moves focus into textCopy when its menu opens.
		/// </summary>
		private void menuCopy_Opened(object sender, RoutedEventArgs e) {
			this.textCopy.Focus();
		}

		/// <summary>
		/// Keeps the deliver schedule a fixed offset after the receipt schedule. With
		/// DefDeliverSchduleMinuits at 60, a receipt of 10:00 sets delivery to 11:00; the deliver
		/// time is overwritten each time the receipt changes.
		/// </summary>
		private void scheduleReceipt_ScheduleChanged(object sender, RoutedEventArgs e) {
			if (!scheduleReceipt.Schedule.HasValue) {
				return;
			}
			// Skips the update while scheduleDeliver is still null.
			if (this.scheduleDeliver == null) {
				return;
			}
			DateTime receiptTime = scheduleReceipt.Schedule.GetValueOrDefault();
			this.scheduleDeliver.Schedule = receiptTime.AddMinutes(SystemInfo.DefDeliverSchduleMinuits);
		}
		private void stopatControler_Closed(object sender, EventArgs e) {
			Mouse.OverrideCursor = Cursors.Wait;
			try {
				SetStopAtPlainControl();
				this.ViewModel.IsAcceptButtonEnabled = true;
			} finally {
				Mouse.OverrideCursor = null;
			}
		}
		/// <summary>
		/// Copies edits made in the full stop-at editor back into the plain stop-at list.
		/// SetStopAtControl copies in the other direction when the editor is shown.
		/// </summary>
		private void stopatControler_DataTableChanged(object sender, EventArgs e) {
			this.stopatPlain.Table = this._stopatControler.Table;
		}
		/// <summary>
		/// The accept button stays disabled while the full stop-at editor is open;
		/// stopatControler_Closed enables it again.
		/// </summary>
		private void stopatPlain_ButtonShowClicked(object sender, RoutedEventArgs e) {
			SetStopAtControl();
			this.ViewModel.IsAcceptButtonEnabled = false;
		}
		#endregion
		#region ウィンドウイベント
		private void OnLoaded(object sender, RoutedEventArgs e) {
			// Both schedule controls start in edit state; read-only is governed separately by
			// ChangeToWaitMethod.
			this.scheduleReceipt.ViewModel.EditStatus = EditState.Edit;
			this.scheduleDeliver.ViewModel.EditStatus = EditState.Edit;
			// 特殊機能表示設定
			this.checkHighwayClient.Visibility = SystemInfo.IsHighwayClient ? Visibility.Visible : Visibility.Collapsed;
			this.checkHighwayNight.Visibility = SystemInfo.IsHighwayNight ? Visibility.Visible : Visibility.Collapsed;
			// Fixes the note box at the height it has on load, so longer text cannot make it grow.
			this.textAccountNote.MaxHeight = this.textAccountNote.ActualHeight;
			// 待機画面表示
			ChangeToWaitMethod();
			// マウスカーソル戻し
			Mouse.OverrideCursor = null;
		}
		/// <summary>
		/// Unhooks the handlers added in SetHistoryControl and SetStopAtControl and drops the
		/// lazily created controls. Any later use therefore creates them afresh.
		/// </summary>
		private void OnUnloaded(object sender, RoutedEventArgs e) {
			if (this._historyControler != null) {
				this._historyControler.Closed -= new HistoryControl.ClosedEventHandler(_historyControler_Closed);
				this._historyControler.Fixed -= new HistoryControl.FixedEventHandler(_historyControler_Fixed);
				this._historyControler = null;
			}
			this._mapControler = null;
			if (this._stopatControler != null) {
				this._stopatControler.Closed -= new StopAtControl.ClosedEventHandler(stopatControler_Closed);
				this._stopatControler.DataTableChanged -= new StopAtControl.DataTableChangedEventHandler(stopatControler_DataTableChanged);
				this._stopatControler = null;
			}
		}
		/// <summary>
		/// F7 is bound once per ContentRendered, to the transport request when IsDorrivoTrans is
		/// set and to the map command otherwise.
		/// </summary>
		private void OnWindowContentRendered(object sender, EventArgs e) {
			// Focus goes to buttonEdit, the same button ChangeToWaitMethod focuses, so the user
			// can start input from the keyboard.
			this.buttonEdit.Focus();
			if (this.ViewModel.IsDorrivoTrans) {
				this.InputBindings.Add(new KeyBinding(this.ViewModel.RequestTransportCommand, new KeyGesture(Key.F7)));
			} else {
				this.InputBindings.Add(new KeyBinding(this.ViewModel.GoogleMapCommand, new KeyGesture(Key.F7)));
			}
		}
		/// <summary>
		/// A size change that did not come from a state change first reapplies the half-screen
		/// widths, then narrows them further if the window is wider than the working area. Example:
		/// a working area of 1920 and a render width of 2000 give 945, then 2000 / 2 - 16 = 984.
		/// </summary>
		private void OnWindowSizeChanged(object sender, SizeChangedEventArgs e) {
			try {
				if (!_isStateChange) {
					OnWindowStateChanged(sender, e);
				}
				UpdateLayout();
				if (this.GetWorkingAreaWidth() < this.RenderSize.Width) {
					double maxWidth = (this.RenderSize.Width / 2 - 16);
					SetContorolsMaxWidth(maxWidth);
				}
			} finally {
				// The flag is cleared here even when OnWindowStateChanged set it during this same
				// call.
				_isStateChange = false;
			}
		}
		/// <summary>
		/// Caps each column-sized control at half the primary working area minus 15, for example
		/// 1920 gives 945. The history and stop-at editors span both columns and get twice that.
		/// </summary>
		private void OnWindowStateChanged(object sender, EventArgs e) {
			_isStateChange = true;
			UpdateLayout();
			int maxWidth = this.GetWorkingAreaWidth() / 2 - 15;
			SetContorolsMaxWidth(maxWidth);
		}
		#endregion
		#region メソッド
		/// <summary>
		/// 入力可能な操作画面に変更する
		/// </summary>
		public void ChangeToAccept() {
			// Does nothing unless the window is waiting, so repeated commands cannot re-enter the
			// accepting state.
			if (!this.ViewModel.IsWait) {
				return;
			}
			Mouse.OverrideCursor = Cursors.Wait;
			try {
				// 起動した状態を設定
				this.ViewModel.IsWait = false;
				this.ViewModel.IsReadOnly = false;
				// CustomerFirstFocus picks the first field of the client customer: 0 is the name,
				// 1 the kana and 2 the telephone; any other value leaves focus where it is.
				switch (SystemInfo.CustomerFirstFocus) {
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
				// Relay modes control how the client customer is passed on to the account and
				// receipt customers; DontCopyClientToRecipt switches off the receipt relay.
				this.customerAccount.CustomerRelayMode = CustomerRelayMode.IsClientAccount;
				if (SystemInfo.DontCopyClientToRecipt) {
					this.customerReceipt.CustomerRelayMode = CustomerRelayMode.None;
				} else {
					this.customerReceipt.CustomerRelayMode = CustomerRelayMode.IsClient;
				}
				// From now on the state command leads back to the waiting state, through a
				// confirmation.
				this.ViewModel.ChangeStateCommand.ExecuteAction = () => ChangeToWaitExecute();
			} finally {
				Mouse.OverrideCursor = null;
			}
		}
		/// <summary>
		/// Asks before discarding input and is ignored when already waiting; a refusal (7 or 2)
		/// keeps the current input.
		/// </summary>
		private void ChangeToWaitExecute() {
			if (this.ViewModel.IsWait) {
				return;
			}
			int result = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(),
				"入力内容をクリアして、待機状態となります。\r\nよろしいですか?",
				"待機確認", 4, 0, "Belmeren.Mivetia.Order.OrderWindow.ChangeToWaitExecute");
			if (result == 7 || result == 2) {
				return;
			}
			ChangeToWaitMethod();
		}
		/// <summary>
		/// 開始待ち状態に変更する
		/// </summary>
		public void ChangeToWaitMethod() {
			// Clear runs after IsWait is set and before IsReadOnly, then the map is hidden and
			// account shown again. Both commands are re-pointed so the next state press enters
			// ChangeToAccept.
			Mouse.OverrideCursor = Cursors.Wait;
			try {
				this.ViewModel.IsWait = true;
				Clear();
				this.ViewModel.IsReadOnly = true;
				// SetAccountControl already hides the map; the extra Clear and Hidden apply only
				// when the map is in gridOrder.
				if (this._mapControler != null) {
					SetAccountControl();
					if (this.gridOrder.Children.Contains(this._mapControler)) {
						_mapControler.Clear();
						_mapControler.Visibility = Visibility.Hidden;
					}
				}
				this.ViewModel.ChangeControlCommand.ExecuteAction = () => SetMapControlThread();
				this.ViewModel.ChangeStateCommand.ExecuteAction = () => ChangeToAccept();
				// The reserve flags of both schedules are reset to the configured defaults on each
				// return to waiting.
				this.ViewModel.ReceiptScheduleViewModel.Reserve = SystemInfo.DefaultReceiptReserve;
				this.ViewModel.DeliverScheduleViewModel.Reserve = SystemInfo.DefaultDeliverReserve;
				this.buttonEdit.Focus();
			} finally {
				Mouse.OverrideCursor = null;
			}
		}
		/// <summary>
		/// Resets the view model, map, stop-at editor and driver control. It restores the plain
		/// controls and the accept button, which leaves the window in the same layout as at
		/// startup.
		/// </summary>
		private void Clear() {
			Mouse.OverrideCursor = Cursors.Wait;
			try {
				this.ViewModel.Clear();
				this._mapControler?.Clear();
				this._stopatControler?.Clear();
				SetStopAtPlainControl();
				this.ViewModel.IsAcceptButtonEnabled = true;
				this.driverControler.Clear();
			} finally {
				Mouse.OverrideCursor = null;
			}
		}
		/// <summary>
		/// The Yes/No prompt defaults to No. It is ignored while waiting, because there is no input
		/// to clear then.
		/// </summary>
		public void ClearExecute() {
			if (this.ViewModel.IsWait) {
				return;
			}
			MessageBoxResult result = MessageBox.Show(this, "設定した内容をすべてクリアします。よろしいですか?"
				, "クリア確認", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
			if (result == MessageBoxResult.Yes) {
				Clear();
			}
		}
		/// <summary>
		/// Width of the primary screen's working area, which leaves out the taskbar; it is used by
		/// all the width calculations here.
		/// </summary>
		private int GetWorkingAreaWidth() {
			return System.Windows.Forms.Screen.GetWorkingArea(System.Windows.Forms.Screen.PrimaryScreen.Bounds).Width;
		}
		/// <summary>
		/// Builds a route from the receipt address through the plain stop-at addresses to the
		/// deliver address. It then copies distance, area price and tolls into the charge control,
		/// making the map visible first if needed.
		/// </summary>
		public void SearchRoute() {
			Mouse.OverrideCursor = Cursors.Wait;
			try {
				if (this._mapControler == null || this._mapControler.Visibility == Visibility.Hidden) {
					SetMapControl();
				}
				//伝票入力オプションからのルート設定の引き渡し
				this.ViewModel.SetPatternInfo();

				this._mapControler.SetStartPoint(this.customerReceipt.FullAddress);
				this._mapControler.SetStopAtPoint(this.stopatPlain.GetAddressList());
				// If the goal cannot be set, the search and all charge updates are skipped; the
				// finally block still resets the cursor.
				if (!this._mapControler.SetGoalPoint(this.customerDeliver.FullAddress)) {
					return;
				}
				if (this.scheduleReceipt.Schedule.HasValue) {
					this._mapControler.StartDate = this.scheduleReceipt.Schedule.GetValueOrDefault();
				}
				this._mapControler.Search();
				// Distance becomes the charge base count only for distance-based charging.
				if (this.chargeControler.IsDistance) {
					this.chargeControler.BaseCount = (decimal)this._mapControler.Distance;
				}

				// An area price of 0 is taken as none found and keeps the current base price.
				if (this._mapControler.AreaPrice != 0) {
					this.chargeControler.PriceBase = this._mapControler.AreaPrice;
				}

				// The pattern's Tallway value decides whether tolls are billed; 0 sets the toll to
				// zero and ends the method.
				var pattern = PatternInfo.Create(this.ViewModel.ChargeViewModel.PatternInfo.Id);

				// 有料道路料金
				if (SystemInfo.IsSalesTollway) {
					// 高速料金通行料非請求
					if (pattern.Tallway == 0) {
						chargeControler.PriceSalesTollway = decimal.Zero;
						return;
					}
					// Tolls billed as sales are made tax inclusive using the rate for the account
					// date, or for today when no account date is set.
					var tax = Tax.Create(this.ViewModel.AccountDate.GetValueOrDefault(DateTime.Now));
					chargeControler.PriceSalesTollway = Tax.GetInclusive(this._mapControler.TollwayCharge, tax.Rate);
				} else {
					// 高速料金通行料非請求
					if (pattern.Tallway == 0) {
						chargeControler.PriceTollway = 0;
						return;
					}
					chargeControler.PriceTollway = this._mapControler.TollwayCharge;
				}
			} finally {
				Mouse.OverrideCursor = null;
			}
		}
		/// <summary>
		/// The account customer takes the map's place in the grid, and the change-control command
		/// is re-pointed to bring the map back.
		/// </summary>
		private void SetAccountControl() {
			Mouse.OverrideCursor = Cursors.Wait;
			try {
				if (this._mapControler != null) {
					this._mapControler.Visibility = Visibility.Hidden;
				}
				this.customerAccount.Visibility = Visibility.Visible;
				this.ViewModel.ChangeControlCommand.ExecuteAction = () => SetMapControlThread();
			} finally {
				Mouse.OverrideCursor = null;
			}
		}
		/// <summary>
		/// Does nothing unless area pricing is enabled. Receipt, every stop-at address and deliver
		/// are added in route order, and the area price for the current division and pattern is
		/// looked up.
		/// </summary>
		public void SetCharge() {
			if (!SystemInfo.IsUseAreaPrice) {
				return;
			}
			Mouse.OverrideCursor = Cursors.Wait;
			try {
				Belmeren.dss.Map.AreaSearcher searcher = new Belmeren.dss.Map.AreaSearcher(this.ViewModel.OperatorInfo.DivisionId,this.ViewModel.ChargeViewModel.PatternInfo.Id);
				searcher.Add(this.customerReceipt.FullAddress);
				foreach (string address in this.stopatPlain.GetAddressList()) {
					searcher.Add(address);
				}
				searcher.Add(this.customerDeliver.FullAddress);
				decimal charge = searcher.GetPrice();
				// A zero price with HasError set shows no warning here; a zero price without an
				// error warns that no area matched. In either case the existing base price is
				// kept.
				if (charge == 0) {
					if (!searcher.HasError) {
						MessageBox.Show(this, "指定されたエリアに該当する料金は見つかりませんでした。", "エリア料金", MessageBoxButton.OK, MessageBoxImage.Warning);
					}
				} else {
					this.chargeControler.PriceBase = charge;
				}
			} finally {
				Mouse.OverrideCursor = null;
			}
		}
		public void SetCodeData() {
			Mouse.OverrideCursor = Cursors.Wait;
			string search = this.ViewModel.OrderCode;
			// The 1-pixel width change is undone in finally, which raises two SizeChanged events
			// so the control widths are recalculated after the copy.
			this.Width += 1;// 強制的にウィンドウサイズ変更通知をさせるおまじない。
			try {
				if (string.IsNullOrEmpty(search)) {
					return;
				}
				int id;
				// A purely numeric entry is expanded to a full order code. For "15" this gives the
				// OrderHeadSpot setting, then the server date as yyMMdd, a hyphen and 0015; any
				// other entry is searched as typed.
				if (int.TryParse(search, out id)) {
					search = string.Format("{0}{1:yyMMdd}-{2:0000}", SystemInfo.Value("OrderHeadSpot")
						, ServerDate.Now(), Convert.ToInt32(search));
				}
				OrderSearcher searcher = new OrderSearcher();
				searcher.OrderCode = search;
				var list = searcher.GetCollection();
				if (list.Any()) {
					// Only the first match is copied, and schedules are not copied.
					this.SetOrderData(list.First(), false);
				} else {
					MessageBox.Show(this, "指定されたコードの伝票は存在しません。\r\n\r\n" + search, "複写");
				}
			} catch (ArgumentException ex) {
				// An ArgumentException with this parameter name is treated like no match; any
				// other ArgumentException is rethrown.
				if (ex.ParamName == "伝票番号の検証") {
					MessageBox.Show(this, "指定されたコードの伝票は存在しません。\r\n\r\n" + search, "複写");
				} else {
					throw;
				}
			} finally {
				// The entered code is cleared whether or not the copy succeeded.
				this.ViewModel.OrderCode = null;
				Mouse.OverrideCursor = null;
				this.Width -= 1;
			}
		}
		/// <summary>
		/// Applies one width cap to the controls in a column. The history and stop-at editors span
		/// both columns, so they get double the cap.
		/// </summary>
		private void SetContorolsMaxWidth(double MaxWidth) {
			this.customerClient.MaxWidth = MaxWidth;
			this.customerReceipt.MaxWidth = MaxWidth;
			this.stopatPlain.MaxWidth = MaxWidth;
			this.customerDeliver.MaxWidth = MaxWidth;
			this.customerAccount.MaxWidth = MaxWidth;
			this.paymentAccount.MaxWidth = MaxWidth;
			this.chargeControler.MaxWidth = MaxWidth;
			if (this._mapControler != null) {
				this._mapControler.MaxWidth = MaxWidth;
			}
			if (this._historyControler != null) {
				this._historyControler.MaxWidth = MaxWidth * 2;
			}
			if (this._stopatControler != null) {
				this._stopatControler.MaxWidth = MaxWidth * 2;
			}
		}
		private void SetHiddenHistoryControl() {
			if (this._historyControler != null) {
				this._historyControler.Visibility = Visibility.Hidden;
			}
		}
		private void SetHiddenStopAtControl() {
			if (this._stopatControler != null) {
				this._stopatControler.Visibility = Visibility.Hidden;
			}
		}
		/// <summary>
		/// These four controls share grid rows with the history and stop-at editors, so they are
		/// hidden together whenever one of those editors is shown.
		/// </summary>
		private void SetHiddenStopAtPlainControl() {
			this.stopatPlain.Visibility = Visibility.Hidden;
			this.customerDeliver.Visibility = Visibility.Hidden;
			this.scheduleDeliver.Visibility = Visibility.Hidden;
			this.chargeControler.Visibility = Visibility.Hidden;
		}
		/// <summary>
		/// Shows the client's order history over the plain controls and disables the accept button
		/// until the list closes or an order is chosen.
		/// </summary>
		internal void SetHistoryControl() {
			try {
				SetHiddenStopAtControl();// ストップアットを隠す
				SetHiddenStopAtPlainControl();// ストップアット入力を隠す
				if (this._historyControler == null) {
					this._historyControler = new HistoryControl();
					Grid.SetColumn(this._historyControler, 0);
					Grid.SetColumnSpan(this._historyControler, 3);
					Grid.SetRow(this._historyControler, 4);
					Grid.SetRowSpan(this._historyControler, 4);
					// The height fits the rows the list covers, plus 8.
					this._historyControler.MaxHeight = this.customerClient.ActualHeight + this.stopatPlain.ActualHeight + this.scheduleDeliver.ActualHeight + 8;
					this._historyControler.TabIndex = 10;
					this._historyControler.Focusable = true;
					// By default the search starts OrderHistoryTerm months before the server date.
					this._historyControler.BeginDate = ServerDate.Now().AddMonths(SystemInfo.OrderHistoryTerm * -1).Date;
					this.gridOrder.Children.Add(this._historyControler);
					this._historyControler.Closed += new HistoryControl.ClosedEventHandler(_historyControler_Closed);
					this._historyControler.Fixed += new HistoryControl.FixedEventHandler(_historyControler_Fixed);
				}
				// When the client changes, the list is re-pointed at the new customer and that
				// customer's own search start date is used if one is set.
				if (this._historyControler.CustomerId != this.customerClient.CustomerId) {
					this._historyControler.CustomerId = this.customerClient.CustomerId;
					if (this.customerClient.ViewModel.Customer.HistorySearchBeginDate.HasValue) {
						_historyControler.BeginDate = customerClient.ViewModel.Customer.HistorySearchBeginDate.GetValueOrDefault();
					}
				}
				// The history is loaded with CustomerType.Receipt.
				this._historyControler.SetData(CustomerType.Receipt); // setdata受先指定板
				this._historyControler.Visibility = Visibility.Visible;
				this._historyControler.Focus();
				this.ViewModel.IsAcceptButtonEnabled = false;
			} finally {
				Mouse.OverrideCursor = null;
			}
		}
		/// <summary>
		/// MapControlをセットする
		/// </summary>
		private void SetMapControl() {
			Mouse.OverrideCursor = Cursors.Wait;
			try {
				// The map is created on first call only; later calls just show it again and reset
				// its size and tab order.
				if (this._mapControler == null) {
					this._mapControler = new dss.Map.MapWpfControl(this.OperatorInfo);
					this.gridOrder.Children.Add(this._mapControler);
					Grid.SetColumn(this._mapControler, 2);
					Grid.SetRow(this._mapControler, 0);
					Grid.SetRowSpan(this._mapControler, 4);
					do {
					} while (this._mapControler.IsLoaded);
					// The map's view model is handed to the window's view model so SetOrderData
					// can set route settings on it.
					this.ViewModel.MapViewModel = (Belmeren.dss.Map.MapWpfControlViewModel)this._mapControler.DataContext;
				}
				this._mapControler.Visibility = Visibility.Visible;
				this._mapControler.MaxHeight = this.customerClient.ActualHeight + this.customerReceipt.ActualHeight + this.scheduleReceipt.ActualHeight + 8;
				this._mapControler.TabIndex = 8;
				this.customerAccount.Visibility = Visibility.Hidden;
				// After the map is shown, the change-control command swaps back to the account
				// customer; SetAccountControl reverses this.
				this.ViewModel.ChangeControlCommand.ExecuteAction = () => SetAccountControl();
				this.Focus();
			} catch (System.Windows.Forms.AxHost.InvalidActiveXStateException ex) {
				MessageBox.Show(this,
							"地図コントロールが正常にインストールされてないためエラーが発生しました。\n\n"
							+ ex.Message
							+ "\n\n快走韋駄天は継続不能のため終了します。\n"
							+ "「快走韋駄天 地図コントロール」をアンインストールし、快走韋駄天を再起動して下さい。",
							"地図コントロール"
							,MessageBoxButton.OK, MessageBoxImage.Warning);
				Environment.Exit(0);
			} finally {
				Mouse.OverrideCursor = null;
			}
		}
		/// <summary>
		/// MapControlをセットする(別スレッドで処理)
		/// </summary>
		public void SetMapControlThread() {
			// Queues SetMapControl on this window's dispatcher, so it runs later on the UI thread
			// and not on the caller's stack.
			this.Dispatcher.BeginInvoke((Action)(() => {
				SetMapControl();
			}));
		}
		/// <summary>
		/// 渡された伝票からウィンドウの各コントロールに値を設定します
		/// </summary>
		/// <param name="order">伝票情報</param>
		internal void SetOrderData(OrderRow order, bool isSetSchedule = true) {
			// Copies customers, payment, stop-at rows, route settings, pattern, charge and notes
			// from an order. isSetSchedule false keeps the current receipt and deliver schedules.
			try {
				this._mapControler?.Clear();// 地図情報をクリア
				this.ViewModel.ClientViewModel.Customer = order.Client;
				this.ViewModel.ReceiptViewModel.Customer = order.Receipt;
				if (isSetSchedule) {
					this.ViewModel.ReceiptScheduleViewModel.SetData(order.伝票ID, order.荷受先ID);
				}
				this.ViewModel.DeliverViewModel.Customer = order.Deliver;
				if (isSetSchedule) {
					this.ViewModel.DeliverScheduleViewModel.SetData(order.伝票ID, order.荷届先ID);
				}
				this.ViewModel.AccountViewModel.Customer = order.Account;
				this.ViewModel.PaymentViewModel.SetAccont(order.伝票ID, order.配送種別ID);
				this.ViewModel.PaymentViewModel.PaymentWay = (PaymentWay)order.支払方法ID;
				// The charge view model stays locked while its inputs are set one by one, and the
				// finally block unlocks it even when a step throws.
				this.ViewModel.ChargeViewModel.IsLock = true;
				DataTable table = DataTableFactory.CreateStopatList(order.伝票ID);
				foreach (DataRow row in table.Rows) {
					// Every copied stop-at row has kanryou_date emptied before the table is shown.
					row["kanryou_date"] = DBNull.Value;
				}
				this.stopatPlain.Table = table;
				if (this.ViewModel.MapViewModel != null) {
					// Route settings are copied only when the map has been created, since
					// MapViewModel is set by SetMapControl.
					this.ViewModel.MapViewModel.RouteConfig = Belmeren.dss.Map.RouteConfigFactory.Create(order.伝票ID);
				}
				this.ViewModel.ChargeViewModel.Account = this.ViewModel.PaymentViewModel.Account;
				this.ViewModel.ChargeViewModel.SetPattern(order.配送種別ID, ValidEvent.Valid);
				// Charges are copied only from a スポット order that is not cancelled; other order
				// types and cancelled orders show an OK-only notice and keep the current charges.
				if (order.伝票種別 == "スポット") {
					if (order.キャンセルフラグ) {
						NativeMethods.SHMessageBoxCheck(new WindowInteropHelper(this).Handle
							, "選択した伝票はキャンセル伝票のため、料金はコピーされません。"
							, "伝票情報設定", 0, 0, "Belmeren.Mivetia.Order.OrderWindow.SetOrderData01");
					} else {
						// The charge is priced at the view model's account date, or the server
						// date when none is set.
						DateTime accountDate = ServerDate.Now();
						if (this.ViewModel.AccountDate.HasValue) {
							accountDate = this.ViewModel.AccountDate.GetValueOrDefault();
						}
						this.ViewModel.ChargeViewModel.SetCharge(order.伝票ID, accountDate);
					}
				} else {
					NativeMethods.SHMessageBoxCheck(new WindowInteropHelper(this).Handle
						, "選択した伝票は" + order.伝票種別 + "のため、料金はコピーされません。"
						, "伝票情報設定", 0, 0, "Belmeren.Mivetia.Order.OrderWindow.SetOrderData02");
				}
				// Account and order notes are copied only when the matching system settings allow
				// it.
				if (SystemInfo.IsCopyAccountNote) {
					this.ViewModel.AccountNote = order.Origin請求備考;
				}
				if (SystemInfo.IsCopyOrderNote) {
					this.ViewModel.OrderNote = order.Origin伝票備考;
				}
				this.ViewModel.IsDriverNotice = order.ドライバー通知フラグ;
			} finally {
				this.ViewModel.ChargeViewModel.IsLock = false;
			}
		}
		public void SetPreviewData() {
			// A PreviewId of 0 means no order has been registered since the window opened, so
			// nothing is searched.
			if (this.ViewModel.PreviewId == 0) {
				MessageBox.Show(this, "直前に登録された伝票はありません。", "直前複写");
				return;
			}
			Mouse.OverrideCursor = Cursors.Wait;
			this.Width += 1;
			try {
				OrderSearcher searcher = new OrderSearcher();
				searcher.OrderId = this.ViewModel.PreviewId;
				var list = searcher.GetCollection();
				if (list.Any()) {
					// Unlike SetCodeData, the copy from the preceding order also copies its
					// schedules.
					this.SetOrderData(list.First());
				}
			} finally {
				this.Width -= 1;
				Mouse.OverrideCursor = null;
			}
		}
		private void SetStopAtControl() {
			Mouse.OverrideCursor = Cursors.Wait;
			try {
				SetHiddenHistoryControl();// 購入歴を隠す
				SetHiddenStopAtPlainControl();// ストップアットシンプルを隠す
				// The full stop-at editor is built once, given the client view model, and its view
				// model is shared with the window's view model.
				if (this._stopatControler == null) {
					this._stopatControler = new StopAtControl(this.OperatorInfo);
					this._stopatControler.ClientViewModel = this.ViewModel.ClientViewModel;
					this.ViewModel.StopAtViewModel = (StopAtControlViewModel)this._stopatControler.DataContext;

					DataTable table = this._stopatControler.Table;
					// A new editor with no rows loads its grid data; otherwise its own table is
					// assigned back to it.
					if ((table == null) || (table.Rows.Count == 0)) {
						this._stopatControler.SetGridData();
					} else {
						this._stopatControler.Table = table;
					}

					this.gridOrder.Children.Add(this._stopatControler);
					Grid.SetColumn(this._stopatControler, 0);
					Grid.SetColumnSpan(this._stopatControler, 3);
					Grid.SetRow(this._stopatControler, 4);
					Grid.SetRowSpan(this._stopatControler, 4);
					int width = GetWorkingAreaWidth();
					// The editor's render width is set to the full working area width.
					this._stopatControler.RenderSize = new Size(width, this._stopatControler.Height);
					this._stopatControler.TabIndex = 10;
					this._stopatControler.Closed += new StopAtControl.ClosedEventHandler(stopatControler_Closed);
					this._stopatControler.DataTableChanged += new StopAtControl.DataTableChangedEventHandler(stopatControler_DataTableChanged);
				}
				// Each time it is shown, the editor starts from the plain list's current rows;
				// edits flow back through DataTableChanged.
				this._stopatControler.Table = this.stopatPlain.Table;
				this._stopatControler.Visibility = Visibility.Visible;
			} finally {
				Mouse.OverrideCursor = null;
			}
		}
		/// <summary>
		/// Brings back the default layout by hiding both editors and showing the four controls
		/// hidden by SetHiddenStopAtPlainControl.
		/// </summary>
		private void SetStopAtPlainControl() {
			SetHiddenHistoryControl();// 購入歴を隠す
			SetHiddenStopAtControl();// ストップアットを隠す
			// コントロール(ストップアット入力と，届先，届区分，運賃)の表示
			this.stopatPlain.Visibility = Visibility.Visible;
			this.customerDeliver.Visibility = Visibility.Visible;
			this.scheduleDeliver.Visibility = Visibility.Visible;
			this.chargeControler.Visibility = Visibility.Visible;
		}
		private void SetWindowState() {
			// Screens up to 1280 wide open maximized over a 1024×768 restore size; wider screens
			// open at 1310×1000 in the normal state.
			if (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width <= 1280) {
				this.Height = 768;
				this.Width = 1024;
				this.WindowState = WindowState.Maximized;
			} else {
				this.Height = 1000;
				this.Width = 1310;
				this.WindowState = WindowState.Normal;
			}
		}
		#endregion

	}
}
