/*
 * Loads the clients of orders whose receipt row is scheduled on a given date and returns them,
 * ordered by code, as an observable collection of Client.
 */
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;

namespace Belmeren.Mivetia.Gantt.Models
{
	public sealed class Clients
    {
        public static ObservableCollection<Client> Create( DateTime date )
        {
            var result = new ObservableCollection<Client>();

            var sb = new StringBuilder();

            // A client row (order_no -1) is joined to the same order's receipt row (order_no 0) on
            // that date; distinct collapses identical client rows shared by several orders, and
            // coalesce turns null columns into 0 or empty text.
            sb.AppendLine( "select distinct " );
            sb.AppendLine( "	 coalesce( client.kokyaku_id, 0    ) as id, " );
            sb.AppendLine( "	 coalesce( client.kokyaku_code, '' ) as code, " );
            sb.AppendLine( "	 coalesce( client.kokyaku_mei,  '' ) as name, " );
            sb.AppendLine( "	 coalesce( client.shiten_mei,   '' ) as branch " );
            sb.AppendLine( "from  " );
            sb.AppendLine( "	d_denpyou_kokyaku client " );
            sb.AppendLine( "		inner join d_denpyou_kokyaku receipt " );
            sb.AppendLine( "			on   receipt.denpyou_id = client.denpyou_id " );
            // date() drops the time from yotei_date, so every receipt on that calendar day matches
            // a midnight @curdate.
            sb.AppendLine( "			and date(receipt.yotei_date) = @curdate " );
            sb.AppendLine( "			and receipt.order_no = 0 " );
            sb.AppendLine( "		inner join d_denpyou dd " );
            sb.AppendLine( "			on   client.denpyou_id = dd.id " );
            sb.AppendLine( "			and client.order_no = -1 " );
            sb.AppendLine( "			and dd.denpyou_shubetsu_id in (100, 110, 111) " );
            sb.AppendLine( "			and dd.sakujo_flg = 0 " );
            sb.AppendLine( "order by code " );

            DataTable dt = null;
            using (var cmd = new MySqlCommand( sb.ToString() ))
            {
                cmd.Parameters.AddWithValue( "@curdate", date );
                using (var db = MySqlFacade.Create( ConnectionInfo.ConnectionString ))
                {
                    dt = db.GetDataTable( cmd );
                }
            }
            foreach (var row in dt?.Rows)
            {
                // Rows is a non-generic collection, so each item arrives as object and is cast
                // back to DataRow before its columns are read.
                var dataRow = (DataRow) row;
                var client = new Client(dataRow.ToInt32( "id" ), dataRow["code"].ToString(), dataRow["name"].ToString(), dataRow["branch"].ToString());
                result.Add( client );
            }

            return result;
        }
	}
}
