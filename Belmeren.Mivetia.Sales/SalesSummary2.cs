/*
 * Holds one customer's sales-summary amounts and identity fields as bindable properties for Livet
 * views. Each setter writes its backing field and raises a change notification only when the new
 * value differs. The Total getter derives its result from six of the other amounts instead of
 * returning its own field.
 */
namespace Belmeren.Mivetia.Sales
{
    public class SalesSummary2 : Livet.NotificationObject
    {
        private decimal _Balance;
        public decimal Balance
        {
            get { return _Balance; }
            set
            {
                // Assigning an equal value returns before notifying, so bound views refresh only
                // on a real change. Decimal equality is numeric, so assigning 1.00m over 1.0m
                // counts as equal and keeps the old scale.
                if (_Balance == value) { return; }
                _Balance = value;
                // The property name is passed as a literal string, so it must match the property
                // name exactly or bindings listening for it will not refresh; renaming the
                // property needs this string renamed too.
                RaisePropertyChanged("Balance");
            }
        }

        private decimal _Cash;
        public decimal Cash
        {
            get { return _Cash; }
            set
            {
                if (_Cash == value) { return; }
                _Cash = value;
                RaisePropertyChanged("Cash");
            }
        }

        private string _CustomerBranch;
        public string CustomerBranch
        {
            get { return _CustomerBranch; }
            set
            {
                // String == compares contents ordinally, so assigning an identical string or null
                // over null raises nothing, while a change only in letter case does notify.
                if (_CustomerBranch == value) { return; }
                _CustomerBranch = value;
                RaisePropertyChanged("CustomerBranch");
            }
        }

        private string _CustomerCode;
        public string CustomerCode
        {
            get { return _CustomerCode; }
            set
            {
                if (_CustomerCode == value) { return; }
                _CustomerCode = value;
                RaisePropertyChanged("CustomerCode");
            }
        }

        private int _CustomerId;
        public int CustomerId
        {
            get { return _CustomerId; }
            set
            {
                if (_CustomerId == value) { return; }
                _CustomerId = value;
                RaisePropertyChanged("CustomerId");
            }
        }

        private string _CustomerName;
        public string CustomerName
        {
            get { return _CustomerName; }
            set
            {
                if (_CustomerName == value) { return; }
                _CustomerName = value;
                RaisePropertyChanged("CustomerName");
            }
        }

        private string _CustomerPost;
        public string CustomerPost
        {
            get { return _CustomerPost; }
            set
            {
                if (_CustomerPost == value) { return; }
                _CustomerPost = value;
                RaisePropertyChanged("CustomerPost");
            }
        }

        private decimal _Fee;
        public decimal Fee
        {
            get { return _Fee; }
            set
            {
                if (_Fee == value) { return; }
                _Fee = value;
                RaisePropertyChanged("Fee");
            }
        }

        private decimal _Offset;
        public decimal Offset
        {
            get { return _Offset; }
            set
            {
                if (_Offset == value) { return; }
                _Offset = value;
                RaisePropertyChanged("Offset");
            }
        }

        private decimal _Receipt;
        public decimal Receipt
        {
            get { return _Receipt; }
            set
            {
                if (_Receipt == value) { return; }
                _Receipt = value;
                RaisePropertyChanged("Receipt");
            }
        }

        private decimal _Sales;
        public decimal Sales
        {
            get { return _Sales; }
            set
            {
                if (_Sales == value) { return; }
                _Sales = value;
                RaisePropertyChanged("Sales");
            }
        }

        private decimal _Total;
        public decimal Total
        {
            // Total is computed as Balance plus Sales minus Cash, Receipt, Fee and Offset. For
            // example, Balance 1000, Sales 500, Cash 200, Receipt 100, Fee 10 and Offset 40 give
            // 1000 + 500 − 200 − 100 − 10 − 40 = 1150.
            get { return Balance + Sales - Cash - Receipt - Fee - Offset; }
            set
            {
                if (_Total == value) { return; }
                _Total = value;
                RaisePropertyChanged("Total");
            }
        }
    }
}
