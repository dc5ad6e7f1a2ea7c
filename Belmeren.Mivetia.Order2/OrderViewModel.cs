/*
 * Backs the order entry window. It holds child view models for the client, account, receipt,
 * deliver and stop-at customers, the two schedules, payment, charge and driver, and turns their
 * state into a SpotOrder for registration. The constructor builds the children first. Only when
 * SystemInfo has an instance does it hook driver selection, load settings, start the clock timer
 * and wire weak property listeners. Those listeners relay customers between slots, append customer
 * notes to OrderNote, reload edited customers and keep pattern, account and map in step. IsAccept
 * and IsReadOnly fan out to the children, and commands hand window-level work to the OrderWindow.
 * Register validates, saves, updates driver and transport data, then puts the window into wait
 * state.
 */
using System;
using System.Linq;
using System.Net;
using System.Windows;
using System.Windows.Input;
using System.Windows.Threading;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Threading.Tasks;
using Livet;
using Livet.Commands;
using Livet.Messaging;
using Livet.Messaging.IO;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;
using MySql.Data.MySqlClient;
using GrapeCity.Win.Editors;
using Belmeren.dss.Forms2;
using Belmeren.dss.Map;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Order;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Mivetia.Common;
using Belmeren.Tools.Win32;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Presentation;
using Belmeren.Database;
using System.ComponentModel;

namespace Belmeren.Mivetia.Order2
{
	public class OrderViewModel : BaseViewModel
	{
		#region フィールド
		/// <summary>
		/// Refreshes CurrentDateTime from the server clock. It is created and started by
		/// SetDispatcherTimer and stopped in Dispose.
		/// </summary>
		DispatcherTimer _dispatcherTimer;
		/// <summary>
		/// Transport request that SetRequestTransport creates when the dialog first opens. Register
		/// fills it with the new order id and then sets it back to null, so the first request after
		/// a registration starts a new one dated today.
		/// </summary>
		RequestTranporter _RequestTranporter;
		/// <summary>
		/// May be null. Every command that calls into the window checks it, and
		/// ChangeControlCommand and ChangeStateCommand stay null without it.
		/// </summary>
		readonly OrderWindow _Window;

		DateTime? _AccountDate;
		string _AccountNote;
		CustomerViewModel _AccountViewModel;
		ObservableCollection<Branch> _Branches;
		Branch _SelectedBranch;
		string _CarNumber;
		string _CarNumber2;
		string _CarNumber2Caption;
		ChargeViewModel _ChargeViewModel;
		CustomerViewModel _ClientViewModel;
		DateTime _CurrentDateTime;
		CustomOption _CustomOption = new CustomOption();
		ScheduleViewModel _DeliverScheduleViewModel;
		CustomerViewModel _DeliverViewModel;
		DriverControlViewModel _DriverViewModel;
		bool _IsAccept;
		bool _IsAcceptButtonEnabled;
		bool _IsDeliverToStopAtEnabled;
		bool _IsDriverNotice;
		bool _IsSyveRa;
		bool _IsReceiptToDeliverEnabled;
		bool _IsReadOnly;
		bool _IsUseAreaPrice;
		bool _IsUseOrderTag1;
		bool _IsWait;
		MapWpfControlViewModel _MapViewModel;
		string _OrderCode;
		string _OrderNote;
		string _OrderTag1Name;
		ScheduleViewModel _ReceiptScheduleViewModel;
		CustomerViewModel _ReceiptViewModel;
		PaymentViewModel _PaymentViewModel;
		/// <summary>
		/// Id of the last registered order, set by Register after a successful save.
		/// </summary>
		int _PreviewId = 0;
		bool _ShowBranchComboBox;
		StopAtPlainControlViewModel _StopAtPlainViewModel;
		StopAtControlViewModel _StopAtViewModel;
		bool _Tag1;
		string _ToolHintAccountDate;

		#region Command定義
		RelayCommand _changeControlCommand;
		RelayCommand _changeStateCommand;
		ViewModelCommand _ChargeCommand;
		ViewModelCommand _ClearCommand;
		ViewModelCommand _ClosingCommand;
		ViewModelCommand _CopyCommand;
		ViewModelCommand _CopyDeliverToAccountCommand;
		ViewModelCommand _CopyReceiptToAccountCommand;
		ViewModelCommand _GoogleMapCommand;
		ViewModelCommand _HistoryCommand;
		ViewModelCommand _PreviewCommand;
		ViewModelCommand _RegisterCommand;
		ViewModelCommand _RequestTransportCommand;
		ViewModelCommand _RouteCommand;
		/// <summary>
		/// True while Route runs, so CanRoute disables RouteCommand until the running search
		/// returns.
		/// </summary>
		bool _isRouting = false;
		RelayCommand _SwapClientForReceiptCommand;
		ListenerCommand<string> _swapDeliverForStopAtCommand;
		ViewModelCommand _SwapReceiptForDeliverCommand;
		#endregion
		#endregion

		#region コンストラクタ
		/// <summary>
		/// OperatorInfo is stored first because SetViewModels passes it to the customer, charge and
		/// driver view models. The children are built before the SystemInfo check, so they exist
		/// even when the constructor returns early. In that case there is no driver handler, no
		/// loaded settings, no timer and none of the listeners from SetEventListener.
		/// </summary>
		public OrderViewModel(OrderWindow window, OperatorInfo operatorInfo)
		{
			OperatorInfo = operatorInfo;
			this._Window = window;

			SetViewModels();
			if (!Belmeren.dss.Forms2.SystemInfo.HasInstance)
				return;

			DriverViewModel.DriverSelected += OnDriverSelected;

			Initialize();

			//プロパティ変更通知イベントハンドラ登録
			SetEventListener();
		}
		#endregion

		#region 解放
		/// <summary>
		/// 不要になった時に呼ばれます。
		/// </summary>
		/// <param name="disposing">Disposeメソッドで呼ばれた時に
		/// <c>true</c>、ファイナライザから呼ばれた時は<c>false</c></param>
		protected override void Dispose(bool disposing)
		{
			// Only managed disposal stops the clock timer and disposes the driver view model. The
			// weak listeners added throughout this class are held in base.CompositeDisposable and
			// are not released here.
			base.Dispose(disposing);

			if (disposing)
			{
				if ((_dispatcherTimer != null) && (_dispatcherTimer.IsEnabled))
					_dispatcherTimer.Stop();

				if (DriverViewModel != null)
				{
					DriverViewModel.Dispose();
					DriverViewModel = null;
				}
			}
		}
		#endregion

		#region プロパティ
		/// <summary>
		/// 特定の取引先の運送を扱う端末か (配車指示書のキーを置くか) を取得します。
		/// </summary>
		public bool IsDorrivoTrans
		{
			get { return SystemInfo.IsDorrivoTrans; }
		}

		/// <summary>
		/// 請求基準日を取得、設定します。
		/// </summary>
		public DateTime? AccountDate
		{
			get { return _AccountDate; }
			set
			{
				// Every assignment, even one that leaves the value unchanged, recomputes the
				// charge tax rate. A null date uses the rate for the server's current time;
				// otherwise the rate in force on the chosen date applies. Clear sets this to null,
				// so a cleared form charges at the current rate.
				RaisePropertyChangedIfSet(ref _AccountDate, value);

				if (!_AccountDate.HasValue)
				{
					ChargeViewModel.TaxRate = Tax.Create(ServerDate.Now()).Rate;
				}
				else
				{
					DateTime aValue = (DateTime)_AccountDate;
					ChargeViewModel.TaxRate = Tax.Create(aValue).Rate;
				}
			}
		}
		/// <summary>
		/// 請求先コメントを取得,設定します。
		/// </summary>
		public string AccountNote
		{
			get { return _AccountNote; }
			set { RaisePropertyChangedIfSet(ref _AccountNote, value); }
		}
		/// <summary>
		/// 請求先コントロールビューモデルを取得、設定します。
		/// </summary>
		public CustomerViewModel AccountViewModel
		{
			get { return _AccountViewModel; }
			set
			{
				_AccountViewModel = value;
				RaisePropertyChanged();
			}
		}
		/// <summary>
		/// 支店リストを取得、設定します。
		/// </summary>
		public ObservableCollection<Branch> Branches
		{
			get { return _Branches; }
			set { RaisePropertyChangedIfSet(ref _Branches, value); }
		}
		/// <summary>
		/// 選択された支店を取得、設定します。
		/// </summary>
		public Branch SelectedBranch
		{
			get { return _SelectedBranch; }
			set { RaisePropertyChangedIfSet(ref _SelectedBranch, value); }
		}

		/// <summary>
		/// 車両番号を取得、設定します。
		/// </summary>
		public string CarNumber
		{
			get { return _CarNumber; } 
			set { RaisePropertyChangedIfSet(ref _CarNumber, value); }
		}
		/// <summary>
		/// 車両番号2を取得、設定します。
		/// </summary>
		public string CarNumber2
		{
			get { return _CarNumber2; } 
			set { RaisePropertyChangedIfSet(ref _CarNumber2, value); }
		}
		/// <summary>
		/// 車両番号2のキャプションを取得、設定します。
		/// </summary>
		public string CarNumber2Caption
		{
			get { return _CarNumber2Caption; } 
			set { RaisePropertyChangedIfSet(ref _CarNumber2Caption, value); }
		}
		/// <summary>
		/// 料金コントロールビューモデルを取得、設定します。
		/// </summary>
		public ChargeViewModel ChargeViewModel
		{
			get { return _ChargeViewModel; } 
			set { RaisePropertyChangedIfSet(ref _ChargeViewModel, value); }
		}
		/// <summary>
		/// 依頼主（顧客）コントロールビューモデルを取得、設定します。
		/// </summary>
		public CustomerViewModel ClientViewModel
		{
			get { return _ClientViewModel; }
			set { RaisePropertyChangedIfSet(ref _ClientViewModel, value); }
		}

		/// <summary>
		/// 配送者以外のユーザコントロール用カレンダー
		/// </summary>
		public DateTime CurrentDateTime
		{
			get { return _CurrentDateTime; }
			set { RaisePropertyChangedIfSet(ref _CurrentDateTime, value); }
		}

		/// <summary>
		/// Passed by reference into each SpotOrder and reset by Clear rather than replaced.
		/// </summary>
		public CustomOption CustomOption
		{
			get { return _CustomOption; }
			set { RaisePropertyChangedIfSet(ref _CustomOption, value); }
		}
		/// <summary>
		/// 荷届予定コントロールビューモデルを取得、設定します。
		/// OrderNo = 19 を指定します。
		/// </summary>
		public ScheduleViewModel DeliverScheduleViewModel
		{
			get { return _DeliverScheduleViewModel; }
			set { RaisePropertyChangedIfSet(ref _DeliverScheduleViewModel, value); }
		}
		/// <summary>
		/// 荷届先（顧客）コントロールビューモデルを取得、設定します。
		/// </summary>
		public CustomerViewModel DeliverViewModel
		{
			get { return _DeliverViewModel; }
			set { RaisePropertyChangedIfSet(ref _DeliverViewModel, value); }
		}
		/// <summary>
		/// 配送者コントロールビューモデルを取得、設定します。
		/// </summary>
		public DriverControlViewModel DriverViewModel
		{
			get { return _DriverViewModel; }
			set { RaisePropertyChangedIfSet(ref _DriverViewModel, value); }
		}

		/// <summary>
		/// 入力許可状態を取得、設定します。
		/// </summary>
		public bool IsAccept
		{
			get { return _IsAccept; }
			set
			{
				// Pushes the flag to nine child view models, skipping nulls; the driver and the
				// unloading stop-at view model are not among them. When SystemInfo has no instance
				// it stops before the children and before re-querying commands. Otherwise it
				// re-queries every command, since most CanExecute methods test IsAccept.
				RaisePropertyChangedIfSet(ref _IsAccept, value);

				if (!Belmeren.dss.Forms2.SystemInfo.HasInstance)
					return;

				if (ClientViewModel != null)
					ClientViewModel.IsAccept = value;
				if (ReceiptViewModel != null)
					ReceiptViewModel.IsAccept = value;
				if (DeliverViewModel != null)
					DeliverViewModel.IsAccept = value;
				if (AccountViewModel != null)
					AccountViewModel.IsAccept = value;
				if (ReceiptScheduleViewModel != null)
					ReceiptScheduleViewModel.IsAccept = value;
				if (DeliverScheduleViewModel != null)
					DeliverScheduleViewModel.IsAccept = value;
				if (StopAtPlainViewModel != null)
					StopAtPlainViewModel.IsAccept = value;
				if (PaymentViewModel != null)
					PaymentViewModel.IsAccept = value;
				if (ChargeViewModel != null)
					ChargeViewModel.IsAccept = value;

				RaiseCanExecuteChanged();
			}
		}
		/// <summary>
		/// 確定ボタンの活性状態を取得、設定します。
		/// </summary>
		public bool IsAcceptButtonEnabled
		{
			get { return _IsAcceptButtonEnabled; }
			set
			{
				// ChargeCommand and RegisterCommand depend on this as well as on IsAccept, so all
				// commands are re-queried on each set.
				RaisePropertyChangedIfSet(ref _IsAcceptButtonEnabled, value);
				RaiseCanExecuteChanged();
			}
		}
		/// <summary>
		/// 荷届先から立寄先へのコピー状態を取得、設定します。
		/// </summary>
		public bool IsDeliverToStopAtEnabled
		{
			get { return _IsDeliverToStopAtEnabled; }
			set { RaisePropertyChangedIfSet(ref _IsDeliverToStopAtEnabled, value); }
		}
		/// <summary>
		/// ドライバー通知状態を取得、設定します。
		/// </summary>
		public bool IsDriverNotice
		{
			get { return _IsDriverNotice; }
			set { RaisePropertyChangedIfSet(ref _IsDriverNotice, value); }
		}
		/// <summary>
		/// 顧客専用機能有効状態を取得、設定します。
		/// </summary>
		public bool IsSyveRa
		{
			get { return _IsSyveRa; }
			set { RaisePropertyChangedIfSet(ref _IsSyveRa, value); }
		}
		/// <summary>
		/// 荷受先から荷届先へのコピー状態を取得、設定します。
		/// </summary>
		public bool IsReceiptToDeliverEnabled
		{
			get { return _IsReceiptToDeliverEnabled; }
			set { RaisePropertyChangedIfSet(ref _IsReceiptToDeliverEnabled, value); }
		}
		/// <summary>
		/// 読み取り専用状態を取得、設定します。
		/// </summary>
		public bool IsReadOnly
		{
			get { return _IsReadOnly; }
			set
			{
				// Forwards the value to ten child view models, including the driver. There are no
				// null checks, so it may only be set after SetViewModels has run.
				RaisePropertyChangedIfSet(ref _IsReadOnly, value);

				AccountViewModel.IsReadOnly = value;
				ClientViewModel.IsReadOnly = value;
				DeliverViewModel.IsReadOnly = value;
				ReceiptViewModel.IsReadOnly = value;
				PaymentViewModel.IsReadOnly = value;
				ChargeViewModel.IsReadOnly = value;
				StopAtPlainViewModel.IsReadOnly = value;
				DriverViewModel.IsReadOnly = value;
				ReceiptScheduleViewModel.IsReadOnly = value;
				DeliverScheduleViewModel.IsReadOnly = value;
			}
		}
		/// <summary>
		/// エリア料金機能有効状態を取得、設定します。
		/// </summary>
		public bool IsUseAreaPrice
		{
			get { return _IsUseAreaPrice; }
			set { RaisePropertyChangedIfSet(ref _IsUseAreaPrice, value); }
		}
		/// <summary>
		/// 伝票分類指定機能有効状態を取得、設定します。
		/// </summary>
		public bool IsUseOrderTag1
		{
			get { return _IsUseOrderTag1; }
			set { RaisePropertyChangedIfSet(ref _IsUseOrderTag1, value); }
		}
		/// <summary>
		/// 保存済み状態を取得、設定します。
		/// </summary>
		public bool IsWait
		{
			get { return _IsWait; }
			set
			{
				// Wait state is the inverse of input acceptance. Setting true turns IsAccept off
				// and restores the default order note for the next entry. Setting false turns
				// IsAccept on and leaves the note as it is.
				RaisePropertyChangedIfSet(ref _IsWait, value);
				IsAccept = !value;
				if(_IsWait)
					OrderNote = Belmeren.dss.Forms2.SystemInfo.DefaultOrderNote;
			}
		}
		/// <summary>
		/// 地図コントロールビューモデルを取得、設定します。
		/// </summary>
		public MapWpfControlViewModel MapViewModel
		{
			get { return _MapViewModel; }
			set
			{
				// Every non-null assignment registers an AddMinutes listener on the new map view
				// model through SetEventListenerMap.
				_MapViewModel = value;
				RaisePropertyChanged();

				if (_MapViewModel != null)
					SetEventListenerMap();
			}
		}
		/// <summary>
		/// ドライバー通報用伝票番号を取得,設定します。
		/// </summary>
		public string OrderCode
		{
			get { return _OrderCode; }
			set { RaisePropertyChangedIfSet(ref _OrderCode, value); }
		}
		/// <summary>
		/// 伝票行毎のコメントを取得,設定します。
		/// </summary>
		public string OrderNote
		{
			get { return _OrderNote; }
			set { RaisePropertyChangedIfSet(ref _OrderNote, value); }
		}
		/// <summary>
		/// 伝票分類指定機能での名称を取得，設定します。
		/// </summary>
		public string OrderTag1Name
		{
			get { return _OrderTag1Name; }
			set { RaisePropertyChangedIfSet(ref _OrderTag1Name, value); }
		}
		/// <summary>
		/// 荷受予定コントロールビューモデルを取得、設定します。
		/// OrderNo = 0 を指定します。
		/// </summary>
		public ScheduleViewModel ReceiptScheduleViewModel
		{
			get { return _ReceiptScheduleViewModel; }
			set { RaisePropertyChangedIfSet(ref _ReceiptScheduleViewModel, value); }
		}
		/// <summary>
		/// 荷受先（顧客）コントロールビューモデルを取得、設定します。
		/// </summary>
		public CustomerViewModel ReceiptViewModel
		{
			get { return _ReceiptViewModel; }
			set { RaisePropertyChangedIfSet(ref _ReceiptViewModel, value); }
		}
		/// <summary>
		/// 集金コントロールビューモデルを取得、設定します。
		/// </summary>
		public PaymentViewModel PaymentViewModel
		{
			get { return _PaymentViewModel; }
			set { RaisePropertyChangedIfSet(ref _PaymentViewModel, value); }
		}
		/// <summary>
		/// 保存済み（入力不可）状態の伝票番号を取得、設定します。
		/// </summary>
		public int PreviewId
		{
			get { return _PreviewId; }
			set { RaisePropertyChangedIfSet(ref _PreviewId, value); }
		}

		/// <summary>
		/// 支店リストコンボボックス表示の表示を取得、設定します。
		/// </summary>
		public bool ShowBranchComboBox 
		{ 
			get { return _ShowBranchComboBox; } 
			set { RaisePropertyChangedIfSet(ref _ShowBranchComboBox, value); }
		}
		/// <summary>
		/// 立寄先（1～10）コントロールビューモデルを一括取得、設定します。
		/// </summary>
		public StopAtPlainControlViewModel StopAtPlainViewModel
		{
			get { return _StopAtPlainViewModel; }
			set
			{
				// Raises no PropertyChanged for itself and only re-queries command states. The
				// HasStopat flags and SwapDeliverForStopAtCommand read this view model's Count.
				_StopAtPlainViewModel = value;
				RaiseCanExecuteChanged();
			}
		}
		/// <summary>
		/// 立寄先（荷下ろし）コントロールビューモデルを取得、設定します。
		/// </summary>
		public StopAtControlViewModel StopAtViewModel
		{
			get { return _StopAtViewModel; }
			set
			{
				// Every non-null assignment registers an AfterEdit listener on the new view model
				// through SetEventListenerStopAt.
				_StopAtViewModel = value;
				RaisePropertyChanged();

				if (_StopAtViewModel != null)
					SetEventListenerStopAt();
			}
		}
		/// <summary>
		/// 伝票分類指定機能有効状態を取得、設定します。
		/// </summary>
		public bool Tag1
		{
			get { return _Tag1; }
			set { RaisePropertyChangedIfSet(ref _Tag1, value); }
		}


		/// <summary>
		/// 請求基準日コントロールのツールチップを取得、設定します。
		/// </summary>
		public string ToolHintAccountDate
		{
			get { return _ToolHintAccountDate; }
			set { RaisePropertyChangedIfSet(ref _ToolHintAccountDate, value); }
		}
		#endregion

		private void OnDriverSelected(object sender, DriverEventArgs e)
		{
			// Vehicle numbers follow the selected driver. An empty CarNumber is filled straight
			// away. A different non-empty one triggers a Yes/No box, and a result of 7 (No) keeps
			// the current numbers. Yes, or the default 0 that SHMessageBoxCheck returns once the
			// user has suppressed the box, falls through to the overwrite below. That overwrite
			// also runs when the vehicle number already matches, so CarNumber2 still follows the
			// driver. A null driver counts as a null vehicle number.
			if (this.CarNumber != e.Driver?.VehicleNo)
			{
				if (string.IsNullOrEmpty(this.CarNumber))
				{
					CarNumber = e.Driver?.VehicleNo;
					CarNumber2 = e.Driver?.VehicleNo2;
				}
				else if (NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "車両が設定されてますが、上書きしますか?、", "伝票登録", 4, 0, $"{nameof(Belmeren)}.{nameof(Mivetia)}.{nameof(Order)}.{nameof(OrderViewModel)}.{nameof(OnDriverSelected)}") == 7)
				{
					return;
				}
			}

			CarNumber = e.Driver?.VehicleNo;
			CarNumber2 = e.Driver?.VehicleNo2;
		}

		/// <summary>
		/// システム日付のタイマーハンドラ
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		void OnTimerTick(object sender, EventArgs e)
		{
			// DispatcherTimer ticks on the dispatcher thread, so the bound clock value can be set
			// directly.
			CurrentDateTime = ServerDate.Now();
		}
		#region メソッド

		#region メニューコマンドハンドラ
		/// <summary>
		/// 表裏反転コマンドを取得します。
		/// </summary>
		public RelayCommand ChangeControlCommand
		{
			get
			{
				// Created lazily, and only when a window exists. Without one the property stays
				// null, which RaiseCanExecuteChanged handles with a null-conditional call.
				if (_changeControlCommand == null && _Window != null)
				{
					_changeControlCommand = new RelayCommand(_Window.SetMapControlThread, CanChangeControlCommand);
				}
				return _changeControlCommand;
			}
		}
		public bool CanChangeControlCommand()
		{
			if (_Window == null)
				return false;

			// Needs both a window and input acceptance.
			return IsAccept;
		}

		public RelayCommand ChangeStateCommand
		{
			get
			{
				if (_changeStateCommand == null && _Window != null)
				{
					// Has no CanExecute, so it is always executable once a window exists.
					_changeStateCommand = new RelayCommand(_Window.ChangeToAccept);
				}
				return _changeStateCommand;
			}
		}
		/// <summary>
		/// 集金コマンドを取得します。
		/// </summary>
		public ViewModelCommand ChargeCommand
		{
			get
			{
				if (_ChargeCommand == null)
				{
					_ChargeCommand = new ViewModelCommand(Charge, CanCharge);
				}
				return _ChargeCommand;
			}
		}
		private bool CanCharge()
		{
			// Charging needs the form to accept input and the accept button to be enabled.
			return IsAccept && IsAcceptButtonEnabled;
		}
		private void Charge()
		{
			if (_Window != null)
				_Window.SetCharge();
		}
		/// <summary>
		/// クリアコマンドを取得します。
		/// </summary>
		public ViewModelCommand ClearCommand
		{
			get
			{
				if (_ClearCommand == null)
				{
					_ClearCommand = new ViewModelCommand(ClearExecute, CanClear);
				}
				return _ClearCommand;
			}
		}
		private bool CanClear()
		{
			return IsAccept;
		}
		private void ClearExecute()
		{
			if (_Window != null)
				_Window.ClearExecute();
		}
		/// <summary>
		/// 閉じるコマンドを取得します。
		/// </summary>
		public ViewModelCommand ClosingCommand
		{
			get
			{
				if (_ClosingCommand == null)
				{
					_ClosingCommand = new ViewModelCommand(Closing, CanClosing);
				}
				return _ClosingCommand;
			}
		}
		private bool CanClosing()
		{
			// The confirmation box is shown inside CanExecute, so it appears whenever the command
			// is queried. A result of 6 (Yes) or 0, returned after the user has suppressed the
			// box, allows closing; 7 (No) prevents it. Closing itself does nothing.
			int action =NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "画面を閉じますが、よろしいですか?", "伝票登録", 4, 0, $"{nameof(Belmeren)}.{nameof(Mivetia)}.{nameof(Order)}.{nameof(OrderViewModel)}.{nameof(CanClosing)}");
			return action == 6 || action == 0;
		}
		private void Closing()
		{
		}
		/// <summary>
		/// 複写コマンドを取得します。
		/// </summary>
		public ViewModelCommand CopyCommand
		{
			get
			{
				if (_CopyCommand == null)
				{
					_CopyCommand = new ViewModelCommand(Copy, CanCopy);
				}
				return _CopyCommand;
			}
		}
		private bool CanCopy()
		{
			return IsAccept;
		}
		private void Copy()
		{
			if (_Window != null)
			{
				_Window.SetCodeData();
			}
		}
		/// <summary>
		/// 荷届先から請求先への複写コマンドを取得します。
		/// </summary>
		public ViewModelCommand CopyDeliverToAccountCommand
		{
			get
			{
				if (_CopyDeliverToAccountCommand == null)
				{
					_CopyDeliverToAccountCommand = new ViewModelCommand(CopyDeliverToAccount, CanCopyDeliverToAccount);
				}
				return _CopyDeliverToAccountCommand;
			}
		}
		private bool CanCopyDeliverToAccount()
		{
			// Unlike most commands this does not test IsAccept, so the copy stays available in
			// wait state while a deliver customer is present.
			return !DeliverViewModel.Customer.IsEmpty;
		}
		private void CopyDeliverToAccount()
		{
			if (DeliverViewModel.Customer.IsEmpty)
				return;

			// Relay mode is set to None first so that UpdateClient no longer overwrites the
			// account from the client. DeepCopy gives the account its own object, so later edits
			// in one slot do not change the other.
			AccountViewModel.CustomerRelayMode = CustomerRelayMode.None;
			AccountViewModel.Customer = DeliverViewModel.Customer.DeepCopy();
		}
		/// <summary>
		/// 荷受先から請求先への複写コマンドを取得します。
		/// </summary>
		public ViewModelCommand CopyReceiptToAccountCommand
		{
			get
			{
				if (_CopyReceiptToAccountCommand == null)
				{
					_CopyReceiptToAccountCommand = new ViewModelCommand(CopyReceiptToAccount, CanCopyReceiptToAccount);
				}
				return _CopyReceiptToAccountCommand;
			}
		}
		private bool CanCopyReceiptToAccount()
		{
			return !ReceiptViewModel.Customer.IsEmpty;
		}
		private void CopyReceiptToAccount()
		{
			if (ReceiptViewModel.Customer.IsEmpty)
				return;

			// Same order as the deliver copy: the relay is cut first, then a separate copy of the
			// receipt customer is assigned.
			AccountViewModel.CustomerRelayMode = CustomerRelayMode.None;
			AccountViewModel.Customer = ReceiptViewModel.Customer.DeepCopy();
		}
		/// <summary>
		/// GoogleMap表示コマンドを取得します。
		/// </summary>
		public ViewModelCommand GoogleMapCommand
		{
			get
			{
				if (_GoogleMapCommand == null)
				{
					_GoogleMapCommand = new ViewModelCommand(GoogleMap, CanGoogleMap);
				}
				return _GoogleMapCommand;
			}
		}
		private bool CanGoogleMap()
		{
			return IsAccept;
		}
		/// <summary>
		/// GoogleMap起動
		/// </summary>
		private void GoogleMap()
		{
			// Origin and destination are the prefecture name joined directly to the address, with
			// no separator and without the sub address.
			string origin = ReceiptViewModel.Customer.PrefectureName + ReceiptViewModel.Customer.Address;
			string destination = DeliverViewModel.Customer.PrefectureName + DeliverViewModel.Customer.Address;
			GoogleMaps.SearchRoute(origin, destination);
		}
		/// <summary>
		/// 履歴コマンドを取得します。
		/// </summary>
		public ViewModelCommand HistoryCommand
		{
			get
			{
				if (_HistoryCommand == null)
				{
					_HistoryCommand = new ViewModelCommand(History, CanHistory);
				}
				return _HistoryCommand;
			}
		}
		private bool CanHistory()
		{
			// A client id of 0 means no saved client, so there is no history to search.
			return IsAccept && ClientViewModel.CustomerId != 0;
		}
		/// <summary>
		/// History起動
		/// </summary>
		private void History()
		{
			if(_Window != null)
			{
				// The wait cursor is reset in finally, so it clears even if the history window or
				// control throws.
				Mouse.OverrideCursor = Cursors.Wait;
				try
				{
					// A system setting chooses between the separate history window and the history
					// control inside the order window.
					if (Belmeren.dss.Forms2.SystemInfo.IsUseOrderHistoryWindow)
						ShowHistoryWindow();
					else
						_Window.SetHistoryControl();
				}
				finally
				{
					Mouse.OverrideCursor = null;
				}
			}
		}
		internal void ShowHistoryWindow()
		{
			DateTime value;
			// The search starts at the client's own history begin date when it is set. Otherwise
			// it goes back OrderHistoryTerm months from server time and truncates to midnight; for
			// example, a term of 3 gives midnight three months back.
			if (ClientViewModel.Customer.HistorySearchBeginDate.HasValue)
				value = ClientViewModel.Customer.HistorySearchBeginDate.Value;
			else
				value = ServerDate.Now().AddMonths(-1 * Belmeren.dss.Forms2.SystemInfo.OrderHistoryTerm).Date;

			var window = new OrderHistroyWindow()
			{
				BeginDate = value,
				ClientId = ClientViewModel.CustomerId,
				Deliver = DeliverViewModel.Customer,
				IsClient = true
			};
			// Search runs before ShowDialog so the window opens with results, and the window is
			// disposed when the block ends.
			using (window)
			{
				window.Search();

				window.ShowDialog();
				// A selected order takes precedence and reloads the whole form through the window.
				// Only when no order was picked does a selected deliver replace the deliver
				// customer.
				if (window.SelectedOrderId != 0)
				{
					_Window.SetOrderData(window.SelectedOrder, false);
				}
				else if (window.SelectedDeliver != null)
				{
					DeliverViewModel.Customer = window.SelectedDeliver;
				}
			}
		}
		/// <summary>
		/// 印刷コマンドを取得します。
		/// </summary>
		public ViewModelCommand PreviewCommand
		{
			get
			{
				if (_PreviewCommand == null)
				{
					_PreviewCommand = new ViewModelCommand(Preview, CanPreview);
				}
				return _PreviewCommand;
			}
		}
		private bool CanPreview()
		{
			return IsAccept;
		}
		/// <summary>
		/// 印刷
		/// </summary>
		private void Preview()
		{
			if (_Window != null)
			{
				_Window.SetPreviewData();
			}
		}
		/// <summary>
		/// 登録コマンドを取得します。
		/// </summary>
		public ViewModelCommand RegisterCommand
		{
			get
			{
				if (_RegisterCommand == null)
				{
					_RegisterCommand = new ViewModelCommand(Register, CanRegister);
				}
				return _RegisterCommand;
			}
		}
		private bool CanRegister()
		{
			return IsAccept && IsAcceptButtonEnabled;
		}
		/// <summary>
		/// Runs in order, and any early return skips the rest: validation, a Yes/No confirmation
		/// defaulting to Yes, saving through RegisterSpot, a notice with the new code, then driver
		/// and transport updates and the switch to wait state. Failures are reported by exception
		/// type, and finally always clears the wait cursor.
		/// </summary>
		private void Register()
		{
			try
			{
				if (!Validate())
					return;

				// An unshown topmost Window serves as owner so the box stays above other windows.
				// It is closed as soon as the answer is read.
				var owner = new Window { Topmost=true };
				var answer = MessageBox.Show(owner, "この内容で登録します。よろしいですか?", "登録確認", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.Yes);
				owner.Close();
				if (answer == MessageBoxResult.No)
					return;

				Mouse.OverrideCursor = Cursors.Wait;

				var spotOrder = GetSpotOrder();
				// Code, OrderId and UpdateDate are read from this same SpotOrder after the call.
				// On false nothing further runs and the window stays in input mode.
				if (!spotOrder.RegisterSpot(OperatorInfo.OperatorId))
					return;

				// With IntPtr.Zero the notice has no owner window. The button value 0 gives an
				// OK-only box, which the user can suppress like the others.
				NativeMethods.SHMessageBoxCheck(IntPtr.Zero, "伝票を登録しました。\n" + "伝票番号は\n" + spotOrder.Code + " です。", "伝票登録", 0, 0, $"{nameof(Belmeren)}.{nameof(Mivetia)}.{nameof(Order)}.{nameof(OrderViewModel)}.{nameof(Register)}");

				// プレビュー
				PreviewId = spotOrder.OrderId;

				// With no driver but a nonzero payment, only the agreed value is stored against
				// the order. In every other case, including no driver with payment 0, the driver
				// view model runs its own update. It receives the receipt and deliver addresses
				// and the order's update time, or the default when that is null.
				if (DriverViewModel.Driver == null && DriverViewModel.Payment != 0)
				{
					OrderRegister.UpdateAgreedValue(spotOrder.OrderId, DriverViewModel.Payment, OperatorInfo.OperatorId);
				}
				else 
				{
					DriverViewModel.Execute(
						orderId: (int)spotOrder.OrderId,
						addressFrom: ReceiptViewModel.Customer.Address,
						addressTo: DeliverViewModel.Customer.Address,
						updateDate: spotOrder.UpdateDate.GetValueOrDefault()
					);
				}

				// Present only if the transport dialog was opened for this entry. It takes the
				// current driver and the new order id before it is saved.
				if (_RequestTranporter != null)
				{
					if (DriverViewModel.Driver == null)
						_RequestTranporter.DriverInfo = "";
					else
						_RequestTranporter.SetDriverData((int)DriverViewModel.Driver.DriverId);
					_RequestTranporter.OrderId = spotOrder.OrderId;
					_RequestTranporter.Update();
				}

				// Clearing the transporter after the switch means the next order's dialog builds a
				// fresh one.
				_Window.ChangeToWaitMethod();
				_RequestTranporter = null;
			}
			catch (MySqlException ex)
			{
				var owner = new Window { Topmost=true };
				// Error numbers are grouped into connection failure (1042), unknown field (1054),
				// invalid query (1064, 1149) and deadlock (1213). Any other number is shown
				// together with its code and message.
				switch (ex.Number)
				{
				case 1042:
					MessageBox.Show(owner, "データベースへの接続に失敗しました。サーバーに接続できません。\n" +
						"ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。",
						"伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
					break;
				case 1054:
					MessageBox.Show(owner, "存在しないフィールドを指定しました。開発元に連絡してください。\n\n" + ex.Message,
						"伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
					break;
				case 1064:
				case 1149:
					MessageBox.Show(owner, "不正なクエリが検出されました。開発元に連絡してください。\n\n" + ex.Message,
						"伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
					break;
				case 1213:
					MessageBox.Show(owner, "サーバーでデッドロックが発生しました。\n" +
						"しばらく時間を置いてから再度実行ください。",
						"伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
					break;
				default:
				{
						MessageBox.Show(owner, 
							"データベースとの接続で問題が発生しました。 " +
							"エラーコード : " + ex.Number + "\n" +
							"ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。\n\n" + ex.Message, 
							"伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
					};
					break;
				}
				owner.Close();
			}
			catch (WebException ex)
			{
				// A WebException without a response means the remote end gave no reply. With a
				// response, the HTTP status code is shown instead.
				if (ex.Response==null)
				{
					var owner = new Window { Topmost=true };
					MessageBox.Show(owner, "リモートへの接続に失敗しました。\nネットワークの接続を確認してください。",
						"伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
					owner.Close();
				}
				else
				{
					var response = ex.Response as HttpWebResponse;
					var owner = new Window { Topmost=true };
					MessageBox.Show(owner, "リモートへの接続に失敗しました。" + "\nエラーコード : " + response.StatusCode + "\nネットワークに障害が発生しています。",
						"伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
					owner.Close();
				}
			}
			catch (Exception ex)
			{
				var owner = new Window { Topmost=true };
				MessageBox.Show(owner, "問題が発生しました。\n\n" + ex.Message + "\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。",
					"伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
				owner.Close();
			}
			finally
			{
				Mouse.OverrideCursor = null;
			}
		}
		/// <summary>
		/// 配車依頼ダイアログ起動時コマンドを取得します。
		/// </summary>
		public ViewModelCommand RequestTransportCommand
		{
			get
			{
				if (_RequestTransportCommand == null)
				{
					_RequestTransportCommand = new ViewModelCommand(RequestTransport, CanRequestTransport);
				}
				return _RequestTransportCommand;
			}
		}
		private bool CanRequestTransport()
		{
			return IsAccept;
		}
		/// <summary>
		/// 配車依頼ダイアログ起動
		/// </summary>
		private void RequestTransport()
		{
			// The dialog's view model is filled from the current form and shown through the Livet
			// messenger. The command name serves as the message key the view listens for.
			var viewModel = new RequestTransportViewModel()
			{
				OperatorInfo = OperatorInfo
			};

			SetRequestTransport(viewModel);
			Messenger.Raise(new TransitionMessage(viewModel, nameof(RequestTransportCommand)));
		}
		/// <summary>
		/// ルート検索コマンドを取得します。
		/// </summary>
		public ViewModelCommand RouteCommand
		{
			get
			{
				if (_RouteCommand == null)
				{
					_RouteCommand = new ViewModelCommand(Route, CanRoute);
				}
				return _RouteCommand;
			}
		}
		private bool CanRoute()
		{
			// Blocks a second route search while one is running.
			return IsAccept && !_isRouting;
		}
		/// <summary>
		/// ルート検索
		/// </summary>
		private void Route()
		{
			if (_Window != null)
			{
				// The flag is set and CanExecute re-queried before the search. It is cleared in
				// finally, so the command is re-enabled even when SearchRoute throws.
				_isRouting = true;
				RouteCommand.RaiseCanExecuteChanged();

				try
				{
					_Window.SearchRoute();
				}
				finally
				{
					_isRouting = false;
					RouteCommand.RaiseCanExecuteChanged();
				}
			}
		}
		/// <summary>
		/// 依頼主と荷受先コピーコマンドを取得します。
		/// </summary>
		public RelayCommand SwapClientForReceiptCommand
		{
			get
			{
				if (_SwapClientForReceiptCommand == null)
				{
					_SwapClientForReceiptCommand = new RelayCommand(SwapClientForReceipt, CanSwapClientForReceipt);
				}
				return _SwapClientForReceiptCommand;
			}
		}
		private bool CanSwapClientForReceipt()
		{
			// Enabled when either side has a customer, so a filled slot can be moved into an empty
			// one.
			return !ClientViewModel.Customer.IsEmpty || !ReceiptViewModel.Customer.IsEmpty;
		}
		/// <summary>
		/// 依頼主と荷受先コピー
		/// </summary>
		private void SwapClientForReceipt()
		{
			if (ClientViewModel.Customer.IsEmpty && ReceiptViewModel.Customer.IsEmpty)
				return;

			// The Customer objects themselves are exchanged, not copied. Setting the client then
			// raises its change notification, which runs UpdateClient and may copy the new client
			// onto receipt, deliver or account according to their relay modes.
			var tmpReceipt = ClientViewModel.Customer;
			var tmpClient = ReceiptViewModel.Customer;
			ReceiptViewModel.Customer = tmpReceipt;
			ClientViewModel.Customer = tmpClient;
		}

		/// <summary>
		/// Visibility flags for stop-at buttons 2 to 10. They have no backing field and are
		/// re-announced from CanSwapDeliverForStopAtCommand.
		/// </summary>
		public bool HasStopat02 => StopAtPlainViewModel.Count >= 2;
		public bool HasStopat03 => StopAtPlainViewModel.Count >= 3;
		public bool HasStopat04 => StopAtPlainViewModel.Count >= 4;
		public bool HasStopat05 => StopAtPlainViewModel.Count >= 5;
		public bool HasStopat06 => StopAtPlainViewModel.Count >= 6;
		public bool HasStopat07 => StopAtPlainViewModel.Count >= 7;
		public bool HasStopat08 => StopAtPlainViewModel.Count >= 8;
		public bool HasStopat09 => StopAtPlainViewModel.Count >= 9;
		public bool HasStopat10 => StopAtPlainViewModel.Count >= 10;

		public ListenerCommand<string> SwapDeliverForStopAtCommand
			=> _swapDeliverForStopAtCommand ??
			 (_swapDeliverForStopAtCommand = new ListenerCommand<string>(SwapDeliverForStopAt, CanSwapDeliverForStopAtCommand));
		/// <summary>
		/// Besides answering CanExecute, this raises change notifications for all nine HasStopat
		/// flags. Each re-query of the command therefore also refreshes which stop-at buttons are
		/// shown. The result is Count &gt;= 0.
		/// </summary>
		public bool CanSwapDeliverForStopAtCommand()
		{
			RaisePropertyChanged(nameof(HasStopat02));
			RaisePropertyChanged(nameof(HasStopat03));
			RaisePropertyChanged(nameof(HasStopat04));
			RaisePropertyChanged(nameof(HasStopat05));
			RaisePropertyChanged(nameof(HasStopat06));
			RaisePropertyChanged(nameof(HasStopat07));
			RaisePropertyChanged(nameof(HasStopat08));
			RaisePropertyChanged(nameof(HasStopat09));
			RaisePropertyChanged(nameof(HasStopat10));

			return StopAtPlainViewModel.Count >= 0;
		}
		/// <summary>
		/// index is the 1-based stop-at position passed as the command parameter. An empty or
		/// missing table does nothing, and a non-numeric or out-of-range index shows a warning. For
		/// "2" with three rows, row 1 is used. The deliver becomes a StopAt-type customer built
		/// from that row, and the row is overwritten with the previous deliver while keeping its
		/// own order_no, code and stop type columns.
		/// </summary>
		private void SwapDeliverForStopAt(string index)
		{
			// The current deliver is captured before the assignment below replaces it.
			var customer = DeliverViewModel.Customer;
			var stopAtTable = StopAtPlainViewModel.StopAtList.Table;
			if (stopAtTable == null || stopAtTable.Rows.Count == 0)
			{
				return;
			}
			if (!int.TryParse(index, out int i) || i < 1 || i > stopAtTable.Rows.Count)
			{
				var owner = new Window { Topmost = true };
				MessageBox.Show(owner, "無効な立寄先のインデックスです。", "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
				owner.Close();
				return;
			}
			var row = stopAtTable.Rows[Belmeren.Tools.Utilities.ConverterModule.ToInt32(index) - 1];
			DeliverViewModel.Customer = GetCustomerFromRow(row);
			SetRowFromCustomer(row, customer);
		}
		/// <summary>
		/// 荷届先と荷受先の入れ替えコマンドを取得します。
		/// </summary>
		public ViewModelCommand SwapReceiptForDeliverCommand
		{
			get
			{
				if (_SwapReceiptForDeliverCommand == null)
				{
					_SwapReceiptForDeliverCommand = new ViewModelCommand(SwapReceiptForDeliver, CanSwapReceiptForDeliverCommand);
				}
				return _SwapReceiptForDeliverCommand;
			}
		}
		private bool CanSwapReceiptForDeliverCommand()
		{
			return !ReceiptViewModel.Customer.IsEmpty || !DeliverViewModel.Customer.IsEmpty;
		}
		/// <summary>
		/// 荷届先と荷受先の入れ替え
		/// </summary>
		private void SwapReceiptForDeliver()
		{
			if (ReceiptViewModel.Customer.IsEmpty && DeliverViewModel.Customer.IsEmpty)
				return;

			// Like the client/receipt swap, this exchanges the two Customer objects rather than
			// copies.
			var tmpDeliver = ReceiptViewModel.Customer;
			var tmpReceipt = DeliverViewModel.Customer;
			DeliverViewModel.Customer = tmpDeliver;
			ReceiptViewModel.Customer = tmpReceipt;
		}
		#endregion

		/// <summary>
		/// 新規登録前の状態にクリアします。
		/// </summary>
		public void Clear()
		{
			// Customers are cleared through their own ClearCommand; schedules, payment and charge
			// through Clear. Relay modes are then reset: the account follows the client's billing
			// account, and the receipt follows the client unless DontCopyClientToRecipt is set.
			AccountViewModel.ClearCommand.Execute();
			ClientViewModel.ClearCommand.Execute();
			DeliverViewModel.ClearCommand.Execute();
			ReceiptViewModel.ClearCommand.Execute();

			ReceiptScheduleViewModel.Clear();
			DeliverScheduleViewModel.Clear();
			PaymentViewModel.Clear();
			ChargeViewModel.Clear();

			AccountViewModel.CustomerRelayMode = CustomerRelayMode.IsClientAccount;
			if (Belmeren.dss.Forms2.SystemInfo.DontCopyClientToRecipt)
			{
				ReceiptViewModel.CustomerRelayMode = CustomerRelayMode.None;
			}
			else
			{
				ReceiptViewModel.CustomerRelayMode = CustomerRelayMode.IsClient;
			}

			StopAtPlainViewModel.Clear();

			// The null date also resets the charge tax rate to the server's current date through
			// the AccountDate setter.
			AccountDate = null;

			SelectedBranch = null;
			CarNumber = "";
			AccountNote = "";
			// The order note returns to the configured default rather than empty, and driver
			// notice is switched back on.
			OrderNote = Belmeren.dss.Forms2.SystemInfo.DefaultOrderNote;
			IsDriverNotice = true;
			CustomOption.Clear();
		}

		/// <summary>
		/// Builds a StopAt-type Customer from a stop-at DataTable row using the table's column
		/// names. order_no is cast by unboxing, so that column must hold a value of
		/// DeliveryOrderNo's underlying type.
		/// </summary>
		Customer GetCustomerFromRow(DataRow row)
		{
			return new Customer
			{
				Id = row.ToInt32("id"),
				AccountId = row.ToInt32("account_id"),
				Code = row["kokyaku_code"].ToString(),
				CustomerType = CustomerType.StopAt,
				OrderNo = (DeliveryOrderNo)row["order_no"],
				Name = row["kokyaku_mei"].ToString(),
				Kana = row["kokyaku_mei_kana"].ToString(),
				Zipcode = row["yuubin_bangou"].ToString(),
				PrefectureId = row.ToInt32("juusho1_id"),
				Address = row["juusho2"].ToString(),
				SubAddress = row["juusho3"].ToString(),
				Branch = row["shiten_mei"].ToString(),
				Post = row["busho_mei"].ToString(),
				Person = row["tantousha_mei"].ToString(),
				Note = row["bikou"].ToString(),
				Telephone = row["tel"].ToString(),
			};
		}
		/// <summary>
		/// SpotOrderの要素を現在ビューから取得して返します。
		/// </summary>
		/// <returns></returns>
		public SpotOrder GetSpotOrder()
		{
			// A client without an account id first takes the account view model's id. This writes
			// to the client's own Customer object, which is then passed as Client below.
			var customer = ClientViewModel.Customer;
			if (customer.AccountId == 0)
				customer.AccountId = AccountViewModel.CustomerId;

			var spot = new SpotOrder
			{
				Account = AccountViewModel.Customer,
				BranchId = SelectedBranch == null ? 0 : SelectedBranch.Id,
				Client = ClientViewModel.Customer,
				Deliver = DeliverViewModel.Customer,
				DeliverScheduler = DeliverScheduleViewModel.Scheduler,
				Receipt = ReceiptViewModel.Customer,
				ReceiptScheduler = ReceiptScheduleViewModel.Scheduler,
				StopAtTable = StopAtPlainViewModel.StopAtList?.Table,
				ChargeTable = ChargeViewModel.Charge.GetTable(),
				PriceOptions = ChargeViewModel.Charge.PriceOptions,
				HomeDeliveries = ChargeViewModel.Charge.HomeDeliveries,
				PatternId = ChargeViewModel.PatternInfo.Id,
				PaymentWay = PaymentViewModel.PaymentWay,
				AccountDate = AccountDate
			};

			// RouteConfig is set only when a map view model exists.
			if (MapViewModel != null) 
				spot.RouteConfig = MapViewModel.RouteConfig.ToBitFlag();

			spot.IsDriverNotice = IsDriverNotice;
			spot.CustomOption = CustomOption;
			spot.Tag1 = Tag1;
			spot.CarNumber = CarNumber;
			spot.CarNumber2 = CarNumber2;
			spot.AccountNote = AccountNote;
			spot.OrderNote = OrderNote;

			// ReserveDate is set only when the receipt day falls after today's local date. A
			// receipt scheduled for today or earlier, or none at all, leaves it unset.
			if (ReceiptScheduleViewModel.Schedule.HasValue) 
			{
				if (ReceiptScheduleViewModel.Schedule.Value.Date > System.DateTime.Today)
					spot.ReserveDate = ReceiptScheduleViewModel.Schedule;
			}
			return spot;
		}

		/// <summary>
		/// ビューモデルの初期化処理を実行します。
		/// </summary>
		void Initialize()
		{
			// Reads display settings from SystemInfo, loads the branches and starts the clock
			// timer.
			SetToolHintAccountDate();
			CurrentDateTime = ServerDate.Now();

			IsSyveRa = Belmeren.dss.Forms2.SystemInfo.IsSyveRa;

			IsUseAreaPrice = Belmeren.dss.Forms2.SystemInfo.IsUseAreaPrice;

			IsUseOrderTag1 = Belmeren.dss.Forms2.SystemInfo.IsUseOrderTag1;
			AccountNote = "";
			OrderNote = Belmeren.dss.Forms2.SystemInfo.DefaultOrderNote;
			OrderTag1Name = Belmeren.dss.Forms2.SystemInfo.OrderTag1Name;

			Branches = Belmeren.Mivetia.Common.Branches.Create();
			// An empty Branch at index 0 gives the combo box a blank choice ahead of the loaded
			// branches.
			Branches.Insert(0, new Branch());

			ShowBranchComboBox = Belmeren.dss.Forms2.SystemInfo.ShowBranchComboBox;

			CarNumber2Caption = Belmeren.dss.Forms2.SystemInfo.CarNumber2Caption;

			SetDispatcherTimer();
		}

		/// <summary>
		/// 終了可能状態を評価し直すためのCanExecuteChangedイベントを通知します。
		/// </summary>
		public override void RaiseCanExecuteChanged()
		{
			// Reading each command property creates the command if needed, so the first call
			// builds every command. The two window commands stay null without a window, hence the
			// null-conditional calls. The re-query of SwapDeliverForStopAtCommand also refreshes
			// the HasStopat flags.
			base.RaiseCanExecuteChanged();

			ChangeControlCommand?.RaiseCanExecuteChanged();
			ChangeStateCommand?.RaiseCanExecuteChanged();
			ChargeCommand?.RaiseCanExecuteChanged();
			ClearCommand?.RaiseCanExecuteChanged();
			CopyCommand?.RaiseCanExecuteChanged();
			HistoryCommand?.RaiseCanExecuteChanged();
			PreviewCommand?.RaiseCanExecuteChanged();
			RegisterCommand?.RaiseCanExecuteChanged();
			RequestTransportCommand?.RaiseCanExecuteChanged();
			RouteCommand?.RaiseCanExecuteChanged();
			GoogleMapCommand?.RaiseCanExecuteChanged();
			CopyDeliverToAccountCommand?.RaiseCanExecuteChanged();
			CopyReceiptToAccountCommand?.RaiseCanExecuteChanged();
			SwapClientForReceiptCommand?.RaiseCanExecuteChanged();
			SwapReceiptForDeliverCommand?.RaiseCanExecuteChanged();
			SwapDeliverForStopAtCommand?.RaiseCanExecuteChanged();
		}

		/// <summary>
		/// 主要プロパティ値の変更通知を受け取るイベントを定義
		/// </summary>
		void SetEventListener()
		{
			//請求先の選択がされた時
			base.CompositeDisposable.Add(new PropertyChangedWeakEventListener(AccountViewModel,
			((sender, e) =>
			{
				// Each customer slot gets a weak listener kept in CompositeDisposable. For the
				// account, any edit to the chosen customer's fields drops its relay mode to None,
				// so UpdateClient stops overwriting it.
				var account = sender as CustomerViewModel;

				if (e.PropertyName == nameof(account.IsPropertyChanged))
				{	// 顧客情報が変更されたらRelayModeをFixに変更
					if (account.IsPropertyChanged)
						account.CustomerRelayMode = CustomerRelayMode.None;
				}
				// ToOrderNote is a one-shot hand-off. Its text is appended to OrderNote on a new
				// line and the property is reset to null. The notification from that reset is
				// ignored by the empty check, and the same text can be sent again later.
				if (e.PropertyName == nameof(account.ToOrderNote) && !string.IsNullOrEmpty(account.ToOrderNote))
				{
					OrderNote += "\n" + account.ToOrderNote;
					account.ToOrderNote = null;
				}
				// IsAfterEdit signals that the customer was edited in the master. Every slot
				// holding that id is reloaded, then the flag is cleared for the next edit.
				if (e.PropertyName == nameof(account.IsAfterEdit) && account.IsAfterEdit)
				{
					UpdateCustomerAfterEdit(account.CustomerId);
					account.IsAfterEdit = false;
				}
			}
			)));

			//依頼主の選択がされた時
			base.CompositeDisposable.Add(new PropertyChangedWeakEventListener(ClientViewModel,
			((sender, e) =>
			{
				var client = sender as CustomerViewModel;
				// A new client drives the relay copies and the default pattern in UpdateClient.
				// HistoryCommand is re-queried because it needs a client id.
				if (e.PropertyName == nameof(client.Customer))
				{
					UpdateClient();
					HistoryCommand.RaiseCanExecuteChanged();
				}
				if ((e.PropertyName == nameof(client.ToOrderNote)) && !string.IsNullOrEmpty(client.ToOrderNote))
				{
					OrderNote += "\n" + client.ToOrderNote;
					client.ToOrderNote = null;
				}
				if (e.PropertyName == nameof(client.IsAfterEdit) && client.IsAfterEdit)
				{
					UpdateCustomerAfterEdit(client.CustomerId);
					client.IsAfterEdit = false;
				}
			})));

			//荷届先の選択がされた時
			base.CompositeDisposable.Add(new PropertyChangedWeakEventListener(DeliverViewModel,
			((sender, e) =>
			{
				var deliver = sender as CustomerViewModel;
				if (e.PropertyName == nameof(deliver.Customer))
				{
					// When the deliver changes, both copy flags are recomputed. Receipt-to-deliver
					// needs a client or receipt customer; deliver-to-stop-at needs a deliver
					// customer and at least one stop-at.
					IsReceiptToDeliverEnabled = !ClientViewModel.Customer.IsEmpty || !ReceiptViewModel.Customer.IsEmpty;
					IsDeliverToStopAtEnabled = !DeliverViewModel.Customer.IsEmpty && (StopAtPlainViewModel.Count != 0);
				}
				if ((e.PropertyName == nameof(deliver.ToOrderNote)) && (!string.IsNullOrEmpty(deliver.ToOrderNote)))
				{
					OrderNote += "\n" + deliver.ToOrderNote;
					deliver.ToOrderNote = null;
				}
				if (e.PropertyName == nameof(deliver.IsAfterEdit) && deliver.IsAfterEdit)
				{
					UpdateCustomerAfterEdit(deliver.CustomerId);
					deliver.IsAfterEdit = false;
				}
			})));

			//荷受先の選択がされた時
			base.CompositeDisposable.Add(new PropertyChangedWeakEventListener(ReceiptViewModel,
			((sender, e) =>
			{
				var receipt = sender as CustomerViewModel;
				if (e.PropertyName == nameof(receipt.Customer))
				{
					// A receipt change affects only the receipt-to-deliver flag.
					IsReceiptToDeliverEnabled = !ClientViewModel.Customer.IsEmpty || !ReceiptViewModel.Customer.IsEmpty;
				}
				if (e.PropertyName == nameof(receipt.ToOrderNote) && !string.IsNullOrEmpty(receipt.ToOrderNote))
				{
					OrderNote += "\n" + receipt.ToOrderNote;
					receipt.ToOrderNote = null;
				}
				if (e.PropertyName == nameof(receipt.IsAfterEdit) && receipt.IsAfterEdit)
				{
					UpdateCustomerAfterEdit(receipt.CustomerId);
					receipt.IsAfterEdit = false;
				}
			})));

			//立寄先の個数が変更された時
			var stopAtListener = new PropertyChangedWeakEventListener(StopAtPlainViewModel);
			// The stop-at count feeds the charge's stop count and the deliver-to-stop-at flag.
			stopAtListener.Add(nameof(StopAtPlainViewModel.Count), new PropertyChangedEventHandler(
				(sender, e) =>
				{
					var stopAtPlainerViewModel = sender as StopAtPlainControlViewModel;
					ChargeViewModel.StopAtCount = stopAtPlainerViewModel.Count;
					IsDeliverToStopAtEnabled = (!DeliverViewModel.Customer.IsEmpty) && (StopAtPlainViewModel.Count!=0);
				}
			));
			base.CompositeDisposable.Add(stopAtListener);
			//パターン情報が変更された時
			var patternListener = new PropertyChangedWeakEventListener(ChargeViewModel);
			// A pattern change reloads the account and may reconfigure the map through
			// SetPatternInfo.
			patternListener.Add(nameof(ChargeViewModel.PatternInfo), new PropertyChangedEventHandler(
				(sender, e) =>
				{
					SetPatternInfo();
				}
			));
			base.CompositeDisposable.Add(patternListener);
		}
		/// <summary>
		/// 請求先をセットします。
		/// </summary>
		public void SetAccount()
		{
			// Needs the account, payment and charge view models. The payment view model loads
			// settings for the account id and current pattern id, and the charge takes the
			// resulting account. It runs on every account customer or pattern change and after
			// ValidateAccount resets the account.
			if (AccountViewModel == null)
				return;

			if (PaymentViewModel == null)
				return;

			if (ChargeViewModel == null)
				return;

			PaymentViewModel.SetAccont(AccountViewModel.CustomerId, ChargeViewModel.PatternInfo.Id);
			ChargeViewModel.Account = PaymentViewModel.Account;
		}
		/// <summary>
		/// システム日付表示用のタイマーを生成します。
		/// </summary>
		void SetDispatcherTimer()
		{
			// TimeSpan(0, 0, 1, 0, 0) reads as days, hours, minutes, seconds and milliseconds, so
			// the clock ticks once a minute. Tick is attached through a LivetWeakEventListener
			// held in CompositeDisposable, which detaches the handler when disposed.
			_dispatcherTimer = new DispatcherTimer(DispatcherPriority.Normal);
			_dispatcherTimer.Interval = new TimeSpan(0, 0, 1, 0, 0);

			base.CompositeDisposable.Add(new LivetWeakEventListener<EventHandler, EventArgs>(
				h => new EventHandler(h.Invoke),
				h => _dispatcherTimer.Tick += OnTimerTick,
				h => _dispatcherTimer.Tick -= OnTimerTick,
				OnTimerTick
				));
			_dispatcherTimer.Start();
		}
		/// <summary>
		/// 地図コントロールビューモデルのプロパティ値変更通知を受け取るイベントを定義します。
		/// </summary>
		void SetEventListenerMap()
		{
			//地図ルートの検索条件が変更された時
			var mapListener = new PropertyChangedWeakEventListener(MapViewModel);
			// AddMinutes acts as a one-shot request from the map. When it turns true, the deliver
			// schedule is set from the receipt schedule plus the route minutes, and the flag is
			// cleared.
			mapListener.Add(nameof(MapWpfControlViewModel.AddMinutes), new PropertyChangedEventHandler(
				(sender, e) =>
				{
					var map = sender as MapWpfControlViewModel;
					if (map.AddMinutes)
					{
						SetScheduleDeliverMinutes();
						map.AddMinutes = false;
					}
				}
			));
			base.CompositeDisposable.Add(mapListener);
		}
		/// <summary>
		/// 立寄先コントロールビューモデルのプロパティ値変更通知を受け取るイベントを定義します。
		/// </summary>
		void SetEventListenerStopAt()
		{
			//立寄先での荷下ろしが発生した時
			var stopAtListener = new PropertyChangedWeakEventListener(StopAtViewModel);
			// AfterEdit on the unloading stop-at view model reloads every slot that holds its
			// temporary customer's id, then clears the flag.
			stopAtListener.Add(nameof(StopAtControlViewModel.AfterEdit), new PropertyChangedEventHandler(
				(sender, e) =>
				{
					var stopAt = sender as StopAtControlViewModel;
					if (stopAt.AfterEdit)
					{
						UpdateCustomerAfterEdit(stopAt.TemporaryCustomer.Id);
						stopAt.AfterEdit = false;
					}
				}
			));
			base.CompositeDisposable.Add(stopAtListener);
		}
		/// <summary>
		/// 料金コントロールのパターン情報が変更された時に呼び出されます。
		/// </summary>
		public void SetPatternInfo()
		{
			// The account is refreshed for every pattern. Only a pattern whose base unit is "km"
			// (compared case-insensitively), with a map present, passes its id, calculation type
			// and Tallway to the map.
			SetAccount();

			if (string.Compare(ChargeViewModel.BaseUnit, "km", true) != 0)
				return;

			if (MapViewModel == null)
				return;

			PatternInfo patternInfo = ChargeViewModel.PatternInfo;
			MapViewModel.PatternId = patternInfo.Id;
			MapViewModel.SetCalculateType(patternInfo.CalculateType, patternInfo.Tallway);
		}
		void SetRequestTransport(RequestTransportViewModel viewModel)
		{
			// The transporter survives repeated dialog openings until Register clears it. Notes
			// and driver data are refreshed each time, and missing schedules become DateTime's
			// default.
			if (_RequestTranporter == null)
			{
				_RequestTranporter = new RequestTranporter
				{
					IssueDate = DateTime.Today,
					ReportTitle = "配車指示書",
					Sender = OperatorInfo.Sender
				};
			}

			_RequestTranporter.DeliverNote = DeliverViewModel.Note;
			_RequestTranporter.ReceiptNote = ReceiptViewModel.Note;
			_RequestTranporter.OrderNote = OrderNote;
			if (DriverViewModel.Driver == null)
				_RequestTranporter.DriverInfo = "";
			else
				_RequestTranporter.SetDriverData((int)DriverViewModel.Driver.DriverId);
			viewModel.RequestTranporter = _RequestTranporter;
			viewModel.DeliverDate = DeliverScheduleViewModel.Schedule.GetValueOrDefault();
			viewModel.ReceiptDate = ReceiptScheduleViewModel.Schedule.GetValueOrDefault();

			SetRequestTransportCustomers(viewModel);
		}
		void SetRequestTransportCustomers(RequestTransportViewModel viewModel)
		{
			// Adds the receipt, then every stop-at row, then the deliver, in that order, as
			// lightweight entries, and skips an empty receipt or deliver. Addresses join
			// prefecture, address and sub address with a space before the sub address and are
			// trimmed, so a missing sub address leaves no trailing space.
			var lightweightCustomers = new ObservableCollection<LightweightCustomer>();

			var receipt = ReceiptViewModel.Customer;
			if (receipt != null && !receipt.IsEmpty)
			{
				lightweightCustomers.Add(new LightweightCustomer
				{
					Address = (receipt.PrefectureName + receipt.Address + " " + receipt.SubAddress).Trim(),
					Name = (receipt.Name + " " + receipt.Branch).Trim(),
					Person = receipt.Person,
					Telephone = receipt.Telephone,
					OrderNo = (int)receipt.OrderNo,
					StopAtType = StopAtType.Receipt
				});
			}
			if (StopAtPlainViewModel.StopAtList != null)
			{
				foreach (var row in StopAtPlainViewModel.StopAtList.Table.AsEnumerable())
				{
					lightweightCustomers.Add(new LightweightCustomer
					{
						Address = $"{row["juusho1"]}{row["juusho2"]} {row["juusho3"]}".Trim(),
						Name = $"{row["kokyaku_mei"]} {row["shiten_mei"]}".Trim(),
						Person = row["tantousha_mei"].ToString(),
						Telephone = row["tel"].ToString(),
						OrderNo = row.ToInt32("order_no"),
						StopAtType = (StopAtType)(byte)row.ToInt32("tachiyori_kubun_id")
					});
				}
			}
			var deliver = DeliverViewModel.Customer;
			if (deliver != null && !deliver.IsEmpty)
			{
				lightweightCustomers.Add(new LightweightCustomer
				{
					Address = (deliver.PrefectureName + deliver.Address + " " + deliver.SubAddress).Trim(),
					Name = (deliver.Name + " " + deliver.Branch).Trim(),
					Person = deliver.Person,
					Telephone = deliver.Telephone,
					OrderNo = (int)deliver.OrderNo,
					StopAtType = StopAtType.Deliver
				});
			}
			// Receipts holds the receipt and any stop-at typed Receipt, while Delivers holds
			// everything else, the deliver included. Both are deferred Where queries over the list
			// built here.
			viewModel.Receipts = lightweightCustomers.Where(c => c.StopAtType == StopAtType.Receipt);
			viewModel.Delivers = lightweightCustomers.Where(c => c.StopAtType != StopAtType.Receipt);
		}

		/// <summary>
		/// DataTable行にCustomerの要素をセットします。
		/// </summary>
		/// <param name="row"></param>
		/// <param name="customer"></param>
		void SetRowFromCustomer(DataRow row, Customer customer)
		{
			// Only the customer columns are written; order_no, kokyaku_code and the stop type stay
			// as they were, so the row keeps its place and kind. AcceptChanges then marks the row
			// unchanged, so these writes are not pending edits of the DataTable.
			row["id"] = customer.Id;
			row["account_id"] = customer.AccountId;
			row["kokyaku_mei"] = customer.Name;
			row["kokyaku_mei_kana"] = customer.Kana;
			row["yuubin_bangou"] = customer.Zipcode;
			row["juusho"] = Belmeren.dss.Forms2.SystemInfo.GetOmitPrefectureName(customer.GetFullAddress());
			row["juusho1_id"] = customer.PrefectureId;
			row["juusho1"] = customer.PrefectureName;
			row["juusho2"] = customer.Address;
			row["juusho3"] = customer.SubAddress;
			row["shiten_mei"] = customer.Branch;
			row["busho_mei"] = customer.Post;
			row["tantousha_mei"] = customer.Person;
			row["bikou"] = customer.Note;
			row["tel"] = customer.Telephone;

			row.AcceptChanges();
		}

		/// <summary>
		/// 荷受側予定時刻プラス配達所要時間を荷届側予定時刻にセットします。
		/// </summary>
		public void SetScheduleDeliverMinutes()
		{
			// A missing receipt schedule is first set to server time plus
			// DefReceiptSchduleMinuits. The deliver schedule is then the receipt time plus the
			// map's route minutes; for example, a 10:00 receipt with Minutes 45 gives 10:45.
			// MapViewModel must be set before this is called.
			if (ReceiptScheduleViewModel.Schedule == null)
				ReceiptScheduleViewModel.Schedule = ServerDate.Now().AddMinutes(Belmeren.dss.Forms2.SystemInfo.DefReceiptSchduleMinuits);

			DeliverScheduleViewModel.Schedule = ReceiptScheduleViewModel.Schedule.Value.AddMinutes(MapViewModel.Minutes);
		}
		/// <summary>
		/// タイトルバーの文字列を作成します。
		/// </summary>
		protected override void SetTitle()
		{
			// The title is built only once operator info exists.
			if (_OperatorInfo != null)
			{
				Title = $"伝票登録 - [{_OperatorInfo.DivisionName} - {_OperatorInfo.OperatorName}]";
			}
		}
		void SetToolHintAccountDate()
		{
			// {0} is filled with the label for the configured default account date type. A type
			// outside the four cases leaves the placeholder in the text.
			string format = "請求基準日を設定します。\n" +
				"システムは通常 「{0}」を請求基準日に設定しますが、\n" +
				"請求基準日を任意に設定した場合、ユーザー設定を優先します。";

			switch (Belmeren.dss.Forms2.SystemInfo.DefaultAccountDateType)
			{
			case DefaultAccountDateType.DeliverDate:
				format = string.Format(format, "配車日");
				break;
			case DefaultAccountDateType.FinishDate:
				format = string.Format(format, "配送完了日");
				break;
			case DefaultAccountDateType.ReceiptDate:
				format = string.Format(format, "引取完了日");
				break;
			case DefaultAccountDateType.RegistDate:
				format = string.Format(format, "登録日");
				break;
			}
			ToolHintAccountDate = format;
		}
		/// <summary>
		/// 主要ビューモデルのインスタンスをセットします。
		/// </summary>
		void SetViewModels()
		{
			// The client view model is created first because the account, deliver and receipt view
			// models each receive a reference to it.
			ClientViewModel = new CustomerViewModel(OperatorInfo)
			{
				CustomerType = CustomerType.Client,
				IsUseCopyToOrderNote = true
			};
			AccountViewModel = new CustomerViewModel(OperatorInfo)
			{
				ClientViewModel = ClientViewModel,
				CustomerType = CustomerType.Account,
				IsUseCopyToOrderNote = true
			};
			DeliverViewModel = new CustomerViewModel(OperatorInfo)
			{
				ClientViewModel = ClientViewModel,
				CustomerType = CustomerType.Deliver,
				IsUseCopyToOrderNote = true
			};
			ReceiptViewModel = new CustomerViewModel(OperatorInfo)
			{
				ClientViewModel = ClientViewModel,
				CustomerType = CustomerType.Receipt,
				IsUseCopyToOrderNote = true
			};
			ReceiptScheduleViewModel = new ScheduleViewModel
			{
				DeliveryOrderNo = DeliveryOrderNo.Receipt,
			};
			DeliverScheduleViewModel = new ScheduleViewModel
			{
				DeliveryOrderNo = DeliveryOrderNo.Deliver
			};
			PaymentViewModel = new PaymentViewModel();
			ChargeViewModel = new ChargeViewModel(OperatorInfo);
			DriverViewModel = new DriverControlViewModel(OperatorInfo);
			StopAtPlainViewModel = new StopAtPlainControlViewModel();

			// Any change of the account customer reloads payment and charge settings through
			// SetAccount. This listener is registered before the constructor's SystemInfo check,
			// so it exists even when the other listeners are not set up.
			var accountListener = new PropertyChangedWeakEventListener(AccountViewModel);
			accountListener.Add(nameof(CustomerViewModel.Customer), new PropertyChangedEventHandler(
				(sender, e) =>
				{
					SetAccount();
				}
			));
			base.CompositeDisposable.Add(accountListener);
		}
		void UpdateCustomerAfterEdit(int customerId)
		{
			// Loads the customer once and deep-copies it into each customer slot whose id matches,
			// so slots never share the loaded object. Stop-at rows with that id are rewritten in
			// place, and the account is updated last.
			var customer = Customer.Create(customerId);
			if (ClientViewModel.CustomerId == customerId)
				ClientViewModel.Customer = customer.DeepCopy();

			if (ReceiptViewModel.CustomerId == customerId)
				ReceiptViewModel.Customer = customer.DeepCopy();

			if (DeliverViewModel.CustomerId == customerId)
				DeliverViewModel.Customer = customer.DeepCopy();

			if (StopAtPlainViewModel.StopAtList != null)
			{
				var dataTable = StopAtPlainViewModel.StopAtList.Table;
				if (dataTable.Rows.Count > 0)
				{
					foreach (var row in dataTable.AsEnumerable())
					{
						// GetCustomerFromRow is used here only to read the row's id.
						if (GetCustomerFromRow(row).Id == customerId)
						{
							SetRowFromCustomer(row, customer);
						}
					}
				}
			}

			if (AccountViewModel.CustomerId == customerId)
				AccountViewModel.Customer = customer.DeepCopy();
		}
		/// <summary>
		/// 依頼主プロパティが変更された時に呼び出されます。
		/// </summary>
		void UpdateClient()
		{
			Mouse.OverrideCursor = Cursors.Wait;
			try
			{
				// Each slot whose relay mode is IsClient receives its own deep copy of the client.
				// An account in IsClientAccount mode is instead loaded from the client's
				// AccountId. The wait cursor covers these loads.
				if (ReceiptViewModel.CustomerRelayMode == CustomerRelayMode.IsClient)
					ReceiptViewModel.Customer = ClientViewModel.Customer.DeepCopy();

				if (DeliverViewModel.CustomerRelayMode == CustomerRelayMode.IsClient)
					DeliverViewModel.Customer = ClientViewModel.Customer.DeepCopy();

				if (AccountViewModel.CustomerRelayMode == CustomerRelayMode.IsClient)
					AccountViewModel.Customer = ClientViewModel.Customer.DeepCopy();
				else if(AccountViewModel.CustomerRelayMode == CustomerRelayMode.IsClientAccount)
				{
					Customer account = Customer.Create(ClientViewModel.Customer.AccountId);
					AccountViewModel.Customer = account;
				}

				var patternId = ClientViewModel.Customer.DefaultPatternId;
				// A pattern id of 0 means the client has no default pattern, so the current
				// pattern is kept. An id that is not in Patterns also keeps the current pattern.
				if (patternId != 0)
				{
					var patterns = ChargeViewModel.Patterns.Where(p => p.Id == patternId);
					var found = patterns.FirstOrDefault();
					if (found != null) ChargeViewModel.PatternInfo = found;
				}
			}
			finally
			{
				Mouse.OverrideCursor = null;
			}
		}
		/// <summary>
		/// 入力値の妥当性を検証します。
		/// </summary>
		/// <returns></returns>
		public bool Validate()
		{
			// Runs the checks in a fixed order and stops at the first failure, each check having
			// shown its own message or question. The order is account date, unregistered
			// customers, customer input, changed account, schedule order, driver, then
			// out-of-hours surcharge. ValidateAccount may turn the account into a new customer
			// before the later checks run.
			bool result = false;
			if (!ValidateAccountDate())
			{
				return result;
			}
			if (!ValidateCustomerLocked())
			{
				return result;
			}
			if (!ValidateCustomers())
			{
				return result;
			}
			if (!ValidateAccount())
			{
				return result;
			}
			if (!ValidateSchedule())
			{
				return result;
			}
			if (!ValidateDriver())
			{
				return result;
			}
			if (!ValidateOpenHours(ReceiptScheduleViewModel.Schedule, ChargeViewModel.Charge.PriceExtra))
			{
				return result;
			}
			result = true;
			return result;
		}
		/// <summary>
		/// 請求先情報のビジネス項目が変更されている場合（IDが変更されるケースは除く）、値を更新するかの確認メッセージを表示します。
		/// </summary>
		public bool ValidateAccount()
		{
			var customer = AccountViewModel.Customer;
			if (customer.Id == 0)
			{	// 新規顧客を請求先に登録した時は検証しない
				return true;
			}

			// The stored customer is reloaded and compared on business fields only.
			var db = Customer.Create(customer.Id);
			if (db.BusinessEqual(customer))
			{	// ビジネス情報が変更されていない
				return true;
			}

			var interopHelper = new System.Windows.Interop.WindowInteropHelper(_Window);
			int value = NativeMethods.SHMessageBoxCheck(
				interopHelper.Handle,
				"請求先の顧客情報が変更されました。新しい顧客として登録します。" +
				"\n" + "新しい顧客で登録した場合、" + "\n\n" + "・支払方法 = 現金" + "\n" + "・顧客値引 = 0円" + "\n\n" + "に設定されます。" +
				"\n" + "「はい」なら新規で登録、「いいえ」なら登録を中断します。",
				"請求先の検証", 
				4, 
				0,
				$"{nameof(Belmeren)}.{nameof(Mivetia)}.{nameof(Order)}.{nameof(OrderViewModel)}.{nameof(ValidateAccount)}"
			);
			// No (7) or Cancel (2) aborts registration. Yes, or the default 0 returned once the
			// box has been suppressed, continues with the account as a new customer.
			if (value == 7 || value == 2)
				return false;

			// 新規登録として検証する
			customer.Id = 0;
			// With the id cleared, the account is reassigned so its view model sees the change.
			// Payment is forced to cash, and SetAccount reloads payment and charge for the new
			// account.
			AccountViewModel.Customer = customer;
			PaymentViewModel.PaymentWay = PaymentWay.Cash;
			SetAccount();
			return true;
		}
		public bool ValidateAccountDate()
		{
			// Checked only when IsValidateAccountDate is on; a missing date then blocks
			// registration.
			if (!Belmeren.dss.Forms2.SystemInfo.IsValidateAccountDate)
				return true;

			if (!AccountDate.HasValue)
			{
				var owner = new Window { Topmost=true };
				MessageBox.Show(owner, "請求基準日が設定されていません。確認してください。",
					"伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
				owner.Close();
				return false;
			}
			return true;
		}
		public bool ValidateCustomerLocked()
		{
			// Only when IsCustomerLocked is set, each slot and stop-at row must hold a registered
			// customer, meaning an id that is not 0. The checks go client, receipt, deliver,
			// account, then stop-ats, and end at the first hit. A null Customer compares as null,
			// not 0, and passes.
			if (!Belmeren.dss.Forms2.SystemInfo.IsCustomerLocked)
				return true;

			if (ClientViewModel.Customer?.Id == 0)
			{
				var owner = new Window { Topmost=true };
				MessageBox.Show(owner, "依頼主が登録されてない顧客です。確認してください。",
					"伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
				owner.Close();

				return false;
			}
			if (ReceiptViewModel.Customer?.Id == 0)
			{
				var owner = new Window { Topmost=true };
				MessageBox.Show(owner, "荷受先が登録されてない顧客です。確認してください。",
					"伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
				owner.Close();

				return false;
			}
			if (DeliverViewModel.Customer?.Id == 0)
			{
				var owner = new Window { Topmost=true };
				MessageBox.Show(owner, "荷届先が登録されてない顧客です。確認してください。",
					"伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
				owner.Close();

				return false;
			}
			if (AccountViewModel.Customer?.Id == 0)
			{
				var owner = new Window { Topmost=true };
				MessageBox.Show(owner, "請求先が登録されてない顧客です。確認してください。",
					"伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
				owner.Close();

				return false;
			}
			if (StopAtPlainViewModel?.StopAtList != null)
			{
				// The id column is unboxed to int, so it must hold Int32 values.
				if (StopAtPlainViewModel.StopAtList.Cast<DataRowView>().Any(row => (int)row["id"] == 0))
				{
					var owner = new Window { Topmost=true };
					MessageBox.Show(owner, "立寄先に登録されてない顧客が存在します。確認してください。",
						"伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
					owner.Close();

					return false;
				}
			}
			return true;
		}
		public bool ValidateCustomers()
		{
			// Each customer view model validates its own input and supplies the message. The first
			// failure is shown and ends the check.
			if (!ClientViewModel.ValidateInput())
			{
				var owner = new Window { Topmost=true };
				MessageBox.Show(owner, ClientViewModel.ErrorMessage, "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
				owner.Close();
				return false;
			}
			if (!ReceiptViewModel.ValidateInput())
			{
				var owner = new Window { Topmost=true };
				MessageBox.Show(owner, ReceiptViewModel.ErrorMessage, "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
				owner.Close();
				return false;
			}
			if (!DeliverViewModel.ValidateInput())
			{
				var owner = new Window { Topmost=true };
				MessageBox.Show(owner, DeliverViewModel.ErrorMessage, "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
				owner.Close();
				return false;
			}
			if (!AccountViewModel.ValidateInput())
			{
				var owner = new Window { Topmost=true };
				MessageBox.Show(owner, AccountViewModel.ErrorMessage, "伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
				owner.Close();
				return false;
			}
			return true;
		}

		public bool ValidateDriver()
		{
			// A missing driver is allowed after a Yes/No question. No (7) or Cancel (2) stops
			// registration; Yes or a suppressed box (0) continues.
			if (DriverViewModel.Driver != null)
				return true;
			var interopHelper = new System.Windows.Interop.WindowInteropHelper(_Window);
			int value = NativeMethods.SHMessageBoxCheck(interopHelper.Handle, "配送者が指定されていませんがよろしいですか?", "配送者の確認", 4, 0, "Belmeren.Mivetia.Order.OrderWindow.ValidateDriver");
			if (value == 7 || value == 2)
			{
				return false;
			}
			return true;
		}
		/// <summary>
		/// 営業時間外の配送（荷受完了日時基準）の時、割増料金が0円以上ならOKとする検証です。
		/// </summary>
		/// <param name="date"></param>
		/// <param name="price"></param>
		/// <returns></returns>
		public bool ValidateOpenHours(DateTime? date, decimal? price)
		{
			// Without a date, the server's current time is tested. Only an out-of-hours date with
			// no surcharge (null or 0) asks the user. That question defaults to No, which fails
			// the check, while any nonzero surcharge passes silently.
			bool result = true;

			if (date == null)
				date = ServerDate.Now();

			if (!Belmeren.dss.Business.OpenHoursValidater.Validate(date))
			{
				if ((price ?? 0) == 0)
				{
					var owner = new Window { Topmost=true };
					var answer = MessageBox.Show(owner, "営業時間外の配送ですが、割増料金が設定されていません。よろしいですか?", "登録確認",
						MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
					owner.Close();
					if (answer == MessageBoxResult.No)
					{
						result = false;
					}
				}
			}
			return result;
		}
		public bool ValidateSchedule()
		{
			// A missing schedule counts as the server's current time. With receipt at 10:00, no
			// deliver time and the clock at 09:00, 10:00 is later than 09:00 and the check fails.
			// Equal times pass.
			var now = ServerDate.Now();
			var receiptSchedule = ReceiptScheduleViewModel.Schedule ?? now;
			var deliverSchedule = DeliverScheduleViewModel.Schedule ?? now;
			if (receiptSchedule > deliverSchedule)
			{
				var owner = new Window { Topmost=true };
				MessageBox.Show(owner, "荷受予定時刻が荷届予定時刻より後に指定されています。\n予定時刻を確認ください",
					"伝票登録", MessageBoxButton.OK, MessageBoxImage.Exclamation);
				owner.Close();

				return false;
			}
			return true;
		}
		#endregion
	}
}
