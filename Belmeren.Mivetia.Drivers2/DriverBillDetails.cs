/*
 * Loads per-order driver billing rows from a MySQL database and turns each row into a
 * DriverBillDetail object that raises change notifications, for data binding. Create selects rows
 * by driver and date range, and GetHistories selects them by bill id. Both open a connection
 * through MySqlFacade, fill a DataTable, close the connection before reading rows, copy the same
 * columns onto the same properties and can drop rows that carry no charge. DriverBillDetail only
 * holds data: every setter ignores a value equal to the stored one and otherwise stores it and
 * raises PropertyChanged.
 */
using System;
using System.Collections.ObjectModel;
using System.Data;
using Belmeren.Database;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// One billing line for one order and one driver, based on Livet's NotificationObject so that
    /// views bound to it refresh when a property changes. Every property passes its own name to
    /// RaisePropertyChanged as a string literal, so renaming a property without also changing that
    /// string leaves bound views showing stale values.
    /// </summary>
    public sealed class DriverBillDetail : Livet.NotificationObject
    {
        #region 要素
        private DateTime _AccountDate;
        public DateTime AccountDate
        {
            get { return _AccountDate; }
            set
            {
                if (_AccountDate == value)
                    return;
                _AccountDate = value;
                RaisePropertyChanged("AccountDate");
            }
        }
        private int _DriverId;
        public int DriverId
        {
            get { return _DriverId; }
            set
            {
                if (_DriverId == value)
                    return;
                _DriverId = value;
                RaisePropertyChanged("DriverId");
            }
        }
        private string _OrderCode;
        public string OrderCode
        {
            get { return _OrderCode; }
            set
            {
                // The static Object.Equals returns true when both strings are null and compares by
                // value otherwise, so assigning null to a new object raises no event.
                if (Object.Equals(_OrderCode, value))
                    return;
                _OrderCode = value;
                RaisePropertyChanged("OrderCode");
            }
        }
        private int _OrderId;
        public int OrderId
        {
            get { return _OrderId; }
            set
            {
                if (_OrderId == value)
                    return;
                _OrderId = value;
                RaisePropertyChanged("OrderId");
            }
        }
        private string _OrderTypeName;
        public string OrderTypeName
        {
            get { return _OrderTypeName; }
            set
            {
                if (Object.Equals(_OrderTypeName, value))
                    return;
                _OrderTypeName = value;
                RaisePropertyChanged("OrderTypeName");
            }
        }
        private string _PatternName;
        public string PatternName
        {
            get { return _PatternName; }
            set
            {
                if (Object.Equals(_PatternName, value))
                    return;
                _PatternName = value;
                RaisePropertyChanged("PatternName");
            }
        }
        private string _ReceiptAddress;
        public string ReceiptAddress
        {
            get { return _ReceiptAddress; }
            set
            {
                if (Object.Equals(_ReceiptAddress, value))
                    return;
                _ReceiptAddress = value;
                RaisePropertyChanged("ReceiptAddress");
            }
        }
        private int _ReceiptId;
        public int ReceiptId
        {
            get { return _ReceiptId; }
            set
            {
                if (_ReceiptId == value)
                    return;
                _ReceiptId = value;
                RaisePropertyChanged("ReceiptId");
            }
        }
        private string _ReceiptName;
        public string ReceiptName
        {
            get { return _ReceiptName; }
            set
            {
                if (Object.Equals(_ReceiptName, value))
                    return;
                _ReceiptName = value;
                RaisePropertyChanged("ReceiptName");
            }
        }
        private string _DeliverAddress;
        public string DeliverAddress
        {
            get { return _DeliverAddress; }
            set
            {
                if (Object.Equals(_DeliverAddress, value))
                    return;
                _DeliverAddress = value;
                RaisePropertyChanged("DeliverAddress");
            }
        }
        private int _DeliverId;
        public int DeliverId
        {
            get { return _DeliverId; }
            set
            {
                if (_DeliverId == value)
                    return;
                _DeliverId = value;
                RaisePropertyChanged("DeliverId");
            }
        }
        private string _DeliverName;
        public string DeliverName
        {
            get { return _DeliverName; }
            set
            {
                if (Object.Equals(_DeliverName, value))
                    return;
                _DeliverName = value;
                RaisePropertyChanged("DeliverName");
            }
        }
        private decimal _Sales;
        public decimal Sales
        {
            get { return _Sales; }
            set
            {
                // Decimal equality ignores scale, so 1.0m and 1.00m count as equal: the second
                // assignment returns early, keeps the old scale and raises no event.
                if (_Sales == value)
                    return;
                _Sales = value;
                RaisePropertyChanged("Sales");
            }
        }
        private decimal _Advance;
        public decimal Advance
        {
            get { return _Advance; }
            set
            {
                if (_Advance == value)
                    return;
                _Advance = value;
                RaisePropertyChanged("Advance");
            }
        }
        private decimal _Agreed;
        public decimal Agreed
        {
            get { return _Agreed; }
            set
            {
                if (_Agreed == value)
                    return;
                _Agreed = value;
                RaisePropertyChanged("Agreed");
            }
        }
        private decimal _DriverAdvance;
        public decimal DriverAdvance
        {
            get { return _DriverAdvance; }
            set
            {
                if (_DriverAdvance == value)
                    return;
                _DriverAdvance = value;
                RaisePropertyChanged("DriverAdvance");
            }
        }
        private decimal _DriverSales;
        public decimal DriverSales
        {
            get { return _DriverSales; }
            set
            {
                if (_DriverSales == value)
                    return;
                _DriverSales = value;
                RaisePropertyChanged("DriverSales");
            }
        }
        private decimal _Extra1;
        public decimal Extra1
        {
            get { return _Extra1; }
            set
            {
                if (_Extra1 == value)
                    return;
                _Extra1 = value;
                RaisePropertyChanged("Extra1");
            }
        }
        private decimal _Extra2;
        public decimal Extra2
        {
            get { return _Extra2; }
            set
            {
                if (_Extra2 == value)
                    return;
                _Extra2 = value;
                RaisePropertyChanged("Extra2");
            }
        }
        private decimal _Extra3;
        public decimal Extra3
        {
            get { return _Extra3; }
            set
            {
                if (_Extra3 == value)
                    return;
                _Extra3 = value;
                RaisePropertyChanged("Extra3");
            }
        }
        private decimal _Extra4;
        public decimal Extra4
        {
            get { return _Extra4; }
            set
            {
                if (_Extra4 == value)
                    return;
                _Extra4 = value;
                RaisePropertyChanged("Extra4");
            }
        }
        /// <summary>
        /// Filled from the extra_charge_sum column, not added up from Extra1 to Extra4. Nothing in
        /// this class keeps it equal to their sum.
        /// </summary>
        private decimal _ExtraSum;
        public decimal ExtraSum
        {
            get { return _ExtraSum; }
            set
            {
                if (_ExtraSum == value)
                    return;
                _ExtraSum = value;
                RaisePropertyChanged("ExtraSum");
            }
        }
        /// <summary>
        /// Filled from the rate_original column by both loader methods.
        /// </summary>
        private decimal _Rate;
        public decimal Rate
        {
            get { return _Rate; }
            set
            {
                if (_Rate == value)
                    return;
                _Rate = value;
                RaisePropertyChanged("Rate");
            }
        }
        /// <summary>
        /// Filled from the detail_sum column. It is not computed from the other amounts here.
        /// </summary>
        private decimal _Total;
        public decimal Total
        {
            get { return _Total; }
            set
            {
                if (_Total == value)
                    return;
                _Total = value;
                RaisePropertyChanged("Total");
            }
        }
        private int _DeliveryCount;
        public int DeliveryCount
        {
            get { return _DeliveryCount; }
            set
            {
                if (_DeliveryCount == value)
                    return;
                _DeliveryCount = value;
                RaisePropertyChanged("DeliveryCount");
            }
        }
        private string _DeliveryName;
        public string DeliveryName
        {
            get { return _DeliveryName; }
            set
            {
                // For strings, == compares by value and treats two nulls as equal, so this check
                // behaves like the Object.Equals checks used by the other string properties.
                if (_DeliveryName == value)
                    return;
                _DeliveryName = value;
                RaisePropertyChanged("DeliveryName");
            }
        }
        private decimal _DeliveryPrice;
        public decimal DeliveryPrice
        {
            get { return _DeliveryPrice; }
            set
            {
                if (_DeliveryPrice == value)
                    return;
                _DeliveryPrice = value;
                RaisePropertyChanged("DeliveryPrice");
            }
        }
        #endregion
    }

    /// <summary>
    /// Builds collections of DriverBillDetail from database queries. The two methods differ only in
    /// which query they run and where DriverId comes from.
    /// </summary>
    public static class DriverBillDetails
    {
        /// <summary>
        /// Returns the lines for one driver in a date range. With showNoCharge false, it leaves out
        /// lines that carry no charge, using the same test as GetHistories.
        /// </summary>
        public static ObservableCollection<DriverBillDetail> Create(int driverId, DateTime beginDate, DateTime endDate, bool showNoCharge = true)
        {
            ObservableCollection<DriverBillDetail> retObj = new ObservableCollection<DriverBillDetail>();

            DataTable dt;
            // The using block disposes the connection as soon as the table is filled. A DataTable
            // is an in-memory copy, so its rows can still be read after the connection is
            // disposed.
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                // beginDate.Date drops the time of day, so a start at 15:30 becomes 00:00 of the
                // same day. The end value goes through the DateEnd extension before it reaches the
                // query.
                dt = db.GetDataTable(DriverBillSelector.GetDriverBillDetail(beginDate.Date, endDate.DateEnd(), driverId));
            }
            foreach (DataRow dr in dt.Rows)
            {
                // DriverId comes from the driverId argument, not from a column. For text columns,
                // dr[...].ToString() turns a database NULL (DBNull) into an empty string, not
                // null.
                var obj = new DriverBillDetail()
                {
                    AccountDate = dr.ToDateTime("account_date"),
                    Advance = dr.ToDecimal("subtotal_advance"),
                    Agreed = dr.ToDecimal("agreed_value"),
                    DeliverAddress = dr["deliver_address"].ToString(),
                    DeliverId = dr.ToInt32("deliver_id"),
                    DeliverName = dr["deliver_name"].ToString(),
                    DriverAdvance = dr.ToDecimal("advance"),
                    DriverId = driverId,
                    DriverSales = dr.ToDecimal("driver_sales"),
                    Extra1 = dr.ToDecimal("extra_charge1"),
                    Extra2 = dr.ToDecimal("extra_charge2"),
                    Extra3 = dr.ToDecimal("extra_charge3"),
                    Extra4 = dr.ToDecimal("extra_charge4"),
                    ExtraSum = dr.ToDecimal("extra_charge_sum"),
                    OrderCode = dr["denpyou_code"].ToString(),
                    OrderId = dr.ToInt32("id"),
                    OrderTypeName = dr["denpyou_shubetsu"].ToString(),
                    Rate = dr.ToDecimal("rate_original"),
                    ReceiptAddress = dr["receipt_address"].ToString(),
                    ReceiptId = dr.ToInt32("receipt_id"),
                    ReceiptName = dr["receipt_name"].ToString(),
                    Sales = dr.ToDecimal("subtotal_price"),
                    Total = dr.ToDecimal("detail_sum"),
                };

                // A line is kept when every line is requested, or when Agreed + DriverAdvance +
                // ExtraSum is not zero. Sales, Advance and Total do not affect the test. Example:
                // Agreed 0, DriverAdvance 500 and ExtraSum -500 add up to 0, so the line is
                // dropped even though two of its amounts are nonzero.
                if (showNoCharge ||
                    (obj.Agreed + obj.DriverAdvance + obj.ExtraSum != decimal.Zero))
                    retObj.Add(obj);
            }

            // If the query returns no rows, or the filter drops all of them, the result is an
            // empty collection, not null.
            return retObj;
        }

        /// <summary>
        /// Returns the lines recorded under one bill. The mapping and filter are the same as in
        /// Create, except that the driver comes from each row.
        /// </summary>
        public static ObservableCollection<DriverBillDetail> GetHistories(int billId, bool showNoCharge = true)
        {
            ObservableCollection<DriverBillDetail> retObj = new ObservableCollection<DriverBillDetail>();

            DataTable dt = null;
            // There is no catch here: if the query throws, the using block still disposes the
            // connection and the exception passes to the caller.
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                dt = db.GetDataTable(DriverBillSelector.GetDriverBillHistoryDetail(billId));
            }
            foreach (DataRow dr in dt.Rows)
            {
                // This initializer mirrors the one in Create, column for column. A column or
                // property change must be made in both places, or the two methods will fill
                // objects differently.
                var obj = new DriverBillDetail()
                {
                    AccountDate = dr.ToDateTime("account_date"),
                    Advance = dr.ToDecimal("subtotal_advance"),
                    Agreed = dr.ToDecimal("agreed_value"),
                    DeliverAddress = dr["deliver_address"].ToString(),
                    DeliverId = dr.ToInt32("deliver_id"),
                    DeliverName = dr["deliver_name"].ToString(),
                    DriverAdvance = dr.ToDecimal("advance"),
                    DriverId = dr.ToInt32("rider_id"),
                    DriverSales = dr.ToDecimal("driver_sales"),
                    Extra1 = dr.ToDecimal("extra_charge1"),
                    Extra2 = dr.ToDecimal("extra_charge2"),
                    Extra3 = dr.ToDecimal("extra_charge3"),
                    Extra4 = dr.ToDecimal("extra_charge4"),
                    ExtraSum = dr.ToDecimal("extra_charge_sum"),
                    OrderCode = dr["denpyou_code"].ToString(),
                    OrderId = dr.ToInt32("id"),
                    OrderTypeName = dr["denpyou_shubetsu"].ToString(),
                    Rate = dr.ToDecimal("rate_original"),
                    ReceiptAddress = dr["receipt_address"].ToString(),
                    ReceiptId = dr.ToInt32("receipt_id"),
                    ReceiptName = dr["receipt_name"].ToString(),
                    Sales = dr.ToDecimal("subtotal_price"),
                    Total = dr.ToDecimal("detail_sum"),
                };

                // Same charge test as in Create: when showNoCharge is false, lines whose Agreed,
                // DriverAdvance and ExtraSum add up to exactly zero are skipped.
                if (showNoCharge ||
                    (obj.Agreed + obj.DriverAdvance + obj.ExtraSum != decimal.Zero))
                    retObj.Add(obj);
            }
            // The collection is built fresh on every call, so callers can change it without
            // affecting later calls.
            return retObj;
        }
    }
}
