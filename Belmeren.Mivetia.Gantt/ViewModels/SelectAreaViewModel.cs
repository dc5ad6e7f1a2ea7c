/*
 * Backs a dialog for editing one delivery area. The address tree starts with every prefecture and
 * is filled in on demand by a place-name search object. Checked tree nodes are copied by full name
 * into the area's include or exclude list. Accept either registers a new area or writes the edits
 * back to the stored one. The area assigned to DeliveryArea is kept as the origin while the screen
 * edits a deep copy, and Accept is enabled only when the copy differs from the origin.
 * OperatorInfo must be set before Initialize, because it creates the search object that
 * SetChildren uses to expand the default prefecture.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using AxAMSRCHV20Lib;
using Livet;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Livet.Messaging.Windows;
using Belmeren.dss.Forms2;
using Belmeren.dss.Map;
using Belmeren.Mivetia.Gantt.Models;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Gantt.ViewModels
{
	/// <summary>
	/// 配送エリア画面のビューモデルを表すクラスです。
	/// </summary>
	public sealed class SelectAreaViewModel : ViewModel
	{
		#region Constructors

		/// <summary>
		/// <see cref="SelectAreaViewModel"/> クラスのインスタンスを初期化します。
		/// </summary>
		public SelectAreaViewModel()
		{
			// When SystemInfo has an instance, the wait cursor, IsInitialized and IsWorking are
			// set here. The finally block of Initialize clears all three, so Initialize must
			// follow construction or the wait cursor stays on.
			if (SystemInfo.HasInstance)
			{
				Mouse.OverrideCursor = Cursors.Wait;
				this.IsInitialized = true;
				this.IsWorking = true;
			}
		}

		#endregion

		#region Disposable support

		/// <summary>
		/// リソースの解放処理を実行します。
		/// </summary>
		/// <param name="disposing">リソースの解放を実行する場合はTrue。それ以外はFalse。</param>
		protected override void Dispose(bool disposing)
		{
			// The base class releases its resources first. The search object is disposed only on
			// explicit disposal.
			base.Dispose(disposing);
			if (disposing)
			{
				if (_search != null)
				{
					_search.Dispose();
				}
			}
		}

		#endregion

		#region Fields

		/// <summary>
		/// Place-name search object. It is created when OperatorInfo is set, and SetChildren uses
		/// it to list the places below an address.
		/// </summary>
		private AxAMSRCHV20 _search;

		#endregion

		#region Properties

		#region Addresses

		private ObservableCollection<Address> _Addresses;

		/// <summary>
		/// 住所を取得または設定します。
		/// </summary>
		public ObservableCollection<Address> Addresses
		{
			get { return this._Addresses; }
			set
			{
				if (this._Addresses == value)
					return;
				this._Addresses = value;
				this.RaisePropertyChanged(() => Addresses);
			}
		}

		#endregion

		#region DeliveryArea

		private DeliveryArea _DeliveryArea;
		/// <summary>
		/// The area exactly as it was handed in. DeliveryArea holds an editable deep copy of it,
		/// and CanAccept and Accept compare against or write back to this origin.
		/// </summary>
		private DeliveryArea _Origin;

		/// <summary>
		/// 配送エリアを取得または設定します。
		/// </summary>
		public DeliveryArea DeliveryArea
		{
			get { return this._DeliveryArea; }
			set
			{
				// The check compares against the copy, so assigning the original object again
				// still makes a fresh copy and discards earlier edits.
				if (this._DeliveryArea == value)
					return;
				// The incoming object is kept as the origin and the screen edits a deep copy, so
				// closing without Accept leaves the origin untouched.
				this._Origin = value;
				this._DeliveryArea = CommonModule.DeepCopy(this._Origin);
				this.RaisePropertyChanged(() => DeliveryArea);

				this.AcceptCommand.RaiseCanExecuteChanged();

				if (this._DeliveryArea != null)
				{
					// Adding or removing an address changes the serialized comparison in
					// CanAccept, so changes to either list re-evaluate Accept.
					if (this._DeliveryArea.Addresses != null)
						this._DeliveryArea.Addresses.CollectionChanged += OnCollectionChanged;
					if (this._DeliveryArea.Exclusions != null)
						this._DeliveryArea.Exclusions.CollectionChanged += OnCollectionChanged;

					// Any property change on the copy, such as a new name, refreshes Accept and
					// Delete.
					var listener = new PropertyChangedWeakEventListener(this._DeliveryArea, (sender, e) =>
					{
						this.AcceptCommand.RaiseCanExecuteChanged();
						this.DeleteCommand.RaiseCanExecuteChanged();
					});
					this.CompositeDisposable.Add(listener);
				}
			}
		}

		/// <summary>
		/// Handles both the include and exclude lists, and only re-evaluates Accept.
		/// </summary>
		private void OnCollectionChanged(object sender, System.Collections.Specialized.NotifyCollectionChangedEventArgs e)
		{
			this.AcceptCommand.RaiseCanExecuteChanged();
		}

		#endregion

		#region IsAccept

		private bool _IsAccept;

		/// <summary>
		/// 決定操作かの状態を示す値を取得または設定します。
		/// </summary>
		public bool IsAccept
		{
			get { return this._IsAccept; }
			set
			{
				if (this._IsAccept == value)
					return;
				this._IsAccept = value;
				this.RaisePropertyChanged(() => IsAccept);
			}
		}

		#endregion

		#region IsInitialized

		/// <summary>
		/// True from construction until Initialize finishes. Its setter raises no change
		/// notification, so bindings do not see it change.
		/// </summary>
		private bool _IsInitialized;

		/// <summary>
		/// 初期化されている状態を示す値を取得します。
		/// </summary>
		public bool IsInitialized
		{
			get { return this._IsInitialized; }
			private set
			{
				if (this._IsInitialized == value)
					return;
				this._IsInitialized = value;
			}
		}

		#endregion

		#region IsNewly

		private bool _IsNewly;

		/// <summary>
		/// 新規作成操作かの状態を示す値を取得または設定します。
		/// </summary>
		public bool IsNewly
		{
			get { return this._IsNewly; }
			set
			{
				if (this._IsNewly == value)
					return;
				this._IsNewly = value;
				this.RaisePropertyChanged(() => IsNewly);
			}
		}

		#endregion

		#region IsWorking

		private bool _IsWorking;

		/// <summary>
		/// 処理中かの状態を示す値を取得または設定します。
		/// </summary>
		public bool IsWorking
		{
			get { return this._IsWorking; }
			// Only this class changes it. It disables Accept and Delete, and it brackets Search
			// and Initialize.
			private set
			{
				if (this._IsWorking == value)
					return;
				this._IsWorking = value;
				this.RaisePropertyChanged(() => IsWorking);
			}
		}

		#endregion

		#region OperatorInfo

		private OperatorInfo _OperatorInfo;

		/// <summary>
		/// システム管理情報を取得または設定します。
		/// </summary>
		public OperatorInfo OperatorInfo
		{
			get { return this._OperatorInfo; }
			set
			{
				if (this._OperatorInfo == value)
					return;
				this._OperatorInfo = value;
				this.RaisePropertyChanged(() => OperatorInfo);

				// Setting operator info sets the window title and creates the search object.
				// Assigning null keeps the previous title and search object.
				if (this._OperatorInfo != null)
				{
					this.Title = "配送エリア登録 - [" + this._OperatorInfo.DivisionName + " - " + this._OperatorInfo.OperatorName + "]";

					//場所検索機能
					this._search = SearchManager.Create(this.OperatorInfo);
				}
			}
		}

		#endregion

		#region SelectedAddress

		private Address _SelectedAddress;

		/// <summary>
		/// ツリーで選択された住所を取得または設定します。
		/// </summary>
		public Address SelectedAddress
		{
			get { return this._SelectedAddress; }
			set
			{
				if (this._SelectedAddress == value)
					return;
				this._SelectedAddress = value;
				this.RaisePropertyChanged(() => SelectedAddress);
			}
		}

		#endregion

		#region Title

		private string _Title;

		/// <summary>
		/// ウィンドウのタイトルを表す文字列を取得または設定します。
		/// </summary>
		public string Title
		{
			get { return this._Title; }
			set
			{
				if (this._Title == value)
					return;
				this._Title = value;
				this.RaisePropertyChanged(() => Title);
			}
		}

		#endregion

		#endregion

		#region Commands

		#region AcceptCommand

		private ViewModelCommand _AcceptCommand;

		/// <summary>
		/// コマンド: 確定で行う処理
		/// </summary>
		public ViewModelCommand AcceptCommand
		{
			get
			{
				if (_AcceptCommand == null)
				{
					_AcceptCommand = new ViewModelCommand(Accept, CanAccept);
				}
				return _AcceptCommand;
			}
		}

		/// <summary>
		/// コマンド: 確定で行う処理を実行できるかどうかを判定します。
		/// </summary>
		/// <remarks>
		/// 戻り値がTrueの場合は<see cref="Accept"/>が確定します。
		/// 戻り値がFalseの場合<see cref="Accept"/>が確定しません。
		/// </remarks>
		public bool CanAccept()
		{
			// Nothing can be confirmed while a search or initialization is running.
			if (this.IsWorking)
				return false;

			// An area that is not set or has no name can never be accepted.
			if (this._DeliveryArea == null || String.IsNullOrEmpty(this._DeliveryArea.Name))
				return false;

			// Enabled only when the edited copy serializes differently from the origin. An area
			// with no changes keeps Accept disabled even when it has a name.
			return !CommonModule.SerializedEqual(this._DeliveryArea, this._Origin);
		}

		/// <summary>
		/// コマンド: 確定
		/// </summary>
		public void Accept()
		{
			// Set before the confirmation, so it stays true even when the user answers No.
			this.IsAccept = true;

			if (this.IsNewly)
			{
				// A temporary topmost window is passed as owner to the confirmation box, and it is
				// closed as soon as the answer is known.
				var owner = new Window { Topmost = true };
				var result = MessageBox.Show(owner, "配送エリアを登録します。よろしいですか?", "配送エリア登録", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
				owner.Close();
				if (result != MessageBoxResult.Yes)
					return;
				// A new area is registered straight from the edited copy.
				this.DeliveryArea.Regist();
			}
			else
			{
				var owner = new Window { Topmost = true };
				var result = MessageBox.Show(owner, "変更された内容で確定します。よろしいですか?", "配送エリア登録", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
				owner.Close();
				if (result != MessageBoxResult.Yes)
					return;
				// For an existing area, the summary and both lists are copied back onto the origin
				// and saved. The name is not copied onto the origin; it is passed to Update
				// instead.
				this._Origin.Summary = this.DeliveryArea.Summary;
				this._Origin.Addresses = this.DeliveryArea.Addresses;
				this._Origin.Exclusions = this.DeliveryArea.Exclusions;
				this._Origin.Update(this.DeliveryArea.Name);
			}
			// The window closes only after a confirmed save. Declining either prompt returns early
			// and leaves the window open.
			this.Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
		}

		#endregion

		#region AddAddressCommand

		private ViewModelCommand _AddAddressCommand;

		/// <summary>
		/// コマンド: 含めるに追加を行う処理
		/// </summary>
		public ViewModelCommand AddAddressCommand
		{
			get
			{
				if (this._AddAddressCommand == null)
				{
					this._AddAddressCommand = new ViewModelCommand(AddAddress);
				}
				return this._AddAddressCommand;
			}
		}

		/// <summary>
		///  コマンド: 含めるに追加<see cref="AddAddress"/>処理を行います。
		/// </summary>
		public void AddAddress()
		{
			// Walks the whole tree from the top level, so checked nodes at every depth are added
			// to the include list.
			SetIsCheckedAddresses(this.Addresses);
		}

		#endregion

		#region AddExclusionCommand

		private ViewModelCommand _AddExclusionCommand;

		/// <summary>
		/// コマンド: 除くに追加を行う処理
		/// </summary>
		public ViewModelCommand AddExclusionCommand
		{
			get
			{
				if (this._AddExclusionCommand == null)
				{
					this._AddExclusionCommand = new ViewModelCommand(AddExclusion);
				}
				return this._AddExclusionCommand;
			}
		}

		/// <summary>
		///  コマンド: 除くに追加<see cref="AddExclusion"/>処理を行います。
		/// </summary>
		public void AddExclusion()
		{
			// Same walk as AddAddress, but the checked nodes go to the exclude list.
			SetIsCheckedExclusions(this.Addresses);
		}

		#endregion

		#region AllCheckCommand

		private ViewModelCommand _AllCheckCommand;

		/// <summary>
		/// コマンド: すべてのチェックを入れるのコマンド
		/// </summary>
		public ViewModelCommand AllCheckCommand
		{
			get
			{
				if (this._AllCheckCommand == null)
				{
					this._AllCheckCommand = new ViewModelCommand(AllCheck, CanAllCheck);
				}
				return this._AllCheckCommand;
			}
		}

		/// <summary>
		/// コマンド: すべてのチェックを入れるのコマンド
		/// </summary>
		public bool CanAllCheck()
		{
			return true;
		}

		/// <summary>
		/// コマンド: すべてのチェックを入れる
		/// </summary>
		public void AllCheck()
		{
			// Sets the check on every address through the shared Addresses helper. CanAllCheck
			// always allows this.
			Belmeren.dss.Map.Addresses.SetIsChecked(this.Addresses, true);
		}

		#endregion

		#region AllUncheckedCommand

		private ViewModelCommand _AllUncheckedCommand;

		/// <summary>
		/// コマンド: すべてのチェックを外すのコマンド
		/// </summary>
		public ViewModelCommand AllUncheckedCommand
		{
			get
			{
				if (this._AllUncheckedCommand == null)
				{
					this._AllUncheckedCommand = new ViewModelCommand(AllUnchecked, CanAllUnchecked);
				}
				return this._AllUncheckedCommand;
			}
		}

		/// <summary>
		/// コマンド: すべてのチェックを外すのコマンド
		/// </summary>
		public bool CanAllUnchecked()
		{
			return true;
		}

		/// <summary>
		/// コマンド: すべてのチェックを外す
		/// </summary>
		public void AllUnchecked()
		{
			// Clears every check through the same helper. The include and exclude lists are not
			// affected.
			Belmeren.dss.Map.Addresses.SetIsChecked(this.Addresses, false);
		}

		#endregion

		#region CloseCommand

		private ViewModelCommand _CloseCommand;

		/// <summary>
		/// コマンド: 閉じるで行う処理
		/// </summary>
		public ViewModelCommand CloseCommand
		{
			get
			{
				if (_CloseCommand == null)
				{
					_CloseCommand = new ViewModelCommand(Close);
				}
				return _CloseCommand;
			}
		}

		/// <summary>
		/// コマンド: 閉じる
		/// </summary>
		public void Close()
		{
			this.Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
		}

		#endregion

		#region CollapseCommand

		private ListenerCommand<TreeView> _CollapseCommand;

		/// <summary>
		/// コマンド: 折りたたむときに発生させるイベント
		/// </summary>
		public ListenerCommand<TreeView> CollapseCommand
		{
			get
			{
				if (this._CollapseCommand == null)
				{
					this._CollapseCommand = new ListenerCommand<TreeView>(Collapse);
				}
				return this._CollapseCommand;
			}
		}

		/// <summary>
		/// コマンド: ユーザーが折りたたむを展開するをクリックするときに発生させる処理を実行します。
		/// </summary>
		/// <param name="view">
		/// コマンド パラメーター。
		/// 処理で使用する<see cref="TreeView"/>オブジェクトです。
		/// </param>
		public void Collapse(TreeView view)
		{
			if (view == null)
				return;

			// Only top-level addresses are collapsed; the flags of deeper nodes keep their values.
			foreach (var address in this.Addresses)
			{
				address.IsExpnaded = false;
			}

			// Focus returns to the tree after collapsing.
			view.Focus();
		}

		#endregion

		#region DeleteCommand

		private ViewModelCommand _DeleteCommand;

		/// <summary>
		/// コマンド: 削除で行う処理
		/// </summary>
		public ViewModelCommand DeleteCommand
		{
			get
			{
				if (_DeleteCommand == null)
				{
					_DeleteCommand = new ViewModelCommand(Delete, CanDelete);
				}
				return _DeleteCommand;
			}
		}

		/// <summary>
		/// コマンド: 削除で行う処理を実行できるかどうかを判定します。
		/// </summary>
		/// <remarks>
		/// 戻り値がTrueの場合は<see cref="Delete"/>が実行されます。
		/// 戻り値がFalseの場合は<see cref="Delete"/>が実行されません。
		/// </remarks>
		public bool CanDelete()
		{
			if (this.IsWorking)
				return false;

			// A new area has nothing stored yet, so Delete is offered only for existing areas.
			if (this.IsNewly)
				return false;

			return true;
		}

		/// <summary>
		/// コマンド: 削除
		/// </summary>
		public void Delete()
		{
			var owner = new Window { Topmost = true };
			var result = MessageBox.Show(owner, "この配送エリアを削除します。よろしいですか?", "配送エリア登録", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
			owner.Close();
			if (result != MessageBoxResult.Yes)
				return;
			// The stored origin is deleted first. DeliveryArea is then cleared, which refreshes
			// Accept, and the window closes.
			this._Origin.Delete();
			this.DeliveryArea = null;

			this.Close();
		}

		#endregion

		#region RemoveAddressCommand

		private ListenerCommand<IEnumerable> _RemoveAddressCommand;

		/// <summary>
		/// コマンド: 含める削除ボタンで発生させるイベント
		/// </summary>
		public ListenerCommand<IEnumerable> RemoveAddressCommand
		{
			get
			{
				if (this._RemoveAddressCommand == null)
				{
					this._RemoveAddressCommand = new ListenerCommand<IEnumerable>(RemoveAddress);
				}
				return this._RemoveAddressCommand;
			}
		}

		/// <summary>
		/// コマンド: 含める削除ボタンをユーザーがクリックするときに 発生させる 処理を実行します。
		/// </summary>
		/// <param name="parameter">
		/// コマンド パラメーター。
		/// 処理で使用するオブジェクトです。
		/// </param>
		public void RemoveAddress(IEnumerable parameter)
		{
			// The selection is copied into an array before anything is removed, so removals do not
			// disturb enumeration of the incoming sequence. Each item is cast to string.
			var items = parameter.Cast<string>().ToArray();
			foreach (var addresse in items)
			{
				try
				{
					// A failure on one item is swallowed, so the remaining items are still
					// removed.
					this.DeliveryArea.Addresses.Remove(addresse);
				}
				catch (Exception)
				{
				}
			}
		}

		#endregion

		#region RemoveExclusionCommand

		private ListenerCommand<IEnumerable> _RemoveExclusionCommand;

		/// <summary>
		/// コマンド: 除く削除ボタンで発生させるイベント
		/// </summary>
		public ListenerCommand<IEnumerable> RemoveExclusionCommand
		{
			get
			{
				if (this._RemoveExclusionCommand == null)
				{
					this._RemoveExclusionCommand = new ListenerCommand<IEnumerable>(RemoveExcultion);
				}
				return this._RemoveExclusionCommand;
			}
		}

		/// <summary>
		/// コマンド: 除く削除ボタンをユーザーがクリックするときに 発生させるときに 発生させる 処理を実行します。
		/// </summary>
		/// <param name="parameter">
		/// コマンド パラメーター。
		/// 処理で使用するオブジェクトです。
		/// </param>
		public void RemoveExcultion(IEnumerable parameter)
		{
			// Same as RemoveAddress, applied to the exclude list.
			var items = parameter.Cast<string>().ToArray();
			foreach (var addresse in items)
			{
				try
				{
					this.DeliveryArea.Exclusions.Remove(addresse);
				}
				catch (Exception)
				{
				}
			}
		}

		#endregion

		#region SearchCommand

		private ListenerCommand<object> _SearchCommand;

		/// <summary>
		/// コマンド: 操作するコマンド。検索
		/// </summary>
		public ListenerCommand<object> SearchCommand
		{
			get
			{
				if (this._SearchCommand == null)
				{
					this._SearchCommand = new ListenerCommand<object>(Search);
				}
				return this._SearchCommand;
			}
		}

		/// <summary>
		/// コマンド: 操作するコマンド。検索'
		/// </summary>
		/// <remarks>
		/// <see cref="Address"/>を親として、<see cref="Address"/>の<see cref="Address.Children"/>に値をセットします。
		/// <see cref="Address.Children"/>に値があればこの処理はスキップされます。
		/// <see cref="Address"/>が最下位まで検索した場合、前回の位置を取得し<see cref="Address.Children"/>にセットします。
		/// </remarks>
		public void Search(object parameter)
		{
			// The finally block restores the sync mode and IsWorking even when the search throws.
			this.IsWorking = true;
			InternetSettings.SetSyncMode();

			try
			{
				// Parameters that are not Address objects are ignored.
				var address = parameter as Address;
				if (address != null)
					SetChildren(address);
			}
			finally
			{
				InternetSettings.ResetSyncMode();
				this.IsWorking = false;
			}
		}

		#endregion
		#endregion

		#region Methods

		/// <summary>
		/// すべての都道府県名から<see cref="Address"/>を作成します。
		/// </summary>
		private ObservableCollection<Address> CreatePrefectures()
		{
			var result = new ObservableCollection<Address>();
			// One top-level node is made for each entry in SystemInfo.PrefectureCollection, using
			// its name. The children are loaded later by SetChildren.
			foreach (var address in SystemInfo.PrefectureCollection)
			{
				var child = new Address(address.Name);
				result.Add(child);
			}
			return result;
		}

		/// <summary>
		/// 表示に必要な初期化を行います。
		/// </summary>
		public void Initialize()
		{
			// Builds the prefecture tree and expands the default prefecture. The finally block
			// also clears the wait cursor and the IsInitialized flag set by the constructor.
			this.IsWorking = true;
			InternetSettings.SetSyncMode();

			try
			{
				this.Addresses = CreatePrefectures();
				SetPrefectures(SystemInfo.DefaultPrefecture);
			}
			finally
			{
				InternetSettings.ResetSyncMode();
				IsWorking = false;
				Mouse.OverrideCursor = null;
				IsInitialized = false;
			}
		}

		/// <summary>
		/// 渡された<paramref name="addresses"/>に対して検索ボックスで選択された<see cref="Address.IsChecked"/>を含めるにセットします。
		/// </summary>
		/// <param name="addresses"><see cref="IEnumerable{T}"/>オブジェクト</param>
		public void SetIsCheckedAddresses(IEnumerable<Address> addresses)
		{
			foreach (var address in addresses)
			{
				// 含めるエリアに値をセット
				if (address.IsChecked == true)
				{
					var fullName = address.FullName;
					// Duplicates are skipped by full name, so adding the same checked node twice
					// keeps only one entry.
					if (!this.DeliveryArea.Addresses.Contains(fullName))			// リストに含まれていなかったらリストボックスに表示
						this.DeliveryArea.Addresses.Add(address.FullName);
				}
				// 子に対しても再帰的に実施
				SetIsCheckedAddresses(address.Children);
			}
		}

		/// <summary>
		/// 渡された<paramref name="addresses"/>に対して検索ボックスで選択された<see cref="Address.IsChecked"/>を除くにセット
		/// </summary>
		/// <param name="addresses"><see cref="IEnumerable{T}"/>オブジェクト</param>
		public void SetIsCheckedExclusions(IEnumerable<Address> addresses)
		{
			foreach (var address in addresses)
			{
				// 除くエリアに値をセット
				if (address.IsChecked == true)
				{
					var fullName = address.FullName;
					// Same duplicate check by full name, applied to the exclude list.
					if (!this.DeliveryArea.Exclusions.Contains(fullName))			// リストに含まれていなかったらリストボックスに表示
						this.DeliveryArea.Exclusions.Add(address.FullName);
				}
				// 子に対しても再帰的に実施
				SetIsCheckedExclusions(address.Children);
			}
		}

		/// <summary>
		/// Loads an address's children from the place-name search and returns true only when at
		/// least one child was found. It returns false without searching when children already
		/// exist, and also when the search fails or finds nothing.
		/// </summary>
		private bool SetChildren(Address address)
		{
			var result = false;

			if (address.Children != null && address.Children.Any())
				return result;

			var query = address.FullName;

			//検索
			result = this._search.SearchLowerPlaceName(query);

			if (result)
			{
				var children = new ObservableCollection<Address>();
				for (var i = 0; i < this._search.PlaceNameListCount; i++)
				{
					// Each result is expected to start with the parent's full name, which is cut
					// off and trimmed to leave the child's own name. For query "Tokyo" (length 5)
					// and result "Tokyo Chiyoda", Substring(5) gives " Chiyoda" and Trim gives
					// "Chiyoda".
					var child = new Address(this._search.get_PlaceNameList(i).Substring(query.Length).Trim());
					children.Add(child);
				}

				// Children are assigned even when empty. An empty list does not block a later
				// search, because the check at the top skips only when children exist.
				address.Children = children;

				if (!children.Any())
					result = false;
			}

			return result;
		}

		private void SetPrefectures(string prefecture)
		{
			// テキストのない場合は何もしない
			if (String.IsNullOrEmpty(prefecture))
				return;

			// Picks the first top-level node whose name equals SystemInfo.DefaultPrefecture. First
			// throws if no node matches.
			var selected = (from p in this.Addresses
							where p.Name == SystemInfo.DefaultPrefecture
							select p)
							.First();

			// The node's children are loaded, then it is expanded and selected, so the tree opens
			// on the default prefecture.
			SetChildren(selected);

			selected.IsExpnaded = true;

			this.SelectedAddress = selected;
		}

		#endregion

	}
}
