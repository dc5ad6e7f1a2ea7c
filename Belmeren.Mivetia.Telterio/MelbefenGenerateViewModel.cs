/*
 * Backs a WPF screen that lists pickup delivery rows, loaded for a date range by Search or from an
 * Excel file by Import, and turns checked rows into generated records or slips. Assigning
 * DeliveryItems attaches listeners to each row, so rows that share an order number stay in step
 * and command states are refreshed. IsGenerate decides whether F11 runs Generate or Regist: Import
 * and the constructor set it to true, and Search and Generate set it to false. The status, cancel
 * and revoke commands act on SelectedDeliveryItem and then reload through Search. The shared
 * IsWorking flag disables every command while one runs.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using System.Windows.Threading;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.Reporting;
using Livet;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Belmeren.dss.Business;
using Belmeren.dss.Business.Database;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Delivery;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Telterio
{
	/// <summary>
	/// CAGUUU伝票仮登録ビューモデルクラス。
	/// </summary>
	public class MelbefenGenerateViewModel : BaseViewModel
	{
		#region フィールド

		/// <summary>
		/// Date range used by Search; both setters strip the time part and validate the range
		/// against each other.
		/// </summary>
		DateTime _BeginDate, _EndDate;
		ObservableCollection<MelbefenDeliveryItem> _DeliveryItems;
		/// <summary>
		/// Backing flag for IsGenerate; it chooses which command F11Command points to.
		/// </summary>
		bool _IsGenerate;
		MelbefenDeliveryItem _SelectedDeliveryItem;

		/// <summary>
		/// Command fields are created lazily by their property getters, so they stay null until
		/// first read.
		/// </summary>
		ViewModelCommand _AllCheckCommand;
		ViewModelCommand _AllUncheckCommand;
		ViewModelCommand _CancelCommand;
		ViewModelCommand _ChangeArrangeCommand;
		ViewModelCommand _ChangeDeliverCommand;
		ViewModelCommand _ChangeReserveCommand;
		ViewModelCommand _ChangeReceiptCommand;
		ViewModelCommand _ChangeNotYetCommand;
		ViewModelCommand _ChangeFinishCommand;
		ViewModelCommand _DeleteCommand;
		ViewModelCommand _generateCommand;
		ViewModelCommand _ImportCommand;
		ViewModelCommand _OptionCommand;
		ViewModelCommand _PrintCommand;
		ViewModelCommand _RegistCommand;
		ViewModelCommand _SearchCommand;
		ViewModelCommand _RevokeCommand;

		#endregion

		#region プロパティ

		/// <summary>
		/// 開始日付を取得または設定します。
		/// </summary>
		
		public DateTime BeginDate
		{
			get { return _BeginDate; }
			set
			{
				// Only the date part is kept, so a value of 10:30 on some day is stored as
				// midnight of that day.
				_BeginDate = value.Date;
				_errors["BeginDate"] = null;
				_errors["EndDate"] = null;
				// Both error entries are cleared first, so only the setter that detects a reversed
				// range owns the message.
				if (_BeginDate > _EndDate)
				{
					_errors["BeginDate"] = "開始日が終了日以後に設定されてます。";
				}
				else
				{
					// 範囲チェックエラーは、どちらの日付も適正範囲域に収まっていたらエラーを解除する
					if (!string.IsNullOrEmpty(this["EndDate"])) { EndDate = EndDate; }
				}
				// Search is blocked while an error is present, so its enabled state has to be
				// refreshed after every change.
				SearchCommand.RaiseCanExecuteChanged();
				RaisePropertyChanged();
				RaisePropertyChanged("EndDate");
			}
		}

		/// <summary>
		/// 終了日付を取得または設定します。
		/// </summary>
		public DateTime EndDate
		{
			get { return _EndDate; }
			set
			{
				// Time is dropped in the same way as in BeginDate, so the two dates compare as
				// whole days.
				_EndDate = value.Date;
				_errors["BeginDate"] = null;
				_errors["EndDate"] = null;

				// When the range is valid and the indexer still reports a BeginDate error,
				// BeginDate is re-assigned to itself so that its setter runs its validation again.
				if (_BeginDate > _EndDate)
				{
					_errors["EndDate"] = "終了日が開始日以前に設定されてます。";
				}
				else
				{
					// 範囲チェックエラーは、どちらの日付も適正範囲域に収まっていたらエラーを解除する
					if (!string.IsNullOrEmpty(this["BeginDate"])) { BeginDate = BeginDate; }
				}
				SearchCommand.RaiseCanExecuteChanged();
				// Both dates are notified because either setter can change the error text bound to
				// the other date.
				RaisePropertyChanged("BeginDate");
				RaisePropertyChanged("EndDate");
			}
		}

		/// <summary>
		/// 集荷情報を取得または設定します。
		/// </summary>
		public ObservableCollection<MelbefenDeliveryItem> DeliveryItems
		{
			get { return _DeliveryItems; }
			set
			{
				// Listeners are rebuilt only when a different collection instance is assigned;
				// setting the same instance does nothing.
				if (_DeliveryItems != value)
				{
					_DeliveryItems = value;
					RaisePropertyChanged();
					// Drops the listeners registered for the previous collection before new ones
					// are attached below.
					CompositeDisposable.Clear();

					if (_DeliveryItems != null && _DeliveryItems.Any())
					{
						foreach (var item in _DeliveryItems)
						{
							// Each row gets three listeners, for IsChecked, DeliveryDate and
							// DeliveryTimeSlot. Each one refreshes command states and copies the
							// change to rows with the same order number. Rows added to the
							// collection later get no listeners, because they are attached only
							// here.
							CompositeDisposable.Add(new PropertyChangedWeakEventListener(item)
							{
								{ "IsChecked", (sender, e) =>
								{
									RaiseCanExecuteChanged();
									SetGroups(item);
								} }
							});
							CompositeDisposable.Add(new PropertyChangedWeakEventListener(item)
							{
								{ "DeliveryDate", (sender, e) =>
								{
									RaiseCanExecuteChanged();
									SetGroups(item);
								} }
							});
							CompositeDisposable.Add(new PropertyChangedWeakEventListener(item)
							{
								{ "DeliveryTimeSlot", (sender, e) =>
								{
									RaiseCanExecuteChanged();
									SetGroups(item);
								} }
							});
						}
					}
				}
			}
		}

		/// <summary>
		/// Keeps every row of one order consistent. For example, if rows A, B and C share an order
		/// number and A is checked, B and C get A's IsChecked, DeliveryDate and DeliveryTimeSlot.
		/// </summary>
		private void SetGroups(MelbefenDeliveryItem item)
		{
			// The changed row is excluded so it is not assigned to itself; each sibling assignment
			// can in turn fire that sibling's listeners.
			IEnumerable<MelbefenDeliveryItem> same = this._DeliveryItems.Where(i => i != item && i.OrderNumber == item.OrderNumber);

			foreach (MelbefenDeliveryItem o in same)
			{
				o.IsChecked = item.IsChecked;
				o.DeliveryDate = item.DeliveryDate;
				o.DeliveryTimeSlot = item.DeliveryTimeSlot;
			}
		}

		/// <summary>
		/// 注文生成モードを取得または設定。
		/// </summary>
		public bool IsGenerate
		{
			get { return _IsGenerate; }
			set
			{
				// The F11 mapping is switched only on an actual change.
				if (_IsGenerate != value)
				{
					_IsGenerate = value;
					RaisePropertyChanged();
					// True routes F11 to GenerateCommand and false routes it to RegistCommand.
					F11Command = IsGenerate ? GenerateCommand : RegistCommand;
				}
			}
		}

		/// <summary>
		/// 選択集荷情報を取得または設定。
		/// </summary>
		public MelbefenDeliveryItem SelectedDeliveryItem
		{
			get { return _SelectedDeliveryItem; }
			set
			{
				// Can-execute is raised even when the same row is set again, because the status,
				// cancel and revoke commands depend on the selection.
				RaisePropertyChangedIfSet(ref _SelectedDeliveryItem, value);
				RaiseCanExecuteChanged();
			}
		}

		#endregion

		#region コンストラクタ

		/// <summary>
		/// MELBEFEN 集荷伝票仮登録ビューモデルクラスのインスタンスを初期化します。
		/// </summary>
		public MelbefenGenerateViewModel()
		{
			// The collection is assigned first, so the listener setup and the later command
			// refreshes have a non-null list.
			DeliveryItems = new ObservableCollection<MelbefenDeliveryItem>();
			// _EndDate is still DateTime.MinValue at this point, so the range is briefly reversed
			// and BeginDate records an error. The next line clears it.
			BeginDate = DateTime.Today.AddDays(-15);
			// Setting EndDate to today+15 clears both error entries, leaving a 30-day window with
			// no error.
			EndDate = DateTime.Today.AddDays(15);
			// _IsGenerate starts as false, so this counts as a change and sets F11Command to
			// GenerateCommand.
			IsGenerate = true;
		}

		#endregion

		#region コマンド

		/// <summary>
		/// すべてチェックコマンドを取得。
		/// </summary>
		public ViewModelCommand AllCheckCommand
		{
			get
			{
				if (_AllCheckCommand == null) { _AllCheckCommand = new ViewModelCommand(AllCheck, CanAllCheck); }
				return _AllCheckCommand;
			}
		}

		/// <summary>
		/// Enabled only when at least one unlinked row is still unchecked. For example, with 3
		/// unlinked rows all checked, the two counts are 3 and 3, so it returns false.
		/// </summary>
		private bool CanAllCheck()
		{
			// IsWorking is checked first by every can-execute method, which disables all commands
			// during a long operation.
			if (IsWorking) { return false; }
			if (DeliveryItems == null) { return false; }

			// リンク済みは除く
			IEnumerable<MelbefenDeliveryItem> list = DeliveryItems.Where(c => !c.IsLinkedToOrder);
			if (!list.Any()) { return false; }

			// 全てがチェック済みだった場合は実行不可
			return (list.Count(c => c.IsChecked) != list.Count());
		}

		/// <summary>
		/// Checks only the rows that pass the grid's current filter, while CanAllCheck looks at the
		/// whole collection.
		/// </summary>
		private void AllCheck()
		{
			try
			{
				Mouse.OverrideCursor = Cursors.Wait;
				IsWorking = true;
				// DataPresenter comes from the base class and supplies the rows currently filtered
				// in on the grid.
				IEnumerable<MelbefenDeliveryItem> items = DataPresenter.GetFilteredInItems<MelbefenDeliveryItem>();
				foreach (MelbefenDeliveryItem i in items)
				{
					// リンク済みは除く
					if (!i.IsLinkedToOrder)
					{
						// Each assignment fires the row's listeners, so rows of the same order are
						// copied along.
						i.IsChecked = true;
					}
				}
				// Invoking an empty action at Background priority blocks until the dispatcher has
				// processed queued work of higher priority, so bound updates run before the wait
				// cursor is removed.
				Dispatcher dispatcher = DispatcherHelper.UIDispatcher;
				dispatcher?.Invoke((Action)(() => { }), DispatcherPriority.Background);
			}
			finally
			{
				IsWorking = false;
				Mouse.OverrideCursor = null;
				// Runs in finally so the buttons get their state back even when an exception
				// leaves the loop.
				RaiseCanExecuteChanged();
			}
		}

		/// <summary>
		/// すべてチェック解除コマンドを取得。
		/// </summary>
		public ViewModelCommand AllUncheckCommand
		{
			get
			{
				if (_AllUncheckCommand == null) { _AllUncheckCommand = new ViewModelCommand(AllUncheck, CanAllUncheck); }
				return _AllUncheckCommand;
			}
		}

		/// <summary>
		/// Mirrors CanAllCheck: disabled when every unlinked row is already unchecked or when no
		/// unlinked rows exist.
		/// </summary>
		private bool CanAllUncheck()
		{
			if (IsWorking) { return false; }
			if (DeliveryItems == null) { return false; }

			// リンク済みは除く
			IEnumerable<MelbefenDeliveryItem> list = DeliveryItems.Where(c => !c.IsLinkedToOrder);
			if (!list.Any()) { return false; }

			// 全てがチェックされてない場合は実行不可
			return (list.Count(c => !c.IsChecked) != list.Count());
		}

		/// <summary>
		/// Same flow as AllCheck, but clears IsChecked on unlinked filtered-in rows.
		/// </summary>
		private void AllUncheck()
		{
			try
			{
				Mouse.OverrideCursor = Cursors.Wait;
				IsWorking = true;
				IEnumerable<MelbefenDeliveryItem> items = DataPresenter.GetFilteredInItems<MelbefenDeliveryItem>();
				foreach (MelbefenDeliveryItem i in items)
				{
					// リンク済みは除く
					if (!i.IsLinkedToOrder)
					{
						i.IsChecked = false;
					}
				}
				Dispatcher dispatcher = DispatcherHelper.UIDispatcher;
				dispatcher?.Invoke((Action)(() => { }), DispatcherPriority.Background);
			}
			finally
			{
				IsWorking = false;
				Mouse.OverrideCursor = null;
				RaiseCanExecuteChanged();
			}
		}

		/// <summary>
		/// キャンセルコマンドを取得。
		/// </summary>
		public ViewModelCommand CancelCommand
		{
			get
			{
				if (_CancelCommand == null) { _CancelCommand = new ViewModelCommand(Cancel, CanCancel); }
				return _CancelCommand;
			}
		}

		/// <summary>
		/// キャンセルを実行できるかどうかを取得。
		/// </summary>
		/// <returns></returns>
		public bool CanCancel()
		{
			// Cancel is offered only for a selected row that already has an order code, meaning it
			// is linked to an order.
			if (IsWorking) { return false; }
			if (SelectedDeliveryItem == null) { return false; }
			return !string.IsNullOrEmpty(SelectedDeliveryItem.OrderCode);
		}

		/// <summary>
		/// キャンセルを実行。
		/// </summary>
		public void Cancel()
		{
			// No is the default button, so pressing Enter does not cancel.
			if (TopMostMessageBox.Show("集荷の配送をキャンセルします。よろしいですか?", "キャンセル", MessageBoxButton.YesNo, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2) != MessageBoxResult.Yes) { return; }
			IsWorking = true;
			try
			{
				
				// The cancel screen gets the selected row's order data; when OrderUpdateDate is
				// null, the current time is passed as the update date.
				using (CancelViewModel vm = new CancelViewModel
				{
					Delivery = new SpotDelivery
					{
						OrderId = SelectedDeliveryItem.OrderId,
						OrderCode = SelectedDeliveryItem.OrderCode,
						DeliveryDate = SelectedDeliveryItem.DeliveryDate,
						DriverId = SelectedDeliveryItem.DriverId,
						UpdateDate = SelectedDeliveryItem.OrderUpdateDate ?? DateTime.Now
					},
					OperatorInfo = OperatorInfo,
				}) {
					// Raising the transition hands the view model to the view; IsAccept is read
					// after Raise returns.
					Messenger.Raise(new TransitionMessage(vm, "CancelCommand"));
					if (vm.IsAccept)
					{
						// 該当明細のリンク解除
						foreach (MelbefenDeliveryItem i in DeliveryItems.Where(item => item.OrderNumber == SelectedDeliveryItem.OrderNumber))
						{
							// Every row with the selected order number is unlinked: order id and
							// code are cleared, the origin date and slot are cleared, and the
							// driver is set to unassigned.
							i.OrderId = 0;
							i.OrderCode = null;
							i.OriginDeliveryDate = null;
							i.OriginDeliveryTimeSlot = null;
							i.DriverId = 0; // 0:未割当
							// Update receives the order id that was just set to 0, along with the
							// operator id.
							i.Update(i.OrderId, OperatorInfo.OperatorId);
						}

						// Reloads the list so the screen shows the unlinked rows, which replaces
						// DeliveryItems and its listeners.
						Search();
						TopMostMessageBox.Show("集荷の配送をキャンセルしました。", "キャンセル完了", MessageBoxButton.OK, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2);
					}
					else
					{
						TopMostMessageBox.ShowWarning("集荷の配送のキャンセルに失敗しました。", "エラー");
					}
				}
			}
			catch (Exception)
			{
				// The exception propagates unchanged; the finally block still clears IsWorking.
				throw;
			}
			finally
			{
				IsWorking = false;
			}
		}

		/// <summary>
		/// 集荷手配ｺﾏﾝﾄﾞを取得。
		/// </summary>
		public ViewModelCommand ChangeArrangeCommand
		{
			get
			{
				if (_ChangeArrangeCommand == null) { _ChangeArrangeCommand = new ViewModelCommand(ChangeArrange, CanChangeArrange); }
				return _ChangeArrangeCommand;
			}
		}

		/// <summary>
		/// 実行可否
		/// </summary>
		/// <returns></returns>
		public bool CanChangeArrange()
		{
			// Each status command is disabled when the selected row is already in the target
			// status or is in Cancel status. The other four Can methods below follow this same
			// pattern.
			if (IsWorking) { return false; }
			if (SelectedDeliveryItem == null) { return false; }

			switch (SelectedDeliveryItem.SlipStatus)
			{
				case SlipStatus.Arrange:
				case SlipStatus.Cancel: return false;
			}
			return true;
		}

		/// <summary>
		/// 集荷手配に変更。
		/// </summary>
		public void ChangeArrange()
		{
			// All status commands except finish go through ChangeStatus, which confirms, updates
			// and reloads.
			ChangeStatus(SlipStatus.Arrange);
		}

		/// <summary>
		/// 集荷中ｺﾏﾝﾄﾞを取得。
		/// </summary>
		public ViewModelCommand ChangeDeliverCommand
		{
			get
			{
				if (_ChangeDeliverCommand == null) { _ChangeDeliverCommand = new ViewModelCommand(ChangeDeliver, CanChangeDeliver); }
				return _ChangeDeliverCommand;
			}
		}

		/// <summary>
		/// 実行可否
		/// </summary>
		/// <returns></returns>
		public bool CanChangeDeliver()
		{
			if (IsWorking) { return false; }
			if (SelectedDeliveryItem == null) { return false; }

			switch (SelectedDeliveryItem.SlipStatus)
			{
				case SlipStatus.Deliver:
				case SlipStatus.Cancel: return false;
			}
			return true;
		}

		/// <summary>
		/// 集荷中に変更。
		/// </summary>
		public void ChangeDeliver()
		{
			ChangeStatus(SlipStatus.Deliver);
		}


		/// <summary>
		/// 予約ｺﾏﾝﾄﾞを取得。
		/// </summary>
		public ViewModelCommand ChangeReserveCommand
		{
			get
			{
				if (_ChangeReserveCommand == null) { _ChangeReserveCommand = new ViewModelCommand(ChangeReserve, CanChangeReserve); }
				return _ChangeReserveCommand;
			}
		}

		/// <summary>
		/// 実行可否
		/// </summary>
		/// <returns></returns>
		public bool CanChangeReserve()
		{
			if (IsWorking) { return false; }
			if (SelectedDeliveryItem == null) { return false; }

			switch (SelectedDeliveryItem.SlipStatus)
			{
				case SlipStatus.Reserve:
				case SlipStatus.Cancel: return false;
			}
			return true;
		}

		/// <summary>
		/// 予約に変更。
		/// </summary>
		public void ChangeReserve()
		{
			ChangeStatus(SlipStatus.Reserve);
		}

		/// <summary>
		/// 配達中ｺﾏﾝﾄﾞを取得。
		/// </summary>
		public ViewModelCommand ChangeReceiptCommand
		{
			get
			{
				if (_ChangeReceiptCommand == null) { _ChangeReceiptCommand = new ViewModelCommand(ChangeReceipt, CanChangeReceipt); }
				return _ChangeReceiptCommand;
			}
		}

		/// <summary>
		/// 実行可否
		/// </summary>
		/// <returns></returns>
		public bool CanChangeReceipt()
		{
			if (IsWorking) { return false; }
			if (SelectedDeliveryItem == null) { return false; }

			switch (SelectedDeliveryItem.SlipStatus)
			{
				case SlipStatus.Receipt:
				case SlipStatus.Cancel: return false;
			}
			return true;
		}

		/// <summary>
		/// 配達中に変更。
		/// </summary>
		public void ChangeReceipt()
		{
			ChangeStatus(SlipStatus.Receipt);
		}

		/// <summary>
		/// 未手配ｺﾏﾝﾄﾞを取得。
		/// </summary>
		public ViewModelCommand ChangeNotYetCommand
		{
			get
			{
				if (_ChangeNotYetCommand == null) { _ChangeNotYetCommand = new ViewModelCommand(ChangeNotYet, CanChangeNotYet); }
				return _ChangeNotYetCommand;
			}
		}

		/// <summary>
		/// 実行可否
		/// </summary>
		/// <returns></returns>
		public bool CanChangeNotYet()
		{
			if (IsWorking) { return false; }
			if (SelectedDeliveryItem == null) { return false; }

			switch (SelectedDeliveryItem.SlipStatus)
			{
				case SlipStatus.NotYet:
				case SlipStatus.Cancel: return false;
			}

			return true;
		}

		/// <summary>
		/// 未手配に変更。
		/// </summary>
		public void ChangeNotYet()
		{
			ChangeStatus(SlipStatus.NotYet);
		}

		/// <summary>
		/// 完了ｺﾏﾝﾄﾞを取得。
		/// </summary>
		public ViewModelCommand ChangeFinishCommand
		{
			get
			{
				if (_ChangeFinishCommand == null) { _ChangeFinishCommand = new ViewModelCommand(ChangeFinish, CanChangeFinish); }
				return _ChangeFinishCommand;
			}
		}

		/// <summary>
		/// 実行可否
		/// </summary>
		/// <returns></returns>
		public bool CanChangeFinish()
		{
			if (IsWorking) { return false; }
			if (SelectedDeliveryItem == null) { return false; }

			switch (SelectedDeliveryItem.SlipStatus)
			{
				case SlipStatus.Finish:
				case SlipStatus.Cancel: return false;
			}

			return true;
		}


		/// <summary>
		/// 完了状態に変更。
		/// </summary>
		public async void ChangeFinish()
		{
			// Forced completion is confirmed with No as the default button; if the user declines,
			// nothing changes.
			if (TopMostMessageBox.Show("選択された集荷の配送を強制完了します。よろしいですか?", "一括変更", MessageBoxButton.YesNo, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2) == MessageBoxResult.Yes)
			{
				IsWorking = true;

				bool ret = false;
				// TerminateOrder runs off the UI thread. On success, Search also runs inside the
				// task, before the result message is shown.
				await Task.Run(() =>
				{
					ret = SelectedDeliveryItem.TerminateOrder(OperatorInfo);
					if (ret) { Search(); }
				});

				// A false result is reported as the slip having been updated by another user.
				if (ret)
				{
					TopMostMessageBox.Show("集荷の配送を強制完了しました。", "完了", MessageBoxButton.OK, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2);
				}
				else
				{
					TopMostMessageBox.ShowWarning("集荷の配送の強制完了に失敗しました。\n対象となる伝票が他のユーザーにより更新されています。", "エラー");
				}
				// IsWorking is cleared only on the path that ran to here; it is not in a finally
				// block.
				IsWorking = false;
			}
		}

		/// <summary>
		/// ステータス変更
		/// </summary>
		/// <param name="status"></param>
		private void ChangeStatus(SlipStatus status)
		{
			// The prompt includes the target status's description text, taken from
			// status.GetDescription().
			if (TopMostMessageBox.Show("集荷の配送状態を" + status.GetDescription() + "に変更します。よろしいですか?", "配送状態変更", MessageBoxButton.YesNo, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2) != MessageBoxResult.Yes) { return; }
			// Moving a row out of Finish needs a second confirmation, because the delivery
			// completion time is not reset automatically and has to be cleared on another screen.
			if (SelectedDeliveryItem.SlipStatus == SlipStatus.Finish && TopMostMessageBox.Show("完了より前の状態にもどす場合、配送完了時刻は自動的に初期化されません。\n伝票修正/確定画面にて初期化する必要がありますが、よろしいですか?", "配送状態変更", MessageBoxButton.YesNo, MessageBoxImage.Warning, System.Windows.Forms.MessageBoxDefaultButton.Button2) != MessageBoxResult.Yes) { return; }
			IsWorking = true;

			try
			{
				// UpdateOrderStatus returning false is reported as a concurrent update by another
				// user.
				if (SelectedDeliveryItem.UpdateOrderStatus(OperatorInfo, status))
				{
					// ステータスを未手配にした場合、指定された日時もリンク状態も解除されるように更新
					if (status <= SlipStatus.NotYet)
					{
						foreach (MelbefenDeliveryItem i in DeliveryItems.Where(item => item.OrderNumber == SelectedDeliveryItem.OrderNumber))
						{
							i.OriginDeliveryDate = null;
							i.OriginDeliveryTimeSlot = null;
							i.Update(0, OperatorInfo.OperatorId);
						}

					}
					// The list is reloaded before the success message, so the grid already shows
					// the new status.
					Search();
					TopMostMessageBox.Show("集荷の配送状態を" + status.GetDescription() + "に更新しました。", "完了", MessageBoxButton.OK, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2);
				}
				else
				{
					TopMostMessageBox.ShowWarning("集荷の配送状態の更新に失敗しました。\n対象となる配送が他のユーザーにより更新されています。", "エラー");
				}
			}
			catch (Exception)
			{
				throw;
			}
			finally
			{
				// Command states are refreshed in finally, so they are refreshed whether the
				// update succeeded, failed or threw.
				RaiseCanExecuteChanged();
				IsWorking = false;
			}
		}

		/// <summary>
		/// 削除 コマンドを取得。
		/// </summary>
		public ViewModelCommand DeleteCommand
		{
			get
			{
				if (_DeleteCommand == null) { _DeleteCommand = new ViewModelCommand(Delete, CanDelete); }
				return _DeleteCommand;
			}
		}

		/// <summary>
		/// 削除を実行できるかどうかを取得。
		/// </summary>
		/// <returns></returns>
		public bool CanDelete()
		{
			if (IsWorking) { return false; }
			// DataPresenter may be unset before the view attaches it, so the command stays
			// disabled until then.
			if (DataPresenter == null) { return false; }
			if (!DataPresenter.Records.Any()) { return false; }
			// 1 つでもチェックされている場合は実行可
			return DataPresenter.GetFilteredInItems<MelbefenDeliveryItem>().Any(item => item.IsChecked);
		}

		/// <summary>
		/// チェックされたCAGUUUデータの削除を実行。
		/// </summary>
		public void Delete()
		{
			try
			{
				// An informational notice is always shown first, before any filtering, because
				// rows linked to a slip are skipped.
				TopMostMessageBox.Show("伝票登録済みの集荷データは削除できません。了承下さい。", "一括削除", MessageBoxButton.OK, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2);

				// Only filtered-in rows that are checked and have no order code are candidates;
				// the query is deferred and is evaluated again by Any and by Delete.
				IEnumerable<MelbefenDeliveryItem> items = DataPresenter.GetFilteredInItems<MelbefenDeliveryItem>();
				items = items.Where(item => (item.IsChecked && string.IsNullOrEmpty(item.OrderCode)));

				// If every checked row is linked to a slip, the method stops here with a message
				// and nothing is deleted.
				if (!items.Any())
				{
					TopMostMessageBox.Show("対象となる集荷データが存在しないため、一括削除できません。", "一括削除", MessageBoxButton.OK, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2);
					return;
				}
				// ユーザー確認
				if (TopMostMessageBox.Show("現在チェックされている集荷データを削除します。よろしいですか?", "一括削除", MessageBoxButton.YesNo, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2) != MessageBoxResult.Yes) { return; }

				// 削除実行
				int count = MelbefenDeliveryItems.Delete(items.Where(o => o.IsChecked && string.IsNullOrEmpty(o.OrderCode)), OperatorInfo.OperatorId);

				// A count of 0 means no row was deleted, and the message tells the user to check
				// for slip links.
				if (count == 0)
				{
					TopMostMessageBox.Show("集荷データを削除できませんでした。\r\n伝票に紐づいてないか確認してください。", "一括削除", MessageBoxButton.OK, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2);
				}
				else
				{
					// The first number is the total row count in the list, not the number of
					// candidates. For example, 50 loaded rows with 3 deleted gives 50 and 3.
					TopMostMessageBox.Show(string.Format("{0} 件中、伝票に紐づいたデータを除く {1} 件の伝票を削除しました。", DeliveryItems.Count, count), "一括削除", MessageBoxButton.OK, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2);
					Search();
				}
			}
			catch (Exception e)
			{
				// Any failure, including a failing delete call, is shown as an error titled with
				// this method's name instead of propagating.
				TopMostMessageBox.ShowError("集荷データの削除に失敗しました。\r\n" + e.Message, CommonModule.GetCurrentMethodName(MethodBase.GetCurrentMethod()));
			}
		}

		/// <summary>
		/// F11押下時のｺﾏﾝﾄﾞを取得または設定。
		/// </summary>
		public ViewModelCommand F11Command { get; set; }

		/// <summary>
		/// 注文生成コマンドを取得。
		/// </summary>
		public ViewModelCommand GenerateCommand
		{
			get
			{
				if (_generateCommand == null) { _generateCommand = new ViewModelCommand(Generate, CanGenerate); }
				return _generateCommand;
			}
		}

		private bool CanGenerate()
		{
			if (IsWorking) { return false; }
			if (DeliveryItems != null)
			{
				// Any checked row enables generation; unlike CanRegist, no date or order code is
				// required.
				return DeliveryItems.Any(item => item.IsChecked);
			}
			return false;
		}

		private async void Generate()
		{
			// ToList takes a snapshot, so the count in both messages stays fixed even if checks
			// change during the run.
			List<MelbefenDeliveryItem> items = DeliveryItems.Where(o => o.IsChecked).ToList();

			if (items.Any())
			{
				IEnumerable<MelbefenDeliveryItem> neworders = null;
				if (TopMostMessageBox.Show(string.Format("チェックが ON のレコード {0} 件を対象に集荷データを作成します。", items.Count), "集荷データ一括生成", MessageBoxButton.YesNo, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2) == MessageBoxResult.Yes)
				{
					IsWorking = true;

					// OrderItemGenerator.Execute runs off the UI thread while IsWorking disables
					// the commands.
					await Task.Run(() =>
					{
						neworders = OrderItemGenerator.Execute(OperatorInfo, items);
					});
					// Only results whose OrderNumber is not the empty string are counted as
					// registered. For example, 10 checked rows with 8 numbered results gives 10
					// and 8.
					TopMostMessageBox.Show(string.Format("{0} 件中 {1} 件の集荷データを登録しました。", items.Count, neworders.Count(o => o.OrderNumber != "")), "MELBEFEN 集荷データ一括生成", MessageBoxButton.OK, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2);
					IsWorking = false;
					// After generation F11 switches to Regist; the list is not reloaded here.
					IsGenerate = false;
				}
			}
		}


		/// <summary>
		/// エクセル読込コマンドを取得。
		/// </summary>
		public ViewModelCommand ImportCommand
		{
			get
			{
				if (_ImportCommand == null) { _ImportCommand = new ViewModelCommand(Import, CanImport); }
				return _ImportCommand;
			}
		}

		private bool CanImport()
		{
			if (IsWorking) { return false; }
			return true;
		}

		private async void Import()
		{
			string fileName = string.Empty;
			Microsoft.Win32.OpenFileDialog dialog = new Microsoft.Win32.OpenFileDialog
			{
				Title = "EXCELファイルの選択",
				Filter = "EXCELファイル|*.xls;*.xlsx|EXCEL97-2003ファイル|*.xls|EXCEL 2007ファイル|*.xlsx",
				Multiselect = false
			};
			// Cancelling the dialog returns before IsWorking is set, so the screen state is left
			// untouched.
			if (dialog.ShowDialog().GetValueOrDefault())
			{
				fileName = dialog.FileName;
			}
			else { return; }

			IsWorking = true;
			// The old rows are removed immediately, so the grid is empty while the file is read.
			DeliveryItems.Clear();

			List<MelbefenDeliveryItem> items = null;
			await Task.Run(() =>
			{
				// The importer runs on a worker thread and receives this view model together with
				// the chosen path.
				items = new MelbefenImporter().Import(fileName, this);
			});

			// The importer receives this view model, and the collection is swapped on the
			// UI thread. Assigning DeliveryItems rebuilds the row listeners.
			DeliveryItems = new ObservableCollection<MelbefenDeliveryItem>(items);

			// The importer leaves rows with already registered order numbers unchecked, so any
			// unchecked row triggers the warning.
			if (DeliveryItems.Any(item => !item.IsChecked))
			{
				_ = MessageBox.Show("すでに登録済みの注文番号が存在します。該当データはチェックを外しているので確認して下さい", "登録済みの注文番号", MessageBoxButton.OK, MessageBoxImage.Warning);
			}

			IsWorking = false;

			// Imported rows are not yet generated, so F11 goes back to GenerateCommand.
			IsGenerate = true;
		}

		/// <summary>
		/// ｵﾌﾟｼｮﾝｺﾏﾝﾄﾞを取得。
		/// </summary>
		public ViewModelCommand OptionCommand
		{
			get
			{
				if (_OptionCommand == null) { _OptionCommand = new ViewModelCommand(Option, CanOption); }
				return _OptionCommand;
			}
		}

		private bool CanOption()
		{
			if (IsWorking) { return false; }
			return true;
		}

		private void Option()
		{
			// The customer integration screen is shown through the messenger; the view model is
			// disposed when Raise returns.
			using (CustomerIntegrationViewModel vm = new CustomerIntegrationViewModel { OperatorInfo = OperatorInfo })
			{
				Messenger.Raise(new TransitionMessage(vm, "OptionCommand"));
			}
		}

		/// <summary>
		/// 印刷 コマンドを取得。
		/// </summary>
		public ViewModelCommand PrintCommand
		{
			get
			{
				if (_PrintCommand == null) { _PrintCommand = new ViewModelCommand(Print, CanPrint); }
				return _PrintCommand;
			}
		}

		/// <summary>
		/// 印刷を実行できるかどうかを取得。
		/// </summary>
		/// <returns></returns>
		private bool CanPrint()
		{
			if (IsWorking) { return false; }
			// Printing needs at least one row in the list.
			return DeliveryItems.Count != 0;
		}

		/// <summary>
		/// 印刷を実行。
		/// </summary>
		private async void Print()
		{
			Mouse.OverrideCursor = Cursors.Wait;
			IsWorking = true;
			// The report is built through Application.Current.Dispatcher.Invoke at Send priority.
			// The worker thread only waits, and the await ends after the preview window closes.
			await Task.Run(() =>
			{
				// レポート用データを作成し印刷 ※UIスレッドで実行しないとダメっぽい                    
				// メインスレッドで発動するDispatcher
				// 別スレッド
				Application.Current.Dispatcher.Invoke(() =>
				{
					// Report クラスはプリントやプレビュー時に表示するコンテンツを生成するのに使われます。
					Report report = new Report();
					// Mosaic pagination splits a grid that is wider than a page across several
					// pages, printed in landscape.
					report.ReportSettings.HorizontalPaginationMode = HorizontalPaginationMode.Mosaic;
					// Thickness order is left, top, right, bottom, so the margins are 0, 18, 18
					// and 24 device-independent units.
					report.ReportSettings.Margin = new Thickness(0, 18, 18, 24);
					report.ReportSettings.PageOrientation = PageOrientation.Landscape;

					//  EmbeddedVisualReportSection クラスは ReportSection クラスの派生クラスで、埋め込み可能なビュー要素として作成された任意のコンポーネントを表示できるものです。
					EmbeddedVisualReportSection s = new EmbeddedVisualReportSection(DataPresenter);
					report.Sections.Add(s);

					// The preview window takes the screen title, and the footer uses the
					// application resource keyed FooterTemplate.
					PreviewWindow previewWindow = new PreviewWindow(Title);
					report.PageFooterTemplate = (DataTemplate)Application.Current.Resources["FooterTemplate"];
					previewWindow.Preview.GeneratePreview(report, false, true);
					// ShowDialog blocks until the preview is closed, so IsWorking stays true for
					// the whole preview.
					_ = previewWindow.ShowDialog();
				}, DispatcherPriority.Send);
			});
			IsWorking = false;
			Mouse.OverrideCursor = null;
		}

		/// <summary>
		/// 伝票登録コマンドを取得。
		/// </summary>
		public ViewModelCommand RegistCommand
		{
			get
			{
				if (_RegistCommand == null) { _RegistCommand = new ViewModelCommand(Regist, CanRegist); }
				return _RegistCommand;
			}
		}

		/// <summary>
		/// 伝票登録を実行できるかどうかを取得。
		/// </summary>
		/// <returns></returns>
		public bool CanRegist()
		{
			// Enabled when some checked row has a delivery date and no order code; Regist itself
			// then takes every checked row.
			if (IsWorking) { return false; }
			if (DeliveryItems != null)
			{
				return DeliveryItems.Any(item =>
				{
					if (item.IsChecked)
					{
						return (item.DeliveryDate != null) && string.IsNullOrEmpty(item.OrderCode);
					}
					return false;
				});
			}
			return false;
		}

		/// <summary>
		/// 伝票登録を実行。
		/// </summary>
		public async void Regist()
		{
			// The selected row's Id is remembered, or 0 when nothing is selected, so the selection
			// can be restored after the reload.
			int selected = SelectedDeliveryItem?.Id ?? 0;
			List<MelbefenDeliveryItem> items = DeliveryItems.Where(o => o.IsChecked).ToList();

			if (items.Any())
			{
				IEnumerable<MelbefenDeliveryItem> neworders = null;
				if (TopMostMessageBox.Show(string.Format("チェックが ON の集荷 {0} 件を対象に伝票を作成します。", items.Count), "伝票一括生成", MessageBoxButton.YesNo, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2) == MessageBoxResult.Yes)
				{
					IsWorking = true;
					try
					{
						await Task.Run(() =>
						{
							// RegistToOrder runs off the UI thread; its results are counted by a
							// non-empty OrderNumber in the same way as Generate.
							neworders = MelbefenDeliveryItems.RegistToOrder(items, OperatorInfo.OperatorId);
						});
						TopMostMessageBox.Show(string.Format("{0} 件中 {1} 件の集荷を伝票に登録しました。", items.Count, neworders.Count(o => o.OrderNumber != "")), "MELBEFEN 伝票一括生成", MessageBoxButton.OK, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2);
						Search();
						// Search replaces every row object, so the selection is found again by Id
						// and becomes null if that row is gone.
						SelectedDeliveryItem = DeliveryItems.FirstOrDefault(item => item.Id == selected);
					}
					finally
					{
						// IsWorking is cleared in finally even when registration or the reload
						// throws.
						IsWorking = false;
					}
				}
			}

		}

		/// <summary>
		/// 確認 コマンドを取得。
		/// </summary>
		public ViewModelCommand SearchCommand
		{
			get
			{
				if (_SearchCommand == null) { _SearchCommand = new ViewModelCommand(Search, CanSearch); }
				return _SearchCommand;
			}
		}

		/// <summary>
		/// 確認を実行できるかどうかを取得。
		/// </summary>
		/// <returns></returns>
		public bool CanSearch()
		{
			// Error comes from the base class; any validation text, such as a reversed date range,
			// blocks searching.
			if (!string.IsNullOrEmpty(Error)) { return false; }
			return !IsWorking;
		}

		/// <summary>
		/// 確認を実行。
		/// </summary>
		public void Search()
		{
			IsWorking = true;
			try
			{
				// A new collection is assigned, which makes the DeliveryItems setter rebuild all
				// row listeners.
				DeliveryItems = MelbefenDeliveryItems.Create(BeginDate, EndDate);
			}
			finally
			{
				IsWorking = false;
				// Both steps are in finally, so F11 switches to RegistCommand even when loading
				// throws.
				IsGenerate = false;
			}
		}

		/// <summary>
		/// 配送状態取消コマンドを取得。
		/// </summary>
		public ViewModelCommand RevokeCommand
		{
			get
			{
				if (_RevokeCommand == null) { _RevokeCommand = new ViewModelCommand(Revoke, CanRevoke); }
				return _RevokeCommand;
			}
		}

		/// <summary>
		/// 配送状態取消を実行できるかどうかを取得。
		/// </summary>
		/// <returns></returns>
		public bool CanRevoke()
		{
			if (IsWorking) { return false; }
			if (SelectedDeliveryItem == null) { return false; }
			// Revoking needs a selected row that is linked to an order, the same rule as
			// CanCancel.
			if (string.IsNullOrEmpty(SelectedDeliveryItem.OrderCode)) { return false; }

			return true;
		}

		/// <summary>
		/// 配送状態取消を実行。
		/// </summary>
		public void Revoke()
		{
			if (TopMostMessageBox.Show("集荷の配送を取り消します。よろしいですか?\n", "配送状態変更", MessageBoxButton.YesNo, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2) != MessageBoxResult.Yes) { return; }
			IsWorking = true;

			try
			{
				// The manager receives the selected row's order id, status, driver and update
				// date; the current time is used when no update date is stored.
				DeliverManager manager = new DeliverManager(
									OperatorInfo,
									SelectedDeliveryItem.OrderId,
									SelectedDeliveryItem.SlipStatus,
									SelectedDeliveryItem.DriverId,
									SelectedDeliveryItem.OrderUpdateDate ?? DateTime.Now
									);

				// DeleteOrder returning false is reported as a concurrent update by another user.
				if (manager.DeleteOrder())
				{
					// 注文削除に成功した場合、明細はリンクをきって再登録可能な状態にする
					foreach (MelbefenDeliveryItem i in DeliveryItems.Where(item => item.OrderNumber == SelectedDeliveryItem.OrderNumber))
					{
						// The rows of the deleted order are unlinked and saved with order id 0, so
						// they can be registered again.
						i.OriginDeliveryDate = null;
						i.OriginDeliveryTimeSlot = null;
						i.Update(0, OperatorInfo.OperatorId);
					}
					Search();
					TopMostMessageBox.Show("集荷の配送を取り消しました。", "完了", MessageBoxButton.OK, MessageBoxImage.None, System.Windows.Forms.MessageBoxDefaultButton.Button2);
				}
				else
				{
					TopMostMessageBox.ShowWarning("集荷の配送取り消しに失敗しました。\n対象となる配送が他のユーザーにより更新されています。", "エラー");
				}

			}
			catch (Exception)
			{
				throw;
			}
			finally
			{
				IsWorking = false;
			}
		}

		#endregion

		#region メソッド

		/// <summary>
		/// 都道府県リストを取得。
		/// </summary>
		/// <returns></returns>
		public IEnumerable<Prefecture> GetPrefectures()
		{
			return Prefectures.Create();
		}

		/// <summary>
		/// 初期化
		/// </summary>
		public void Initialize()
		{
		}

		/// <summary>
		/// コマンドの実行可否の変更 を発行。
		/// </summary>
		public override void RaiseCanExecuteChanged()
		{
			// After the base class, each of the 17 commands of this screen is refreshed; reading a
			// getter creates any command that does not exist yet.
			base.RaiseCanExecuteChanged();
			AllCheckCommand.RaiseCanExecuteChanged();
			AllUncheckCommand.RaiseCanExecuteChanged();
			CancelCommand.RaiseCanExecuteChanged();
			ChangeArrangeCommand.RaiseCanExecuteChanged();
			ChangeDeliverCommand.RaiseCanExecuteChanged();
			ChangeFinishCommand.RaiseCanExecuteChanged();
			ChangeNotYetCommand.RaiseCanExecuteChanged();
			ChangeReceiptCommand.RaiseCanExecuteChanged();
			ChangeReserveCommand.RaiseCanExecuteChanged();
			RevokeCommand.RaiseCanExecuteChanged();
			DeleteCommand.RaiseCanExecuteChanged();
			GenerateCommand.RaiseCanExecuteChanged();
			ImportCommand.RaiseCanExecuteChanged();
			OptionCommand.RaiseCanExecuteChanged();
			PrintCommand.RaiseCanExecuteChanged();
			RegistCommand.RaiseCanExecuteChanged();
			SearchCommand.RaiseCanExecuteChanged();
			
		}

		/// <summary>
		/// タイトルを設定。
		/// </summary>
		protected override void SetTitle()
		{
			// With an operator set, the title becomes "MELBEFEN 集荷一覧 - [division - operator]";
			// without one, only the base text is shown.
			Title = "MELBEFEN 集荷一覧";
			if (_OperatorInfo != null)
			{
				Title += " - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
			}
		}
		#endregion

	}
}
