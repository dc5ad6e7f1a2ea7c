/*
 * Backs a screen that registers a customer's first adjustment payment. Entering a customer code
 * loads the customer, its account terms and an address block, and the Customer setter picks the
 * bill code that registration needs. Prices holds the amounts, and a weak listener on its Total
 * re-evaluates RegistCommand. Registering is enabled only with a customer, a bill code and a
 * non-zero total. Regist builds an Order, passes it to ReceiptManager.RegistFirst and reports
 * success or a database error through Messenger, with IsWorking held true throughout.
 */
using System;
using System.Text;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Livet.Commands;
using Belmeren.Mivetia.Windows;
using Livet.EventListeners.WeakEvents;


namespace Belmeren.Mivetia.Bill
{
    public class ReceiptGPViewModel : BaseViewModel
    {
        public ReceiptGPViewModel()
        {
            // Goes through the Prices setter, so a change listener is attached only if
            // CompositeDisposable already exists at this point.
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

        private string _BillCode;
        public string BillCode
        {
            get => _BillCode;
            set
            {
                if (_BillCode == value) return;
                _BillCode = value;
                RaisePropertyChanged(nameof(BillCode));
            }
        }

        private Customer _Customer;
        public Customer Customer
        {
            get => _Customer;
            set
            {
                if (_Customer == value) return;
                _Customer = value;
                // Only a non-null customer updates BillCode; clearing the customer leaves the last
                // bill code in place.
                if (_Customer != null)
                {
                    BillCode = ReceiptManager.GetCustomerFirstBillCode(_Customer);
                }
                RaisePropertyChanged(nameof(Customer));
                // CanRegist depends on Customer, so command states are re-evaluated after every
                // change.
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
                // The lookup runs after the change notification; a null or empty code returns
                // early and leaves Customer and the account fields as they were.
                SetAccountInfo(value);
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
                _ReceiptDate = value;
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
                // The listener is attached only when a CompositeDisposable exists to own it, so
                // the weak subscription is disposed together with the view model.
                if (CompositeDisposable != null)
                {
                    var listener = new PropertyChangedWeakEventListener(_Prices,
                        (sender, e) =>
                        {
                            // Total changes raised while a registration is running are ignored,
                            // since CanRegist returns false then anyway.
                            if (IsWorking) return;
                            // CanRegist rejects a zero Prices.Total, so only Total changes need to
                            // refresh RegistCommand.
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
        /// Customer is cleared directly because setting CustomerCode to null skips the account
        /// lookup.
        /// </summary>
        public void Clear()
        {
            Customer = null;
            AccountInfo = null;
            CustomerCode = null;
            CutOff = "";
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
        public void CodeSearch()
        {
            // The child view model starts from the current code and operator with IsBilled set to
            // true, and is disposed when this method ends.
            using (var vm = new CustomerCodeSearchViewModel
            {
                OperatorInfo = this.OperatorInfo,
                IsBilled = true,
                SearchValue = this.CustomerCode
            })
            {
                // Opens the search view under the message key "CodeSearchCommand"; the result is
                // read from vm.Customer once Raise returns.
                Messenger.Raise(new Livet.Messaging.TransitionMessage(vm, nameof(CodeSearchCommand)));
                if (vm.Customer != null)
                {
                    // Copying the code back goes through the CustomerCode setter, which reloads
                    // the customer, account terms and address block.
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
        /// <summary>
        /// Example: with a loaded customer and bill code but a Prices.Total of 0, this returns
        /// false; entering a non-zero amount changes Total, and the listener re-evaluates this.
        /// </summary>
        public bool CanRegist()
        {
            if (IsWorking) return false;
            if (Customer == null) return false;
            if (Customer.IsEmpty) return false;
            if (Prices.Total == 0) return false;
            if (string.IsNullOrEmpty(BillCode)) return false;
            return true;
        }
        public void Regist()
        {
            // Makes CanClear, CanCodeSearch and CanRegist return false and mutes the Total
            // listener while the database call runs.
            IsWorking = true;
            try
            {
                var order = GetOrder();
                // Prices are cleared only when RegistFirst reports success; the customer and the
                // other fields stay for the next entry.
                if (ReceiptManager.RegistFirst(this, order, Customer, BillCode))
                {
                    string code = Customer.Code;
                    Prices.Clear();

                    Messenger.Raise(new Livet.Messaging.InformationMessage(
                        "入金データを登録しました。\n登録した入金コード ： " + order.Code,
                        "入金処理",
                        "MessageBox"));
                }
            }
            catch (Exception ex)
            {
                // Any exception is shown in an error message box captioned with this method's
                // name, and the entered values are kept.
                Messenger.Raise(new Livet.Messaging.InformationMessage(
                    "データベースエラーが発生したため登録に失敗しました。\n\n" + ex.Message,
                    Tools.Utilities.CommonModule.GetCurrentMethodName(System.Reflection.MethodBase.GetCurrentMethod()),
                    System.Windows.MessageBoxImage.Error,
                    "MessageBox"));
            }
            finally
            {
                // Reset even after a failure so the commands become available again.
                IsWorking = false;
            }
        }
        private Order GetOrder()
        {
            // The customer's Id fills the account, client and deliver ids alike; ReceiptId is 0,
            // and both the registration date and the accounting date take ReceiptDate.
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


        public void Initialize()
        {
            ReceiptDate = DateTime.Today;
        }


        /// <summary>
        /// Adds ClearCommand and RegistCommand to the base refresh; the Customer setter calls this
        /// after each change.
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();
            ClearCommand.RaiseCanExecuteChanged();
            RegistCommand.RaiseCanExecuteChanged();
        }
        private void SetAccountInfo(string code)
        {
            // Null or empty codes change nothing, which lets Clear null CustomerCode without a
            // lookup.
            if (string.IsNullOrEmpty(code)) return;
            var customer = Customer.Create(code);
            // An empty result resets Customer to null but leaves AccountInfo and the term fields
            // as they were.
            if (!customer.IsEmpty)
            {
                Customer = customer;

                var account = new Account(customer.Id);
                // A value of 30 is shown as the month-end marker 末 and any other number as it is:
                // CutOff 20 gives "20" and CutOff 30 gives "末"; Payment is handled the same way,
                // Site is not.
                CutOff = account.CutOff == 30 ? "末" : account.CutOff.ToString();
                Payment = account.Payment == 30 ? "末" : account.Payment.ToString();
                Site = account.Site.ToString();

                // Each part goes on its own line: the code, a blank line, the postal code with 〒
                // only when present, then address, sub-address, name, branch, post and a TEL/FAX
                // line.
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
            }
            else
            {
                Customer = null;
            }
        }

        protected override void SetTitle()
        {
            // Without operator info the title is left unchanged.
            if (_OperatorInfo != null)
            {
                Title = "入金処理(初回調整額) - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }
    }

}
