/*
 * Holds bank account details for paying a driver, as a bindable Livet model. Each string property
 * reads back as an empty string when unset or set to null. Each setter raises a change
 * notification only when the new value differs from the stored one.
 */
using Livet;

namespace Belmeren.dss.Business
{
    /// <summary>
    /// 集配員への支払い口座情報
    /// </summary>
    public class Payee : NotificationObject
    {
        /// <summary>
        /// Backing fields stay null until first set; only the getters substitute an empty string.
        /// </summary>
        private string _AccountHolder;

        private string _AccountNumber;

        private string _BankCode;

        private string _BankName;

        private string _BranchCode;

        private string _BranchName;

        private DepositType _DepositType;

        /// <summary>
        /// 口座名義
        /// </summary>
        public string AccountHolder
        {
            get
            {
                // Null is never returned, so callers can use the string without a null check. The
                // other string properties follow the same rule.
                return this._AccountHolder ?? string.Empty;
            }

            set
            {
                // The comparison is against the raw field, not the getter's result. Going from
                // null to an empty string therefore counts as a change and notifies, even though
                // AccountHolder reads the same before and after.
                if (this._AccountHolder == value)
                    return;
                this._AccountHolder = value;
                this.RaisePropertyChanged("AccountHolder");
            }
        }

        /// <summary>
        /// 口座番号
        /// </summary>
        public string AccountNumber
        {
            get
            {
                return this._AccountNumber ?? string.Empty;
            }

            set
            {
                if (this._AccountNumber == value)
                    return;
                this._AccountNumber = value;
                this.RaisePropertyChanged("AccountNumber");
            }
        }

        /// <summary>
        /// 銀行コード
        /// </summary>
        public string BankCode
        {
            get
            {
                return this._BankCode ?? string.Empty;
            }

            set
            {
                if (this._BankCode == value)
                    return;
                this._BankCode = value;
                this.RaisePropertyChanged("BankCode");
            }
        }

        /// <summary>
        /// 銀行名
        /// </summary>
        public string BankName
        {
            get
            {
                return this._BankName ?? string.Empty;
            }

            set
            {
                if (this._BankName == value)
                    return;
                this._BankName = value;
                this.RaisePropertyChanged("BankName");
            }
        }

        /// <summary>
        /// 支店コード
        /// </summary>
        public string BranchCode
        {
            get
            {
                return this._BranchCode ?? string.Empty;
            }

            set
            {
                if (this._BranchCode == value)
                    return;
                this._BranchCode = value;
                this.RaisePropertyChanged("BranchCode");
            }
        }

        /// <summary>
        /// 支店名
        /// </summary>
        public string BranchName
        {
            get
            {
                return this._BranchName ?? string.Empty;
            }

            set
            {
                if (this._BranchName == value)
                    return;
                this._BranchName = value;
                this.RaisePropertyChanged("BranchName");
            }
        }

        /// <summary>
        /// 預貯金区分
        /// </summary>
        public DepositType DepositType
        {
            get
            {
                return this._DepositType;
            }

            set
            {
                // This is an enum equality check. An unset DepositType is the enum's default
                // value, not null.
                if (this._DepositType == value)
                    return;
                this._DepositType = value;
                this.RaisePropertyChanged("DepositType");
            }
        }
    }
}
