/*
 * Totals, for one driver, the price of each matching slip row (agreed value plus four extra
 * charges) up to an end date. Rows with status 60, a negative parent_id or a nonzero sakujo_flg
 * are skipped. The total is returned, and the slip codes replace the caller's array.
 */
using System;
using System.Data;
using System.Linq;
using MySql.Data.MySqlClient;
using Belmeren.dss.Business;
using Belmeren.Database;

namespace Belmeren.Mivetia.Drivers2
{
	public sealed class DriverBillCarryOver
	{
		public static decimal GetPrice(int driverId, DateTime endDate, ref string[] codes)
		{
			var sql = new System.Text.StringBuilder();
			DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod());
			sql.AppendLine("-- 未確定伝票の下払額合計を抽出 ");
			sql.AppendLine("select ");
			sql.AppendLine("   dd.denpyou_code as denpyou_code, ");
			// Coalescing each column to 0 stops one null from nulling the row's price; 1000 + null
			// + 200 gives 1200.
			sql.AppendLine("   coalesce( ddr.agreed_value,  0 ) + ");
			sql.AppendLine("   coalesce( ddr.extra_charge1, 0 ) + ");
			sql.AppendLine("   coalesce( ddr.extra_charge2, 0 ) + ");
			sql.AppendLine("   coalesce( ddr.extra_charge3, 0 ) + ");
			sql.AppendLine("   coalesce( ddr.extra_charge4, 0 ) as price ");
			sql.AppendLine("from ");
			sql.AppendLine("    d_denpyou_rider ddr ");
			sql.AppendLine("    inner join d_denpyou dd ");
			sql.AppendLine("        on  dd.id = ddr.denpyou_id ");
			sql.AppendLine("        and ddr.rider_id = @rider_id ");
			sql.AppendLine("        and dd.denpyou_status != 60 ");//２－０６０：下払精算済み
			// date() drops the time of day, so every row dated on endDate itself counts.
			sql.AppendLine("        and date(dd.account_date) <= @end_date  ");
			sql.AppendLine("        and dd.parent_id >= 0 ");
			sql.AppendLine("        and dd.sakujo_flg = 0 ");

			DataTable table;
			using (var comm = new MySqlCommand(sql.ToString()))
			{
				comm.Parameters.AddWithValue("@rider_id", driverId);
				comm.Parameters.AddWithValue("@end_date", endDate);

				using (MySqlFacade conn = MySqlFacade.Create(ConnectionInfo.ConnectionString))
				{
					table = conn.GetDataTable(comm);
				}
			}

			// With no matching rows the sum is 0 and codes becomes empty.
			var result = table.AsEnumerable().Sum(row => row.ToDecimal("price"));

			// There is one code per joined row, in the same order as the summed rows.
			codes = table.AsEnumerable().Select(row => row["denpyou_code"].ToString()).ToArray();

			return result;
		}
	}

}
