/*
 * Backs the branch list screen. It holds the branch collection, the grid selection and the
 * commands for bulk check and uncheck, delete, open, create and reload. The window hands in the
 * grid as DataPresenter, and check, uncheck and delete act only on rows that pass the grid's
 * current filter. A change to any branch's IsChecked refreshes the delete button through weak
 * listeners. Those listeners are rebuilt whenever Branches is replaced, which Search does on every
 * reload. Open and create pass the shared list to an edit view model shown through a transition
 * message, and the list reloads when that view model reports an update.
 */
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Input;
using Livet;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;

namespace Belmeren.Mivetia.Master
{
	/// <summary>
	/// BranchListWindow 用ViewModel。
	/// </summary>
	public class BranchListViewModel : BaseViewModel
	{
		#region フィールドの宣言  
		private ObservableCollection<Branch> _Branches; // 営業所一覧
		private Branch _SelectedBranch; // 営業所
		private ViewModelCommand _AllCheckCommand; // 全てチェックボタン用コマンド
		private ViewModelCommand _AllUncheckCommand; // 全てチェックを外すボタン用コマンド
		private ViewModelCommand _DeleteCommand; // 削除ボタン用コマンド
		private ViewModelCommand _DetailCommand; // 詳細ボタン用コマンド
		private ViewModelCommand _NewlyCommand; // 新規ボタン用コマンド
		private ViewModelCommand _SearchCommand; // 検索ボタン用コマンド
		#endregion

		#region コンストラクタ
		/// <summary>
		/// コンストラクタ
		/// </summary>
		public BranchListViewModel()
		{
			if (SystemInfo.HasInstance)
			{
				// Loads the branch master at construction; without a SystemInfo instance an empty
				// list is used instead, so the view model still builds without data.
				Branches = Belmeren.Mivetia.Common.Branches.Create();
			}
			else
			{
				Branches = new ObservableCollection<Branch>();
			}
		}
		#endregion

		#region プロパティの宣言  JP

		/// <summary>
		/// 営業所一覧を取得または設定します。
		/// </summary>
		public ObservableCollection<Branch> Branches
		{
			get
			{
				return _Branches;
			}
			set
			{
				if (_Branches == value) return;

				_Branches = value;
				RaisePropertyChanged("Branches");

				// Clears the disposables held for the previous list, so listeners on replaced
				// branches are released before new ones are attached.
				CompositeDisposable.Clear();

				// 変更イベント設定
				if (_Branches != null)
				{
					// Only branches present at assignment get a listener; the list is refreshed by
					// replacing the whole collection, as Search does, which runs this setter
					// again.
					foreach (var branch in _Branches)
					{
						// A weak listener means the branch's event does not keep this view model
						// reachable.
						var listener = new PropertyChangedWeakEventListener(branch);
						listener.Add("IsChecked", (sender, e) =>
						{
							// 削除ボタンを新しい状態にする
							DeleteCommand.RaiseCanExecuteChanged();
						});
						CompositeDisposable.Add(listener);
					}
				}
			}
		}

		/// <summary>
		/// コレクションビューで選択された営業所を取得します。
		/// </summary>
		public Branch SelectedBranch
		{
			get
			{
				return _SelectedBranch;
			}
			set
			{
				if (_SelectedBranch == value) return;

				_SelectedBranch = value;
				RaisePropertyChanged("SelectedBranch");

				//-----------------------
				// ボタンの状態を再設定
				//-----------------------

				// 詳細ボタンを新しい状態にする
				DetailCommand.RaiseCanExecuteChanged();
			}
		}

		#endregion

		#region コマンドの宣言  

		public ViewModelCommand AllCheckCommand
		{
			get
			{
				if (_AllCheckCommand == null)
				{
					_AllCheckCommand = new ViewModelCommand(AllCheck, CanAllCheck);
				}
				return _AllCheckCommand;
			}
		}

		public bool CanAllCheck()
		{
			//作業中なら飛ばさない
			if (IsWorking) return false;

			if (Branches == null) return false;
			// Disabled when every branch is already checked, which includes an empty list (0
			// checked of 0 gives equal counts); for example, 3 of 5 checked leaves it enabled. The
			// count covers all branches, not just the rows the filter lets through.
			var checkedCount = Branches.Count(c => c.IsChecked == true);
			if (checkedCount == Branches.Count)
			{
				return false;
			}
			return true;
		}

		public void AllCheck()
		{
			try
			{
				Mouse.OverrideCursor = Cursors.Wait;
				IsWorking = true;

				// Only filtered-in rows are checked and hidden rows keep their state; each change
				// fires that branch's IsChecked listener and so refreshes the delete button.
				foreach (var item in DataPresenterHelper.GetFilteredInItems<Branch>(DataPresenter))
				{
					item.IsChecked = true;
				}
				// Runs an empty action at Background priority so that pending higher-priority
				// dispatcher work, such as redrawing the changed checkboxes, finishes before the
				// wait cursor is cleared.
				DispatcherHelper.UIDispatcher?.Invoke(() => { }, System.Windows.Threading.DispatcherPriority.Background);
			}
			finally
			{
				// Runs even if a row throws, so IsWorking and the cursor are reset, and the
				// buttons are re-evaluated against the new checked counts.
				IsWorking = false;
				Mouse.OverrideCursor = null;
				RaiseCanExecuteChanged(); //force reevaluation of CanExecute Method
			}
		}

		public ViewModelCommand AllUncheckCommand
		{
			get
			{
				if (_AllUncheckCommand == null)
				{
					_AllUncheckCommand = new ViewModelCommand(AllUncheck, CanAllUncheck);
				}
				return _AllUncheckCommand;
			}
		}

		public bool CanAllUncheck()
		{
			//作業中なら飛ばさない
			if (IsWorking) return false;

			if (Branches == null) return false;
			// Mirror of CanAllCheck: disabled once no branch is checked, including when the list
			// is empty.
			var unCheckedCount = Branches.Count(c => c.IsChecked == false);
			if (unCheckedCount == Branches.Count)
			{
				return false;
			}
			return true;
		}

		public void AllUncheck()
		{
			try
			{
				Mouse.OverrideCursor = Cursors.Wait;
				IsWorking = true;

				foreach (var item in DataPresenterHelper.GetFilteredInItems<Branch>(DataPresenter))
				{
					item.IsChecked = false;
				}
				DispatcherHelper.UIDispatcher?.Invoke(() => { }, System.Windows.Threading.DispatcherPriority.Background);
			}
			finally
			{
				IsWorking = false;
				Mouse.OverrideCursor = null;
				RaiseCanExecuteChanged(); //force reevaluation of CanExecute Method
			}
		}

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

		public bool CanDelete()
		{
			if (DataPresenter == null) return false;
			// Enabled when at least one filtered-in row is checked; checked rows that the filter
			// hides neither count here nor get deleted.
			return DataPresenterHelper.GetFilteredInItems<Branch>(DataPresenter).Where(p => p.IsChecked).Any();
		}

		public void Delete()
		{
			Messenger.Raise(new InformationMessage("営業所を削除します。", "営業所検索", "MessageBox"));

			// The checked branches the grid shows are deleted from the master, as the edit window
			// deletes one, and the list is searched again.
			var delItems = DataPresenterHelper.GetFilteredInItems<Branch>(DataPresenter).Where(b => b.IsChecked);
			if (delItems.Any())
			{
				// ToList fixes the set of rows before any Delete call runs; delItems is a deferred
				// query and would otherwise be evaluated again while items change.
				foreach (var item in delItems.ToList())
				{
					// Each branch is deleted under the current operator's id, so OperatorInfo must
					// be set first.
					item.Delete(OperatorInfo.OperatorId);
				}
				// The reload replaces Branches, which attaches fresh IsChecked listeners to the
				// new objects.
				Search();

				RaiseCanExecuteChanged();
			}
		}

		/// <summary>
		/// 「開く」用コマンド。
		/// </summary>
		public ViewModelCommand DetailCommand
		{
			get
			{
				if (_DetailCommand == null)
				{
					_DetailCommand = new ViewModelCommand(Detail, CanDetail);
				}
				return _DetailCommand;
			}
		}

		public bool CanDetail()
		{
			//作業中なら飛ばさない
			if (IsWorking) return false;

			if (DataPresenter == null) return false;
			// Needs a loaded, non-empty list and a grid selection; the SelectedBranch setter
			// refreshes this check.
			if (Branches == null || !Branches.Any()) return false;
			if (SelectedBranch == null) return false;
			return true;
		}

		public void Detail()
		{
			// The edit view model receives the selected branch and the whole list, and it is
			// disposed once the transition returns.
			using (var viewModel = new BranchEditViewModel()
			{
				OperatorInfo = OperatorInfo,
				Branch = SelectedBranch,
				Branches = Branches,
			})
			{
				// Reading IsUpdated right after Raise depends on the transition returning only
				// after the edit window closes; the list reloads only when the edit reports a
				// change.
				Messenger.Raise(new TransitionMessage(viewModel, "DetailCommand"));
				if (viewModel.IsUpdated)
				{
					Search();
				}
			}
		}

		/// <summary>
		/// 「新規作成」用コマンド。
		/// </summary>
		public ViewModelCommand NewlyCommand
		{
			get
			{
				if (_NewlyCommand == null)
				{
					_NewlyCommand = new ViewModelCommand(Newly, CanNewly);
				}
				return _NewlyCommand;
			}
		}

		public bool CanNewly()
		{
			//作業中なら飛ばさない
			if (IsWorking) return false;

			if (DataPresenter == null) return false;
			return true;
		}

		public void Newly()
		{
			// Opens the same edit window in create mode: IsNewly is set and no Branch is passed.
			using (var viewModel = new BranchEditViewModel()
			{
				OperatorInfo = OperatorInfo,
				IsNewly = true,
				Branches = Branches,
			})
			{
				Messenger.Raise(new TransitionMessage(viewModel, "DetailCommand"));
				if (viewModel.IsUpdated)
				{
					Search();
				}
			}
		}

		/// <summary>
		/// 「検索」用コマンド。
		/// </summary>
		public ViewModelCommand SearchCommand
		{
			get
			{
				if (_SearchCommand == null)
				{
					_SearchCommand = new ViewModelCommand(Search, CanSearch);
				}
				return _SearchCommand;
			}
		}

		public bool CanSearch()
		{
			return !IsWorking;
		}

		public void Search()
		{
			try
			{
				// IsWorking disables the working-aware commands while the list is rebuilt, and the
				// finally block clears it even if loading throws.
				IsWorking = true;

				//-------------
				// 条件で検索 
				//-------------
				Branches = Belmeren.Mivetia.Common.Branches.Create();
			}
			finally
			{
				IsWorking = false;
			}
		}
		#endregion

		#region 公開メソッドの宣言

		public void Initialize()
		{
			// Recomputes the enabled state of each command; CanDelete, CanDetail and CanNewly
			// depend on DataPresenter having been set.
			RaiseCanExecuteChanged();
		}

		/// <summary>
		/// すべてのコマンドプロパティ の CanExecuteChanged イベントを発生させます。
		/// </summary>
		public override void RaiseCanExecuteChanged()
		{
			base.RaiseCanExecuteChanged();

			AllCheckCommand.RaiseCanExecuteChanged();
			AllUncheckCommand.RaiseCanExecuteChanged();
			DeleteCommand.RaiseCanExecuteChanged();
			DetailCommand.RaiseCanExecuteChanged();
			NewlyCommand.RaiseCanExecuteChanged();
		}

		/// <summary>
		/// タイトルバーの文字列をセットする。
		/// </summary>
		protected override void SetTitle()
		{
			// Without operator info the title is left as it was.
			if (_OperatorInfo == null) return;

			//オペレーター名・所属名
			Title = "営業所検索" + " - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
		}
		#endregion
	}
}
