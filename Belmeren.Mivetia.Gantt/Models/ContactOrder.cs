/*
 * Holds one order's contact and vehicle details as a bindable Livet NotificationObject and tracks
 * whether they were edited. The constructor stores each editable value twice, as the current value
 * and as an _Origin copy; each editable setter raises PropertyChanged and sets IsModified when the
 * new value differs from that copy. Setters only ever set IsModified to true, so restoring the
 * original value does not clear it; only assigning IsModified false does.
 */
using System;
using Livet;

namespace Belmeren.Mivetia.Gantt.Models
{
	public sealed class ContactOrder : NotificationObject
	{
	    private DateTime _BeginDate;
        private decimal  _Capacity;
        /// <summary>
        /// _Origin fields are written only by the constructor and form the baseline for IsModified.
        /// </summary>
        private decimal  _OriginCapacity;
        private string   _CarNumber;
        private string   _OriginCarNumber;
	    private string   _CarType;
	    private string   _OriginCarType;
	    private string   _Cellphone;
	    private string   _OriginCellphone;
	    private int      _ClientId;
	    private string   _Company;
	    private string   _OriginCompany;
	    private string   _Deliver;
	    private string   _OriginDeliver;
	    private string   _DriverName;
	    private string   _OriginDriverName;
	    private string   _EndDate;
	    private bool     _IsModified;
	    private int      _OrderId;
	    private string   _Receipt;
	    private string   _OriginReceipt;
	    private string   _Unladen;
	    private string   _OriginUnladen;

	    /// <summary>
	    /// Leaves every _Origin field null or 0, so any later non-null string or nonzero capacity
	    /// marks the object modified.
	    /// </summary>
	    public ContactOrder()
        {
        }

        public ContactOrder(int orderId, int clientId, DateTime beginDate,
	                        string receipt, string endDate,
	                        string deliver,   string company,
	                        string carNumber, string driverName,
	                        string carType,   decimal capacity,
	                        string cellphone, string unladen, bool isModified)
	    {
            OrderId        = orderId;
		    ClientId       = clientId;
		    BeginDate      = beginDate;
		    // Each chained assignment writes the _Origin field first, so the setter sees an equal
		    // value and does not flag a change.
		    Receipt        = _OriginReceipt       = receipt;
		    EndDate        = endDate;
		    Deliver        = _OriginDeliver       = deliver;
		    Company        = _OriginCompany       = company;
		    CarNumber      = _OriginCarNumber     = carNumber;
		    DriverName     = _OriginDriverName    = driverName;
		    CarType        = _OriginCarType       = carType;
		    Capacity       = _OriginCapacity      = capacity;
		    Cellphone      = _OriginCellphone     = cellphone;
		    Unladen        = _OriginUnladen       = unladen;
		    // Assigned last, so the caller's flag sets the initial state regardless of the setters
		    // above.
		    IsModified     = isModified;
	    }

	    /// <summary>
	    /// BeginDate and EndDate notify but have no original copy, so changing them never sets
	    /// IsModified.
	    /// </summary>
	    public DateTime BeginDate
        {
            get { return _BeginDate; }
            set
            {
	            if (_BeginDate == value)
                    return;
                _BeginDate = value;
                RaisePropertyChanged();
            }
        }

	    public decimal Capacity
        {
            get { return _Capacity; }
            set
            {
	            // Decimal equality ignores scale, so changing 1.0 to 1.00 neither raises
	            // PropertyChanged nor marks the object modified.
	            if (_Capacity == value)
                    return;
                _Capacity = value;
                RaisePropertyChanged();
                if (_Capacity != _OriginCapacity)
                    IsModified = true;
            }
        }

	    public string CarNumber
        {
            get { return _CarNumber; }
            set
            {
	            if (_CarNumber == value)
                    return;
                _CarNumber = value;
                RaisePropertyChanged();
                if (_CarNumber != _OriginCarNumber)
                    IsModified = true;
            }
        }

	    public string CarType
        {
            // A null car type reads as empty text, but the setter compares against the stored
            // null, so assigning "" stores it, raises PropertyChanged and, with a null original,
            // sets IsModified.
            get { return _CarType ?? ""; }
            set
            {
	            if (_CarType == value)
                    return;
                _CarType = value;
                RaisePropertyChanged();
                if (_CarType != _OriginCarType)
                    IsModified = true;
            }
        }

	    public string Cellphone
        {
            get { return _Cellphone; }
            set
            {
	            if (_Cellphone == value)
                    return;
                _Cellphone = value;
                RaisePropertyChanged();
                if (_Cellphone != _OriginCellphone)
                    IsModified = true;
            }
        }

	    /// <summary>
	    /// ClientId has no original copy and raises no notification, so bound views are not told of
	    /// changes and it never affects IsModified.
	    /// </summary>
	    public int ClientId
        {
            get { return _ClientId; }
            set
            {
	            if (_ClientId == value)
                    return;
                _ClientId = value;
            }
        }

	    public string Company
        {
            get { return _Company; }
            set
            {
	            if (_Company == value)
                    return;
                _Company = value;
                RaisePropertyChanged();
                if (_Company != _OriginCompany)
                    IsModified = true;
            }
        }

	    public string Deliver
        {
            get { return _Deliver; }
            set
            {
                if (_Deliver == value)
                    return;
                _Deliver = value;
                RaisePropertyChanged();
                if (_Deliver != _OriginDeliver)
                    IsModified = true;
            }
        }

	    public string DriverName
        {
            get { return _DriverName; }
            set
            {
	            if (_DriverName == value)
                    return;
                _DriverName = value;
                RaisePropertyChanged();
                if (_DriverName != _OriginDriverName)
                    IsModified = true;
            }
        }

	    public string EndDate
        {
            get { return _EndDate; }
            set
            {
	            if (_EndDate == value)
                    return;
                _EndDate = value;
                RaisePropertyChanged();
            }
        }

	    /// <summary>
	    /// Raises PropertyChanged on change, so a bound view learns when any tracked setter flips
	    /// it to true.
	    /// </summary>
	    public bool IsModified
        {
            get { return _IsModified; }
            set
            {
	            if (_IsModified == value)
                    return;
                _IsModified = value;
                RaisePropertyChanged();
            }
        }

	    /// <summary>
	    /// Like ClientId, OrderId neither notifies nor affects IsModified.
	    /// </summary>
	    public int OrderId
        {
            get { return _OrderId; }
            set
            {
	            if (_OrderId != value)
                {
	                _OrderId = value;
                }
            }
        }

	    public string Receipt
        {
            get { return _Receipt; }
            set
            {
	            if (_Receipt == value)
                    return;
                _Receipt = value;
                RaisePropertyChanged();
                if (_Receipt != _OriginReceipt)
                    IsModified = true;
            }
        }

	    public string Unladen
        {
            get { return _Unladen; }
            set
            {
	            if (_Unladen == value)
                    return;
                _Unladen = value;
                RaisePropertyChanged();
                if (_Unladen != _OriginUnladen)
                    IsModified = true;
            }
        }
	}
}
