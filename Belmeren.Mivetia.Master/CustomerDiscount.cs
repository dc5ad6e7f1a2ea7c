using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using Livet;
using Belmeren.Database;
using Belmeren.dss.Business;

namespace Belmeren.Mivetia.Master
{
	/// <summary>
	/// A customer's discount on one fare pattern (m_kokyaku_waribiki), shown for every pattern:
	/// DiscountType 0 takes Rate (percent), 1 takes Amount.
	/// </summary>
	public sealed class CustomerDiscount : NotificationObject
	{
		int _DiscountType;
		decimal _Rate;
		decimal _Amount;

		public int PatternId { get; set; }

		public string PatternName { get; set; }

		/// <summary>0: 率, 1: 額</summary>
		public int DiscountType
		{
			get { return _DiscountType; }
			set
			{
				if( _DiscountType == value ) { return; }
				_DiscountType = value;
				RaisePropertyChanged( "DiscountType" );
			}
		}

		/// <summary>割引率</summary>
		public decimal Rate
		{
			get { return _Rate; }
			set
			{
				if( _Rate == value ) { return; }
				_Rate = value;
				RaisePropertyChanged( "Rate" );
			}
		}

		/// <summary>割引額</summary>
		public decimal Amount
		{
			get { return _Amount; }
			set
			{
				if( _Amount == value ) { return; }
				_Amount = value;
				RaisePropertyChanged( "Amount" );
			}
		}
	}

	/// <summary>
	/// A customer's discounts: one per fare pattern, read and written in the shape CustomerUpdater takes.
	/// </summary>
	public static class CustomerDiscounts
	{
		/// <summary>
		/// The discounts of a customer, one for each fare pattern (all zero where the customer has none; a
		/// new customer, id 0, has none).
		/// </summary>
		public static ObservableCollection<CustomerDiscount> Create( int customerId )
		{
			var result = new ObservableCollection<CustomerDiscount>();
			using( var db = MySqlFacade.Create( ConnectionInfo.ConnectionString ) )
			using( var table = db.GetDataTable( OrderSelector.GetCustomerDiscountInfo( customerId ) ) )
			{
				foreach( DataRow row in table.Rows )
				{
					result.Add( new CustomerDiscount
					{
						PatternId = row.ToInt32( "pattern_id" ),
						PatternName = row.ToString( "pattern_name" ),
						DiscountType = row.ToInt32( "waribiki_shiyou_kubun_id" ),
						Rate = row.ToDecimal( "waribiki_ritsu" ),
						Amount = row.ToDecimal( "waribiki_gaku" ),
					} );
				}
			}
			return result;
		}

		/// <summary>
		/// The discounts as CustomerUpdater's CustomerDiscountTable (pattern_id, waribiki_shiyou_kubun_id: 0 率 1 額,
		/// waribiki_ritsu, waribiki_gaku).
		/// </summary>
		public static DataTable GetDataTable( IEnumerable<CustomerDiscount> discounts )
		{
			var table = new DataTable( "m_kokyaku_waribiki" );
			table.Columns.Add( "pattern_id", typeof( int ) );
			table.Columns.Add( "waribiki_shiyou_kubun_id", typeof( int ) );
			table.Columns.Add( "waribiki_ritsu", typeof( decimal ) );
			table.Columns.Add( "waribiki_gaku", typeof( decimal ) );
			if( discounts != null )
			{
				foreach( var discount in discounts )
				{
					table.Rows.Add( discount.PatternId, discount.DiscountType, discount.Rate, discount.Amount );
				}
			}
			return table;
		}
	}
}
