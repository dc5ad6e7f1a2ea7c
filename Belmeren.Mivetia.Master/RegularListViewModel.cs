/*
 * Backs the regular and charter delivery search screen. It keeps filter inputs (pattern, driver,
 * date range, hide-completed flag), two result lists and a selection in each, and opens order
 * forms to view or create entries. The constructor marks the view model as working; Initialize
 * loads the patterns, drivers and default results and then clears IsWorking, so the commands stay
 * disabled until Initialize runs. Search loads charters and then regulars in two background steps,
 * filters them and rebinds both lists. Changing HideCompletedDeliveries either reloads the lists
 * unfiltered or runs Search, and the tab index decides which list Detail and New use.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using Livet.Commands;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Win32;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Master
{
	/// <summary>
	/// 定期便検索ウィンドウ用ViewModelクラスです。
	/// </summary>
	public sealed class RegularListViewModel : BaseViewModel
	{
		#region フィールドの宣言  
		private DateTime? _BeginDate; // 開始期間
		private ObservableCollection<Regular> _Charters; // 常駐便コレクション
		private IEnumerable<Driver> _Drivers; // ドライバーコレクション
		private DateTime? _EndDate; // 終了期間
		private bool _HideCompletedDeliveries; // 配送・出荷完了を隠すかのフラグ
		private bool _IsCharter; // 常駐便かどうかのフラグ
		private IEnumerable<PatternInfo> _Patterns; // パターンコレクション
		private ObservableCollection<Regular> _Regulars; // 定期便コレクション
		private Regular _SelectedCharter; // 常駐便
		private Driver _SelectedDriver; // ドライバー
		private PatternInfo _SelectedPattern; // パターン
		private Regular _SelectedRegular; // 定期便
		private int _SelectedTabIndex; // 選択されているタブのインデックス
		private ViewModelCommand _ClearCommand; // クリアボタン用のコマンド
		private ViewModelCommand _DetailCommand; // 詳細ボタン用のコマンド
		private ViewModelCommand _NewCommand; // 新規ボタン用のコマンド
		private ViewModelCommand _SearchCommand; // 検索ボタン用のコマンド
		#endregion

		/// <summary>
		/// コンストラクター
		/// </summary>
		public RegularListViewModel()
		{
			if (SystemInfo.HasInstance)
			{
				BeginDate = null;
				EndDate = null;

				// Keeps the working-aware commands disabled, and stops HideCompletedDeliveries
				// from loading data, until Initialize clears the flag.
				IsWorking = true;
			}
		}
		#region プロパティの宣言  JP

		/// <summary>
		/// 開始期間を取得または設定します。
		/// </summary>
		public DateTime? BeginDate
		{
			get
			{
				return this._BeginDate;
			}
			set
			{
				if (this._BeginDate == value)
				{
					return;
				}
				this._BeginDate = value;
				this.RaisePropertyChanged("BeginDate");
				// Keeps the range ordered by moving EndDate up: an end of day 10 with a new begin
				// of day 20 becomes day 20. The EndDate setter makes no such check, so an end set
				// earlier than the begin stays as set.
				if (this._BeginDate.HasValue && this._EndDate.HasValue && this._EndDate.Value < this._BeginDate.Value)
				{
					this.EndDate = this._BeginDate;
				}
			}
		}

		/// <summary>
		/// 常駐便コレクションを取得または設定します。
		/// </summary>
		public ObservableCollection<Regular> Charters
		{
			get
			{
				return this._Charters;
			}
			set
			{
				if (this._Charters == value)
				{
					return;
				}
				this._Charters = value;
				this.RaisePropertyChanged("Charters");
			}
		}

		/// <summary>
		/// ドライバーコレクションを取得または設定します。
		/// </summary>
		public IEnumerable<Driver> Drivers
		{
			get
			{
				return this._Drivers;
			}
			set
			{
				if (this._Drivers == value)
				{
					return;
				}
				this._Drivers = value;
				this.RaisePropertyChanged("Drivers");
			}
		}

		/// <summary>
		/// 終了期間を取得または設定します。
		/// </summary>
		public DateTime? EndDate
		{
			get
			{
				return this._EndDate;
			}
			set
			{
				if (this._EndDate == value)
				{
					return;
				}
				this._EndDate = value;
				this.RaisePropertyChanged("EndDate");
			}
		}

		/// <summary>
		/// 配送・出荷完了を隠すかのフラグを取得または設定します。
		/// </summary>
		public bool HideCompletedDeliveries
		{
			get
			{
				return this._HideCompletedDeliveries;
			}
			set
			{
				// The result of RaisePropertyChangedIfSet is not checked, so the reload below also
				// runs when the same value is assigned again.
				this.RaisePropertyChangedIfSet(ref this._HideCompletedDeliveries, value);

				// Skipped while working, which lets Initialize set the default to true without
				// triggering a load.
				if (this.IsWorking)
				{
					return;
				}

				// 絞込み条件が全くない
				if (this.SelectedPattern == null && this.BeginDate == null && this.EndDate == null && this.SelectedDriver == null)
				{
					// 結果を取る
					this.Regulars = Belmeren.Mivetia.Master.Regulars.Create(value);
					this.Charters = Belmeren.Mivetia.Master.Charters.Create(value);
				}
				else
				{
					this.Search();
				}
			}
		}

		/// <summary>
		/// 常駐便かどうかを取得または設定します。
		/// </summary>
		public bool IsCharter
		{
			get
			{
				return this._IsCharter;
			}
			set
			{
				if (this._IsCharter == value)
				{
					return;
				}
				this._IsCharter = value;
				this.RaisePropertyChanged("IsCharter");

				// 詳細ボタン用のコマンドを新しい状態に変更する
				this.DetailCommand.RaiseCanExecuteChanged();
			}
		}

		/// <summary>
		/// パターンコレクションを取得または設定します。
		/// </summary>
		public IEnumerable<PatternInfo> Patterns
		{
			get
			{
				return this._Patterns;
			}
			set
			{
				if (this._Patterns == value)
				{
					return;
				}
				this._Patterns = value;
				this.RaisePropertyChanged("Patterns");
			}
		}

		/// <summary>
		/// 定期便コレクションを取得または設定します。
		/// </summary>
		public ObservableCollection<Regular> Regulars
		{
			get
			{
				return this._Regulars;
			}
			set
			{
				if (this._Regulars == value)
				{
					return;
				}
				this._Regulars = value;
				this.RaisePropertyChanged("Regulars");
			}
		}

		/// <summary>
		/// 常駐便を取得または設定します。
		/// </summary>
		public Regular SelectedCharter
		{
			get
			{
				return this._SelectedCharter;
			}
			set
			{
				if (this._SelectedCharter == value)
				{
					return;
				}
				this._SelectedCharter = value;
				this.RaisePropertyChanged("SelectedCharter");

				// 詳細ボタン用のコマンドを新しい状態に変更する
				this.DetailCommand.RaiseCanExecuteChanged();
			}
		}

		/// <summary>
		/// ドライバーを取得または設定します。
		/// </summary>
		public Driver SelectedDriver
		{
			get
			{
				return this._SelectedDriver;
			}
			set
			{
				if (this._SelectedDriver == value)
				{
					return;
				}
				this._SelectedDriver = value;
				this.RaisePropertyChanged("SelectedDriver");
			}
		}

		/// <summary>
		/// パターンを取得または設定します。
		/// </summary>
		public PatternInfo SelectedPattern
		{
			get
			{
				return this._SelectedPattern;
			}
			set
			{
				if (this._SelectedPattern == value)
				{
					return;
				}
				this._SelectedPattern = value;
				this.RaisePropertyChanged("SelectedPattern");
			}
		}

		/// <summary>
		/// 定期便を取得または設定します。
		/// </summary>
		public Regular SelectedRegular
		{
			get
			{
				return this._SelectedRegular;
			}
			set
			{
				if (this._SelectedRegular == value)
				{
					return;
				}
				this._SelectedRegular = value;
				this.RaisePropertyChanged("SelectedRegular");

				// 詳細ボタン用のコマンドを新しい状態に変更する
				this.DetailCommand.RaiseCanExecuteChanged();
			}
		}

		/// <summary>
		/// 選択されているタブのインデックスを取得または設定します。
		/// </summary>
		public int SelectedTabIndex
		{
			get
			{
				return this._SelectedTabIndex;
			}
			set
			{
				if (this._SelectedTabIndex == value)
				{
					return;
				}
				this._SelectedTabIndex = value;
				this.RaisePropertyChanged("SelectedTabIndex");
				// Index 1 is the charter tab and any other index means regulars; the IsCharter
				// setter then refreshes the detail button.
				this.IsCharter = this._SelectedTabIndex == 1;
			}
		}

		#endregion

		#region コマンドの宣言  

		/// <summary>
		/// ClearCommand (クリアボタン) 用の実行イベントハンドラです。
		/// </summary>
		public ViewModelCommand ClearCommand
		{
			get
			{
				if (this._ClearCommand == null)
				{
					this._ClearCommand = new ViewModelCommand(this.Clear, this.CanClear);
				}
				return this._ClearCommand;
			}
		}

		/// <summary>
		/// ClearCommand (クリアボタン) 用のCanExecuteボタンです。
		/// </summary>
		/// <returns>実行可能なら真。不可なら偽。</returns>
		public bool CanClear()
		{
			return !IsWorking;
		}

		/// <summary>
		/// ClearCommand (クリアボタン) 用の実行処理です。
		/// </summary>
		public void Clear()
		{
			BeginDate = null;
			EndDate = null;
			// First() throws if Patterns or Drivers is null or empty, so Clear needs Initialize to
			// have loaded them; HideCompletedDeliveries is left unchanged.
			SelectedPattern = Patterns.First();
			SelectedDriver = Drivers.First();
		}

		/// <summary>
		/// DetailCommand (詳細ボタン) 用の実行イベントハンドラです。
		/// </summary>
		public ViewModelCommand DetailCommand
		{
			get
			{
				if (this._DetailCommand == null)
				{
					this._DetailCommand = new ViewModelCommand(this.Detail, this.CanDetail);
				}
				return this._DetailCommand;
			}
		}

		/// <summary>
		/// DetailCommand (詳細ボタン) 用のCanExecuteイベントハンドラです。
		/// </summary>
		/// <returns>実行可能なら真。不可なら偽。</returns>
		public bool CanDetail()
		{
			var retVal = false;

			// 作業中はボタンを押せない。
			if (IsWorking)
			{
				return retVal;
			}

			// 常駐便
			if (IsCharter)
			{
				// Only the active tab's list counts: it must be non-empty and have a selected row.
				// For example, the charter tab with 3 rows and none selected gives false.
				if (this.Charters != null && this.Charters.Any())
				{
					// 行が選択されているか
					retVal = SelectedCharter != null;
				}
				else
				{
					// 常駐便一覧が空の場合
					return retVal;
				}
			}
			else // 定期便
			{
				if (this.Regulars != null && this.Regulars.Any())
				{
					// 行が選択されているか
					retVal = SelectedRegular != null;
				}
				else
				{
					// 定期便一覧が空の場合
					return retVal;
				}
			}
			return retVal;
		}

		/// <summary>
		/// DetailCommand (詳細ボタン) 用の実行処理です。
		/// </summary>
		public void Detail()
		{
			// The cast to BaseOrderForm gives both arms of the conditional one type; the form gets
			// the active tab's selected row, and Search runs only if the form reports an update.
			using (var form = (IsCharter ? (BaseOrderForm) new CharterForm(SelectedCharter) : new RegularForm(SelectedRegular)))
			{
				form.OperatorInfo = OperatorInfo;
				form.ShowDialog();
				if (form.IsUpdated)
				{
					Search();
				}
			}
		}

		/// <summary>
		/// NewCommand (新規ボタン) 用の実行イベントハンドラです。
		/// </summary>
		public ViewModelCommand NewCommand
		{
			get
			{
				if (this._NewCommand == null)
				{
					this._NewCommand = new ViewModelCommand(this.New, this.CanNew);
				}
				return this._NewCommand;
			}
		}

		/// <summary>
		/// NewCommand (新規ボタン) 用のCanExecuteイベントハンドラです。
		/// </summary>
		/// <returns>実行可能なら真。不可なら偽。</returns>
		public bool CanNew()
		{
			return !IsWorking;
		}

		/// <summary>
		/// NewCommand (新規ボタン) 用の実行処理です。
		/// </summary>
		public void New()
		{
			// メッセージ
			NativeMethods.SHMessageBoxCheck(
				WindowHelper.GetCurrentWindowHandle(),
				"定期便/常駐便は、毎日未明に翌日の伝票が自動で作成されます。\n開始期間を本日で登録した場合、翌日未明に明後日の伝票が作成されます。\n\nたとえば登録日4月1日を開始日として登録すると、翌2日未明に3日の伝票が作成され、\n4月1日と2日の分の伝票は作成されないのでご注意ください。",
				"定期便/常駐便登録",
				0,
				0,
				GetType() + ".New");

			// 定期便/常駐便オブジェクトを新規に作成
			var regular = new Regular();

			// A blank Regular goes to whichever form the active tab selects.
			using (var form = (IsCharter ? (BaseOrderForm) new CharterForm(regular) : new RegularForm(regular)))
			{
				form.OperatorInfo = OperatorInfo;
				form.ShowDialog();
			}
		}

		/// <summary>
		/// SearchCommand (検索ボタン) 用の実行イベントハンドラです。
		/// </summary>
		public ViewModelCommand SearchCommand
		{
			get
			{
				if (this._SearchCommand == null)
				{
					this._SearchCommand = new ViewModelCommand(this.Search, this.CanSearch);
				}
				return this._SearchCommand;
			}
		}

		/// <summary>
		/// SearchCommand (検索ボタン) 用のCanExecuteイベントハンドラです。
		/// </summary>
		/// <returns>実行可能なら真。不可なら偽。</returns>
		public bool CanSearch()
		{
			return !IsWorking;
		}

		/// <summary>
		/// SearchCommand (検索ボタン) 用の実行処理です。
		/// </summary>
		public async void Search()
		{
			// Both background steps and both binding lines share results, and each step replaces
			// it.
			IEnumerable<Regular> results = null;

			// Only the Create call surely runs on the worker: Where is deferred, so the filter
			// lambdas run when the ObservableCollection constructor enumerates results after the
			// await, reading the filter properties at that moment.
			await Task.Run(() =>
			{
				// データ取得
				results = Belmeren.Mivetia.Master.Charters.Create(false);

				// フィルター
				if (SelectedPattern != null && SelectedPattern.Id != 0)
				{
					// A pattern with Id 0 applies no pattern filter; any other Id keeps only rows
					// of that pattern.
					results = results.Where(c => c.PatternId == SelectedPattern.Id);
				}

				if (BeginDate.HasValue)
				{
					// The two date filters keep rows whose period overlaps the search range (begin
					// <= row end and row begin <= end). For example, a search from day 1 to day 30
					// keeps a row from day 15 to day 40 and drops one from day 31 to day 60. With
					// a begin date set, rows lacking an end date are dropped; with an end date
					// set, rows lacking a begin date are dropped.
					results = results.Where(c =>
					{
						if (!BeginDate.HasValue || !c.EndDate.HasValue)
						{
							return false;
						}
						return BeginDate <= c.EndDate;
					});
				}

				if (EndDate.HasValue)
				{
					results = results.Where(c =>
					{
						if (!c.BeginDate.HasValue || !EndDate.HasValue)
						{
							return false;
						}
						return c.BeginDate <= EndDate;
					});
				}

				// Driver Id 0 applies no driver filter.
				if (SelectedDriver != null && SelectedDriver.DriverId != 0)
				{
					results = results.Where(c => c.DriverId == SelectedDriver.DriverId);
				}

				// 配送・出荷が完了している店舗出荷を除く
				if (HideCompletedDeliveries)
				{
					// Keeps rows whose end date is today or later; rows with no end date are
					// dropped.
					results = results.Where(c =>
					{
						if (!c.EndDate.HasValue)
						{
							return false;
						}
						return c.EndDate >= DateTime.Today;
					});
				}
			});

			// バインド
			Charters = new ObservableCollection<Regular>(results);

			// The second step repeats the pattern, date and completion filters for regulars; this
			// step applies no driver filter.
			await Task.Run(() =>
			{
				// データ取得
				results = Belmeren.Mivetia.Master.Regulars.Create(false);

				// フィルター
				if (SelectedPattern != null && SelectedPattern.Id != 0)
				{
					results = results.Where(r => r.PatternId == SelectedPattern.Id);
				}

				if (BeginDate.HasValue)
				{
					results = results.Where(r =>
					{
						if (!BeginDate.HasValue || !r.EndDate.HasValue)
						{
							return false;
						}
						return BeginDate <= r.EndDate;
					});
				}

				if (EndDate.HasValue)
				{
					results = results.Where(r =>
					{
						if (!r.BeginDate.HasValue || !EndDate.HasValue)
						{
							return false;
						}
						return r.BeginDate <= EndDate;
					});
				}

				// 配送・出荷が完了している店舗出荷を除く
				if (HideCompletedDeliveries)
				{
					results = results.Where(c =>
					{
						if (!c.EndDate.HasValue)
						{
							return false;
						}
						return c.EndDate >= DateTime.Today;
					});
				}
			});

			// バインド
			Regulars = new ObservableCollection<Regular>(results);
		}
		#endregion

		#region 公開メソッドの宣言

		/// <summary>
		/// 初期化処理を行います。
		/// </summary>
		public void Initialize()
		{
			// パターン情報検索
			Patterns = PatternInfos.Create(OperatorInfo, true);

			// ドライバー検索
			Drivers = Belmeren.dss.Business.Drivers.Create(OperatorInfo, DriverAciveType.All, true, false).OrderBy(d => d.Name);

			// デフォルト値
			HideCompletedDeliveries = true;
			// Loaded directly with true to match the default just set, because the setter skipped
			// its own load while IsWorking was true.
			Regulars = Belmeren.Mivetia.Master.Regulars.Create(true);
			Charters = Belmeren.Mivetia.Master.Charters.Create(true);

			// From here on, changes to HideCompletedDeliveries reload data, and the working-aware
			// commands can enable.
			IsWorking = false;
		}

		/// <summary>
		/// 各コマンドプロパティの CanExecuteChanged イベントを発生させます。
		/// </summary>
		public override void RaiseCanExecuteChanged()
		{
			base.RaiseCanExecuteChanged();

			this.ClearCommand.RaiseCanExecuteChanged();
			this.DetailCommand.RaiseCanExecuteChanged();
			this.NewCommand.RaiseCanExecuteChanged();
			this.SearchCommand.RaiseCanExecuteChanged();
		}

		/// <summary>
		/// ウィンドウタイトルを設定します。
		/// </summary>
		protected override void SetTitle()
		{
			Title = "定期便／常駐便 検索画面";

			// Without operator info, only the base title is shown.
			if (_OperatorInfo != null)
			{
				// オペレーター名・所属名
				Title += " - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
			}
		}
		#endregion
	}
}
