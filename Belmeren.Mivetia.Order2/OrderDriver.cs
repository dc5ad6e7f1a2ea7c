/*
 * Bindable model of one driver's share of an order: sales, agreed amount, rate, four extra
 * charges, advance, driver and status dates. Property setters raise PropertyChanged through
 * NotificationObject, and every decimal setter stores null as 0, so the getters never return null.
 * Sales also raises SalesChanged before its own PropertyChanged. Calculate, Clear, SetAgreed and
 * SetRate write the fields directly and raise no notifications. The rate and the agreed amount are
 * derived from each other, and SystemInfo.LockedAgreedValue chooses the direction.
 */
using System;
using Livet;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Order2
{
    public sealed class OrderDriver : NotificationObject
    {
        #region Events

        public delegate void SalesChangedEventHandler(object sender, EventArgs e);

        /// <summary>
        /// 売上が変更された時に発生します。
        /// </summary>
        public event SalesChangedEventHandler SalesChanged;

        #endregion

        #region Fields
        private decimal _extra1 = 0;
        private decimal _extra2 = 0;
        private decimal _extra3 = 0;
        private decimal _extra4 = 0;
        private int _orderNo = 0;
        private SlipStatus _orderStatus;
        private decimal _rate = 0;
        private decimal _sales = 0;
        private decimal _total = 0;
        private decimal _Advance = 0;
        private decimal _Agreed = 0;
        private int _DriverId = 0;
        private string _DriverName;
        /// <summary>
        /// Date fields are held as object and start as DBNull.Value, the database null, rather than
        /// a DateTime.
        /// </summary>
        private object _orderStateBeginDate = System.DBNull.Value;
		private object _DeliverDate = System.DBNull.Value;
		private object _DeliveryStateBeginDate = System.DBNull.Value;
        #endregion

        #region 対応する値を取得２ / 設定

        public System.Nullable<decimal> Advance
        {
            get { return _Advance; }
            set
            {
                // A non-null value equal to the current one is ignored without notification; null
                // is stored as 0 and always notifies, even when the value was already 0.
                if (value.HasValue && _Advance == value.Value)
                    return;
                _Advance = value ?? 0;
                RaisePropertyChanged("Advance");
            }
        }

        public System.Nullable<decimal> Agreed
        {
            get { return _Agreed; }
            set
            {
                // Unlike Advance there is no equality check, so every assignment notifies, even
                // with the same value.
                _Agreed = value ?? 0;
                RaisePropertyChanged("Agreed");
            }
        }

		public object DeliverDate {
			get { return _DeliverDate; }
			set {
				_DeliverDate = value;
				RaisePropertyChanged( "DeliverDate" );
			}
		}

		public object DeliveryStateBeginDate {
			get { return _DeliveryStateBeginDate; }
			set {
				_DeliveryStateBeginDate = value;
				RaisePropertyChanged( "DeliveryStateBeginDate" );
			}
		}
		
		public int DriverId
		{
		    get { return _DriverId; }
		    set
		    {
		        // DriverId and DriverId2 share _DriverId, so each setter notifies both names and
		        // bindings to either one see the change.
		        _DriverId = value;
		        RaisePropertyChanged("DriverId");
		        RaisePropertyChanged("DriverId2");
		    }
		}

        /// <summary>
        /// 配送種類：ハンドの場合のみ設定
        /// </summary>
        public int DriverId2
        {
            get { return _DriverId; }
            set
            {
                _DriverId = value;
                RaisePropertyChanged("DriverId2");
                RaisePropertyChanged("DriverId");
            }
        }

        public string DriverName
        {
            get { return _DriverName; }
            set
            {
                _DriverName = value;
                RaisePropertyChanged("DriverName");
            }
        }

        /// <summary>
        /// 具体的な金額
        /// </summary>
        public System.Nullable<decimal> Extra1
        {
            get { return _extra1; }
            set
            {
                // Same rule as Advance: with 1500 stored, setting 1500 does nothing, while setting
                // null stores 0 and notifies.
                if (value.HasValue && _extra1 == value.Value)
                    return;
                _extra1 = value ?? 0;
                RaisePropertyChanged("Extra1");
            }
        }

        /// <summary>
        /// 具体的な金額
        /// </summary>
        public System.Nullable<decimal> Extra2
        {
            get { return _extra2; }
            set
            {
                if (value.HasValue && _extra2 == value.Value)
                    return;
                _extra2 = value ?? 0;
                RaisePropertyChanged("Extra2");
            }
        }

        /// <summary>
        /// 具体的な金額
        /// </summary>
        public System.Nullable<decimal> Extra3
        {
            get { return _extra3; }
            set
            {
                if (value.HasValue && _extra3 == value.Value)
                    return;
                _extra3 = value ?? 0;
                RaisePropertyChanged("Extra3");
            }
        }

        /// <summary>
        /// 具体的な金額
        /// </summary>
        public System.Nullable<decimal> Extra4
        {
            get { return _extra4; }
            set
            {
                if (value.HasValue && _extra4 == value.Value)
                    return;
            	_extra4= value??0;
                RaisePropertyChanged("Extra4");
            }
        }
        
        public int OrderNo {
            get { return _orderNo; }
            set {
            	_orderNo=value;
                RaisePropertyChanged("OrderNo");
            }
        }

		/// <summary>
        /// オーダの状態
        /// </summary>
        public SlipStatus OrderStatus {
            get { return _orderStatus; }
            set {
            	_orderStatus=value;
                RaisePropertyChanged("OrderStatus");
            }
        }

		public object OrderStateBeginDate {
			get { return _orderStateBeginDate; }
			set {
				_orderStateBeginDate = value;
				RaisePropertyChanged( "OrderStateBeginDate" );
			}
		}

		/// <summary>
		/// 配送料金歩合（％表示：95％の場合 _rateは整数 "95" ）
		/// </summary>
		public System.Nullable<decimal> Rate {
			get { return _rate; }
			set {
				// Held as a whole percentage, so 95 means 95%; null becomes 0.
				_rate = value ?? 0;
			    RaisePropertyChanged("Rate");
			}
		}

        /// <summary>
        /// 配送料金売上
        /// </summary>
        public System.Nullable<decimal> Sales {
            get { return _sales; }
            set {
                // A value equal to the current one is skipped, so SalesChanged fires only on a
                // real change or on null, which is stored as 0.
                if (value.HasValue && _sales == value.Value)
                    return;
                _sales = value ?? 0;
                OnSalesChanged(EventArgs.Empty);
                RaisePropertyChanged("Sales");        
            }
        }

		/// <summary>
        /// 配送料金保証額
        /// </summary>
        public System.Nullable<decimal> Total {
            get { return _total; }
            set {
				_total = value ?? 0;
                RaisePropertyChanged("Total");
            }
        }
        #endregion

        #region メソッド

        /// <summary>
        /// 保証額の計算
        /// </summary>
        public void Calculate() {
			// Total is the agreed amount plus the four extra charges, e.g. 9500 + 500 + 0 + 0 +
			// 200 = 10200. The field is written directly, so no Total notification is raised.
			_total = _Agreed + _extra1 + _extra2 + _extra3 + _extra4;
        }
        
        /// <summary>
        /// クリア
        /// </summary>
        public void Clear() {
			// Resets amounts to 0, dates to DBNull.Value and status to Accepted without raising
			// notifications or SalesChanged. OrderNo, DriverName and DeliverDate keep their
			// values.
			_Advance =  0;
			_Agreed = 0;
			_DeliveryStateBeginDate = DBNull.Value;
			_DriverId = 0;
			_extra1 = 0;
			_extra2 = 0;
			_extra3 = 0;
			_extra4 = 0;
			_orderStatus = SlipStatus.Accepted;
			_orderStateBeginDate = DBNull.Value;
			_rate =  0;
			_sales =  0;
			_total = 0;
        }

        /// <summary>
        /// 保証額の変更に伴う料率の変更
        /// </summary>
        public void SetAgreed()
        {
			// With the agreed amount locked, the rate is recomputed from it instead, and the
			// agreed amount stays unchanged.
			if (SystemInfo.LockedAgreedValue) {
				SetRate();
				return;
			}

            // Otherwise the agreed amount is derived from sales and rate by
            // CommonModule.GetNumericFloor and written without notification.
            _Agreed = CommonModule.GetNumericFloor( _sales, _rate );
        }

        /// <summary>
        /// 料率の変更に伴う保証額の変更
        /// </summary>
        public void SetRate() {
			// Zero sales would divide by zero, so the rate is left as it was.
			if (_sales == 0.0M) {
				return;
			}
			// The percentage is rounded down to a whole number: agreed 9500 over sales 10000 gives
			// 95, and 9999 over 10000 gives 99.99, floored to 99.
			decimal rate = Math.Floor( _Agreed / _sales * 100 );
			// Because the floored result is a whole number, any rate of 1000 or more is stored as
			// 999.99; agreed 25000 on sales 2000 gives 1250, stored as 999.99.
			if( rate <= 999.99m ){
				_rate = rate;
			}else{
				_rate = 999.99m;
			}
        }
        #endregion

        #region イベントが実行された時に発生します。

        private void OnSalesChanged(EventArgs e)
        {
            // Subscribers are invoked, with this instance as sender, only when at least one is
            // attached.
            if (SalesChanged != null)
                SalesChanged(this, e);
        }
        #endregion
    }
}
