/*
 * Handles ordinary payment entry for one customer at a time. A customer code, typed in or picked
 * through the search dialog, goes through the CustomerCode setter into SetAccountInfo. That method
 * loads the customer, the account terms, an address block, the bill history, the total balance and
 * the unconfirmed amount. The amounts being entered live in the ReceiptPrices held by Prices, and
 * a weak listener on its Total keeps RegistCommand's enabled state current. Regist turns the
 * customer and those amounts into an Order and passes it to ReceiptManager.Regist. On success it
 * reloads the figures and clears only the amounts. While a registration runs, IsWorking makes
 * CanClear, CanCodeSearch and CanRegist return false.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Livet.Commands;
using Belmeren.Mivetia.Windows;
using Livet.EventListeners.WeakEvents;


namespace Belmeren.Mivetia.Bill
{
    /// <summary>
    /// View model for ordinary payment entry. It also shows the customer's bill history, the total
    /// balance due and the amount not yet confirmed.
    /// </summary>
    public sealed class ReceiptMoneyViewModel : BaseViewModel
    {
        /// <summary>
        /// Prices is created here because CanRegist, GetOrder and Clear read it with no null check.
        /// </summary>
        public ReceiptMoneyViewModel()
        {
            Prices = new ReceiptPrices();
        }

        private string _AccountInfo;
        public string AccountInfo
        {
            get => _AccountInfo;
            set
            {
                if (_AccountInfo == value) return;
                _AccountInfo = value;
                RaisePropertyChanged(nameof(AccountInfo));
            }
        }

        /// <summary>
        /// Holds the sum of the per-bill balances for the current customer. SetAccountInfo and a
        /// successful Regist set it, and Clear sets it back to 0.
        /// </summary>
        private decimal _Balance;
        public decimal Balance
        {
            get => _Balance;
            set
            {
                if (_Balance == value) return;
                _Balance = value;
                RaisePropertyChanged(nameof(Balance));
            }
        }

        private Customer _Customer;
        public Customer Customer
        {
            get => _Customer;
            set
            {
                // The reference check means assigning the same Customer object again raises no
                // notifications. A new lookup returns a new object, so a lookup still refreshes
                // the commands.
                if (_Customer == value) return;
                _Customer = value;
                RaisePropertyChanged(nameof(Customer));
                RaiseCanExecuteChanged();
            }
        }

        private string _CustomerCode;
        public string CustomerCode
        {
            get => _CustomerCode;
            set
            {
                if (_CustomerCode == value) return;
                _CustomerCode = value;
                RaisePropertyChanged(nameof(CustomerCode));
                // The new code is announced before the lookup runs, so views see the code first
                // and then the customer and the figures that SetAccountInfo sets.
                SetAccountInfo(value);
                // Reset depends only on CustomerCode, so it is refreshed here and not through
                // Customer.
                ResetCommand.RaiseCanExecuteChanged();
            }
        }

        private string _CutOff;
        public string CutOff
        {
            get => _CutOff;
            set
            {
                if (_CutOff == value) return;
                _CutOff = value;
                RaisePropertyChanged(nameof(CutOff));
            }
        }

        /// <summary>
        /// Null after Clear. Balance is summed from this only right after BillHistories.Create has
        /// filled it, so that sum never sees null.
        /// </summary>
        private IEnumerable<BillHistory> _Histories;
        public IEnumerable<BillHistory> Histories
        {
            get => _Histories;
            set
            {
                if (_Histories == value) return;
                _Histories = value;
                RaisePropertyChanged(nameof(Histories));
            }
        }

        /// <summary>
        /// Unconfirmed payment amount for the current customer, taken from
        /// ReceiptManager.GetNonRequested. Clear sets it to 0.
        /// </summary>
        private decimal _NonReqested;
        public decimal NonReqested
        {
            get => _NonReqested;
            set
            {
                if (_NonReqested == value) return;
                _NonReqested = value;
                RaisePropertyChanged(nameof(NonReqested));
            }
        }

        private string _Note;
        public string Note
        {
            get => _Note;
            set
            {
                if (_Note == value) return;
                _Note = value;
                RaisePropertyChanged(nameof(Note));
            }
        }

        private string _Payment;
        public string Payment
        {
            get => _Payment;
            set
            {
                if (_Payment == value) return;
                _Payment = value;
                RaisePropertyChanged(nameof(Payment));
            }
        }


        private DateTime _ReceiptDate;
        public DateTime ReceiptDate
        {
            get => _ReceiptDate;
            set
            {
                if (_ReceiptDate == value) return;
                // The time part is dropped, so both the stored date and the draft date are whole
                // days. The equality check still compares the raw value, so the same day with a
                // different time runs this again.
                _ReceiptDate = value.Date;
                // The constructor runs before Prices is assigned, so a date set that early cannot
                // reach it. Its draft date is set only by later changes.
                if (_Prices != null)
                {
                    _Prices.DraftDate = value.Date;
                }
                RaisePropertyChanged(nameof(ReceiptDate));
            }
        }

        private ReceiptPrices _Prices;
        public ReceiptPrices Prices
        {
            get => _Prices;
            set
            {
                if (_Prices == value) return;
                _Prices = value;
                RaisePropertyChanged(nameof(Prices));
                if (CompositeDisposable != null)
                {
                    var listener = new PropertyChangedWeakEventListener(_Prices,
                        (sender, e) =>
                        {
                            // While a registration is running, CanRegist returns false anyway, so
                            // re-querying would be pointless.
                            if (IsWorking) return;
                            // CanRegist reads nothing from Prices except Total, so other property
                            // changes are ignored.
                            if (e.PropertyName == "Total")
                            {
                                RegistCommand.RaiseCanExecuteChanged();
                            }
                        });
                    CompositeDisposable?.Add(listener);
                }
            }
        }

        private string _Site;
        public string Site
        {
            get => _Site;
            set
            {
                if (_Site == value) return;
                _Site = value;
                RaisePropertyChanged(nameof(Site));
            }
        }


        private ViewModelCommand _ClearCommand;
        public ViewModelCommand ClearCommand
        {
            get
            {
                if (_ClearCommand == null)
                {
                    _ClearCommand = new ViewModelCommand(Clear, CanClear);
                }
                return _ClearCommand;
            }
        }
        public bool CanClear()
        {
            return !IsWorking;
        }
        /// <summary>
        /// Setting ReceiptDate to today also sets the draft date of the existing Prices through the
        /// ReceiptDate setter, before Prices.Clear empties the amounts.
        /// </summary>
        public void Clear()
        {
            // Customer goes to null before CustomerCode. After that, SetAccountInfo returns early
            // for the null code and does no lookup.
            Customer = null;
            AccountInfo = null;
            Balance = 0;
            CustomerCode = null;
            CutOff = "";
            Histories = null;
            NonReqested = 0;
            Note = null;
            Payment = "";
            ReceiptDate = DateTime.Today;
            Site = "";
            Prices.Clear();
        }


        private ViewModelCommand _CodeSearchCommand;
        public ViewModelCommand CodeSearchCommand
        {
            get
            {
                if (_CodeSearchCommand == null)
                {
                    _CodeSearchCommand = new ViewModelCommand(CodeSearch, CanCodeSearch);
                }
                return _CodeSearchCommand;
            }
        }
        public bool CanCodeSearch()
        {
            return !IsWorking;
        }
        /// <summary>
        /// The search dialog opens with the current code as its search text and asks for billed
        /// customers only.
        /// </summary>
        public void CodeSearch()
        {
            using (var vm = new CustomerCodeSearchViewModel
            {
                OperatorInfo = this.OperatorInfo,
                IsBilled = true,
                SearchValue = this.CustomerCode
            })
            {
                Messenger.Raise(new Livet.Messaging.TransitionMessage(vm, nameof(CodeSearchCommand)));
                // If the dialog leaves no customer, nothing changes. If it returns the code
                // already entered, the CustomerCode setter returns early, so no reload happens.
                // Reset covers that case.
                if (vm.Customer != null)
                {
                    CustomerCode = vm.Customer.Code;
                }
            }
        }


        private ViewModelCommand _RegistCommand;
        public ViewModelCommand RegistCommand
        {
            get
            {
                if (_RegistCommand == null)
                {
                    _RegistCommand = new ViewModelCommand(Regist, CanRegist);
                }
                return _RegistCommand;
            }
        }
        public bool CanRegist()
        {
            if (IsWorking) return false;
            if (Customer == null) return false;
            if (Customer.IsEmpty) return false;
            // A zero total is refused, but a negative total is still allowed.
            if (Prices.Total == 0) return false;
            return true;
        }
        public void Regist()
        {
            // Every command except Reset checks IsWorking, so this keeps the operator from
            // starting another action during the call.
            IsWorking = true;
            try
            {
                var order = GetOrder();
                // ReceiptDate is passed on its own as well as inside the order. If the call
                // returns false, no message appears and the entered amounts stay in place.
                if (ReceiptManager.Regist(this, order, Customer, ReceiptDate))
                {
                    // The code is read once here and used for all three reloads that follow.
                    string code = Customer.Code;
                    // After a successful registration, the history, balance and unconfirmed amount
                    // are reloaded so the screen shows the new payment.
                    this.Histories = BillHistories.Create(code);
                    // Balance is the sum of the per-bill balances. For example, bills with
                    // balances of 1000 and 500 give 1500. No history gives 0.
                    this.Balance = this.Histories.Select(history => history.Balance).Sum();
                    this.NonReqested = ReceiptManager.GetNonRequested(code);
                    // Amounts are cleared only after the reload, and the customer stays selected
                    // for the next entry.
                    Prices.Clear();

                    Messenger.Raise(new Livet.Messaging.InformationMessage(
                        "入金データを登録しました。\n登録した入金コード ： " + order.Code,
                        "入金処理",
                        "MessageBox"));
                }
            }
            catch (Exception ex)
            {
                // Exceptions from any step in the try block land here, including GetOrder and the
                // reloads after a successful registration. The title is the name of the current
                // method.
                Messenger.Raise(new Livet.Messaging.InformationMessage(
                    "データベースエラーが発生したため登録に失敗しました。\n\n" + ex.Message,
                    Tools.Utilities.CommonModule.GetCurrentMethodName(System.Reflection.MethodBase.GetCurrentMethod()),
                    System.Windows.MessageBoxImage.Error,
                    "MessageBox"));
            }
            finally
            {
                // IsWorking is reset on every path, so the commands become usable again after a
                // failure too.
                IsWorking = false;
            }
        }


        private ViewModelCommand _ResetCommand;
        public ViewModelCommand ResetCommand
        {
            get
            {
                if (_ResetCommand == null)
                {
                    _ResetCommand = new ViewModelCommand(Reset, CanReset);
                }
                return _ResetCommand;
            }
        }
        /// <summary>
        /// Reset needs only a code, not a valid customer. An unknown code makes Reset do nothing.
        /// </summary>
        public bool CanReset()
        {
            return !string.IsNullOrEmpty(CustomerCode);
        }
        /// <summary>
        /// Reset reloads the account details, history and amounts from storage, dropping any values
        /// shown before.
        /// </summary>
        public void Reset()
        {
            this.SetAccountInfo(this.CustomerCode);
        }

        /// <summary>
        /// One customer id fills the account, client and deliverer fields. ReceiptId is 0, and both
        /// dates are the chosen receipt date. The charge table is built from the amounts in Prices
        /// when this runs.
        /// </summary>
        private Order GetOrder()
        {
            return new Order()
            {
                AccountId = Customer.Id,
                ClientId = Customer.Id,
                DeliverId = Customer.Id,
                ReceiptId = 0,
                Status = Common.SlipStatus.Receipted, // 入金済
                SlipType = SlipTypes.Receipt, // 入金
                PaymentWay = PaymentWay.Receipt, // 入金
                IsDeleted = false,
                OrderNote = this.Note,
                RegistDate = ReceiptDate,
                AccountDate = ReceiptDate,
                ChargeTable = Prices.CreateChargeTable(),
            };
        }


        /// <summary>
        /// Prices already exists by this point, so the ReceiptDate setter also sets its draft date
        /// to today.
        /// </summary>
        public void Initialize()
        {
            ReceiptDate = DateTime.Today;
        }


        /// <summary>
        /// Besides the base refresh, this re-queries Clear, Regist and Reset, which all depend on
        /// IsWorking or the current customer data.
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();
            ClearCommand.RaiseCanExecuteChanged();
            RegistCommand.RaiseCanExecuteChanged();
            ResetCommand.RaiseCanExecuteChanged();
        }
        /// <summary>
        /// Public because Reset and the CustomerCode setter both call it. Reset uses it to reload
        /// the same code on demand.
        /// </summary>
        public void SetAccountInfo(string code)
        {
            // A null or empty code changes nothing, so the previous customer and its figures stay.
            if (string.IsNullOrEmpty(code)) return;
            // An unknown code gives a customer whose IsEmpty is true. That case goes to the else
            // branch.
            var customer = Customer.Create(code);
            if (!customer.IsEmpty)
            {
                Customer = customer;

                var account = new Account(customer.Id);
                // For example, a cut-off of 20 is shown as "20" and a cut-off of 30 as "末".
                // Payment uses the same rule, and Site is always shown as its number.
                CutOff = account.CutOff == 30 ? "末" : account.CutOff.ToString();
                Payment = account.Payment == 30 ? "末" : account.Payment.ToString();
                Site = account.Site.ToString();

                // The block is built as: the code, a blank line, an optional postal line,
                // prefecture plus address, sub-address, name, branch, post, and a final phone and
                // fax line. Every line ends with a newline.
                var sb = new StringBuilder();
                sb.AppendLine(customer.Code);
                sb.AppendLine();
                if (!string.IsNullOrEmpty(customer.Zipcode))
                {
                    sb.AppendLine("〒" + customer.Zipcode);
                }
                sb.AppendLine(customer.PrefectureName + customer.Address);
                sb.AppendLine(customer.SubAddress);
                sb.AppendLine(customer.Name);
                sb.AppendLine(customer.Branch);
                sb.AppendLine(customer.Post);
                sb.AppendLine("TEL : " + customer.Telephone + "   FAX : " + customer.Fax);
                AccountInfo = sb.ToString();

                // The history and amounts are loaded only for a customer that exists. An unknown
                // code leaves the previous customer's figures in place.
                this.Histories = BillHistories.Create(code);
                // 入金指示額
                this.Balance = this.Histories.Select(history => history.Balance).Sum();
                // 未確定入金額
                this.NonReqested = ReceiptManager.GetNonRequested(code);
            }
            else
            {
                // Clearing Customer disables RegistCommand. The address block, account terms and
                // amounts from the previous lookup stay on screen.
                Customer = null;
            }
        }

        /// <summary>
        /// Without operator info the title is left unchanged. Otherwise it shows the screen name
        /// followed by the division and operator names.
        /// </summary>
        protected override void SetTitle()
        {
            if (_OperatorInfo != null)
            {
                Title = "入金処理 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }
    }
}
