/*
 * Loads the regular delivery records of two type ids into an observable list of Regular objects.
 * Create builds one SQL select that joins b_teikibin to the customer, rider and operator tables,
 * runs it on a MySqlFacade opened for the call, and copies each row into a Regular by column
 * alias. An optional filter keeps only contracts whose end date has not passed.
 */
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.dss.Business;
using Belmeren.Database;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Master
{
	public static class Charters
	{
		public static ObservableCollection<Regular> Create(bool hideCompletedDeliveries = false)
		{
			var resultList = new ObservableCollection<Regular>();
			var sb = new StringBuilder();
			DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod());

			// Each alias in this list is the key the row loop reads, so renaming one here means
			// renaming it in the initializer below.
			sb.AppendLine("select ");
			sb.AppendLine("	t.id as teikibin_id, ");
			sb.AppendLine("	t.title, ");
			sb.AppendLine("	t.teikibin_shubetu_id, ");
			sb.AppendLine("    cast(t.pattern_id as unsigned) as pattern_id, ");
			sb.AppendLine("	t.contract_begin_date as begin_date, ");
			sb.AppendLine("	t.contract_end_date as end_date, ");
			sb.AppendLine("	t.account_id, ");
			sb.AppendLine("	a.kokyaku_mei as account_name, ");
			sb.AppendLine("	t.account_tantousha_mei as account_person, ");
			sb.AppendLine("	t.client_id, ");
			sb.AppendLine("	c.kokyaku_mei as client_name, ");
			sb.AppendLine("	t.client_tantousha_mei  as client_person, ");
			sb.AppendLine("	t.youbi, ");
			// youbi is a bit mask with one bit per weekday character, and each set bit adds its
			// character in fixed order from bit 1 up to bit 64. For example, youbi = 5 (1 + 4)
			// yields the first and third characters, and 0 yields an empty string.
			sb.AppendLine("	CONCAT( ");
			sb.AppendLine("		case when t.youbi &  1 THEN '日' else '' END,  ");
			sb.AppendLine("		case when t.youbi &  2 THEN '月' else '' END,  ");
			sb.AppendLine("		case when t.youbi &  4 THEN '火' else '' END,  ");
			sb.AppendLine("		case when t.youbi &  8 THEN '水' else '' END,  ");
			sb.AppendLine("		case when t.youbi & 16 THEN '木' else '' END,  ");
			sb.AppendLine("		case when t.youbi & 32 THEN '金' else '' END,  ");
			sb.AppendLine("		case when t.youbi & 64 THEN '土' else '' END  ");
			sb.AppendLine("	) as youbi_str, ");
			sb.AppendLine("	r.id          as driver_id, ");
			sb.AppendLine("	r.rider_mei   as driver_name, ");
			sb.AppendLine("	t.rider_type, ");
			// Nullable numbers are coalesced to 0, so a null price, distance, discount or rider
			// price reaches the decimal and int conversions as zero.
			sb.AppendLine("	coalesce( t.rider_price, 0 ) as rider_price, ");
			sb.AppendLine("	t.start_time  as begin_time, ");
			sb.AppendLine("	t.end_time    as end_time, ");
			sb.AppendLine("	coalesce(t.distance, 0) as distance, ");
			sb.AppendLine("	coalesce(t.price, 0) as price, ");
			sb.AppendLine("	coalesce(t.discount, 0) as discount, ");
			sb.AppendLine("	t.rider_tsuuchi_flg, ");
			sb.AppendLine("	t.denpyou_bikou, ");
			sb.AppendLine("	t.seikyuu_bikou, ");
			sb.AppendLine("	t.regist_date, ");
			sb.AppendLine("	coalesce(register.operator_mei, '') as register_name, ");
			sb.AppendLine("	t.update_date, ");
			sb.AppendLine("	coalesce(updater.operator_mei, '') as updater_name ");
			sb.AppendLine("from ");
			sb.AppendLine("	-- 依頼主 ");
			sb.AppendLine("	b_teikibin t inner join m_kokyaku c ");
			sb.AppendLine("		on  t.client_id = c.id  ");
			// Only rows whose type id is 120 or 121 and whose sakujo_flg is 0 pass, because these
			// tests sit in the condition of an inner join.
			sb.AppendLine("		and t.teikibin_shubetu_id in (120, 121) ");
			sb.AppendLine("		and t.sakujo_flg = 0 ");
			sb.AppendLine();
			sb.AppendLine("	-- ドライバー ");
			sb.AppendLine("	left join m_rider r ");
			sb.AppendLine("		on t.rider_id = r.id ");
			sb.AppendLine();
			sb.AppendLine("	-- 請求先 ");
			// This is an inner join, so a record whose account_id has no m_kokyaku row is dropped,
			// while the left joins keep records that lack a driver or an operator.
			sb.AppendLine("	inner join m_kokyaku a ");
			sb.AppendLine("		on t.account_id = a.id ");
			sb.AppendLine();
			sb.AppendLine("	-- 登録者 ");
			sb.AppendLine("	left join m_operator register ");
			sb.AppendLine("		on register.id = t.regist_operator_id ");
			sb.AppendLine();
			sb.AppendLine("	-- 更新者 ");
			sb.AppendLine("	left join m_operator updater ");
			sb.AppendLine("		on updater.id  = t.update_operator_id ");

			if (hideCompletedDeliveries)
			{
				// DateTime.Today has no time part, so a contract ending today is still listed and
				// one that ended yesterday is hidden.
				sb.AppendLine("where t.contract_end_date >= @end_date; ");
			}

			DataTable dt = null;

			using (var cmd = new MySqlCommand(sb.ToString()))
			{
				if (hideCompletedDeliveries)
				{
					cmd.Parameters.AddWithValue("@end_date", DateTime.Today);
				}

				using (MySqlFacade db = MySqlFacade.Create( ConnectionInfo.ConnectionString ))
				{
					dt = db.GetDataTable(cmd);
				}
			}
 
			// Each row becomes one Regular. rider_type and teikibin_shubetu_id are cast straight
			// to SlipTypes, so their stored numbers must match that enum's values.
			foreach (DataRow r in dt?.Rows)
			{
				var reg = new Regular()
				{
					RegularId		= r.ToInt32("teikibin_id"),
					Title			= r["title"].ToString(),
					AccountId		= r.ToInt32("account_id"),
					AccountName		= r["account_name"].ToString(),
					AccountNote		= r["seikyuu_bikou"].ToString(),
					AccountPerson	= r["account_person"].ToString(),
					BeginDate		= r.ToDateTime("begin_date"),
					BeginTime		= r["begin_time"].ToString(),
					ClientId		= r.ToInt32("client_id"),
					ClientName		= r["client_name"].ToString(),
					ClientPerson	= r["client_person"].ToString(),
					Discount		= r.ToDecimal("discount"),
					Distance		= r.ToInt32("distance"),
					DriverId		= r.ToInt32("driver_id"),
					DriverName		= r["driver_name"].ToString(),
					DriverNoticeFlag	= r.ToBool("rider_tsuuchi_flg"),
					EndDate			= r.ToDateTime("end_date"),
					EndTime			= r["end_time"].ToString(),
					OrderNote		= r["denpyou_bikou"].ToString(),
					PatternId		= r.ToInt32("pattern_id"),
					Price 			= r.ToDecimal("price"),
					RegistDate		= r.ToDateTime("regist_date"),
					RegisterName	= r["register_name"].ToString(),
					RiderPrice 		= r.ToDecimal("rider_price"),
					RiderType		= (SlipTypes)r.ToInt32("rider_type"),
					UpdaterName		= r["updater_name"].ToString(),
					UpdateDate		= r.ToDateTime("update_date"),
					SlipType 		= (SlipTypes)r.ToInt32("teikibin_shubetu_id"),
					Week			= r.ToInt32("youbi"),
					WeekString		= r["youbi_str"].ToString()
				};
				resultList.Add(reg);
			}

			// Clears the table once every row has been copied into a Regular.
			dt?.Reset();

			return resultList;
		}
	}
}
