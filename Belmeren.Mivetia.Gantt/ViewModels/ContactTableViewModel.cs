/*
 * View model for a contact table screen that shows, for a chosen client and date, the orders that
 * need contact details filled in. Loading is a chain of setters: setting CurrentDate loads
 * Clients, the Clients setter selects the first client, the Client setter loads that client's
 * ContactOrders, and the ContactOrders setter selects the first order. Commands reload the orders
 * and discard edits, save them, open a print preview, or copy a chosen subcontract's details onto
 * the selected order. Weak listeners on each order refresh the commands whose availability depends
 * on order state.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using Livet;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using GrapeCity.ActiveReports;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Gantt.Models;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Gantt.ViewModels
{
	/// <summary>
	/// 車番連絡表画面のビューモデルを表すクラスです。
	/// </summary>
	public sealed class ContactTableViewModel : BaseViewModel
	{
		#region Constructors

		/// <summary>
		/// <see cref="ContactTableViewModel"/> クラスのインスタンスを初期化します。
		/// </summary>
		public ContactTableViewModel()
		{
			// Starts with an empty list rather than null, so CanPrint and CanUpdate can call Any()
			// before any client has been chosen.
			this.ContactOrders = new ObservableCollection<ContactOrder>();
		}

		#endregion

		#region Properties

		#region Client

		private Client _Client;

		/// <summary>
		/// 依頼主を取得または設定します。
		/// </summary>
		public Client Client
		{
			get { return this._Client; }
			set
			{
				if (this._Client == value)
					return;
				this._Client = value;
				this.RaisePropertyChanged(() => Client);

				// With no client, the list is replaced by an empty collection rather than null.
				// Otherwise orders are loaded from the client's Id and CurrentDate, so the date
				// must already be set when a client is chosen.
				if (this._Client == null)
				{
					this.ContactOrders = new ObservableCollection<ContactOrder>();
					return;
				}

				this.ContactOrders = Models.ContactOrders.Create(this._Client.Id, this.CurrentDate);
			}
		}

		#endregion

		#region ClientCount

		private string _ClientCount;

		/// <summary>
		/// 依頼主の数を表す文字列を取得または設定します。
		/// </summary>
		public string ClientCount
		{
			get { return this._ClientCount; }
			set
			{
				if (this._ClientCount == value)
					return;
				this._ClientCount = value;
				this.RaisePropertyChanged(() => ClientCount);
			}
		}

		#endregion
		#region Clients

		private ObservableCollection<Client> _Clients;

		/// <summary>
		/// 依頼主一覧を取得または設定します。
		/// </summary>
		public ObservableCollection<Client> Clients
		{
			get { return this._Clients; }
			set
			{
				if (this._Clients == value)
					return;
				this._Clients = value;
				this.RaisePropertyChanged(() => Clients);

				// Choosing the first client here starts the chain: the Client setter reloads
				// ContactOrders, which then selects the first order. An empty or null list clears
				// Client, and that also empties the orders.
				this.Client = this._Clients != null && this._Clients.Any()
					? this._Clients.First()
					: null;

				// For a null list the null-conditional count is null, and String.Format leaves the
				// placeholder empty. A list of 3 clients puts 3 into the label.
				this.ClientCount = String.Format("依頼主 {0} 社", this._Clients?.Count());
			}
		}

		#endregion

		#region ContactOrders

		private ObservableCollection<ContactOrder> _ContactOrders;

		/// <summary>
		/// 発送基準一覧を取得または設定します。
		/// </summary>
		public ObservableCollection<ContactOrder> ContactOrders
		{
			get { return this._ContactOrders; }
			set
			{
				// Collections are compared by reference, so a newly created list always passes
				// this check, even when its contents match the current ones.
				if (Object.Equals(this._ContactOrders, value))
					return;
				this._ContactOrders = value;
				this.RaisePropertyChanged(() => ContactOrders);
				// Print, Search and Update all depend on the order list, so their availability is
				// refreshed as soon as it is replaced.
				RaiseCanExecuteChanged();

				if (this._ContactOrders != null && this._ContactOrders.Any())
				{
					foreach (var order in this._ContactOrders)
					{
						// Each order gets a weak listener, so a change to its IsModified flag
						// re-evaluates CanUpdate. The listener is held in CompositeDisposable so
						// it stays alive alongside the view model.
						var listener = new PropertyChangedWeakEventListener(order, (sender, e) =>
						{
							if (e.PropertyName == "IsModified")
							{
								this.UpdateCommand.RaiseCanExecuteChanged();
							}
						});
						this.CompositeDisposable.Add(listener);
					}

					// The first order becomes the selection. An empty or null list clears the
					// selection, and with no selection Subtract is disabled.
					this.SelectedOrder = this._ContactOrders.First();
				}
				else
				{
					this.SelectedOrder = null;
				}
			}
		}

		#endregion

		#region CurrentDate

		private DateTime _CurrentDate;

		/// <summary>
		/// 検索日付を取得または設定します。
		/// </summary>
		public DateTime CurrentDate
		{
			get { return this._CurrentDate; }
			set
			{
				if (this._CurrentDate == value)
					return;
				this._CurrentDate = value;
				this.RaisePropertyChanged(() => CurrentDate);

				if (SystemInfo.HasInstance)
					this.Clients = Models.Clients.Create(this._CurrentDate);
			}
		}

		#endregion

		#region Person

		private string _Person;

		/// <summary>
		/// 連絡フォーム記入者を取得または設定します。
		/// </summary>
		public string Person
		{
			get { return this._Person; }
			set
			{
				if (this._Person == value)
					return;
				this._Person = value;
				this.RaisePropertyChanged(() => Person);
			}
		}

		#endregion

		#region SelectedOrder

		private ContactOrder _SelectedOrder;

		/// <summary>
		/// 選択された発着基準を取得または設定します。
		/// </summary>
		public ContactOrder SelectedOrder
		{
			get { return this._SelectedOrder; }
			set
			{
				if (this._SelectedOrder == value)
					return;
				this._SelectedOrder = value;
				this.RaisePropertyChanged(() => SelectedOrder);

				if (this._SelectedOrder != null)
				{
					// CanSubtract reads the selected order's Company, so a change to that property
					// must re-evaluate the command.
					var listener = new PropertyChangedWeakEventListener(this._SelectedOrder, (sender, e) =>
					{
						if (e.PropertyName == "Company")
						{
							this.SubtractCommand.RaiseCanExecuteChanged();
						}
					});
					this.CompositeDisposable.Add(listener);
				}
				// Refreshed on every change, including a change to null, because the selection
				// itself decides whether Subtract is allowed.
				this.SubtractCommand.RaiseCanExecuteChanged();
			}
		}

		#endregion

		#endregion

		#region Commands

		#region SearchCommand

		private ViewModelCommand _SearchCommand;

		/// <summary>
		/// コマンド: 最新の情報を取得するで行う処理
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

		/// <summary>
		/// コマンド: 最新の情報を取得するで行う処理を実行できるかどうかを判定します。
		/// </summary>
		/// <remarks>
		/// 戻り値がTrueの場合は<see cref="Search"/>が実行されます。
		/// 戻り値がFalseの場合は<see cref="Search"/>が実行されません。
		/// </remarks>
		public bool CanSearch()
		{
			// Blocked while a load or save is running. Search also needs a client, because it
			// reloads by Client.Id.
			if (this.IsWorking)
				return false;

			return this.Client != null;
		}

		/// <summary>
		/// コマンド: 最新の情報を取得する
		/// </summary>
		public async void Search()
		{
			// The prompt defaults to No, and any answer other than Yes leaves the current orders
			// untouched.
			var result = MessageBox.Show("保存・編集された車番連絡データを破棄し、最新の伝票データを読み込みます。\nよろしいですか?", "車番連絡表", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
			if (result != MessageBoxResult.Yes)
				return;

			this.IsWorking = true;

			try
			{
				// ReCreate runs off the UI thread. Its result goes through the ContactOrders
				// setter, which re-attaches the listeners and selects the first order again.
				await Task.Run(() =>
				{
					// 現在のフォームを破棄して再作成する。
					this.ContactOrders = Models.ContactOrders.ReCreate(this.Client.Id, this.CurrentDate);
				});

				// IsWorking is reset only after the message box is closed.
				MessageBox.Show("連絡内容を再読み込みしました。", "車番連絡表");
			}
			catch (Exception ex)
			{
				// Any failure is shown in an error box, and the finally block still clears
				// IsWorking.
				MessageBox.Show(ex.Message, "車番連絡表", MessageBoxButton.OK, MessageBoxImage.Error);
			}
			finally
			{
				this.IsWorking = false;
			}
		}

		#endregion

		#region SubtractCommand

		private ViewModelCommand _SubtractCommand;

		/// <summary>
		/// コマンド: 委託選択で行う処理
		/// </summary>
		public ViewModelCommand SubtractCommand
		{
			get
			{
				if (_SubtractCommand == null)
				{
					_SubtractCommand = new ViewModelCommand(Subtract, CanSubtract);
				}
				return _SubtractCommand;
			}
		}

		/// <summary>
		/// コマンド: 委託選択で行う処理を実行できるかどうかを判定します。
		/// </summary>
		/// <remarks>
		/// 戻り値がTrueの場合は<see cref="Subtract"/>が実行されます。
		/// 戻り値がFalseの場合は<see cref="Subtract"/>が実行されません。
		/// </remarks>
		public bool CanSubtract()
		{
			if (this.SelectedOrder == null)
				return false;

			// 丸総は選択する必要ない
			if (this.SelectedOrder.Company == "galratia")
				return false;

			// Only reached with a non-null selection, so every company except the excluded one
			// gives true.
			return this.SelectedOrder != null;
		}

		/// <summary>
		/// コマンド: 委託選択
		/// </summary>
		public void Subtract()
		{
			// The subcontract view model is disposed when the block ends, after its selection has
			// been read.
			using (var view = new SubcontractViewModel())
			{
				view.OperatorInfo = this.OperatorInfo;
				view.IsSelectMode = true;

				// 委託先テーブルの編集
				view.Subcontracts = Subcontracts.Create(this.SelectedOrder.Company);
				// SelectedSubcontract is read straight after Raise, so this relies on the
				// transition having shown the subcontract view and returned by then. A null
				// selection leaves the order unchanged.
				Messenger.Raise(new TransitionMessage(view, "SubtractCommand"));

				var subcontract = view.SelectedSubcontract;
				if (subcontract != null)
				{
					// Six fields are copied onto the order. Setting Company also fires the
					// listener that refreshes SubtractCommand.
					this.SelectedOrder.Company = subcontract.CompanyName;
					this.SelectedOrder.CarNumber = subcontract.CarNumber;
					this.SelectedOrder.DriverName = subcontract.DriverName;
					this.SelectedOrder.Cellphone = subcontract.Cellphone;
					this.SelectedOrder.CarType = subcontract.CarType;
					this.SelectedOrder.Capacity = subcontract.Capacity;
				}
			}
		}

		#endregion

		#region PrintCommand

		private ViewModelCommand _PrintCommand;

		/// <summary>
		/// コマンド: 印刷プレビュー
		/// </summary>
		public ViewModelCommand PrintCommand
		{
			get
			{
				if (_PrintCommand == null)
				{
					_PrintCommand = new ViewModelCommand(Print, CanPrint);
				}
				return _PrintCommand;
			}
		}

		/// <summary>
		/// コマンド: 印刷プレビューで行う処理を実行できるかどうかを判定します。
		/// </summary>
		/// <remarks>
		/// 戻り値がTrueの場合は<see cref="Print"/>が実行されます。
		/// 戻り値がFalseの場合は<see cref="Print"/>が実行されません。
		/// </remarks>
		public bool CanPrint()
		{
			if (this.IsWorking)
				return false;

			// Enabled as soon as at least one order exists, whether or not any order has been
			// modified.
			return this.ContactOrders.Any();
		}

		/// <summary>
		/// コマンド: 印刷プレビュー
		/// </summary>
		public void Print()
		{
			// The title and the report both use Client.Name, so a client must be selected. The
			// report is disposed once the preview call returns.
			var title = "車番連絡表 - [" + this.Client.Name + "]";
			using (var report = new ContactOrdersReport(this.ContactOrders, this.CurrentDate, this.Client.Name, this.Person))
			{
				ReportWindow.PrintPreview(report, title, this.OperatorInfo, false);
			}
		}

		#endregion

		#region UpdateCommand

		private ViewModelCommand _UpdateCommand;

		/// <summary>
		/// コマンド: 車番連絡情報の更新で行う処理
		/// </summary>
		public ViewModelCommand UpdateCommand
		{
			get
			{
				if (_UpdateCommand == null)
				{
					_UpdateCommand = new ViewModelCommand(Update, CanUpdate);
				}
				return _UpdateCommand;
			}
		}

		/// <summary>
		/// コマンド: 車番連絡情報の更新で行う処理を実行できるかどうかを判定します。
		/// </summary>
		/// <remarks>
		/// 戻り値がTrueの場合は<see cref="Update"/>が実行されます。
		/// 戻り値がFalseの場合は<see cref="Update"/>が実行されません。
		/// </remarks>
		public bool CanUpdate()
		{
			if (this.IsWorking)
				return false;

			// True when at least one order reports IsModified. The per-order listeners keep this
			// current as the flags change.
			return this.ContactOrders.Any(order => order.IsModified);
		}

		/// <summary>
		/// コマンド: 車番連絡情報の更新
		/// </summary>
		public async void Update()
		{
			// The default answer is No, so only an explicit Yes saves.
			var result = MessageBox.Show("連絡内容を更新しますか?", "車番連絡表", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
			if (result != MessageBoxResult.Yes)
				return;

			this.IsWorking = true;

			try
			{
				// Saves every order in the list, not only the modified ones.
				await Task.Run(() =>
				{
					Models.ContactOrders.Update(this.ContactOrders);
				});

				MessageBox.Show("連絡内容を更新しました。", "車番連絡表");
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "車番連絡表", MessageBoxButton.OK, MessageBoxImage.Error);
			}
			finally
			{
				this.IsWorking = false;
			}
		}

		#endregion
		#endregion

		#region Methods

		/// <summary>
		/// 表示に必要な初期化を行います。
		/// </summary>
		public void Initialize()
		{
			// Setting the date reloads Clients, which also picks a client and loads its orders. If
			// the date was already today the setter does nothing, so the explicit reload below
			// makes sure the current client's orders are loaded.
			this.CurrentDate = DateTime.Today;
			if (this.Client != null)
			{
				this.ContactOrders = Models.ContactOrders.Create(this.Client.Id, this.CurrentDate);
			}
			// A fixed default writer string is filled in. Print later passes it to the report.
			this.Person = "山田・佐藤";
		}

		/// <summary>
		/// SubtractCommand is not refreshed here. The SelectedOrder setter and its Company listener
		/// refresh it instead.
		/// </summary>
		public override void RaiseCanExecuteChanged()
		{
			base.RaiseCanExecuteChanged();
			this.PrintCommand.RaiseCanExecuteChanged();
			this.SearchCommand.RaiseCanExecuteChanged();
			this.UpdateCommand.RaiseCanExecuteChanged();
		}

		protected override void SetTitle()
		{
			// No title is set until operator info is available. The title then joins the screen
			// name with the division and operator names.
			if (this._OperatorInfo != null)
			{
				this.Title = "車番連絡表" + " - [" + this._OperatorInfo.DivisionName + " - " + this._OperatorInfo.OperatorName + "]";
			}
		}

		#endregion
	}
}
