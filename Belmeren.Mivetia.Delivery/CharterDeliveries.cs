/*
 * Loads the delivery requests tied to a b_teikibin row for display in a list. Create builds one
 * MySQL query and runs it through MySqlFacade with today's date range as parameters, then turns
 * each result row into a CharterDelivery. The query unions two sets of undeleted slips of shubetsu
 * 120 or 121: those in status 10 or 80 with no date limit, and those in status 50 or 60 whose
 * order_no 19 customer row has a kanryou_date within today. Rows come back sorted by a status
 * priority, then by begin and end date, and the returned collection keeps that order.
 */
using System;
using System.Data;
using System.Text;
using System.Collections.ObjectModel;

using Belmeren.dss;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Database;
using Belmeren.Mivetia.Common;
using Belmeren.Tools.Utilities;
using MySql.Data.MySqlClient;
using System.Reflection;

namespace Belmeren.Mivetia.Delivery
{
	/// <summary>
	/// 定期便の配送依頼を取得する機能を提供します。
	/// </summary>
	public sealed class CharterDeliveries
	{
		/// <summary>
		/// 定期便の配送依頼リストを作成します。
		/// </summary>
		/// <returns>定期便の配送依頼リスト</returns>
		public static ObservableCollection<CharterDelivery> Create()
		{
			// The collection is returned even when the query yields no rows, so callers get an
			// empty list rather than null.
			ObservableCollection<CharterDelivery> items = new ObservableCollection<CharterDelivery>();

			#region 検索クエリー

			// 定期便情報を検索するクエリー
			StringBuilder query = new StringBuilder();
			query.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
			query.AppendLine("select ");
			query.AppendLine("     -- 伝票情報 ");
			query.AppendLine("     DD.id as denpyou_id, ");
			query.AppendLine("     DD.denpyou_code, ");
			query.AppendLine("     DD.denpyou_shubetsu_id, ");
			query.AppendLine("     DD.pattern_id, ");
			query.AppendLine("     coalesce(MRK.pattern_name, '') as pattern_name, ");
			query.AppendLine("     coalesce(BT.title, '') as denpyou_shubetsu_name, ");
			query.AppendLine("     ");
			query.AppendLine("     DD.denpyou_status, ");
			query.AppendLine("     DD.cancel_flg, ");
			query.AppendLine("     DD.denpyou_bikou, ");
			query.AppendLine("     DD.touroku_date, ");
			query.AppendLine("     DD.update_date, ");
			query.AppendLine("     -- 就業時刻 ");
			query.AppendLine("     DDK0.yotei_date as begin_date, ");
			query.AppendLine("     DD.yotei_date as end_date, ");
			query.AppendLine("     now() as now_datetime, ");
			query.AppendLine("     -- ドライバー情報 ");
			query.AppendLine("     coalesce(BT.rider_id, 0) as driver_id_nominate, ");
			query.AppendLine("     coalesce(DDR.rider_id, 0) as driver_id, ");
			query.AppendLine("     coalesce(MR.rider_code,'') as driver_code, ");
			query.AppendLine("     coalesce(MR.rider_mei,'') as driver_name, ");
			query.AppendLine("     coalesce(MR.cellular_tel,'') as driver_phone, ");
			query.AppendLine("     coalesce(MR.tel,'') as driver_tel, ");
			query.AppendLine("     coalesce(MR.fax,'') as driver_fax, ");
			query.AppendLine("     coalesce(DDR.agreed_value, 0) as agreed_value, ");
			query.AppendLine("     -- 依頼主情報 ");
			query.AppendLine("     coalesce(MK.kokyaku_mei,'') as client_name, ");
			// MySQL concat returns NULL if any argument is NULL, so a NULL juusho2 or an unmatched
			// client gives NULL here; the row mapping below turns that into an empty string
			// through DBNull.ToString().
			query.AppendLine("     concat(coalesce(ITM24.value, ''), MK.juusho2) as client_address, ");
			query.AppendLine("     -- 並び順序 ");
			// The CASE orders status 10 first, then 80, 50 and 60. The inner union admits only
			// those four statuses, so the else branch is not reached by these rows.
			query.AppendLine("     case ");
			query.AppendLine("          when DD.denpyou_status = 10 THEN 1 ");
			query.AppendLine("          when DD.denpyou_status = 80 THEN 2 ");
			query.AppendLine("          when DD.denpyou_status = 50 THEN 3 ");
			query.AppendLine("          when DD.denpyou_status = 60 THEN 4 ");
			query.AppendLine("          else 5 ");
			query.AppendLine("     end as priority     ");
			query.AppendLine("-- 伝票データ ");
			query.AppendLine("from ");
			// The derived table DD unions two queries over d_denpyou. The first keeps status 10
			// and 80 slips of any date, and it left-joins DDK19 so that slips without an order_no
			// 19 row still appear. The second keeps status 50 and 60 slips only when their
			// order_no 19 row was completed today. union all does no duplicate check, and none is
			// needed because the two status sets do not overlap.
			query.AppendLine("     (select * ");
			query.AppendLine("            from  ");
			query.AppendLine("                 d_denpyou as DD ");
			query.AppendLine("            left join d_denpyou_kokyaku as DDK19 ");
			query.AppendLine("                    on DD.id =DDK19.denpyou_id and DDK19.order_no = 19 ");
			query.AppendLine("            where  ");
			query.AppendLine("                    DD.denpyou_shubetsu_id in (120, 121) ");
			query.AppendLine("                    and DD.denpyou_status in (10, 80) ");
			query.AppendLine("                 and DD.sakujo_flg = 0 ");
			query.AppendLine("       union all ");
			query.AppendLine("       select * ");
			query.AppendLine("            from  ");
			query.AppendLine("                d_denpyou as DD ");
			query.AppendLine("            inner join d_denpyou_kokyaku as DDK19 ");
			// today is midnight of the local date. It feeds @today_begin, and DateEnd of it feeds
			// @today_end, so the between test in the join below bounds kanryou_date to the current
			// day.
			DateTime today = DateTime.Today;
			query.AppendLine("                on DD.id =DDK19.denpyou_id and DDK19.kanryou_date between @today_begin and @today_end and DDK19.order_no = 19 "); // 当日指定箇所
			query.AppendLine("            where  ");
			query.AppendLine("                DD.denpyou_shubetsu_id in (120, 121) ");
			query.AppendLine("                and DD.denpyou_status in (50, 60)  ");
			query.AppendLine("                and DD.sakujo_flg = 0 ");
			query.AppendLine("     ) as DD ");
			query.AppendLine("-- 定期便マスタ ");
			// The inner join drops any slip whose teikibin_id has no b_teikibin row; BT also
			// supplies the type name and the nominated rider.
			query.AppendLine("inner join b_teikibin as BT ");
			query.AppendLine("     on DD.teikibin_id = BT.id ");
			query.AppendLine("-- 伝票ドライバー  ");
			// If a slip has more than one d_denpyou_rider row, this left join returns the slip
			// once per rider row.
			query.AppendLine("left join d_denpyou_rider as DDR ");
			query.AppendLine("     on DD.id = DDR.denpyou_id ");
			query.AppendLine("-- ドライバーマスタ ");
			query.AppendLine("left join m_rider MR ");
			query.AppendLine("     on DDR.rider_id = MR.id ");
			query.AppendLine("-- 料金基本マスタ ");
			// distinct over pattern_id and pattern_name collapses m_ryoukin_kihon's many rows per
			// pattern, so a pattern with a single name does not multiply the slip rows.
			query.AppendLine("left join ( select distinct pattern_id, pattern_name from m_ryoukin_kihon ) as MRK ");
			query.AppendLine("     on DD.pattern_id = MRK.pattern_id ");
			query.AppendLine("-- 顧客マスタ(依頼主) ");
			query.AppendLine("left join m_kokyaku as MK ");
			query.AppendLine("     on DD.client_id = MK.id ");
			query.AppendLine("-- 伝票顧客(荷受先) ");
			// The order_no 0 customer row supplies begin_date through its yotei_date, while
			// end_date comes from the slip itself.
			query.AppendLine("left join d_denpyou_kokyaku as DDK0 ");
			query.AppendLine("     on DD.id =DDK0.denpyou_id and DDK0.order_no = 0 ");
			query.AppendLine("-- アイテム(都道府県) ");
			query.AppendLine("left join item as ITM24 ");
			query.AppendLine("     on ITM24.id = 24 and MK.juusho1_id = ITM24.sub_id ");
			// Priority is sorted first, so status order wins over dates; within a status the
			// earliest begin_date comes first, then end_date. MySQL places NULL dates first in
			// ascending order.
			query.AppendLine("order by ");
			query.AppendLine("     priority asc, ");
			query.AppendLine("     begin_date asc, ");
			query.AppendLine("     end_date asc ");

			#endregion

			DataTable dt;
			using (MySqlCommand command = new MySqlCommand(query.ToString()))
			{
				command.Parameters.AddWithValue("@minute", SystemInfo.DefReceiptSchduleMinuits);
				command.Parameters.AddWithValue("@today_begin", today);
				command.Parameters.AddWithValue("@today_end", today.DateEnd());

				// The facade is opened only for the fetch and is disposed before mapping, so the
				// loop below works on the detached DataTable.
				using (MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
					dt = db.GetDataTable(command);
			}

			foreach (DataRow row in dt.Rows)
			{
				// Every item starts unchecked. Note goes through the Delivery setter, which stores
				// an empty remark as null and sets HasNote. Status is a plain cast of the numeric
				// column to SlipStatus. touroku_date and update_date are cast directly, so they
				// must not be NULL.
				CharterDelivery item = new CharterDelivery
				{
					Agreed = row.ToDecimal("agreed_value"),

					BeginDate = row.ToDateTime("begin_date"),

					ClientAddress = row["client_address"].ToString(),
					ClientName = row["client_name"].ToString(),

					DriverId = row.ToInt32("driver_id"),
					DriverCode = row["driver_code"].ToString(),
					DriverName = row["driver_name"].ToString(),
					DriverPhone = row["driver_phone"].ToString(),
					DriverTel = row["driver_tel"].ToString(),
					DriverFax = row["driver_fax"].ToString(),

					EndDate = row.ToDateTime("end_date"),

					IsChecked = false,

					Note = row["denpyou_bikou"].ToString(),

					OrderCode = row["denpyou_code"].ToString(),
					OrderId = row.ToInt32("denpyou_id"),
					Status = (SlipStatus)Convert.ToInt32(row["denpyou_status"]),
					OrderTypeName = row["denpyou_shubetsu_name"].ToString(),

					PatternId = row.ToInt32("pattern_id"),
					PatternName = row["pattern_name"].ToString(),

					RegistDate = (DateTime)row["touroku_date"],
					UpdateDate = (DateTime)row["update_date"],
				};

				items.Add(item);
			}

			return items;
		}
	}
}
