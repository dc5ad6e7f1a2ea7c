/*
 * Represents one option charge line on an order, as a bindable Livet model. Total is kept as
 * UnitPrice times Count: changing either one recomputes it through the Total setter, which
 * notifies only if the product differs. Setting TaxTypeId also updates IsTax, which is private to
 * set and true only for tax type 1. Every setter returns early on an unchanged value, so no
 * redundant notifications are raised.
 */
using Livet;
using System.Diagnostics;

namespace Belmeren.dss.Business
{
    /// <summary>
    ///オプション料金 エンティティ
    /// </summary>
    public class PriceOption : NotificationObject
    {
        private int _Count;
        private bool _IsTax;
        private string _Name;

        private int _OptionId;
        private int _OrderId;
        private int _PriceTypeId;
        private string _PriceTypeName;
        private int _TaxTypeId;
        private string _TaxTypeName;
        private decimal _Total;
        private string _Unit;
        private decimal _UnitPrice;

        /// <summary>
        /// オプションの個数
        /// </summary>
        public int Count
        {
            // DebuggerNonUserCode marks these getters as non-user code, so a debugger with Just My
            // Code enabled steps over them.
            [DebuggerNonUserCode]
            get
            {
                return _Count;
            }

            set
            {
                if (_Count == value)
                    return;

                // The Count notification goes out before Total is updated, so a Count listener
                // still sees the old Total. Example: with UnitPrice 250, changing Count from 2 to
                // 3 moves Total from 500 to 750.
                _Count = value;
                RaisePropertyChanged("Count");

                // Multiplying a decimal by an int keeps full decimal precision, and no rounding is
                // applied to the line total.
                this.Total = UnitPrice * this._Count;
            }
        }

        /// <summary>
        /// 課税対象かどうか
        /// </summary>
        public bool IsTax
        {
            [DebuggerNonUserCode]
            get
            {
                return _IsTax;
            }

            // Only the TaxTypeId setter changes this flag; it cannot be set from outside the
            // class.
            private set
            {
                if (_IsTax == value)
                    return;

                _IsTax = value;
                RaisePropertyChanged("IsTax");
            }
        }

        /// <summary>
        /// オプション名
        /// </summary>
        public string Name
        {
            [DebuggerNonUserCode]
            get
            {
                return _Name;
            }

            set
            {
                // object.Equals accepts null on either side, so a null name can be set and
                // compared without throwing.
                if (object.Equals(_Name, value))
                    return;
                _Name = value;
                RaisePropertyChanged("Name");
            }
        }

        /// <summary>
        /// オプションマスタの ID
        /// </summary>
        public int OptionId
        {
            [DebuggerNonUserCode]
            get
            {
                return _OptionId;
            }

            set
            {
                if (_OptionId == value)
                    return;
                _OptionId = value;
                RaisePropertyChanged("OptionId");
            }
        }

        /// <summary>
        /// 依頼書の番号
        /// </summary>
        public int OrderId
        {
            [DebuggerNonUserCode]
            get
            {
                return _OrderId;
            }

            set
            {
                if (_OrderId == value)
                    return;

                _OrderId = value;
                RaisePropertyChanged("OrderId");
            }
        }

        /// <summary>
        /// 料金種別の ID
        /// </summary>
        public int PriceTypeId
        {
            [DebuggerNonUserCode]
            get
            {
                return _PriceTypeId;
            }

            set
            {
                if (_PriceTypeId == value)
                    return;
                _PriceTypeId = value;
                RaisePropertyChanged("PriceTypeId");
            }
        }

        /// <summary>
        /// 料金種別の名称
        /// </summary>
        public string PriceTypeName
        {
            [DebuggerNonUserCode]
            get
            {
                return _PriceTypeName;
            }

            set
            {
                if (object.Equals(_PriceTypeName, value))
                    return;
                _PriceTypeName = value;
                RaisePropertyChanged("PriceTypeName");
            }
        }

        /// <summary>
        /// 課税区分の ID
        /// </summary>
        public int TaxTypeId
        {
            [DebuggerNonUserCode]
            get
            {
                return _TaxTypeId;
            }

            set
            {
                if (_TaxTypeId == value)
                    return;
                _TaxTypeId = value;
                RaisePropertyChanged("TaxTypeId");

                // Tax type 1 means taxable; any other id, including the initial 0, leaves IsTax
                // false. The IsTax notification comes after the TaxTypeId notification.
                this.IsTax = this._TaxTypeId == 1;
            }
        }

        /// <summary>
        /// 課税区分
        /// </summary>
        public string TaxTypeName
        {
            [DebuggerNonUserCode]
            get
            {
                return _TaxTypeName;
            }

            set
            {
                if (object.Equals(_TaxTypeName, value))
                    return;
                _TaxTypeName = value;
                RaisePropertyChanged("TaxTypeName");
            }
        }

        /// <summary>
        /// 合計金額（単価＊個数）
        /// </summary>
        public decimal Total
        {
            [DebuggerNonUserCode]
            get
            {
                return _Total;
            }

            // Total can also be set directly. Such a value stands until the next change of Count
            // or UnitPrice overwrites it with the product.
            set
            {
                if (_Total == value)
                    return;
                _Total = value;
                RaisePropertyChanged("Total");
            }
        }

        /// <summary>
        /// オプションの単位
        /// </summary>
        public string Unit
        {
            [DebuggerNonUserCode]
            get
            {
                return _Unit;
            }

            set
            {
                if (object.Equals(_Unit, value))
                    return;
                _Unit = value;
                RaisePropertyChanged("Unit");
            }
        }

        /// <summary>
        /// オプションの単価
        /// </summary>
        public decimal UnitPrice
        {
            [DebuggerNonUserCode]
            get
            {
                return _UnitPrice;
            }

            set
            {
                if (_UnitPrice == value)
                    return;
                _UnitPrice = value;
                RaisePropertyChanged("UnitPrice");

                // A UnitPrice change while Count is 0 and Total is already 0 leaves Total at 0 and
                // raises no Total notification.
                this.Total = _UnitPrice * this.Count;
            }
        }
    }
}
