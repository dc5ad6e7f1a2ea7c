/*
 * Holds one driver's share of an order as a bindable Livet model. It stores the sales amount, the
 * rate and agreed amount derived from each other, four extra charges, the advance and the
 * resulting total, plus status and date fields. Each nullable decimal setter stores null as 0, so
 * those getters never return null. SetAgreed and SetRate derive one of agreed amount and rate from
 * the other against sales, Calculate sums the total, and Clear resets. All four of these write
 * fields directly and raise no change notifications.
 */
using System;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Tools.Utilities;

namespace Belmeren.dss.Business
{
    /// <summary>
    /// 集配参加者の情報
    /// </summary>
    public sealed class OrderDriver : Livet.NotificationObject
    {
        /// <summary>
        /// Raised from the Sales setter only when the stored amount actually changes, before the
        /// Sales property notification. It carries no data, so handlers read Sales themselves.
        /// </summary>
        public event EventHandler SalesChanged;

        private decimal _extra1;
        private decimal _extra2;
        private decimal _extra3;
        private decimal _extra4;
        private int _orderNo;

        /// <summary>
        /// 集配参加者の状態
        /// </summary>
        private SlipStatus _orderStatus;

        /// <summary>
        /// 配分率
        /// </summary>
        private decimal _rate;

        /// <summary>
        /// 売上金額
        /// </summary>
        private decimal _sales;

        private decimal _total;
        /// <summary>
        /// The date-like fields are typed object and start as DBNull.Value rather than null. Clear
        /// puts the two state dates back to DBNull.Value, while DeliverDate keeps whatever was last
        /// set.
        /// </summary>
        private object _orderStateBeginDate = System.DBNull.Value;
        private DateTime? _AccountDate;
        private decimal _Advance;
        private decimal _Agreed;
        private object _DeliverDate = System.DBNull.Value;
        private string _DeliverName;
        private object _DeliveryStateBeginDate = System.DBNull.Value;
        private int _DriverId;
        private string _ReceiptName;

        /// <summary>
        /// 給与締め日
        /// </summary>
        public DateTime? AccountDate
        {
            get
            {
                return _AccountDate;
            }

            set
            {
                if (_AccountDate == value)
                    return;
                _AccountDate = value;
                RaisePropertyChanged("AccountDate");
            }
        }

        /// <summary>
        /// 前借り額
        /// </summary>
        public decimal? Advance
        {
            get
            {
                return _Advance;
            }

            set
            {
                // A null advance is stored as 0, so setting null or 0 over a stored 0 is ignored
                // without notification.
                var v = value ?? 0;

                if (_Advance == v)
                    return;

                _Advance = v;
                RaisePropertyChanged("Advance");
            }
        }

        /// <summary>
        /// 配分額
        /// </summary>
        public decimal? Agreed
        {
            get { return _Agreed; }
            set
            {
                // Unlike Advance, there is no equality check here, so every set raises a
                // notification even when the value is unchanged.
                _Agreed = value ?? 0;

                RaisePropertyChanged("Agreed");
            }
        }

        /// <summary>
        /// 依頼書配達日
        /// </summary>
        public object DeliverDate
        {
            get { return _DeliverDate; }
            set
            {
                _DeliverDate = value;
                RaisePropertyChanged("DeliverDate");
            }
        }

        /// <summary>
        /// 依頼書配達日に記録された氏名
        /// </summary>
        public string DeliverName
        {
            get
            {
                return _DeliverName;
            }

            set
            {
                _DeliverName = value;
                RaisePropertyChanged("DeliverName");
            }
        }

        /// <summary>
        /// 要配達状態になった日時
        /// </summary>
        public object DeliveryStateBeginDate
        {
            get
            {
                return _DeliveryStateBeginDate;
            }

            set
            {
                _DeliveryStateBeginDate = value;
                RaisePropertyChanged("DeliveryStateBeginDate");
            }
        }

        /// <summary>
        /// 集配員 Id
        /// </summary>
        public int DriverId
        {
            get { return _DriverId; }
            set
            {
                _DriverId = value;
                RaisePropertyChanged("DriverId");
            }
        }

        /// <summary>
        /// 追加料金1
        /// </summary>
        public decimal? Extra1
        {
            get
            {
                return _extra1;
            }

            set
            {
                // Null is stored as 0, so setting null when the charge is already 0 raises
                // nothing; Extra2 to Extra4 follow the same pattern.
                var v = value ?? 0;

                if (_extra1 == v)
                    return;
                _extra1 = v;
                RaisePropertyChanged("Extra1");
            }
        }

        /// <summary>
        /// 追加料金2
        /// </summary>
        public decimal? Extra2
        {
            get
            {
                return _extra2;
            }

            set
            {
                var v = value ?? 0;

                if (_extra2 == v)
                    return;
                _extra2 = v;
                RaisePropertyChanged("Extra2");
            }
        }

        /// <summary>
        /// 追加料金3
        /// </summary>
        public decimal? Extra3
        {
            get
            {
                return _extra3;
            }

            set
            {
                var v = value ?? 0;

                if (_extra3 == v)
                    return;
                _extra3 = v;
                RaisePropertyChanged("Extra3");
            }
        }

        /// <summary>
        /// 追加料金4
        /// </summary>
        public decimal? Extra4
        {
            get
            {
                return _extra4;
            }

            set
            {
                var v = value ?? 0;

                if (_extra4 == v)
                    return;
                _extra4 = v;
                RaisePropertyChanged("Extra4");
            }
        }

        /// <summary>
        /// 集配順序
        /// </summary>
        public int OrderNo
        {
            get { return _orderNo; }

            set
            {
                _orderNo = value;
                RaisePropertyChanged("OrderNo");
            }
        }

        /// <summary>
        /// 集配参加者の状態
        /// </summary>
        public SlipStatus OrderStatus
        {
            get { return _orderStatus; }

            set
            {
                _orderStatus = value;
                RaisePropertyChanged("OrderStatus");
            }
        }

        /// <summary>
        /// 指定状態になった日時
        /// </summary>
        public object OrderStateBeginDate
        {
            get
            {
                return _orderStateBeginDate;
            }

            set
            {
                _orderStateBeginDate = value;
                RaisePropertyChanged("OrderStateBeginDate");
            }
        }

        /// <summary>
        /// 配分率
        /// </summary>
        public decimal? Rate
        {
            get { return _rate; }

            set
            {
                // Every set raises a notification. SetRate and SetAgreed change the field directly
                // instead and bypass it.
                _rate = value ?? 0;
                RaisePropertyChanged("Rate");
            }
        }

        /// <summary>
        /// 依頼書配達日に記録された氏名
        /// </summary>
        public string ReceiptName
        {
            get
            {
                return _ReceiptName;
            }

            set
            {
                _ReceiptName = value;
                RaisePropertyChanged("ReceiptName");
            }
        }

        /// <summary>
        /// 売上金額
        /// </summary>
        public decimal? Sales
        {
            get { return _sales; }

            set
            {
                // Equality is checked after mapping null to 0, so SalesChanged fires only on a
                // real change of amount, such as 0 to 1000, and not for null over 0.
                var v = value ?? 0;

                if (_sales == v)
                    return;
                _sales = v;

                SalesChanged?.Invoke(this, EventArgs.Empty);

                RaisePropertyChanged("Sales");
            }
        }

        /// <summary>
        /// 支払額
        /// </summary>
        public decimal? Total
        {
            get { return _total; }

            set
            {
                _total = value ?? 0;
                RaisePropertyChanged("Total");
            }
        }

        /// <summary>
        /// 支払額を計算する
        /// </summary>
        public void Calculate()
        {
            // Sums the agreed amount and the four extras; advance and rate take no part. Example:
            // agreed 5000 with extras 300, 200, 0, 0 gives 5500. The field is assigned, so no
            // Total notification is raised.
            this._total = this._Agreed + this._extra1 + this._extra2 + this._extra3 + this._extra4;
        }

        /// <summary>
        /// 各フィールドをクリアして初期状態に戻す
        /// </summary>
        public void Clear()
        {
            // Resets the amounts, driver id, status and state dates through the fields, raising
            // neither PropertyChanged nor SalesChanged. AccountDate, DeliverDate, DeliverName,
            // ReceiptName and OrderNo keep their values.
            _Advance = 0;
            _Agreed = 0;
            _DeliveryStateBeginDate = System.DBNull.Value; ;
            _DriverId = 0;
            _extra1 = 0;
            _extra2 = 0;
            _extra3 = 0;
            _extra4 = 0;
            _orderStatus = SlipStatus.NULL;
            _orderStateBeginDate = System.DBNull.Value;
            _rate = 0;
            _sales = 0;
            _total = 0;
        }

        /// <summary>
        /// 配分額を割合から計算する
        /// </summary>
        public void SetAgreed()
        {
            // When SystemInfo.LockedAgreedValue is set, the agreed amount is kept and the rate is
            // recomputed from it instead, which works in the opposite direction.
            if (SystemInfo.LockedAgreedValue)
            {
                SetRate();
                return;
            }

            // Derives the agreed amount from sales and rate via CommonModule.GetNumericFloor; the
            // rate itself is left as it is.
            this._Agreed = CommonModule.GetNumericFloor(_sales, _rate);
        }

        /// <summary>
        /// 配分率を配分額から計算する
        /// </summary>
        public void SetRate()
        {
            // With no sales the division below would throw, so the rate is left as it was.
            if (this._sales == 0)
                return;

            // Gives agreed as a percentage of sales, floored to a whole number. Example: agreed
            // 3333 on sales 10000 gives 33.33, which is stored as 33.
            var v = Math.Floor(_Agreed / _sales * 100);
            // Values up to 999 pass through, including negatives. Anything from 1000 up is capped
            // at 999.99; for example, agreed 12000 on sales 1000 gives 1200, which becomes 999.99.
            if (v <= 999.99M)
                this._rate = v;
            else
                this._rate = 999.99M;
        }
    }
}
