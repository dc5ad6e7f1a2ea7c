/*
 * Holds one m_subcontract_driver row for editing and binding, and raises a notification through
 * Livet's NotificationObject only when a value actually changes. The parameterized constructor
 * stores each editable value in a readonly _Origin field. Each editable setter compares the new
 * value with that field to decide whether to set IsModified. This class only ever sets IsModified
 * to true, and putting a value back to its original does not clear it. Id and IsChecked notify but
 * never mark the record modified.
 */
using Livet;

namespace Belmeren.Mivetia.Gantt.Models
{
	/// <summary>
	/// 委託仕入先情報のModelクラス
	/// </summary>
	public sealed class Subcontract : NotificationObject
	{
		private decimal _Capacity;
		/// <summary>
		/// 積載量
		/// </summary>
		public decimal Capacity
		{
			get
			{
				return _Capacity;
			}
			set
			{
				// An equal value returns before notifying, so rebinding the same value raises no
				// PropertyChanged and cannot mark the record modified.
				if( _Capacity == value )
				{
					return;
				}
				_Capacity = value;
				RaisePropertyChanged( "Capacity" );

				// The comparison is with the value given to the constructor, not the previous
				// value. After the parameterless constructor the origin is 0 here and null for the
				// strings, so any change marks the record modified.
				if (_Capacity != _OriginCapacity)
				{
					IsModified = true;
				}
			}
		}

		private string _CarNumber;
		/// <summary>
		/// 車番
		/// </summary>
		public string CarNumber
		{
			get
			{
				return _CarNumber;
			}
			set
			{
				if( _CarNumber == value )
				{
					return;
				}
				_CarNumber = value;
				RaisePropertyChanged( "CarNumber" );

				if (_CarNumber != _OriginCarNumber)
				{
					IsModified = true;
				}
			}
		}

		private string _CarType;
		/// <summary>
		/// 車種
		/// </summary>
		public string CarType
		{
			get
			{
				// The getter shows null as an empty string, but the setter compares the raw field.
				// With a null field and a null origin, setting "" stores it, notifies and marks
				// the record modified, although the getter read "" both before and after.
				return _CarType == null ? "" : _CarType;
			}
			set
			{
				if( _CarType == value )
				{
					return;
				}
				_CarType = value;
				RaisePropertyChanged( "CarType" );

				if (_CarType != _OriginCarType)
				{
					IsModified = true;
				}
			}
		}

		private string _Cellphone;
		/// <summary>
		/// 携帯電話
		/// </summary>
		public string Cellphone
		{
			get
			{
				return _Cellphone;
			}
			set
			{
				if( _Cellphone == value )
				{
					return;
				}
				_Cellphone = value;
				RaisePropertyChanged( "Cellphone" );

				if (_Cellphone != _OriginCellphone)
				{
					IsModified = true;
				}
			}
		}

		private string _ClientName;
		/// <summary>
		/// 直請先名
		/// </summary>
		public string ClientName
		{
			get
			{
				// The same null-to-empty mapping as CarType applies, with the same effect on
				// IsModified when "" replaces null.
				return _ClientName == null ? "" : _ClientName;
			}
			set
			{
				if( _ClientName == value )
				{
					return;
				}
				_ClientName = value;
				RaisePropertyChanged( "ClientName" );

				if (_ClientName != _OriginClient)
				{
					IsModified = true;
				}
			}
		}

		private string _CompanyCode;
		/// <summary>
		/// 会社コード
		/// </summary>
		public string CompanyCode
		{
			get
			{
				return _CompanyCode;
			}
			set
			{
				if( _CompanyCode == value )
				{
					return;
				}
				_CompanyCode = value;
				RaisePropertyChanged( "CompanyCode" );

				if (_CompanyCode != _OriginCompanyCode)
				{
					IsModified = true;
				}
			}
		}

		private string _CompanyName;
		/// <summary>
		/// 会社名
		/// </summary>
		public string CompanyName
		{
			get
			{
				return _CompanyName;
			}
			set
			{
				if( _CompanyName == value )
				{
					return;
				}
				_CompanyName = value;
				RaisePropertyChanged( "CompanyName" );

				if (_CompanyName != _OriginCompanyName)
				{
					IsModified = true;
				}
			}
		}

		private string _DriverName;
		/// <summary>
		/// 運転手名
		/// </summary>
		public string DriverName
		{
			get
			{
				return _DriverName;
			}
			set
			{
				if( _DriverName == value )
				{
					return;
				}
				_DriverName = value;
				RaisePropertyChanged( "DriverName" );

				if (_DriverName != _OriginDriverName)
				{
					IsModified = true;
				}
			}
		}

		private int _Id;
		/// <summary>
		/// ID
		/// </summary>
		public int Id
		{
			get
			{
				return _Id;
			}
			set
			{
				if( _Id == value )
				{
					return;
				}
				// Id has no origin, so assigning the database id after an insert leaves IsModified
				// unchanged.
				_Id = value;
				RaisePropertyChanged( "Id" );
			}
		}

		private bool _IsChecked;
		/// <summary>
		/// チェックフラグ
		/// </summary>
		public bool IsChecked
		{
			get
			{
				return _IsChecked;
			}
			set
			{
				if( _IsChecked == value )
				{
					return;
				}
				_IsChecked = value;
				// IsChecked is a selection flag only, and changing it never marks the record
				// modified.
				RaisePropertyChanged( "IsChecked" );
			}
		}

		private bool _IsModified;
		/// <summary>
		/// 更新フラグ
		/// </summary>
		public bool IsModified
		{
			get
			{
				return _IsModified;
			}
			set
			{
				if( _IsModified == value )
				{
					return;
				}
				_IsModified = value;
				RaisePropertyChanged( "IsModified" );
			}
		}

		/// <summary>
		/// インスタンスを初期化する。
		/// </summary>
		public Subcontract( )
		{
		}

		/// <summary>
		/// These fields are assigned only in the parameterized constructor, so they keep the loaded
		/// values for the object's lifetime.
		/// </summary>
		readonly decimal _OriginCapacity;
		readonly string _OriginCarNumber;
		readonly string _OriginCarType;
		readonly string _OriginCellphone;
		readonly string _OriginClient;
		readonly string _OriginCompanyCode;
		readonly string _OriginCompanyName;
		readonly string _OriginDriverName;
		/// <summary>
		/// インスタンスを初期化する。
		/// </summary>
		/// <param name="id">ID</param>
		/// <param name="companycode">会社コード</param>
		/// <param name="companyname">会社名</param>
		/// <param name="carNumber">車番</param>
		/// <param name="driverName">運転手名</param>
		/// <param name="cellphone">携帯番号</param>
		/// <param name="client">直請先名</param>
		/// <param name="carType">車種</param>
		/// <param name="capacity">積載量</param>
		public Subcontract(int id, string companycode, string companyname, string carNumber, string driverName, string cellphone, string client, string carType, decimal capacity)
		{
			Id = id;
			// Chained assignment runs right to left, so the origin field is filled first. The
			// setter then compares the same value with it and leaves IsModified false. For
			// example, with companycode "A" the field goes from null to "A", PropertyChanged
			// fires, and "A" equals the origin.
			CompanyCode = _OriginCompanyCode = companycode;
			CompanyName = _OriginCompanyName = companyname;
			CarNumber = _OriginCarNumber = carNumber;
			DriverName = _OriginDriverName = driverName;
			Cellphone = _OriginCellphone = cellphone;
			CarType = _OriginCarType = carType;
			ClientName = _OriginClient = client;
			Capacity = _OriginCapacity = capacity;
		}
	}
}
