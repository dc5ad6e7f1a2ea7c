/*
 * Edits one customer record in a WPF dialog and writes it back through a CustomerUpdater.
 * Assigning Customer is the central step: it keeps the given instance, binds the form to a deep
 * copy, loads that customer's billing account, discounts and payment settings, and refreshes the
 * page caption. Register, update, copy and next/previous paging all end by assigning Customer
 * again. When a Customers list is supplied, GetIndex finds the current record in it by Id to drive
 * paging and deletion. Every write first passes a chain of validations, two of which query the
 * b_teikibin tables. OperatorInfo must be set before the account picker and pattern list exist.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Input;
using Livet;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Livet.Messaging.IO;
using Livet.Messaging.Windows;
using MySql.Data.MySqlClient;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.dss.Map;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Order;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Presentation.Windows;
using Belmeren.Database;

namespace Belmeren.Mivetia.Master
{
	public class CustomerEditViewModel : BaseViewModel
	{
		private bool _disposed;
		/// <summary>
		/// The instance passed to the Customer setter, kept uncopied while the form edits a deep
		/// copy. Update sends its Code as OriginCustomerCode, so the code as loaded stays available
		/// after the user edits it.
		/// </summary>
		private Customer _OriginCustomer;
		private Customer _Customer;
		/// <summary>
		/// Account Id as loaded: 0 for a new record, otherwise the Id of Account.
		/// ValidateActiveRegular compares the chosen account against this value to detect a billing
		/// change.
		/// </summary>
		private int _OriginAccountId;
		private int _LastId;
		private IEnumerable<Customer> _Customers;
		/// <summary>
		/// The list exactly as assigned; Customers holds a deep copy of it. GetIndex searches the
		/// copy, while paging and Update read Ids and entries from this list at the same position,
		/// so both must stay in the same order.
		/// </summary>
		private IEnumerable<Customer> _OriginCustomers;
		private IEnumerable<CustomerDiscount> _Discounts;
		private ObservableCollection<CustomerGroup> _Groups;
		private bool _IsCash;
		private bool _IsEditorLocked;
		private bool _IsEnabled;
		private bool _IsMonthlyCharge;
		private bool _IsMonthlyCollect;
		private bool _IsNewly;
		private string _PageCaption;
		private IEnumerable<Prefecture> _Prefectures;
		private IEnumerable<PatternInfo> _Patterns;
		private PatternInfo _SelectedPattern;
		private Customer _Account;
		private CustomerViewModel _AccountViewModel;
		private int _CloseDate;
		private int _Payee;
		private int _PaymentDate;
		private int _PaymentSite;
		private string _SelectedAccountCode;
		private ViewModelCommand _AddressSearchCommand;
		private ViewModelCommand _CopyCommand;
		private ViewModelCommand _DeleteCommand;
		private ViewModelCommand _GroupCommand;
		private ViewModelCommand _NextCommand;
		private ViewModelCommand _PreviewCommand;
		private ViewModelCommand _RegistCommand;
		private ViewModelCommand _UpdateCommand;
		private ViewModelCommand _ZipcodeCommand;


		/// <summary>
		/// The payment defaults set here only last until Customer is first assigned, because
		/// SetPaymentWay then overwrites all four from the stored account.
		/// </summary>
		public CustomerEditViewModel()
		{
			// Without a SystemInfo instance, Prefectures and Groups stay null and the editor lock
			// stays false.
			if (SystemInfo.HasInstance)
			{
				this.Prefectures = SystemInfo.PrefectureCollection;
				this.IsEditorLocked = SystemInfo.IsCustomerEditerLocked;

				this.Groups = CustomerGroups.Create();
				// A CustomerGroup built with 0 is put at the front of the loaded groups.
				this.Groups.Insert(0, new CustomerGroup(0));
			}

			this.CloseDate = 30;
			this.PaymentDate = 30;
			this.PaymentSite = 1;
			this.Payee = 1;
		}


		protected override void Dispose(bool disposing)
		{
			// Repeated calls do nothing after the first, and the base class is disposed before the
			// fields are released.
			if (this._disposed) return;
			base.Dispose(disposing);

			if (disposing)
			{
				// The account view-model is created in the OperatorInfo setter, so it is released
				// here, with its Customer detached before Dispose.
				if (this._AccountViewModel != null)
				{
					this._AccountViewModel.Customer = null;
					this._AccountViewModel.Dispose();
					this._AccountViewModel = null;
					this._Account = null;
				}

				if (this._Discounts != null)
				{
					(this._Discounts as ObservableCollection<CustomerDiscount>).Clear();
					this._Discounts = null;
				}

				if (this.Patterns != null)
				{
					(this._Patterns as ObservableCollection<PatternInfo>).Clear();
					this._Patterns = null;
				}

				if (this.Prefectures != null)
				{
					(this._Prefectures as Collection<Prefecture>).Clear();
					this._Prefectures = null;
				}

				this._OriginCustomer = null;
				this._OriginCustomers = null;

				// Only the working copy is cleared. The original instance and the lists are just
				// dereferenced.
				this._Customer?.Clear(true);
				this._Customer = null;
				this._Customers = null;
			}

			this._disposed = true;
		}


		public Customer Customer
		{
			get
			{
				return this._Customer;
			}
			set
			{
				// This is a reference comparison, so assigning the same instance does nothing.
				// Copy assigns a fresh DeepCopy so that the setter runs.
				if (this._Customer == value) return;

				// The form binds to the deep copy made below, so edits never touch the assigned
				// instance.
				this._OriginCustomer = value;
				if (value == null)
				{
					this._Customer = null;
					this.Discounts = CustomerDiscounts.Create(0);
				}
				else
				{
                    // An Id of 0 marks a record that has not been saved yet, and CanUpdate,
                    // CanDelete and the paging commands all key off IsNewly.
                    this.IsNewly = (value.Id == 0);

					this._Customer = value.DeepCopy();

					// A new record starts with all five customer-type flags on and no original
					// account. These flags override whatever a copied record carried.
					if (this.IsNewly)
					{
						this._Customer.IsAccount = true;
						this._Customer.IsClient = true;
						this._Customer.IsDeliver = true;
						this._Customer.IsReceipt = true;
						this._Customer.IsStopAt = true;
						this._OriginAccountId = 0;
					}
					else
					{
						this.LastId = this._Customer.Id;

						// A customer that bills itself gets a copy of itself as Account. Any other
						// customer has its account loaded by Id. For example, Id 15 with AccountId
						// 15 copies the record, and Id 15 with AccountId 8 calls
						// Customer.Create(8).
						if (this._Customer.Id == this._Customer.AccountId)
						{
							this.Account = this._Customer.DeepCopy();
						}
						else
						{
							this.Account = Customer.Create(this._Customer.AccountId);
						}

						this._OriginAccountId = this.Account.Id;
					}

					this.Discounts = CustomerDiscounts.Create(this._Customer.Id);

					// ZipcodeCommand is re-evaluated on every Zipcode change, so the lookup button
					// turns on once seven characters are typed. Each assignment adds a new
					// listener to CompositeDisposable, which holds it until the view-model is
					// disposed.
					var wpecl = new PropertyChangedWeakEventListener(this._Customer);
					wpecl.Add(nameof(this._Customer.Zipcode), (sender, e) =>
					{
						this.ZipcodeCommand.RaiseCanExecuteChanged();
					});
					this.CompositeDisposable.Add(wpecl);
				}

				// This receives the assigned value, not the copy. For null, the payment fields
				// come from Account(0) and cash is selected.
				this.SetPaymentWay(value);

				// This runs after _Customer is replaced, so the caption reflects the new record's
				// position.
				this.SetPageNumber();

				this.RaisePropertyChanged();
			}
		}


		public int LastId
		{
			get
			{
				return _LastId;
			}
			private set
			{
				_LastId = value;
			}
		}


		public IEnumerable<Customer> Customers
		{
			get
			{
				return this._Customers;
			}
			// The page caption is only recomputed from the Customer setter. Assign Customers
			// before Customer so that the caption and paging see the list.
			set
			{
				if (this._Customers == value) return;

				this._OriginCustomers = value;
				this._Customers = value.DeepCopy();

				this.RaisePropertyChanged();
			}
		}

		
		public IEnumerable<CustomerDiscount> Discounts
		{
			get
			{
				return this._Discounts;
			}
			set
			{
				// Dispose clears this through ObservableCollection<CustomerDiscount>, and
				// CustomerDiscounts.Create supplies the value on each customer load.
				base.RaisePropertyChangedIfSet(ref this._Discounts, value);
			}
		}


		public ObservableCollection<CustomerGroup> Groups
		{
			get
			{
				return this._Groups;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._Groups, value);
			}
		}


		public bool IsCash
		{
			get
			{
				return this._IsCash;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._IsCash, value);
				// IsCash, IsMonthlyCharge and IsMonthlyCollect act as one radio group. Only a true
				// value writes PaymentWay into the working copy, and a false value writes nothing.
				if (value)
				{
					if (this._Customer != null)
					{
						this._Customer.PaymentWay = PaymentWay.Cash;
					}
				}
			}
		}


		/// <summary>
		/// Set to true after a successful register or update, and never reset in this class.
		/// </summary>
		public bool IsEdited
		{ get; private set; }


		public bool IsEditorLocked
		{
			get
			{
				return this._IsEditorLocked;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._IsEditorLocked, value);
			}
		}


		public bool IsEnabled
		{
			get
			{
				return this._IsEnabled;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._IsEnabled, value);
			}
		}

		
		public bool IsMonthlyCharge
		{
			get
			{
				return this._IsMonthlyCharge;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._IsMonthlyCharge, value);
				if (value)
				{
					if (this._Customer != null)
					{
						this._Customer.PaymentWay = PaymentWay.MonthlyCharge;
					}
				}
			}
		}


		public bool IsMonthlyCollect
		{
			get
			{
				return this._IsMonthlyCollect;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._IsMonthlyCollect, value);
				if (value)
				{
					if (this._Customer != null)
					{
						this._Customer.PaymentWay = PaymentWay.MonthlyCollect;
					}
				}
			}
		}


		public bool IsNewly
		{
			get
			{
				return this._IsNewly;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._IsNewly, value);
			}
		}


		public override bool IsWorking
		{
			get
			{
				return base.IsWorking;
			}
			set
			{
				// IsEnabled is kept as the inverse of IsWorking so the form disables while a
				// command runs.
				this.IsEnabled = !value;
				base.IsWorking = value;
			}
		}


		public override OperatorInfo OperatorInfo
		{
			get
			{
				return this._OperatorInfo;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._OperatorInfo, value);
				// Each non-null operator creates a new account picker in Reference state and
				// reloads the pattern list. An Account loaded earlier is pushed into the new
				// picker by the AccountViewModel setter.
				if (this._OperatorInfo != null)
				{
					this.AccountViewModel = new CustomerViewModel(this._OperatorInfo)
					{
						CustomerType = CustomerType.Account,
						CustomerRelayMode = CustomerRelayMode.None,
						EditState = EditState.Reference,
						IsLocked = false,
						IsSelected = true,
					};

					this.SetTitle();
					this.Patterns = PatternInfos.Create(this._OperatorInfo, true);
				}
			}
		}


		public string PageCaption
		{
			get
			{
				return this._PageCaption;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._PageCaption, value);
			}
		}


		public IEnumerable<Prefecture> Prefectures
		{
			get
			{
				return this._Prefectures;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._Prefectures, value);
			}
		}


		public IEnumerable<PatternInfo> Patterns
		{
			get
			{
				return this._Patterns;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._Patterns, value);
			}
		}


		public PatternInfo SelectedPattern
		{
			get
			{
				return this._SelectedPattern;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._SelectedPattern, value);
			}
		}


		public Customer Account
		{
			get
			{
				return this._Account;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._Account, value);

				// The picker is updated first. The caption is then chosen in three cases: the
				// account has no code, the account is the current customer (same Id), or the
				// account is another customer, whose code is appended.
				this.AccountViewModel?.SetCustomer(this._Account);

				if (string.IsNullOrEmpty(this._Account?.Code))
				{
					this.SelectedAccountCode = "顧客が未選択の場合、請求先は現在の顧客になります。";
				}
				else if (this.Customer.Id == this._Account.Id)
				{
					this.SelectedAccountCode = "請求先は現在の顧客です。";
				}
				else
				{
					this.SelectedAccountCode = "選択された請求先の顧客コード： " + this._Account.Code;
				}
			}
		}


		public CustomerViewModel AccountViewModel
		{
			get
			{
				return this._AccountViewModel;
			}
			set
			{
				// The listener below is the only place where user selection changes
				// Customer.AccountId. With no code or with the customer's own Id, AccountId
				// becomes the customer's Id; otherwise it becomes the selected Id. For example,
				// while editing Id 15, picking customer 8 sets AccountId 8, and clearing the
				// picker sets it back to 15.
				base.RaisePropertyChangedIfSet(ref this._AccountViewModel, value);
				if (this._AccountViewModel != null)
				{
					var wpecl = new PropertyChangedWeakEventListener(this._AccountViewModel);
					wpecl.Add(nameof(this._AccountViewModel.Customer), (sender, e) =>
					{
						if (string.IsNullOrEmpty(this._AccountViewModel.Customer?.Code))
						{
							this.SelectedAccountCode = "顧客が未選択の場合、請求先は現在の顧客になります。";
							this.Customer.AccountId = this.Customer.Id;
						}
						else if (this.Customer.Id == this._AccountViewModel.CustomerId)
						{
							this.SelectedAccountCode = "請求先は現在の顧客です。";
							this.Customer.AccountId = this.Customer.Id;
						}
						else
						{
							this.SelectedAccountCode = "選択された請求先の顧客コード： " + this._AccountViewModel.Customer?.Code;
							this.Customer.AccountId = this._AccountViewModel.CustomerId;
						}
					});
					this.CompositeDisposable.Add(wpecl);
				}

				// Covers the case where Account was loaded before the picker existed, so the
				// picker still shows the current account.
				if ((this._AccountViewModel != null) && (this.Account != null))
				{
					this._AccountViewModel.SetCustomer(this.Account);
				}
			}
		}
		

		public int CloseDate
		{
			get
			{
				return this._CloseDate;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._CloseDate, value);
			}
		}


		public int Payee
		{
			get
			{
				return this._Payee;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._Payee, value);
			}
		}


		public int PaymentDate
		{
			get
			{
				return this._PaymentDate;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._PaymentDate, value);
			}
		}


		public int PaymentSite
		{
			get
			{
				return this._PaymentSite;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._PaymentSite, value);
			}
		}

		
		public string SelectedAccountCode
		{
			get
			{
				return this._SelectedAccountCode;
			}
			set
			{
				base.RaisePropertyChangedIfSet(ref this._SelectedAccountCode, value);
			}
		}
		

		public ViewModelCommand AddressSearchCommand
		{
			get
			{
				// Each command is created once, on first access, and reused afterwards.
				this._AddressSearchCommand ??= new ViewModelCommand(this.AddressSearch, this.CanAddressSearch);
				return this._AddressSearchCommand;
			}
		}
		public bool CanAddressSearch()
		{
			if (this.IsWorking) return false;
			if (this.IsEditorLocked) return false;
			return true;
		}
		/// <summary>
		/// The current prefecture name and address are combined into the search text.
		/// </summary>
		void AddressSearch()
		{
			var window = new AddressSearchWindow
			{
				OperatorInfo = this.OperatorInfo,
			};

			try
			{
				window.SearchAddress = this.Customer.PrefectureName + this.Customer.Address;
				window.ShowDialog();

				if (window.IsAccept)
				{
					// The prefecture is the first entry whose name appears anywhere in the chosen
					// address. First throws if none appears. That name is then removed from the
					// address text, so an address of the form prefecture + city stores only the
					// city part.
					var prefecture = SystemInfo.PrefectureCollection.First(p => window.SelectedAddress.Contains(p.Name));

					this.Customer.PrefectureId = prefecture.Id;
					this.Customer.Address = window.SelectedAddress.Replace(prefecture.Name, "");
				}
			}
			finally
			{
				// The window is disposed whether or not the user accepts.
				window?.Dispose();
			}
		}


		public ViewModelCommand CopyCommand
		{
			get
			{
				this._CopyCommand ??= new ViewModelCommand(this.Copy, this.CanCopy);
				return this._CopyCommand;
			}
		}
		public bool CanCopy()
		{
			if (this.IsWorking) return false;
			if (this.IsEditorLocked) return false;

			return true;
		}
		/// <summary>
		/// After confirmation, the loaded record becomes a new unsaved one: code, Id and audit
		/// fields are cleared, while the other fields are kept for editing.
		/// </summary>
		public void Copy()
		{
			var message = new ConfirmationMessage("顧客情報を新規登録用にコピーします。よろしいですか?", "顧客登録", MessageBoxImage.None, MessageBoxButton.YesNo, MessageBoxResult.No, "ConfirmBox");
			base.Messenger.Raise(message);

			if (message.Response != null)
			{
				if (message.Response.Value)
				{
					this.IsNewly = true;

					// Self-billing has to be measured before Id is zeroed, because after that the
					// comparison would test 0 against the old AccountId.
					var sameCustomer = this.Customer.Id == this.Customer.AccountId;

					this.Customer.Code = null;
					this.Customer.Id = 0;
					if (sameCustomer)
					{
						this.Customer.AccountId = 0;
						// An empty customer in the picker fires its listener, which sets AccountId
						// to the customer's Id, now 0.
						this.AccountViewModel.Customer = new Customer();
					}
					this.Customer.RegistDate = null;
					this.Customer.RegisterName = null;
					this.Customer.UpdateDate = null;
					this.Customer.UpdaterName = null;
					// A new instance is needed to get past the setter's reference check. Because
					// Id is 0, the setter takes the new-record path and turns every type flag back
					// on.
					this.Customer = this.Customer.DeepCopy();
					// Dropping the list turns off paging and Delete for the copied record.
					this.Customers = null;
				}
			}
		}


		public ViewModelCommand DeleteCommand
		{
			get
			{
				this._DeleteCommand ??= new ViewModelCommand(this.Delete, this.CanDelete);
				return this._DeleteCommand;
			}
		}
		public bool CanDelete()
		{
			if (this.IsWorking) return false;
			if (this.IsEditorLocked) return false;
			if (this.IsNewly) return false;
			// Deletion is only offered for a saved record opened from a list.
			if (this.Customers == null) return false;
			if (this.Customer == null) return false;

			return true;
		}
		public void Delete()
		{
			// A customer still used by a current or future contract cannot be deleted, and this
			// check has already shown the reason.
			if (!this.ValidateRegularCustomer()) return;

			var message = new ConfirmationMessage("顧客情報を削除します。よろしいですか?", "顧客登録", MessageBoxImage.None, MessageBoxButton.YesNo, MessageBoxResult.No, "ConfirmBox");
			base.Messenger.Raise(message);

			if (message.Response != null)
			{
				if (message.Response.Value)
				{
					this.IsWorking = true;
					Mouse.OverrideCursor = Cursors.Wait;
					var hasCompleted = false;

					try
					{
						hasCompleted = this.Customer.Delete(this.OperatorInfo.OperatorId);
					}
					catch (MySqlException ex)
					{
						// MySQL error numbers map to specific messages for connection failure, bad
						// field, parse or syntax errors, and deadlock. Any other number is shown
						// together with the exception text.
						switch (ex.Number)
						{
							case (int)MySqlErrorCode.UnableToConnectToHost:
								base.Messenger.Raise(new InformationMessage("データベースへの接続に失敗しました。サーバーに接続できません。" + "\n" + "ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;

							case (int)MySqlErrorCode.BadFieldError:
								base.Messenger.Raise(new InformationMessage("存在しないフィールドを指定しました。開発元に連絡してください。" + "\n" + "\n" + ex.Message, "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;

							case (int)MySqlErrorCode.ParseError:
								base.Messenger.Raise(new InformationMessage("不正なクエリが検出されました。開発元に連絡してください。" + "\n" + "\n" + ex.Message, "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;

							case (int)MySqlErrorCode.SyntaxError:
								base.Messenger.Raise(new InformationMessage("不正なクエリが検出されました。開発元に連絡してください。" + "\n" + "\n" + ex.Message, "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;

							case (int)MySqlErrorCode.LockDeadlock:
								base.Messenger.Raise(new InformationMessage("サーバーでデッドロックが発生しました。" + "\n" + "しばらく時間を置いてから再度実行ください。", "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;

							default:
								base.Messenger.Raise(new InformationMessage(string.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}", ex.Number) + "\n" + "ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。" + "\n\n" + ex.Message, "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;
						}
					}
					catch (WebException ex)
					{
						// With no response the failure was at connection level. Otherwise the HTTP
						// status code is shown.
						if (ex.Response == null)
						{
							base.Messenger.Raise(new InformationMessage("リモートへの接続に失敗しました。" + "\n" + "ネットワークの接続を確認してください。", "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
						}
						else
						{
							var response = ex.Response as HttpWebResponse;
							base.Messenger.Raise(new InformationMessage(string.Format("リモートへの接続に失敗しました。" + "\n" + "エラーコード : {0}", response.StatusCode) + "\n" + "ネットワークに障害が発生しています。", "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
						}
					}
					catch (Exception ex)
					{
						base.Messenger.Raise(new InformationMessage("問題が発生しました。" + "\n" + "\n" + ex.Message + "\n\n" + "暫く時間を置いてから再度操作するか、管理者に確認ください。", "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
					}
					finally
					{
						// The busy state and the cursor are restored before any success message,
						// on both failure and success paths.
						this.IsWorking = false;
						Mouse.OverrideCursor = null;
					}

					if (hasCompleted)
					{
						base.Messenger.Raise(new InformationMessage("顧客情報を削除しました。", "顧客登録", "MessageBox"));
						// A successful delete closes the window through the "Close" message key.
						base.Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
					}
				}
			}
		}


		public ViewModelCommand GroupCommand
		{
			get
			{
				this._GroupCommand ??= new ViewModelCommand(this.Group, this.CanGroup);
				return this._GroupCommand;
			}
		}
		public bool CanGroup()
		{
			return !this.IsWorking;
		}
		public void Group()
		{
			// The using block disposes the group-list view-model as soon as Raise returns.
			using (var vm = new CustomerGroupListViewModel() { OperatorInfo = this.OperatorInfo })
			{
				base.Messenger.Raise(new TransitionMessage(vm, "GroupCommand"));
			}
		}


		public ViewModelCommand NextCommand
		{
			get
			{
				this._NextCommand ??= new ViewModelCommand(this.NextMethod, this.CanNext);
				return this._NextCommand;
			}
		}
		private bool CanNext()
		{
			if (this.IsWorking) return false;

			if (this.IsNewly) return false;
			if (this.Customers == null) return false;
			if (this.Customer == null) return false;

			// For example, with 5 listed customers, positions 0 to 3 allow Next and position 4
			// does not. A customer missing from the list gives -1, which also passes.
			var index = this.GetIndex(this.Customer);
			return (index < (this.Customers.Count() - 1));
		}
		private void NextMethod()
		{
			this.IsWorking = true;
			try
			{
				// IsWorking is set before these early returns, so the finally block still clears
				// it.
				if (this._OriginCustomers == null) return;
				if (this.Customers == null) return;

				var index = this.GetIndex(this.Customer);
				if (index < (this.Customers.Count() - 1))
				{
					// The next record is reloaded from the database by Id rather than taken from
					// the list, and assigning it discards any unsaved edits on the current one.
					this.Customer = Customer.Create(this._OriginCustomers.ElementAt(index + 1).Id);
				}
			}
			finally
			{
				this.IsWorking = false;
			}
		}
		

		public ViewModelCommand PreviewCommand
		{
			get
			{
				this._PreviewCommand ??= new ViewModelCommand(this.Preview, this.CanPreview);
				return this._PreviewCommand;
			}
		}
		private bool CanPreview()
		{
			if (this.IsWorking) return false;

			if (this.IsNewly) return false;
			if (this.Customers == null) return false;
			if (this.Customer == null) return false;

			var index = this.GetIndex(this.Customer);
			// Only positions above 0 have a previous record.
			return (0 < index);
		}
		private void Preview()
		{
			this.IsWorking = true;
			try
			{
				if (this._OriginCustomers == null) return;
				if (this.Customers == null) return;

				var index = this.GetIndex(this.Customer);
				if (index > 0)
				{
                    // The same reload as Next, at the previous position.
                    this.Customer = Customer.Create(this._OriginCustomers.ElementAt(index - 1).Id);
                }
			}
			finally
			{
				this.IsWorking = false;
			}
		}


		public ViewModelCommand RegistCommand
		{
			get
			{
				this._RegistCommand ??= new ViewModelCommand(this.Regist, this.CanRegist);
				return this._RegistCommand;
			}
		}
		public bool CanRegist()
		{
			if (this.IsWorking) return false;
			if (this.IsEditorLocked) return false;
			return true;
		}
		/// <summary>
		/// Hides the base Regist.
		/// </summary>
		public new void Regist()
		{
			if (!this.ValidateInfo()) return;

			var message = new ConfirmationMessage("登録しますか?", "顧客登録", MessageBoxImage.None, MessageBoxButton.YesNo, MessageBoxResult.No, "ConfirmBox");
			base.Messenger.Raise(message);

			if (message.Response != null)
			{
				if (message.Response.Value)
				{
					this.IsWorking = true;
					Mouse.OverrideCursor = Cursors.Wait;

					try
					{
						// The Id is the customer's Id, 0 for a new record, and Payee is narrowed
						// through byte into the Transfer enum.
						var account = new Account
						{
							Id = this.Customer.Id,
							CutOff = this.CloseDate,
							Payment = this.PaymentDate,
							Site = this.PaymentSite,
							Transfer = (ItemDef.Transfer)(byte)this.Payee,
							IsCompletionReport = this.Customer.IsCompletionReport,
						};
						// The three checks run in order, so the last flag that is true decides. If
						// none is true, PaymentWay keeps the Account default.
						if (this.IsCash) account.PaymentWay = PaymentWay.Cash;
						if (this.IsMonthlyCharge) account.PaymentWay = PaymentWay.MonthlyCharge;
						if (this.IsMonthlyCollect) account.PaymentWay = PaymentWay.MonthlyCollect;

						var updater = new CustomerUpdater()
						{
							Account = account,
							CheckedCustomerTypes = this.Customer.GetCusomerTypes(),
							Customer = this.Customer,
							CustomerDiscountTable = CustomerDiscounts.GetDataTable(this.Discounts),
							Mailaddresses = this.Customer.GetMailaddresses(),
							OperatorId = this.OperatorInfo.OperatorId,
							Telephones = this.Customer.GetTelephons(),
						};
						// The updater receives the customer, its types, phones and mail addresses,
						// the discounts as a DataTable, and the operator Id.
						var hasCompleted = updater.Regist();

						if (hasCompleted)
						{
							// The reload goes through the Customer setter, using Customer.Id as it
							// stands after Regist returns, so IsNewly, account, discounts and
							// payment settings all refresh.
							this.Customer = Customer.Create(this.Customer.Id);
							base.Messenger.Raise(new InformationMessage("登録しました。", "顧客登録", "MessageBox"));

							this.IsEdited = true;
						}
					}
					catch (MySqlException ex)
					{
						switch (ex.Number)
						{
							case (int)MySqlErrorCode.UnableToConnectToHost:
								base.Messenger.Raise(new InformationMessage("データベースへの接続に失敗しました。サーバーに接続できません。" + "\n" + "ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;

							case (int)MySqlErrorCode.BadFieldError:
								base.Messenger.Raise(new InformationMessage("存在しないフィールドを指定しました。開発元に連絡してください。" + "\n" + "\n" + ex.Message, "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;

							case (int)MySqlErrorCode.ParseError:
								base.Messenger.Raise(new InformationMessage("不正なクエリが検出されました。開発元に連絡してください。" + "\n" + "\n" + ex.Message, "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;

							case (int)MySqlErrorCode.SyntaxError:
								base.Messenger.Raise(new InformationMessage("不正なクエリが検出されました。開発元に連絡してください。" + "\n" + "\n" + ex.Message, "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;

							case (int)MySqlErrorCode.LockDeadlock:
								base.Messenger.Raise(new InformationMessage("サーバーでデッドロックが発生しました。" + "\n" + "しばらく時間を置いてから再度実行ください。", "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;

							default:
								base.Messenger.Raise(new InformationMessage(string.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}", ex.Number) + "\n" + "ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。" + "\n" + "\n" + ex.Message, "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;
						}
					}
					catch (WebException ex)
					{
						if (ex.Response == null)
						{
							base.Messenger.Raise(new InformationMessage("リモートへの接続に失敗しました。" + "\n" + "ネットワークの接続を確認してください。", "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
						}
						else
						{
							var response = ex.Response as HttpWebResponse;
							base.Messenger.Raise(new InformationMessage(string.Format("リモートへの接続に失敗しました。" + "\n" + "エラーコード : {0}", response.StatusCode) + "\n" + "ネットワークに障害が発生しています。", "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
						}
					}
					catch (Exception ex)
					{
						base.Messenger.Raise(new InformationMessage("問題が発生しました。" + "\n" + "\n" + ex.Message + "\n\n" + "暫く時間を置いてから再度操作するか、管理者に確認ください。", "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
					}
					finally
					{
						this.IsWorking = false;
						Mouse.OverrideCursor = null;
					}
				}
			}
		}


		public ViewModelCommand UpdateCommand
		{
			get
			{
				this._UpdateCommand ??= new ViewModelCommand(this.Update, this.CanUpdate);
				return this._UpdateCommand;
			}
		}
		public bool CanUpdate()
		{
			if (this.IsWorking) return false;
			if (this.IsEditorLocked) return false;

			if (this.IsNewly) return false;
			return true;
		}
		/// <summary>
		/// Hides the base Update. It follows the same steps as Regist, but also sends the code the
		/// record was loaded with.
		/// </summary>
		public new void Update()
		{
			if (!this.ValidateInfo()) return;

			var message = new ConfirmationMessage("更新しますか?", "顧客登録", MessageBoxImage.None, MessageBoxButton.YesNo, MessageBoxResult.No, "ConfirmBox");
			base.Messenger.Raise(message);

			if (message.Response != null)
			{
				if (message.Response.Value)
				{
					this.IsWorking = true;
					Mouse.OverrideCursor = Cursors.Wait;

					try
					{
						var account = new Account
						{
							Id = this.Customer.Id,
							CutOff = this.CloseDate,
							Payment = this.PaymentDate,
							Site = this.PaymentSite,
							Transfer = (ItemDef.Transfer)(byte)this.Payee,
							IsCompletionReport = this.Customer.IsCompletionReport,
						};
						if (this.IsCash) account.PaymentWay = PaymentWay.Cash;
						if (this.IsMonthlyCharge) account.PaymentWay = PaymentWay.MonthlyCharge;
						if (this.IsMonthlyCollect) account.PaymentWay = PaymentWay.MonthlyCollect;

						var updater = new CustomerUpdater()
						{
							Account = account,
							CheckedCustomerTypes = this.Customer.GetCusomerTypes(),
							Customer = this.Customer,
							CustomerDiscountTable = CustomerDiscounts.GetDataTable(this.Discounts),
							Mailaddresses = this.Customer.GetMailaddresses(),
							OperatorId = this.OperatorInfo.OperatorId,
							OriginCustomerCode = this._OriginCustomer.Code,
							Telephones = this.Customer.GetTelephons(),
						};
						var hasCompleted = updater.Update();

						if (hasCompleted)
						{
							// When opened from a list, the matching original entry is fetched by
							// position before the reload. The reloaded record's Mirror is then
							// called with it.
							Customer originCustomer = null;
							if (this.Customers != null)
							{
								var index = this.GetIndex(this.Customer);
								originCustomer = this._OriginCustomers.ElementAt(index);
							}

							this.Customer = Customer.Create(this.Customer.Id);

							if (originCustomer != null)
							{
								this.Customer.Mirror(ref originCustomer);
							}

							base.Messenger.Raise(new InformationMessage("更新しました。", "顧客登録", "MessageBox"));

							this.IsEdited = true;
						}
					}
					catch (MySqlException ex)
					{
						switch (ex.Number)
						{
							case (int)MySqlErrorCode.UnableToConnectToHost:
								base.Messenger.Raise(new InformationMessage("データベースへの接続に失敗しました。サーバーに接続できません。" + "\n" + "ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;

							case (int)MySqlErrorCode.BadFieldError:
								base.Messenger.Raise(new InformationMessage("存在しないフィールドを指定しました。開発元に連絡してください。" + "\n" + "\n" + ex.Message, "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;

							case (int)MySqlErrorCode.ParseError:
								base.Messenger.Raise(new InformationMessage("不正なクエリが検出されました。開発元に連絡してください。" + "\n" + "\n" + ex.Message, "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;

							case (int)MySqlErrorCode.SyntaxError:
								base.Messenger.Raise(new InformationMessage("不正なクエリが検出されました。開発元に連絡してください。" + "\n" + "\n" + ex.Message, "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;

							case (int)MySqlErrorCode.LockDeadlock:
								base.Messenger.Raise(new InformationMessage("サーバーでデッドロックが発生しました。" + "\n" + "しばらく時間を置いてから再度実行ください。", "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;

							default:
								base.Messenger.Raise(new InformationMessage(string.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}", ex.Number) + "\n" + "ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。" + "\n" + "\n" + ex.Message, "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
								break;
						}
					}
					catch (WebException ex)
					{
						if (ex.Response == null)
						{
							base.Messenger.Raise(new InformationMessage("リモートへの接続に失敗しました。" + "\n" + "ネットワークの接続を確認してください。", "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
						}
						else
						{
							var response = ex.Response as HttpWebResponse;
							base.Messenger.Raise(new InformationMessage(string.Format("リモートへの接続に失敗しました。" + "\n" + "エラーコード : {0}", response.StatusCode) + "\n" + "ネットワークに障害が発生しています。", "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
						}
					}
					catch (Exception ex)
					{
						base.Messenger.Raise(new InformationMessage("問題が発生しました。" + "\n" + "\n" + ex.Message + "\n\n" + "暫く時間を置いてから再度操作するか、管理者に確認ください。", "顧客登録", MessageBoxImage.Exclamation, "MessageBox"));
					}
					finally
					{
						this.IsWorking = false;
						Mouse.OverrideCursor = null;
					}
				}
			}
		}


		public ViewModelCommand ZipcodeCommand
		{
			get
			{
				this._ZipcodeCommand ??= new ViewModelCommand(this.Zipcode, this.CanZipcode);
				return this._ZipcodeCommand;
			}
		}
		public bool CanZipcode()
		{
			if (this.IsWorking) return false;
			if (this.IsEditorLocked) return false;

			if (string.IsNullOrEmpty(this.Customer?.Zipcode)) return false;
			// A code of at least seven characters is required. For example, "1234567" enables the
			// lookup and "123-45" does not.
			if (this.Customer.Zipcode.Length < 7) return false;

			return true;
		}
		public void Zipcode()
		{
			if (string.IsNullOrEmpty(this.Customer.Zipcode)) return;

			try
			{
				string prefecture;
				string address;
				// On success, the prefecture Id is taken from the entry whose name equals the
				// returned prefecture exactly, and the address is replaced.
				if (ZipToAddress.GetAddress(this.Customer.Zipcode, out prefecture, out address))
				{
					this.Customer.PrefectureId = this.Prefectures.First(P => P.Name == prefecture).Id;
					this.Customer.Address = address;
				}
				else
				{
					base.Messenger.Raise(new InformationMessage("該当する住所が見つかりません。", "郵便番号検索", "MessageBox"));
				}
			}
			catch (ArgumentException ex)
			{
				// Argument, web and timeout errors are shown as messages. Any other exception
				// propagates to the caller.
				base.Messenger.Raise(new InformationMessage(ex.Message, "郵便番号検索", MessageBoxImage.Exclamation, "MessageBox"));
			}
			catch (WebException ex)
			{
				base.Messenger.Raise(new InformationMessage(ex.Message, "郵便番号検索", MessageBoxImage.Exclamation, "MessageBox"));
			}
			catch (TimeoutException ex)
			{
				base.Messenger.Raise(new InformationMessage(ex.Message, "郵便番号検索", MessageBoxImage.Exclamation, "MessageBox"));
			}
			catch (Exception)
			{
				throw;
			}
		}
		

		private int GetIndex(Customer customer)
		{
			// Each entry is paired with its position, and the first entry whose Id matches is
			// returned. When none matches, FirstOrDefault yields the default tuple (0, 0), which
			// becomes -1. For example, with Ids [4, 9, 12], customer 9 gives 1 and customer 7
			// gives -1.
			var found = this._Customers
							.Select((c, position) => (Id: c.Id, Position: position))
							.FirstOrDefault(c => c.Id == customer.Id);
			if (found.Id == 0 && found.Position == 0) return -1;
			return found.Position;
		}


		public void Initialize()
		{
			if (SystemInfo.HasInstance)
			{
				this.Prefectures = SystemInfo.PrefectureCollection;
			}
		}

		
		public override void RaiseCanExecuteChanged()
		{
			// The base refresh runs first, then every command defined here except GroupCommand has
			// its CanExecute re-evaluated.
			base.RaiseCanExecuteChanged();

			base.RaiseCanExecuteChanged();
			this.AddressSearchCommand.RaiseCanExecuteChanged();
			this.CopyCommand.RaiseCanExecuteChanged();
			this.DeleteCommand.RaiseCanExecuteChanged();
			this.NextCommand.RaiseCanExecuteChanged();
			this.PreviewCommand.RaiseCanExecuteChanged();
			this.RegistCommand.RaiseCanExecuteChanged();
			this.UpdateCommand.RaiseCanExecuteChanged();
			this.ZipcodeCommand.RaiseCanExecuteChanged();
		}


		private void SetPageNumber()
		{
			// A new record, or one not opened from a list, always shows "01 / 01".
			if (this._Customers == null || this._Customer == null || this._Customer.Id == 0)
			{
				this.PageCaption = "01 / 01";
			}
			else
			{
                // The caption shows the position plus one over the original list count, both
                // padded to two digits. For example, position 2 of 12 gives "03 / 12".
                var number = this.GetIndex(this._Customer) + 1;
				this.PageCaption = string.Format("{0:00} / {1:00}", number, this._OriginCustomers.Count());
			}
		}


		private void SetPaymentWay(Customer customer)
		{
			// The Account is loaded by customer Id, using 0 when customer is null, and its payment
			// day, cutoff, site and transfer are copied into the form.
			var account = new Account(customer?.Id ?? 0);
			this.PaymentDate = account.Payment;
			this.CloseDate = account.CutOff;
			this.PaymentSite = account.Site;
			this.Payee = (int)account.Transfer;

			var paymentWay = customer?.PaymentWay ?? PaymentWay.None;
			// A PaymentWay of None is shown as cash. Because the IsCash setter writes Cash into
			// the working copy, loading such a record changes its PaymentWay to Cash.
			this.IsCash = (paymentWay == PaymentWay.None) || (paymentWay == PaymentWay.Cash);
			this.IsMonthlyCharge = (paymentWay == PaymentWay.MonthlyCharge);
			this.IsMonthlyCollect = (paymentWay == PaymentWay.MonthlyCollect);
		}


		protected override void SetTitle()
		{
			if (this._OperatorInfo != null)
			{
				this.Title = string.Concat("顧客登録 - [", this._OperatorInfo.DivisionName, " - ", this._OperatorInfo.OperatorName, "]");
            }
		}


		public bool ValidateActiveRegular()
		{
			// New records have no contracts to check.
			if (this.Customer.Id == 0) return true;

			var directlyAccount = this.AccountViewModel?.Customer;

			// If the picker's customer has an AccountId equal to the original account, the billing
			// setup is treated as unchanged. An empty picker falls back to the edited customer's
			// own AccountId.
			if (directlyAccount?.AccountId == this._OriginAccountId) return true;
			if (directlyAccount.IsEmpty)
			{
				directlyAccount = this.Customer;
				if (directlyAccount.AccountId == this._OriginAccountId) return true;
			}

			var sb = new StringBuilder();

			DbModule.SetMethodAndDatabaseName(sb, MethodInfo.GetCurrentMethod());
			sb.AppendLine("select ");
			// Finds contracts where this customer is the client and the original account pays,
			// that are not deleted, and whose period contains the current time.
			sb.AppendLine("	concat(title, ':  ', date(contract_begin_date), ' ～ ',  date(contract_end_date), '   請求先: [', mk.kokyaku_code, '] ', mk.kokyaku_mei) as info ");
			sb.AppendLine("from  ");
			sb.AppendLine("	b_teikibin bt ");
			sb.AppendLine("	inner join m_kokyaku mk ");
			sb.AppendLine("		on bt.account_id = mk.id ");
			sb.AppendLine("where ");
			sb.AppendLine("	now() between bt.contract_begin_date and bt.contract_end_date ");
			sb.AppendLine("	and bt.client_id = @client_id ");
			sb.AppendLine("	and bt.account_id = @account_id ");
			sb.AppendLine("	and bt.sakujo_flg = 0 ");

			DataTable result = null;

			using (var cmd = new MySqlCommand(sb.ToString()))
			{
				cmd.Parameters.AddWithValue("@client_id", this.Customer.Id);
				cmd.Parameters.AddWithValue("@account_id", this._OriginAccountId);

				using (var msfs = MySqlFacade.Create(ConnectionInfo.ConnectionString))
				{
					result = msfs.GetDataTable(cmd);
				}
			}

			// With matching contracts the user gets a Yes/No prompt that lists them, and only Yes
			// allows the save. With no matches the save goes ahead.
			var isRegistable = false;
			if (result?.Rows.Count > 0)
			{
				var originCustomer = directlyAccount;
				var codeAndName = string.Concat("[", originCustomer.Code, "] ", originCustomer.Name);

				var sb2 = new StringBuilder();
				sb2.AppendLine("■画面で変更された請求先: " + codeAndName);
				sb2.AppendLine();
				foreach (DataRow row in result?.Rows)
				{
					sb2.AppendLine(row["info"].ToString());
				}

				if (MessageWindow.Show("以下、現在稼動中の定期・常駐便があります。" + "\n" + "設定された請求先と異なるようですが、更新しますか?", sb2.ToString(), "顧客更新", MessageBoxButton.YesNo, MessageBoxImage.Exclamation, MessageBoxResult.No) == MessageBoxResult.No)
				{
					isRegistable = false;
				}
				else
				{
					isRegistable = true;
				}
			}
			else
			{
				isRegistable = true;
			}

			// Clears the fetched table before the result is returned.
			result?.Reset();
			return isRegistable;
		}


		public bool ValidateCustomerAddress()
		{
			// The check applies only when SystemInfo.IsHiddenIncompleteCustomer is set.
			if (!SystemInfo.IsHiddenIncompleteCustomer) return true;

			// Address and sub-address are joined and then trimmed, so an input made only of spaces
			// fails.
			var result = !string.IsNullOrEmpty((this.Customer.Address + this.Customer.SubAddress).Trim());
			if (!result)
			{
				base.Messenger.Raise(new InformationMessage("住所が設定されていません。", "顧客登録", "MessageBox"));
			}

			return result;
		}


		public bool ValidateCustomerKana()
		{
			var result = !string.IsNullOrEmpty(this.Customer.Kana);
			if (!result)
			{
				base.Messenger.Raise(new InformationMessage(BizMessageText.WarnCustomerKana, "顧客登録", "MessageBox"));
			}

			return result;
		}


		public bool ValidateCustomerName()
		{
			var result = !string.IsNullOrEmpty(this.Customer.Name);
			if (!result)
			{
				base.Messenger.Raise(new InformationMessage(BizMessageText.WarnCustomerName, "顧客登録", "MessageBox"));
			}

			return result;
		}


		public bool ValidateCustomerType()
		{
			// At least one customer-type flag must be set.
			var result = this.Customer.IsClient || this.Customer.IsReceipt || this.Customer.IsDeliver || this.Customer.IsStopAt || this.Customer.IsDeliver || this.Customer.IsAccount;
			if (!result)
			{
				base.Messenger.Raise(new InformationMessage(BizMessageText.WarnCustomerType, "顧客登録", "MessageBox"));
			}

			return result;
		}
		

		private bool ValidateInfo()
		{
			// Checks run in this order and stop at the first failure, so at most one problem is
			// reported per attempt. The contract check comes last because it queries the database
			// and may ask the user.
			if (!Customer.CheckDuplex(this._Customer.Id, this._Customer.Code))
			{
				base.Messenger.Raise(new InformationMessage(string.Concat("顧客コード：", this._Customer.Code, "\n", "この顧客コードは他の顧客データで使用されています。"), "顧客登録", "MessageBox"));
				return false;
			}
			if (!this.ValidateCustomerName()) return false;
			if (!this.ValidateCustomerKana()) return false;
			if (!this.ValidateCustomerAddress()) return false;
			if (!this.ValidateCustomerType()) return false;
			if (!this.ValidateTelephone()) return false;
			if (!this.ValidateMailAddress()) return false;
			if (!this.ValidateActiveRegular()) return false;
			return true;
		}
		public bool ValidateMailAddress()
		{
			var result = true;

			// The match is anchored at both ends, so the whole entry must be one address. Up to
			// four addresses are checked. Blank entries are skipped, and a single message covers
			// every failure.
			var regex = new Regex(@"\A[A-Z0-9._%+-]+@[A-Z0-9.-]+\.[A-Z]{2,4}\z", RegexOptions.IgnoreCase);
			var address = this.Customer.MailAddress.Trim(new char[] { ' ', '\t', });

			if (!string.IsNullOrEmpty(address) && !regex.Match(address).Success) result = false;

			address = this.Customer.MailAddress2.Trim(new char[] { ' ', '\t', });
			if (!string.IsNullOrEmpty(address) && !regex.Match(address).Success) result = false;

			address = this.Customer.MailAddress3.Trim(new char[] { ' ', '\t', });
			if (!string.IsNullOrEmpty(address) && !regex.Match(address).Success) result = false;

			address = this.Customer.MailAddress4.Trim(new char[] { ' ', '\t', });
			if (!string.IsNullOrEmpty(address) && !regex.Match(address).Success) result = false;

			if (!result)
			{
				base.Messenger.Raise(new InformationMessage("不正なメールアドレスです", "顧客登録", "MessageBox"));
			}

			return result;
		}


		public bool ValidateRegularCustomer()
		{
			// Used before deletion. New records have no contracts.
			if (this.Customer.Id == 0) return true;

			var sb = new StringBuilder();
			DbModule.SetMethodAndDatabaseName(sb, MethodInfo.GetCurrentMethod());
			// Any non-deleted contract linked to this customer through b_teikibin_kokyaku whose
			// end is still in the future blocks deletion, including contracts that have not
			// started yet.
			sb.AppendLine("select distinct ");
			sb.AppendLine("	bt.title, bt.contract_begin_date, bt.contract_end_date ");
			sb.AppendLine("from b_teikibin bt  ");
			sb.AppendLine("	inner join b_teikibin_kokyaku btk ");
			sb.AppendLine("		on bt.id = btk.teikibin_id and btk.kokyaku_id = @kokyaku_id and bt.sakujo_flg = 0 ");
			sb.AppendLine("where now() < bt.contract_end_date; ");

			DataTable result = null;

			using (var cmd = new MySqlCommand(sb.ToString()))
			{
				cmd.Parameters.AddWithValue("@kokyaku_id", this.Customer.Id);
				using (var msfs = MySqlFacade.Create(ConnectionInfo.ConnectionString))
				{
					result = msfs.GetDataTable(cmd);
				}
			}

			if (result?.Rows.Count > 0)
			{
				var sb2 = new StringBuilder();

				foreach (DataRow row in result?.Rows)
				{
					sb2.AppendLine(
						string.Format("便名 : 「{0}」\t期間 : {1:yyyy/MM/dd} ～ {2:yyyy/MM/dd} ",
							row["title"],
							DataRowExtension.ToDateTime(row, "contract_begin_date"),
							DataRowExtension.ToDateTime(row, "contract_end_date")
						)
					);
				}

				MessageWindow.Show("この顧客情報は、下記の定期便／常駐便で使用中のため削除できません。", sb2.ToString(), "顧客更新", MessageBoxButton.OK, MessageBoxImage.Exclamation);

				result.Reset();
				// The contracts have already been listed to the user at this point, so callers
				// only need to stop.
				return false;
			}

			result?.Reset();
			return true;
		}
		

		public bool ValidateTelephone()
		{
			// The check applies only when SystemInfo.IsValidateUpdateCustomerInfo is set.
			if (!SystemInfo.IsValidateUpdateCustomerInfo) return true;

			// The number needs at least ten characters, and hyphens count toward that. For
			// example, "0312345678" passes and a nine-character entry fails.
			var result = !string.IsNullOrEmpty(this.Customer.Telephone) && this.Customer.Telephone.Length > 9;
			if (!result)
			{
				base.Messenger.Raise(new InformationMessage(BizMessageText.WarnTelephone, "顧客登録", "MessageBox"));
			}

			return result;
		}
	}
}
