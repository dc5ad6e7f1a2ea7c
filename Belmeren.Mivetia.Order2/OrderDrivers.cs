/*
 * Builds MySQL commands for the rows of d_denpyou_rider that belong to one order. Delete runs its
 * statement at once through the given MySqlFacade. The query methods only build and return a
 * parameterized command for the caller to execute and dispose. The constructor is private, so
 * instances are created only inside this class.
 */
using System.Reflection;
using System.Text;
using Belmeren.dss.Business;
using Belmeren.Database;
using MySql.Data.MySqlClient;
using Belmeren.Mivetia.Common;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Order2
{
    public sealed class OrderDrivers
    {

        #region fields

        private int _OrderId = 0;

        #endregion

        #region Constructor

        private OrderDrivers()
        {
        }

        #endregion

        #region 対応する値を取得 / 設定
        public int OrderId
        {
            get { return _OrderId; }
            set { _OrderId = value;}
        }
        #endregion

        #region メソッド

        /// <summary>
        /// Removes every rider row whose denpyou_id equals OrderId; zero matching rows is not an
        /// error. There is no path that returns false: the method returns true once ExecuteNonQuery
        /// returns.
        /// </summary>
        public bool Delete(MySqlFacade db)
        {
            var sql = new StringBuilder();
            sql.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
            sql.AppendLine("delete from d_denpyou_rider ");
            sql.AppendLine("where ");
            sql.AppendLine("   denpyou_id = @denpyou_id ");
            // The command is disposed when the using block ends, after execution.
            using( var sqlCommand = new MySqlCommand(sql.ToString()) ){
                sqlCommand.Parameters.AddWithValue("denpyou_id",this.OrderId);
                db.ExecuteNonQuery(sqlCommand);
                return true;
            }
        }

        /// <summary>
        /// Reads the driver rows of orderId, with null amounts replaced by 0 and the driver name
        /// taken from m_rider. The inner join drops rows whose rider_id has no m_rider entry.
        /// </summary>
        public MySqlCommand QueryOrderDriver(int orderId)
        {
            var sql = new StringBuilder();
            sql.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("	d.denpyou_id, ");
            sql.AppendLine("	d.rider_id, ");
            sql.AppendLine("	m.rider_mei, ");
            sql.AppendLine("	coalesce( d.rider_order_no,  0 ) as rider_order_no, ");
            sql.AppendLine("	coalesce( d.rider_status,  0 ) as rider_status, ");
            sql.AppendLine("	-- 登録時は d_denpyou_rider.sales がヌルで設定される ");
            sql.AppendLine("    -- d_denpyou_rider.sales がヌルの場合、暫定的に d_denpyou_ryoukin の売上額を表示 ");
            // Sales falls back to the delivery fee price when d.sales is null or negative: null
            // with a price of 5000 gives 5000, and -1 with no fee row gives 0.
            sql.AppendLine("	case when (d.sales < 0 OR d.sales IS NULL) THEN coalesce( dr.price, 0 ) else d.sales END as sales, ");
            // Null and 0 both give 0; any other value passes through unchanged.
            sql.AppendLine("	case when (d.agreed_value = 0 OR d.agreed_value IS NULL) THEN 0 else d.agreed_value END as agreed_value, ");
            sql.AppendLine("	coalesce( d.rate, 0 ) as rate, ");
            sql.AppendLine("	coalesce( d.extra_charge1, 0 ) as extra_charge1, ");
            sql.AppendLine("	coalesce( d.extra_charge2, 0 ) as extra_charge2, ");
            sql.AppendLine("	coalesce( d.extra_charge3, 0 ) as extra_charge3, ");
            sql.AppendLine("	coalesce( d.extra_charge4, 0 ) as extra_charge4, ");
            sql.AppendLine("	coalesce( d.advance, 0 ) as advance, ");
            sql.AppendLine("	d.denpyou_status_begin_date, ");
			sql.AppendLine("	d.delivery_status_begin_date, ");
            sql.AppendLine("	d.delivery_date ");
        	sql.AppendLine("from d_denpyou_rider d ");
        	sql.AppendLine("	inner join m_rider m ");
        	sql.AppendLine("		on d.rider_id = m.id ");
        	// The left join keeps rows that have no fee line, and only fee lines of the price type
        	// bound below are joined.
        	sql.AppendLine("	left join d_denpyou_ryoukin dr ");
        	sql.AppendLine("		on  d.denpyou_id= dr.denpyou_id ");
        	sql.AppendLine("		and dr.ryoukin_kubun_id= @ryoukin_kubun_id ");
            sql.AppendLine("where d.denpyou_id = @denpyou_id ");
            // Both date filters also exclude rows whose date is null, because a comparison with
            // null is not true.
            sql.AppendLine("and   d.denpyou_status_begin_date  > '2000-01-01 00:00:00' ");
			sql.AppendLine("and   d.delivery_status_begin_date > '2000-01-01 00:00:00' ");
            // Returned without a connection and without being executed, so the caller owns the
            // command.
            var query = new MySqlCommand(sql.ToString());
            query.Parameters.AddWithValue("denpyou_id", orderId);
            query.Parameters.AddWithValue("ryoukin_kubun_id", PriceTypes.配送料);
            return query;
        }

        /// <summary>
        /// Same rows as QueryOrderDriver but with raw columns: no null replacement, no joins and no
        /// date filters.
        /// </summary>
        private MySqlCommand QueryOrderDriverDefault(int orderId)
        {
            var sql = new StringBuilder();
            sql.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("	d.denpyou_id, ");
            sql.AppendLine("	d.rider_id, ");
            sql.AppendLine("	d.rider_order_no, ");
            sql.AppendLine("	d.rider_status, ");
            sql.AppendLine("    d.sales, ");
            sql.AppendLine("	d.agreed_value, ");
            sql.AppendLine("	d.rate, ");
            sql.AppendLine("	d.extra_charge1, ");
            sql.AppendLine("	d.extra_charge2, ");
            sql.AppendLine("	d.extra_charge3, ");
            sql.AppendLine("	d.extra_charge4, ");
            sql.AppendLine("	d.advance, ");
            sql.AppendLine("	d.denpyou_status_begin_date, ");
			sql.AppendLine("	d.delivery_status_begin_date, ");
            sql.AppendLine("	d.delivery_date ");
            sql.AppendLine("from d_denpyou_rider d ");
            sql.AppendLine("where d.denpyou_id = @denpyou_id ");
            var query = new MySqlCommand(sql.ToString());
            query.Parameters.AddWithValue("denpyou_id", orderId);
            return query;
        }

        #endregion
    }
}
