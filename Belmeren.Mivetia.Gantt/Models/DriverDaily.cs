/*
 * Holds one driver's daily operation record for the chart: date, vehicle, driver, order,
 * addresses, distance and sales. Every property follows the same pattern. The setter compares the
 * new value with the stored one and returns when they are equal. Otherwise it stores the value and
 * raises PropertyChanged with the property's name through Livet's NotificationObject. IsModified
 * is an ordinary flag, and nothing in this class sets it when other properties change.
 */
using System;

namespace Belmeren.Mivetia.Gantt.Models
{
    /// <summary>
    /// 稼働情報を操作する為のクラスを提供します。
    /// </summary>
    public sealed class DriverDaily : Livet.NotificationObject
    {
        #region private

        /// <summary>
        /// Until assigned, strings are null, numbers are 0, _IsModified is false and _Date is
        /// DateTime.MinValue.
        /// </summary>
        private string  _CarNumber;
        private DateTime _Date;
        private int _Distance;
        private string _DeliverAddress;
        private string _DriverCode;
        private string  _DriverName;
        private int _DriverId;
        private bool _IsModified;
        private int _OperationId;
        private string _OrderCode;
        private int _OrderId;
        private string _ReceiptAddress;
        private decimal _Sales;

        #endregion

        /// <summary>
        /// 車両ナンバーを取得/設定/通知します。
        /// </summary>
        /// <remarks>車両ナンバーを取得/設定/通知します。</remarks>
        public string CarNumber
        {
            get { return _CarNumber; }
            set
            {
                // String == compares contents, so assigning equal text held in a different
                // instance raises no notification.
                if(_CarNumber == value)
                {
                    return;
                }
                _CarNumber = value;
                // The name passed must match the property name exactly, or listeners bound to
                // CarNumber are not told of the change.
                RaisePropertyChanged("CarNumber");
            }
        }

        /// <summary>
        /// 配送日を取得/設定/通知します。
        /// </summary>
        /// <remarks>配送日を取得/設定/通知します。</remarks>
        public DateTime Date
        {
            get { return _Date; }
            set
            {
                // DateTime equality compares ticks only, so a value that differs only in Kind
                // counts as unchanged and keeps the old Kind.
                if (_Date == value)
                {
                    return;
                }
                _Date = value;
                RaisePropertyChanged("Date");
            }
        }

        /// <summary>
        /// 配送先を取得/設定/通知します。
        /// </summary>
        /// <remarks>配送先を取得/設定/通知します。</remarks>
        public string DeliverAddress
        {
            get { return _DeliverAddress; }
            set
            {
                if (_DeliverAddress == value)
                {
                    return;
                }
                _DeliverAddress = value;
                RaisePropertyChanged("DeliverAddress");
            }
        }

        /// <summary>
        /// 輸送距離を取得/設定/通知します。
        /// </summary>
        /// <remarks>輸送距離を取得/設定/通知します。</remarks>
        public int Distance
        {
            get { return _Distance; }
            set
            {
                // Distance is a plain int, and no unit or range is checked here; negative values
                // are stored like any other.
                if (_Distance == value)
                {
                    return;
                }
                _Distance = value;
                RaisePropertyChanged("Distance");
            }
        }

        /// <summary>
        /// ドライバーコードを取得/設定/通知します。
        /// </summary>
        /// <remarks>ドライバーコードを取得/設定/通知します。</remarks>
        public string DriverCode
        {
            get { return _DriverCode; }
            set
            {
                if (_DriverCode == value)
                {
                    return;
                }
                _DriverCode = value;
                RaisePropertyChanged("DriverCode");
            }
        }

        /// <summary>
        /// ドライバーIDを取得/設定/通知します。
        /// </summary>
        /// <remarks>ドライバーを取得/設定/通知します。</remarks>
        public int DriverId
        {
            get { return _DriverId; }
            set
            {
                // DriverId is the numeric id and is separate from the DriverCode text; this class
                // does not keep the two in step.
                if (_DriverId == value)
                {
                    return;
                }
                _DriverId = value;
                RaisePropertyChanged("DriverId");
            }
        }

        /// <summary>
        /// ドライバー名を取得/設定/通知します。
        /// </summary>
        /// <remarks>ドライバー名を取得/設定/通知します。</remarks>
        public string DriverName
        {
            get { return _DriverName; }
            set
            {
                if (_DriverName == value)
                {
                    return;
                }
                _DriverName = value;
                RaisePropertyChanged("DriverName");
            }
        }

        /// <summary>
        /// 編集されたかを取得/設定/通知します。
        /// </summary>
        /// <remarks>編集されたかを取得/設定/通知します。</remarks>
        public bool IsModified
        {
            get { return _IsModified; }
            set
            {
                // Setting IsModified to true twice raises one notification, on the first change
                // only.
                if (_IsModified == value)
                {
                    return;
                }
                _IsModified = value;
                RaisePropertyChanged("IsModified");
            }
        }

        /// <summary>
        /// 運行IDを取得/設定/通知します。
        /// </summary>
        /// <remarks>運行IDを取得/設定/通知します。</remarks>
        public int OperationId
        {
            get { return _OperationId; }
            set
            {
                if (_OperationId == value)
                {
                    return;
                }
                // OperationId and OrderId are independent ints that default to 0.
                _OperationId = value;
                RaisePropertyChanged("OperationId");
            }
        }

        /// <summary>
        /// 伝票番号を取得/設定/通知します。
        /// </summary>
        /// <remarks>伝票番号を取得/設定/通知します。</remarks>
        public string OrderCode
        {
            get { return _OrderCode; }
            set
            {
                if (_OrderCode == value)
                {
                    return;
                }
                // OrderCode is text alongside the numeric OrderId, and neither setter updates the
                // other.
                _OrderCode = value;
                RaisePropertyChanged("OrderCode");
            }
        }

        /// <summary>
        /// 伝票IDを取得/設定/通知します。
        /// </summary>
        /// <remarks>伝票IDを取得/設定/通知します。</remarks>
        public int OrderId
        {
            get { return _OrderId; }
            set
            {
                if (_OrderId == value)
                {
                    return;
                }
                _OrderId = value;
                RaisePropertyChanged("OrderId");
            }
        }

        /// <summary>
        /// 負担先を取得/設定/通知します。
        /// </summary>
        /// <remarks>負担先を取得/設定/通知します。</remarks>
        public string ReceiptAddress
        {
            get { return _ReceiptAddress; }
            set
            {
                if (_ReceiptAddress == value)
                {
                    return;
                }
                // ReceiptAddress and DeliverAddress are separate strings with no link between them
                // here.
                _ReceiptAddress = value;
                RaisePropertyChanged("ReceiptAddress");
            }
        }

        /// <summary>
        /// 売上金を取得/設定/通知します。
        /// </summary>
        /// <remarks>売上金を取得/設定/通知します。</remarks>
        public decimal Sales
        {
            get { return _Sales; }
            set
            {
                // decimal == compares numeric value, so assigning 1.00m over 1.0m counts as equal.
                // The old scale is kept and nothing is raised.
                if (_Sales == value)
                {
                    return;
                }
                _Sales = value;
                RaisePropertyChanged("Sales");
            }
        }
    }
}
