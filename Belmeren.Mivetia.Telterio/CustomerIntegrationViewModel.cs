/*
 * Backs the customer-integration screen. It keeps a list of PrefixParty rows, each pairing a
 * prefix code with client, receipt and account codes. The user can add rows from four entry
 * fields, check or uncheck the rows the grid filter lets through, delete the checked ones, and
 * save all shown rows together with a representative customer and a billing pattern. Rows are
 * loaded and stored through the static PrefixParties type's Create, Delete and Update, and the two
 * settings go to SystemInfo. The window hands in the grid as DataPresenter, and every bulk action
 * reads its rows through it, so the active filter decides what is acted on. Every command's
 * CanExecute is gated on IsWorking, and the four bulk actions reset IsWorking and refresh all
 * commands in a finally block.
 */
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using System.Windows.Threading;
using Infragistics.Windows.DataPresenter;
using Livet;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Telterio
{
	public class CustomerIntegrationViewModel : BaseViewModel
	{
		/// <summary>
		/// Rows shown in the grid; assigning a new collection rewires the IsChecked listeners in
		/// the PrefixParties setter.
		/// </summary>
		private ObservableCollection<PrefixParty> _PrefixParties;
		private PrefixParty _SelectedPrefixParty;
		private string _NewPrefixCode;
		/// <summary>
		/// Customer code shown on screen; Update turns it into a customer Id before storing it in
		/// SystemInfo.
		/// </summary>
		private string _RepresentativeCode;
		private string _NewClientCode;
		private string _NewReceiptCode;
		private string _NewAccountCode;
		private ObservableCollection<PatternInfo> _Patterns;
		private PatternInfo _SelectedPatternInfo;

		public CustomerIntegrationViewModel()
		{
			// Goes through the setter, which finds no rows to watch; Initialize later replaces
			// this list with stored rows.
			PrefixParties = new ObservableCollection<PrefixParty>();
		}

		public override OperatorInfo OperatorInfo
		{
			get
			{
				return base.OperatorInfo;
			}
			set
			{
				base.OperatorInfo = value;
			}
		}

		/// <summary>
		/// 記号セットコレクション
		/// </summary>
		public ObservableCollection<PrefixParty> PrefixParties
		{
			get
			{ return _PrefixParties; }
			set
			{
				RaisePropertyChangedIfSet(ref  _PrefixParties, value);
				// Drops the listeners held for the previous collection before new ones are made
				// for the rows just assigned.
				CompositeDisposable.Clear();
				if (_PrefixParties.Any())
				{
					foreach (var pp in _PrefixParties)
					{
						// Each row present at assignment gets a weak listener on IsChecked, so
						// ticking a box re-evaluates Delete, AllCheck and AllUncheck; rows added
						// later by Add get no listener, which is why Add refreshes the commands
						// itself.
						var pplistener = new PropertyChangedWeakEventListener(pp);
						pplistener.Add("IsChecked", (sender, e) =>
						{
							DeleteCommand.RaiseCanExecuteChanged();
							AllCheckCommand.RaiseCanExecuteChanged();
							AllUncheckCommand.RaiseCanExecuteChanged();
						});
						CompositeDisposable.Add(pplistener);
					}
				}
			}
		}

		/// <summary>
		/// 選択記号セット
		/// </summary>
		public PrefixParty SelectedPrefixParty
		{
			get { return _SelectedPrefixParty; }
			set
			{ RaisePropertyChangedIfSet(ref  _SelectedPrefixParty, value); }
		}

		/// <summary>
		/// 新記号
		/// </summary>
		public string NewPrefixCode
		{
			get { return _NewPrefixCode; }
			set
			{
				RaisePropertyChangedIfSet(ref _NewPrefixCode, value);
				// Filling or emptying any of the four entry fields can flip CanAdd, so each of
				// their setters re-evaluates AddCommand.
				AddCommand.RaiseCanExecuteChanged();
			}
		}

		/// <summary>
		/// 連携代表
		/// </summary>
		public string RepresentativeCode
		{
			get { return _RepresentativeCode; }
			set
			{
				RaisePropertyChangedIfSet(ref _RepresentativeCode, value);
				UpdateCommand.RaiseCanExecuteChanged();
			}
		}

		/// <summary>
		/// 新依頼者
		/// </summary>
		public string NewClientCode
		{
			get { return _NewClientCode; }
			set
			{
				RaisePropertyChangedIfSet(ref _NewClientCode, value);
				AddCommand.RaiseCanExecuteChanged();
			}
		}

		/// <summary>
		/// 新請求先
		/// </summary>
		public string NewReceiptCode
		{
			get { return _NewReceiptCode; }
			set
			{
				RaisePropertyChangedIfSet(ref _NewReceiptCode, value);
				AddCommand.RaiseCanExecuteChanged();
			}
		}

		/// <summary>
		/// 新発行元
		/// </summary>
		public string NewAccountCode
		{
			get { return _NewAccountCode; }
			set
			{
				RaisePropertyChangedIfSet(ref _NewAccountCode, value);
				AddCommand.RaiseCanExecuteChanged();
			}
		}

		/// <summary>
		/// 請求書式コレクション
		/// </summary>
		public ObservableCollection<PatternInfo> Patterns
		{
			get
			{ return _Patterns; }
			set
			{
				RaisePropertyChangedIfSet(ref  _Patterns, value);
				// The stored pattern Id in SystemInfo picks the initial selection; if no pattern
				// matches, FirstOrDefault leaves SelectedPatternInfo null. Update writes the
				// chosen Id back to the same setting.
				if (Patterns != null && Patterns.Any())
				{
					//	CAGUUU日商計算標準フォーマット
					this.SelectedPatternInfo = this.Patterns.FirstOrDefault(p => p.Id == SystemInfo.MelbefenPatternInfo);
				}
			}
		}

		/// <summary>
		/// 選択請求書式
		/// </summary>
		public PatternInfo SelectedPatternInfo
		{
			get
			{ return _SelectedPatternInfo; }
			set
			{ RaisePropertyChangedIfSet(ref  _SelectedPatternInfo, value); }
		}

		#region AccountSearchCommand

		private ViewModelCommand _AccountSearchCommand;

		public ViewModelCommand AccountSearchCommand
		{
			get
			{
				if (_AccountSearchCommand == null)
					_AccountSearchCommand = new ViewModelCommand(AccountSearch, CanCustomerSearch);
				return _AccountSearchCommand;
			}
		}

		/// <summary>
		/// Opens the customer search dialog modally and copies the picked code into NewAccountCode;
		/// an empty result leaves the field as it was.
		/// </summary>
		private void AccountSearch()
		{
			var window = new CustomerCodeSearchWindow { OperatorInfo = this.OperatorInfo };
			window.ShowDialog();
			if (!string.IsNullOrEmpty(window.CustomerCode))
			{
				NewAccountCode = window.CustomerCode;
			}
		}

		#endregion AccountSearchCommand

		#region AddCommand

		private ViewModelCommand _AddCommand;

		public ViewModelCommand AddCommand
		{
			get
			{
				if (_AddCommand == null)
					_AddCommand = new ViewModelCommand(Add, CanAdd);
				return _AddCommand;
			}
		}

		/// <summary>
		/// 対象行を追加できるか
		/// </summary>
		/// <returns></returns>
		public bool CanAdd()
		{
			// Enabled only while idle and with all four entry fields non-empty; for example,
			// prefix, client and receipt filled but account empty gives false.
			if (IsWorking)
			{
				return false;
			}
			if (string.IsNullOrEmpty(NewPrefixCode))
			{
				return false;
			}
			if (string.IsNullOrEmpty(NewClientCode))
			{
				return false;
			}
			if (string.IsNullOrEmpty(NewReceiptCode))
			{
				return false;
			}
			if (string.IsNullOrEmpty(NewAccountCode))
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// 対象行を追加する
		/// </summary>
		public void Add()
		{
			// The new row is only appended to the list; the PrefixParties setter does not run, so
			// no IsChecked listener is attached to it.
			PrefixParties.Add(new PrefixParty
			{
				PrefixCode = NewPrefixCode,
				ClientCode = NewClientCode,
				ReceiptCode = NewReceiptCode,
				AccountCode = NewAccountCode,
				IsChecked = false
			});
			// Resets all four entry fields to empty, which leaves AddCommand disabled until new
			// values are entered.
			ClearNewEntry();
			// Refreshes every command, since AllCheck, AllUncheck and the others depend on the row
			// count and the new row has no listener.
			this.RaiseCanExecuteChanged();
		}

		#endregion AddCommand

		#region AllCheckCommand

		private ViewModelCommand _AllCheckCommand;

		public ViewModelCommand AllCheckCommand
		{
			get
			{
				if (_AllCheckCommand == null)
					_AllCheckCommand = new ViewModelCommand(AllCheck, CanAllCheck);
				return _AllCheckCommand;
			}
		}

		/// <summary>
		/// (フィルタ中項目)すべてチェックができるか
		/// </summary>
		/// <returns></returns>
		private bool CanAllCheck()
		{
			if (IsWorking)
			{
				return false;
			}

			if (PrefixParties == null)
			{
				return false;
			}

			// True when at least one row in the whole collection is unchecked: 3 rows with 2
			// checked gives 2 != 3, so enabled; an empty list gives 0 == 0, so disabled. AllCheck
			// itself touches only the rows the grid filter lets through.
			return PrefixParties.AsParallel().Count(c => c.IsChecked) != PrefixParties.Count;
		}

		/// <summary>
		/// (フィルタ中項目)すべてチェックを行う
		/// </summary>
		private void AllCheck()
		{
			try
			{
				// The wait cursor and IsWorking are set before the loop and restored in finally,
				// even if a row throws.
				Mouse.OverrideCursor = System.Windows.Input.Cursors.Wait;
				IsWorking = true;

				// Only rows passing the grid's current filter are checked; hidden rows keep their
				// state.
				foreach (var item in DataPresenterHelper.GetFilteredInItems<PrefixParty>(this.DataPresenter))
				{
					item.IsChecked = true;
				}
				// An empty call at Background priority returns only after the dispatcher has run
				// queued work of higher priority, such as rendering, so the grid shows the new
				// checks before the cursor is restored.
				DispatcherHelper.UIDispatcher?.Invoke(() =>
				{

				}, DispatcherPriority.Background);
			}
			finally
			{
				IsWorking = false;
				Mouse.OverrideCursor = null;
				this.RaiseCanExecuteChanged();
			}
		}

		#endregion AllCheckCommand

		#region AllUncheckCommand

		private ViewModelCommand _AllUncheckCommand;

		public ViewModelCommand AllUncheckCommand
		{
			get
			{
				if (_AllUncheckCommand == null)
					_AllUncheckCommand = new ViewModelCommand(AllUncheck, CanAllUncheck);
				return _AllUncheckCommand;
			}
		}

		/// <summary>
		/// (フィルタ中項目)すべてチェック解除ができるか
		/// </summary>
		/// <returns></returns>
		private bool CanAllUncheck()
		{
			if (IsWorking)
			{
				return false;
			}

			if (PrefixParties == null)
			{
				return false;
			}

			// Mirror of CanAllCheck: enabled while at least one row in the whole collection is
			// checked; an empty list disables it.
			return PrefixParties.AsParallel().Count(c => !c.IsChecked) != PrefixParties.Count;
		}

		/// <summary>
		/// (フィルタ中項目)すべてチェック解除を行う
		/// </summary>
		private void AllUncheck()
		{
			try
			{
				Mouse.OverrideCursor = System.Windows.Input.Cursors.Wait;
				IsWorking = true;

				// Only filtered-in rows are unchecked; the empty Invoke below lets the grid
				// repaint first, as in AllCheck.
				foreach (var item in DataPresenterHelper.GetFilteredInItems<PrefixParty>(this.DataPresenter))
				{
					item.IsChecked = false;
				}
				DispatcherHelper.UIDispatcher?.Invoke(() =>
				{

				}, DispatcherPriority.Background);
			}
			finally
			{
				IsWorking = false;
				Mouse.OverrideCursor = null;
				this.RaiseCanExecuteChanged();
			}
		}

		#endregion AllUncheckCommand

		#region DeleteCommand

		private ViewModelCommand _DeleteCommand;

		public ViewModelCommand DeleteCommand
		{
			get
			{
				if (_DeleteCommand == null)
					_DeleteCommand = new ViewModelCommand(Delete, CanDelete);
				return _DeleteCommand;
			}
		}

		/// <summary>
		/// 削除できるか
		/// </summary>
		/// <returns></returns>
		public bool CanDelete()
		{
			if (IsWorking)
			{
				return false;
			}
			if (this.DataPresenter == null)
			{
				return false;
			}
			if (!DataPresenter.Records.Any())
			{
				return false;
			}
			// Enabled only when at least one row visible through the filter is checked; checked
			// rows hidden by a filter do not count.
			return DataPresenterHelper.GetFilteredInItems<PrefixParty>(this.DataPresenter).Any(item => item.IsChecked);
		}

		/// <summary>
		/// 記号セットセットを削除する
		/// </summary>
		public void Delete()
		{
			// A temporary topmost window owns each message box so the box appears above other
			// windows, and it is closed as soon as the box returns.
			var window = new Window { Topmost = true };
			// No is the default button, so pressing Enter cancels the delete.
			var answer = MessageBox.Show(window, "チェックされた記号セットを削除します。よろしいですか?",
				"顧客連携登録", MessageBoxButton.YesNo, MessageBoxImage.Warning, MessageBoxResult.No);
			window.Close();
			if (answer != MessageBoxResult.Yes)
			{
				return;
			}
			// The checked, filtered-in rows are collected again after confirmation and
			// materialised with ToList before storage is touched.
			var deleteList = DataPresenterHelper.GetFilteredInItems<PrefixParty>(this.DataPresenter).Where(p => p.IsChecked).ToList();
			if (!deleteList.Any())
			{
				window = new Window { Topmost = true };
				MessageBox.Show(window, "削除対象が見つかりませんでした。", "顧客連携登録", MessageBoxButton.OK, MessageBoxImage.Information);
				window.Close();
				return;
			}

			try
			{
				Mouse.OverrideCursor = System.Windows.Input.Cursors.Wait;
				IsWorking = true;

				// Fully qualified because the property PrefixParties hides the static type of the
				// same name; the operator Id falls back to 0 when OperatorInfo is null. The
				// returned count is shown to the user.
				var result = Belmeren.Mivetia.Telterio.PrefixParties.Delete(deleteList, this.OperatorInfo?.OperatorId ?? 0);
				// Reloading through the setter rebuilds the list and its IsChecked listeners from
				// storage.
				this.PrefixParties = Belmeren.Mivetia.Telterio.PrefixParties.Create();
				//	表示を更新させる為の遅延実行
				DispatcherHelper.UIDispatcher?.Invoke(() =>
				{

				}, DispatcherPriority.Background);

				window = new Window { Topmost = true };
				MessageBox.Show(window, $"{result} 件の記号セットを削除しました。", "顧客連携登録");
				window.Close();
			}
			catch (Exception ex)
			{
				window = new Window { Topmost = true };
				MessageBox.Show(window, "削除に失敗しました。\r\n" + ex.Message, "顧客連携登録", MessageBoxButton.OK, MessageBoxImage.Warning);
				window.Close();
			}
			finally
			{
				IsWorking = false;
				Mouse.OverrideCursor = null;
				this.RaiseCanExecuteChanged();
			}
		}

		#endregion DeleteCommand

		#region UpdateCommand

		private ViewModelCommand _UpdateCommand;

		public ViewModelCommand UpdateCommand
		{
			get
			{
				if (_UpdateCommand == null)
					_UpdateCommand = new ViewModelCommand(Update, CanUpdate);
				return _UpdateCommand;
			}
		}

		/// <summary>
		/// すべて登録（更新）できるか
		/// </summary>
		/// <returns></returns>
		public bool CanUpdate()
		{
			if (IsWorking)
			{
				return false;
			}
			// Enabled when idle and the grid holds at least one record.
			if (this.DataPresenter == null)
			{
				return false;
			}
			if (!DataPresenter.Records.Any())
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// すべて登録（更新）を行う
		/// </summary>
		public void Update()
		{
			// Every row the filter lets through is saved, whether checked or not.
			var items = DataPresenterHelper.GetFilteredInItems<PrefixParty>(this.DataPresenter);
			if (!items.Any())
			{
				TopMostMessageBox.Show("更新対象が見つかりませんでした。", "顧客連携登録", MessageBoxButton.OK, MessageBoxImage.Information, System.Windows.Forms.MessageBoxDefaultButton.Button2);
				return;
			}

			try
			{
				Mouse.OverrideCursor = Cursors.Wait;
				this.IsWorking = true;

				//　代表者
				SystemInfo.SetValue("MelbefenClient", Customer.Create(this.RepresentativeCode).Id.ToString());
				// The representative's customer Id, looked up from the entered code, and the
				// selected pattern Id are stored before any row is saved. An exception from either
				// step, the lookup included, goes to catch before PrefixParties.Update is reached.
				SystemInfo.SetValue("MelbefenPatternInfo", this.SelectedPatternInfo.Id.ToString());

				// Uses the same fallback operator Id of 0 as Delete and shows the returned count
				// afterwards.
				var result = Belmeren.Mivetia.Telterio.PrefixParties.Update(items, this.OperatorInfo?.OperatorId ?? 0);
				// Reloads from storage through the setter, then yields to the dispatcher so the
				// grid repaints before the message box opens.
				this.PrefixParties = Belmeren.Mivetia.Telterio.PrefixParties.Create();
				DispatcherHelper.UIDispatcher?.Invoke(() =>
				{
				}, DispatcherPriority.Background);

				var window = new Window { Topmost = true };
				MessageBox.Show(window, $"{result} 件の記号セットを登録／更新しました。", "顧客連携登録");
				window.Close();
			}
			catch (Exception ex)
			{
				var window = new Window { Topmost = true };
				MessageBox.Show(window, "更新に失敗しました。\r\n" + ex.Message, "顧客連携登録", MessageBoxButton.OK, MessageBoxImage.Warning);
				window.Close();
			}
			finally
			{
				IsWorking = false;
				Mouse.OverrideCursor = null;
				this.RaiseCanExecuteChanged();
			}
		}

		#endregion UpdateCommand

		#region RepresentativeSearchCommand

		private ViewModelCommand _RepresentativeSearchCommand;

		public ViewModelCommand RepresentativeSearchCommand
		{
			get
			{
				if (_RepresentativeSearchCommand == null)
					_RepresentativeSearchCommand = new ViewModelCommand(RepresentativeSearch, CanRepresentativeSearch);
				return _RepresentativeSearchCommand;
			}
		}

		/// <summary>
		/// 代表得意先検索できるか
		/// </summary>
		/// <returns></returns>
		public bool CanRepresentativeSearch()
		{
			return !IsWorking;
		}

		/// <summary>
		/// 代表得意先検索する
		/// </summary>
		public void RepresentativeSearch()
		{
			// The same modal search as AccountSearch, but the picked code fills
			// RepresentativeCode, which also re-evaluates UpdateCommand.
			var window = new CustomerCodeSearchWindow { OperatorInfo = this.OperatorInfo };
			window.ShowDialog();
			if (!string.IsNullOrEmpty(window.CustomerCode))
			{
				RepresentativeCode = window.CustomerCode;
			}
		}

		#endregion RepresentativeSearchCommand

		#region ClientSearchCommand

		private ViewModelCommand _ClientSearchCommand;

		public ViewModelCommand ClientSearchCommand
		{
			get
			{
				if (_ClientSearchCommand == null)
					_ClientSearchCommand = new ViewModelCommand(ClientSearch, CanCustomerSearch);
				return _ClientSearchCommand;
			}
		}

		/// <summary>
		/// 得意先検索できるか
		/// </summary>
		/// <returns></returns>
		private bool CanCustomerSearch()
		{
			// Shared by the account, client and receipt search commands.
			return !IsWorking;
		}

		/// <summary>
		/// 得意先検索する
		/// </summary>
		private void ClientSearch()
		{
			var window = new CustomerCodeSearchWindow { OperatorInfo = this.OperatorInfo };
			window.ShowDialog();
			if (!string.IsNullOrEmpty(window.CustomerCode))
			{
				NewClientCode = window.CustomerCode;
			}
		}

		#endregion ClientSearchCommand

		#region ReceiptSearchCommand

		private ViewModelCommand _ReceiptSearchCommand;

		public ViewModelCommand ReceiptSearchCommand
		{
			get
			{
				if (_ReceiptSearchCommand == null)
					_ReceiptSearchCommand = new ViewModelCommand(ReceiptSearch, CanCustomerSearch);
				return _ReceiptSearchCommand;
			}
		}

		/// <summary>
		/// 請求先検索する
		/// </summary>
		private void ReceiptSearch()
		{
			var window = new CustomerCodeSearchWindow { OperatorInfo = this.OperatorInfo };
			window.ShowDialog();
			if (!string.IsNullOrEmpty(window.CustomerCode))
			{
				NewReceiptCode = window.CustomerCode;
			}
		}

		#endregion ReceiptSearchCommand

		/// <summary>
		/// 入力欄をクリアする
		/// </summary>
		private void ClearNewEntry()
		{
			NewPrefixCode = string.Empty;
			NewClientCode = string.Empty;
			NewReceiptCode = string.Empty;
			NewAccountCode = string.Empty;
		}

		/// <summary>
		/// Loads rows, patterns and the representative in that order. Patterns is built from the
		/// current OperatorInfo, so its result depends on OperatorInfo having been assigned first.
		/// The customer found from SystemInfo.MelbefenClient supplies only the Code shown.
		/// </summary>
		public void Initialize()
		{
			PrefixParties = Belmeren.Mivetia.Telterio.PrefixParties.Create();
			Patterns = PatternInfos.Create(this.OperatorInfo, false);
			this.RepresentativeCode = Customer.Create(SystemInfo.MelbefenClient).Code;
		}

		/// <summary>
		/// コマンドのCanExecuteを再チェックさせる。
		/// </summary>
		public override void RaiseCanExecuteChanged()
		{
			// Runs after Add and at the end of each bulk action, refreshing all nine commands on
			// top of the base refresh.
			base.RaiseCanExecuteChanged();
			AccountSearchCommand.RaiseCanExecuteChanged();
			AddCommand.RaiseCanExecuteChanged();
			AllCheckCommand.RaiseCanExecuteChanged();
			AllUncheckCommand.RaiseCanExecuteChanged();
			ClientSearchCommand.RaiseCanExecuteChanged();
			DeleteCommand.RaiseCanExecuteChanged();
			ReceiptSearchCommand.RaiseCanExecuteChanged();
			RepresentativeSearchCommand.RaiseCanExecuteChanged();
			UpdateCommand.RaiseCanExecuteChanged();
		}

		protected override void SetTitle()
		{
			// The title stays unchanged until an operator is known; it then shows the division and
			// operator names.
			if (!(this._OperatorInfo is null))
			{
				Title = "CAGUUU顧客連携登録" + " - [" + this._OperatorInfo.DivisionName + " - " + this._OperatorInfo.OperatorName + "]";
			}
		}
	}
}
