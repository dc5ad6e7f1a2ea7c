/*
 * Loads the deliveries shown on a Gantt view from MySQL and writes driver acceptance back. The
 * Create overloads each build one SELECT in a StringBuilder and run it through a MySqlFacade. Each
 * maps every DataRow to a Delivery with nearly the same field mapping, using GetDeliverType and
 * GetPackingInfo for derived fields, and two of them also attach DeliveryInfo rows as Brothers.
 * Accept walks the deliveries twice on one connection: first it updates order status, refreshes
 * UpdateDate and saves edited schedules, then it assigns spots per driver with vehicle numbers.
 * Packing columns and joins are emitted only when SystemInfo.UsePackingAndWeight is on, and the
 * code that reads them checks the same flag.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Text;

using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;

using MySql.Data.MySqlClient;

namespace Belmeren.Mivetia.Gantt.Models
{
	/// <summary>
	/// Has only static members and keeps no state between calls. Each method either opens its own
	/// MySqlFacade or works on the one passed in.
	/// </summary>
	public sealed class Deliveries
	{
		#region Public Static Methods

		/// <summary>
		/// Returns false as soon as one UpdateOrderStatus call fails, skipping the remaining orders
		/// and the whole spot loop. Orders updated before that point have already been written.
		/// Returns true once both loops finish; the result of DeliverSpot is not checked.
		/// </summary>
		public static bool Accept(IEnumerable<Driver> drivers, IEnumerable<Delivery> deliveries, OperatorInfo operatorInfo, SlipStatus status)
		{
			// An empty sequence is rejected with ArgumentException before any connection is
			// opened.
			if (deliveries.Any() == false)
			{
				throw new ArgumentException("空の配送コレクションが渡されました", nameof(deliveries));
			}

			// One connection serves both loops and the helper calls, and it is disposed when the
			// method returns, including on the early false return.
			using var db = MySqlFacade.Create(ConnectionInfo.ConnectionString);
			// Runs once per element, not per distinct order, so an order listed on several rows
			// gets its status update, refresh and schedule save repeated.
			foreach (var order in deliveries)
			{
				// The status here is always SlipStatus.Delivered. The caller's status argument is
				// used only in the second loop.
				var dep = new DeliverManager(operatorInfo, order.OrderId, SlipStatus.Delivered, order.DriverId, order.UpdateDate);
				if (dep.UpdateOrderStatus(db) == false)
				{
					return false;
				}

				// Must run after the status update and before the second loop. The second loop
				// builds its DeliverManager from UpdateDate, so it sees the timestamp re-read from
				// d_denpyou rather than the one loaded with the delivery.
				SetUpdateDate(deliveries, order.OrderId, db);
				// Writes the row's Schedule back to yotei_date only when the Delivery reports
				// IsModified.
				UpdateScheduleDate(order, db);
			}

			// Rows with DriverId 0 are skipped. Distinct over the five-field tuple collapses rows
			// that repeat the same order, driver, car numbers and date, so each such combination
			// gets one DeliverSpot call. Because SetUpdateDate gave every row of an order the same
			// UpdateDate, rows of one order differ here only by driver or car numbers.
			foreach (var (orderId, driverId, carNumber, carNumber2, updateDate) in deliveries.Where(d => d.DriverId != 0).Select(d => (d.OrderId, d.DriverId, d.CarNumber, d.CarNumber2, d.UpdateDate)).Distinct())
			{
				// First throws InvalidOperationException when the driver id is missing from
				// drivers, so the caller must pass every driver referenced by the deliveries.
				var driver = drivers.First(d => d.Id == driverId);

				// An empty or null car number on the delivery falls back to the driver's own
				// vehicle. For example, CarNumber "" with driver.Vehicle1 "12-34" sends "12-34".
				var dep = new DeliverManager(operatorInfo, orderId, status, driverId, updateDate)
				{
					Vehicle1 = string.IsNullOrEmpty(carNumber) ? driver.Vehicle1 : carNumber,
					Vehicle2 = string.IsNullOrEmpty(carNumber2) ? driver.Vehicle2 : carNumber2
				};

				dep.DeliverSpot(db, status, false, true);
			}

			return true;
		}

		/// <summary>
		/// Convenience overload that opens its own connection and delegates to the four-argument
		/// Create, disposing the connection afterwards.
		/// </summary>
		public static ObservableCollection<Delivery> Create(DateTime beginDate, DateTime endDate, int driverId)
		{
			using var db = MySqlFacade.Create(ConnectionInfo.ConnectionString);
			return Create(beginDate, endDate, driverId, db);
		}

		/// <summary>
		/// Returns all deliveries for one calendar day, both unassigned and assigned, as a plain
		/// List. Unlike the other overloads it does not load Brothers or call SetInfo.
		/// </summary>
		public static List<Delivery> Create(DateTime today, MySqlFacade db)
		{
			List<Delivery> ret = new List<Delivery>();

			var sql = new StringBuilder();
			// SetMethodAndDatabaseName is called first on each builder in this class, before any
			// SQL text is appended.
			sql.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
			sql.AppendLine("-- ドライバーと紐づかない配送(未配車) ");
			sql.AppendLine("select distinct ");
			// The unassigned half still selects driver columns through left joins, so coalesce
			// turns the missing rider into id 0 and empty code/name. This keeps the column list
			// identical to the second half, as the union requires.
			sql.AppendLine("	coalesce(mr.id, 0) as driver_id, ");
			sql.AppendLine("	coalesce(mr.rider_code, '') as driver_code, ");
			sql.AppendLine("	coalesce(mr.rider_mei, '') as driver_mei, ");
			sql.AppendLine("	dd.id as denpyou_id, ");
			sql.AppendLine("	dd.pattern_id as pattern_id, ");
			sql.AppendLine("	dd.denpyou_code as denpyou_code, ");
			sql.AppendLine("	dd.denpyou_shubetsu_id as denpyou_shubetsu_id, ");
			sql.AppendLine("	coalesce(ddn.number, '') as car_number, ");
			sql.AppendLine("	coalesce(ddn.number2, '') as car_number2, ");
			sql.AppendLine("	coalesce(dd.denpyou_bikou, '') as denpyou_bikou, ");
			sql.AppendLine("	coalesce(dd.seikyuu_bikou, '') as seikyuu_bikou, ");
			sql.AppendLine("	dd.update_date, ");
			// schedule is the completion time once kanryou_date is set, otherwise the planned
			// yotei_date. Sorting and Delivery construction both use this value.
			sql.AppendLine("	(case when ddk.kanryou_date is null then ddk.yotei_date else ddk.kanryou_date end) as schedule, ");
			sql.AppendLine("	ddk.juusho1_id as juusho1_id, ");
			sql.AppendLine("	ddk.kokyaku_mei as kokyaku_mei, ");
			// Builds the address from item.value plus juusho2 and juusho3, adding a space only
			// when both parts are non-empty. For example, "A" and "B" give prefix+"A B", while "A"
			// and "" give prefix+"A".
			sql.AppendLine("	concat(item.value, coalesce(ddk.juusho2, ''), case when coalesce(ddk.juusho2, '') != '' and coalesce(ddk.juusho3, '') != '' then ' ' else '' end, coalesce(ddk.juusho3, '')) as address, ");
			sql.AppendLine("	ddk.order_no as order_no, ");
			sql.AppendLine("	coalesce(client.kokyaku_mei) as client_mei, ");
			sql.AppendLine("	coalesce(ddk.bikou, '') as kokyaku_bikou, ");
			// Sales and contract amounts are reported only on the order_no 0 row, and every other
			// stop of the same order gets 0. Sales prefers ddr.sales, then the d_denpyou_ryoukin
			// price with ryoukin_kubun_id 19, then 0.
			sql.AppendLine("	(case when ddk.order_no = 0 then ");
			sql.AppendLine("			coalesce(ddr.sales, (select price from d_denpyou_ryoukin ddr where ddr.denpyou_id =  dd.id and ddr.ryoukin_kubun_id = 19 ), 0) ");
			sql.AppendLine("		else  ");
			sql.AppendLine("			0 end) as sales, ");
			sql.AppendLine("	(case when ddk.order_no = 0 then ");
			sql.AppendLine("			coalesce(ddr.agreed_value, 0) ");
			sql.AppendLine("		else ");
			sql.AppendLine("			0 end) as contract, ");
			// A row is active when order_no is 0 and the order status is 30, or when order_no is
			// non-zero and the status is 40. Every other combination yields 0.
			sql.AppendLine("	(case when ddk.order_no =  0 and dd.denpyou_status = 30 then 1 ");
			sql.AppendLine("          when ddk.order_no != 0 and dd.denpyou_status = 40 then 1 ");
			sql.AppendLine("		else 0 end) as is_active, ");
			sql.AppendLine("	(case when ddk.kanryou_date is null then 0 else 1 end) as is_closed, ");
			// A stop is over when it is not completed and its planned time is more than 20 minutes
			// before now. For example, yotei 10:00 checked at 10:25 gives 1, and at 10:15 gives 0.
			sql.AppendLine("	(case when ddk.kanryou_date is null and ddk.yotei_date < adddate(now(), interval -20 minute) then 1 else 0 end) as is_over ");

			if (SystemInfo.UsePackingAndWeight)
			{
				// The previous line ends without a comma, so the comma is appended here to join
				// the optional packing columns onto the select list.
				sql.Append(",");
				sql.AppendLine("    coalesce((select mp.packing_name from m_packing mp where mp.packing_id = ddkp.packing_id), '') as packing_name, ");
				sql.AppendLine("    coalesce(ddkp.packing_count, 0) as packing_count, ");
				sql.AppendLine("    coalesce(ddkp.weight, 0) as weight ");
			}

			sql.AppendLine("from ");
			sql.AppendLine("	d_denpyou_kokyaku ddk ");
			sql.AppendLine("	inner join d_denpyou dd ");
			sql.AppendLine("		on dd.id = ddk.denpyou_id and   ");
			sql.AppendLine("			(  ");
			// Covers the whole day of @current_date, from midnight to 23:59:59. A completed stop
			// is matched by its completion time; an open stop is matched by its planned time.
			sql.AppendLine("			    (ddk.kanryou_date between date(@current_date) and date_add(date_add(date(@current_date), interval 1 day), interval -1 second)) or ");
			sql.AppendLine("			    (ddk.kanryou_date is null and ddk.yotei_date between date(@current_date) and date_add(date_add(date(@current_date), interval 1 day), interval -1 second)) ");
			sql.AppendLine("			) and ");
			// Within the order-type filter, order_no must be 0 to 19, but order_no 19 is excluded
			// for types 120 and 121. The client row at order_no -1 is joined separately through
			// the client alias.
			sql.AppendLine("			dd.denpyou_shubetsu_id in (100, 110, 111, 120, 121) and  ");
			sql.AppendLine("			ddk.order_no between 0 and 19 and  ");
			sql.AppendLine("			not (dd.denpyou_shubetsu_id in (120, 121) and ddk.order_no = 19) and ");
			sql.AppendLine("			dd.sakujo_flg = 0 ");
			sql.AppendLine("	inner join d_denpyou_kokyaku client ");
			sql.AppendLine("		on dd.id = client.denpyou_id and client.order_no = -1 ");
			sql.AppendLine("	inner join item ");
			sql.AppendLine("			on item.id = 24 and item.sub_id = ddk.juusho1_id ");
			sql.AppendLine("	left join d_denpyou_rider ddr ");
			sql.AppendLine("		on dd.id = ddr.denpyou_id ");
			sql.AppendLine("	left join d_denpyou_number ddn ");
			sql.AppendLine("		on dd.id = ddn.denpyou_id ");
			sql.AppendLine("	left join m_rider mr ");
			sql.AppendLine("		on ddr.rider_id = mr.id ");

			if (SystemInfo.UsePackingAndWeight)
			{
				sql.AppendLine("	left join d_denpyou_kokyaku_packing ddkp ");
				sql.AppendLine("		on ddkp.denpyou_id = ddk.denpyou_id and ddkp.kokyaku_id = ddk.kokyaku_id and ddkp.order_no = ddk.order_no ");
			}

			// Keeps only orders with no d_denpyou_rider row at all. The second half of the union
			// covers the orders that have one.
			sql.AppendLine("where ddr.rider_id is null ");
			// UNION without ALL also removes rows that are identical across both halves.
			sql.AppendLine("union ");
			sql.AppendLine("-- ドライバーと紐づく配送(手配済み) ");
			sql.AppendLine("select distinct ");
			sql.AppendLine("	coalesce(mr.id, 0) as driver_id, ");
			sql.AppendLine("	coalesce(mr.rider_code, '') as driver_code, ");
			sql.AppendLine("	coalesce(mr.rider_mei, '') as driver_mei, ");
			sql.AppendLine("	dd.id as denpyou_id, ");
			sql.AppendLine("	dd.pattern_id as pattern_id, ");
			sql.AppendLine("	dd.denpyou_code as denpyou_code, ");
			sql.AppendLine("	dd.denpyou_shubetsu_id as denpyou_shubetsu_id, ");
			sql.AppendLine("	coalesce(ddn.number, '') as car_number, ");
			sql.AppendLine("	coalesce(ddn.number2, '') as car_number2, ");
			sql.AppendLine("	coalesce(dd.denpyou_bikou, '') as denpyou_bikou, ");
			sql.AppendLine("	coalesce(dd.seikyuu_bikou, '') as seikyuu_bikou, ");
			sql.AppendLine("	dd.update_date, ");
			sql.AppendLine("	(case when ddk.kanryou_date is null then ddk.yotei_date else ddk.kanryou_date end) as schedule, ");
			sql.AppendLine("	ddk.juusho1_id as juusho1_id, ");
			sql.AppendLine("	ddk.kokyaku_mei as kokyaku_mei, ");
			sql.AppendLine("	concat(item.value, coalesce(ddk.juusho2, ''), case when coalesce(ddk.juusho2, '') != '' and coalesce(ddk.juusho3, '') != '' then ' ' else '' end, coalesce(ddk.juusho3, '')) as address, ");
			sql.AppendLine("	ddk.order_no as order_no, ");
			sql.AppendLine("	coalesce(client.kokyaku_mei, '') as client_mei, ");
			sql.AppendLine("	coalesce(ddk.bikou, '') as kokyaku_bikou, ");
			sql.AppendLine("	(case when ddk.order_no = 0 then ");
			sql.AppendLine("			coalesce(ddr.sales, (select price from d_denpyou_ryoukin ddr where ddr.denpyou_id =  dd.id and ddr.ryoukin_kubun_id = 19 ), 0) ");
			sql.AppendLine("		else  ");
			sql.AppendLine("			0 end) as sales, ");
			sql.AppendLine("	(case when ddk.order_no = 0 then ");
			sql.AppendLine("			coalesce(ddr.agreed_value, 0) ");
			sql.AppendLine("		else ");
			sql.AppendLine("			0 end) as contract, ");
			sql.AppendLine("	(case when ddk.order_no =  0 and dd.denpyou_status = 30 then 1 ");
			sql.AppendLine("          when ddk.order_no != 0 and dd.denpyou_status = 40 then 1 ");
			sql.AppendLine("		else 0 end) as is_active, ");
			sql.AppendLine("	(case when ddk.kanryou_date is null then 0 else 1 end) as is_closed, ");
			sql.AppendLine("	(case when ddk.kanryou_date is null and ddk.yotei_date < adddate(now(), interval -20 minute) then 1 else 0 end) as is_over ");

			if (SystemInfo.UsePackingAndWeight)
			{
				sql.Append(",");
				sql.AppendLine("    coalesce((select mp.packing_name from m_packing mp where mp.packing_id = ddkp.packing_id), '') as packing_name, ");
				sql.AppendLine("    coalesce(ddkp.packing_count, 0) as packing_count, ");
				sql.AppendLine("    coalesce(ddkp.weight, 0) as weight ");
			}

			sql.AppendLine("from ");
			sql.AppendLine("	d_denpyou_kokyaku ddk ");
			sql.AppendLine("	inner join d_denpyou dd ");
			sql.AppendLine("		on dd.id = ddk.denpyou_id and   ");
			sql.AppendLine("			(  ");
			sql.AppendLine("			    (ddk.kanryou_date between date(@current_date) and date_add(date_add(date(@current_date), interval 1 day), interval -1 second)) or ");
			sql.AppendLine("			    (ddk.kanryou_date is null and ddk.yotei_date between date(@current_date) and date_add(date_add(date(@current_date), interval 1 day), interval -1 second)) ");
			sql.AppendLine("			) and ");
			sql.AppendLine("			dd.denpyou_shubetsu_id in (100, 110, 111, 120, 121) and  ");
			sql.AppendLine("			ddk.order_no between 0 and 19 and  ");
			sql.AppendLine("			not (dd.denpyou_shubetsu_id in (120, 121) and ddk.order_no = 19) and ");
			sql.AppendLine("			dd.sakujo_flg = 0 ");
			sql.AppendLine("	inner join d_denpyou_kokyaku client ");
			sql.AppendLine("		on dd.id = client.denpyou_id and client.order_no = -1 ");
			sql.AppendLine("	inner join item ");
			sql.AppendLine("		on item.id = 24 and item.sub_id = ddk.juusho1_id ");
			// Inner joins here restrict this half to orders with a rider row whose rider exists in
			// m_rider.
			sql.AppendLine("	inner join d_denpyou_rider ddr ");
			sql.AppendLine("		on dd.id = ddr.denpyou_id ");
			sql.AppendLine("	left join d_denpyou_number ddn ");
			sql.AppendLine("		on dd.id = ddn.denpyou_id ");
			sql.AppendLine("	inner join m_rider mr ");
			sql.AppendLine("		on ddr.rider_id = mr.id ");

			if (SystemInfo.UsePackingAndWeight)
			{
				sql.AppendLine("	left join d_denpyou_kokyaku_packing ddkp ");
				sql.AppendLine("		on ddkp.denpyou_id = ddk.denpyou_id and ddkp.kokyaku_id = ddk.kokyaku_id and ddkp.order_no = ddk.order_no ");
			}

			// Unassigned rows carry an empty driver_code, so they sort ahead of assigned drivers
			// under ordinary string ordering.
			sql.AppendLine("order by driver_code, schedule, denpyou_code; ");

			using (var cmd = new MySqlCommand(sql.ToString()))
			{
				cmd.Parameters.AddWithValue("@current_date", today);

				using (var tbl = db.GetDataTable(cmd))
				{
					// Reads the packing columns through GetPackingInfo and weight only when the
					// flag that added them to the SELECT is on.
					ret = tbl.AsEnumerable().Select(row => new Delivery(ret, row.ToDateTime("schedule"))
					{
						Address = SystemInfo.IsQuaveto ? row["address"].ToString() : SystemInfo.GetOmitPrefectureName(row["address"].ToString()),
						FullAddress = row["address"].ToString(),
						PrefictureId = row.ToInt32("juusho1_id"),
						CarNumber = row["car_number"].ToString(),
						CarNumber2 = row["car_number2"].ToString(),
						Client = row["client_mei"].ToString(),
						Contract = row.ToDecimal("contract"),
						DeliverType = GetDeliverType(row),
						DriverId = row.ToInt32("driver_id"),
						Name = row["kokyaku_mei"].ToString(),
						OrderCode = row["denpyou_code"].ToString(),
						OrderId = row.ToInt32("denpyou_id"),
						OrderNo = row.ToInt32("order_no"),
						PatternId = row.ToInt32("pattern_id"),
						Sales = row.ToDecimal("sales"),
						IsActive = row.ToBool("is_active"),
						IsClosed = row.ToBool("is_closed"),
						IsOver = row.ToBool("is_over"),
						AccountNote = row["seikyuu_bikou"].ToString(),
						CustomerNote = row["kokyaku_bikou"].ToString(),
						OrderNote = row["denpyou_bikou"].ToString(),
						Packing = GetPackingInfo(row),
						UpdateDate = row.ToDateTime("update_date"),
						Weight = SystemInfo.UsePackingAndWeight ? row.ToDecimal("weight") : decimal.Zero
					}).ToList();
				}
			}

			return ret;
		}

		/// <summary>
		/// Returns one day's deliveries either for one driver or, when driverId is 0, only the
		/// unassigned ones. It opens and closes its own connection. This query selects no
		/// client_mei, packing_name, packing_count or weight, so Client, Packing and Weight are
		/// left unset. Reading those columns here, for example through GetPackingInfo, would fail
		/// on the DataRow unless they are added to the SELECT.
		/// </summary>
		public static ObservableCollection<Delivery> Create(DateTime today, int driverId)
		{
			var ret = new ObservableCollection<Delivery>();

			var sql = new StringBuilder();
			sql.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
			// straight_join makes MySQL join tables in the order written, so each branch below
			// controls which table is read first.
			sql.AppendLine("select straight_join distinct ");
			sql.AppendLine("	coalesce(mr.id, 0) as driver_id, ");
			sql.AppendLine("	coalesce(mr.rider_code, '') as driver_code, ");
			sql.AppendLine("	coalesce(mr.rider_mei, '') as driver_mei, ");
			sql.AppendLine("	dd.id as denpyou_id, ");
			sql.AppendLine("	dd.pattern_id as pattern_id, ");
			sql.AppendLine("	dd.denpyou_code as denpyou_code, ");
			sql.AppendLine("	dd.denpyou_shubetsu_id as denpyou_shubetsu_id, ");
			sql.AppendLine("	coalesce(ddn.number, '') as car_number, ");
			sql.AppendLine("	coalesce(ddn.number2, '') as car_number2, ");
			sql.AppendLine("	coalesce(dd.denpyou_bikou, '') as denpyou_bikou, ");
			sql.AppendLine("	coalesce(dd.seikyuu_bikou, '') as seikyuu_bikou, ");
			sql.AppendLine("	dd.update_date, ");
			sql.AppendLine("	(case when ddk.kanryou_date is null then ddk.yotei_date else ddk.kanryou_date end) as schedule, ");
			sql.AppendLine("	ddk.kokyaku_mei as kokyaku_mei, ");
			sql.AppendLine("	ddk.juusho1_id as juusho1_id, ");
			sql.AppendLine("	concat(item.value, coalesce(ddk.juusho2, ''), case when coalesce(ddk.juusho2, '') != '' and coalesce(ddk.juusho3, '') != '' then ' ' else '' end, coalesce(ddk.juusho3, '')) as address, ");
			sql.AppendLine("	ddk.order_no as order_no, ");
			sql.AppendLine("	coalesce(ddk.bikou, '') as kokyaku_bikou, ");
			sql.AppendLine("	(case when ddk.order_no = 0 then ");
			sql.AppendLine("			coalesce(ddr.sales, (select price from d_denpyou_ryoukin ddr where ddr.denpyou_id =  dd.id and ddr.ryoukin_kubun_id = 19 ), 0) ");
			sql.AppendLine("		else  ");
			sql.AppendLine("			0 end) as sales, ");
			sql.AppendLine("	(case when ddk.order_no = 0 then ");
			sql.AppendLine("			coalesce(ddr.agreed_value, 0) ");
			sql.AppendLine("		else ");
			sql.AppendLine("			0 end) as contract, ");
			sql.AppendLine("	(case when ddk.order_no =  0 and dd.denpyou_status = 30 then 1 ");
			sql.AppendLine("          when ddk.order_no != 0 and dd.denpyou_status = 40 then 1 ");
			sql.AppendLine("		else 0 end) as is_active, ");
			sql.AppendLine("	(case when ddk.kanryou_date is null then 0 else 1 end) as is_closed, ");
			sql.AppendLine("	(case when ddk.kanryou_date is null and ddk.yotei_date < adddate(now(), interval -20 minute) then 1 else 0 end) as is_over ");
			sql.AppendLine("from ");
			// Driver 0 means unassigned: start from the day's stops and keep those without a rider
			// row. Any other id starts from m_rider filtered to @driver_id, and only that branch
			// binds the parameter.
			if (driverId == 0)
			{
				sql.AppendLine("	d_denpyou_kokyaku ddk ");
				sql.AppendLine("	inner join d_denpyou dd ");
				sql.AppendLine("		on dd.id = ddk.denpyou_id and   ");
				sql.AppendLine("			(  ");
				sql.AppendLine("			    (ddk.kanryou_date between date(@current_date) and date_add(date_add(date(@current_date), interval 1 day), interval -1 second)) or ");
				sql.AppendLine("			    (ddk.kanryou_date is null and ddk.yotei_date between date(@current_date) and date_add(date_add(date(@current_date), interval 1 day), interval -1 second)) ");
				sql.AppendLine("			) and ");
				sql.AppendLine("			dd.denpyou_shubetsu_id in (100, 110, 111, 120, 121) and  ");
				sql.AppendLine("			ddk.order_no between 0 and 19 and  ");
				sql.AppendLine("			not (dd.denpyou_shubetsu_id in (120, 121) and ddk.order_no = 19) and ");
				sql.AppendLine("			dd.sakujo_flg = 0 ");
				sql.AppendLine("	inner join item ");
				sql.AppendLine("			on item.id = 24 and item.sub_id = ddk.juusho1_id ");
				sql.AppendLine("	left join d_denpyou_rider ddr ");
				sql.AppendLine("		on dd.id = ddr.denpyou_id ");
				sql.AppendLine("	left join m_rider mr ");
				sql.AppendLine("		on ddr.rider_id = mr.id ");
				sql.AppendLine("	left join d_denpyou_number ddn ");
				sql.AppendLine("		on dd.id = ddn.denpyou_id ");
				sql.AppendLine("where ddr.rider_id is null ");
			}
			else
			{
				sql.AppendLine("	m_rider mr ");
				sql.AppendLine("	inner join d_denpyou_rider ddr ");
				sql.AppendLine("		on mr.id = @driver_id and mr.id = ddr.rider_id ");
				sql.AppendLine("	inner join d_denpyou dd ");
				sql.AppendLine("		on ddr.denpyou_id = dd.id ");
				sql.AppendLine("	inner join d_denpyou_kokyaku ddk ");
				sql.AppendLine("		on dd.id = ddk.denpyou_id and ");
				sql.AppendLine("			(  ");
				sql.AppendLine("			    (ddk.kanryou_date between date(@current_date) and date_add(date_add(date(@current_date), interval 1 day), interval -1 second)) or ");
				sql.AppendLine("			    (ddk.kanryou_date is null and ddk.yotei_date between date(@current_date) and date_add(date_add(date(@current_date), interval 1 day), interval -1 second)) ");
				sql.AppendLine("			) and ");
				sql.AppendLine("			dd.denpyou_shubetsu_id in (100, 110, 111, 120, 121) and  ");
				sql.AppendLine("			ddk.order_no between 0 and 19 and  ");
				sql.AppendLine("			not (dd.denpyou_shubetsu_id in (120, 121) and ddk.order_no = 19) and ");
				sql.AppendLine("			dd.sakujo_flg = 0 ");
				sql.AppendLine("	inner join item ");
				sql.AppendLine("			on item.id = 24 and item.sub_id = ddk.juusho1_id ");
				sql.AppendLine("	left join d_denpyou_number ddn ");
				sql.AppendLine("		    on dd.id = ddn.denpyou_id ");
			}
			sql.AppendLine("order by driver_code, schedule, denpyou_code ");

			IEnumerable<Delivery> items;

			List<DeliveryInfo> list = null;

			DataTable table = null;

			using (var cmd = new MySqlCommand(sql.ToString()))
			{
				cmd.Parameters.AddWithValue("@current_date", today);

				if (driverId != 0)
				{
					cmd.Parameters.AddWithValue("@driver_id", driverId);
				}

				using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
				{
					// The table is read inside the using block, but the Delivery objects are built
					// after the connection is disposed, from the in-memory table.
					table = db.GetDataTable(cmd);

					IEnumerable<int> orderIds = table.AsEnumerable().Select(row => row.ToInt32("denpyou_id")).Distinct();

					// DeliveryInfos.Create is skipped when the day has no rows, leaving list null;
					// the null check further down covers that case.
					if (orderIds.Any())
					{
						list = DeliveryInfos.Create(db, orderIds);
					}
				}
			}

			// ToArray is needed because items is enumerated twice. A lazy Select would create
			// fresh Delivery objects on the second pass and lose the Brothers and SetInfo work.
			items = table.AsEnumerable().Select(row => new Delivery(ret, row.ToDateTime("schedule"))
			{
				Address = SystemInfo.IsQuaveto ? row["address"].ToString() : SystemInfo.GetOmitPrefectureName(row["address"].ToString()),
				FullAddress = row["address"].ToString(),
				PrefictureId = row.ToInt32("juusho1_id"),
				CarNumber = row["car_number"].ToString(),
				CarNumber2 = row["car_number2"].ToString(),
				Contract = row.ToDecimal("contract"),
				DeliverType = GetDeliverType(row),
				DriverId = row.ToInt32("driver_id"),
				Name = row["kokyaku_mei"].ToString(),
				OrderCode = row["denpyou_code"].ToString(),
				OrderId = row.ToInt32("denpyou_id"),
				OrderNo = row.ToInt32("order_no"),
				PatternId = row.ToInt32("pattern_id"),
				Sales = row.ToDecimal("sales"),
				IsActive = row.ToBool("is_active"),
				IsClosed = row.ToBool("is_closed"),
				IsOver = row.ToBool("is_over"),
				AccountNote = row["seikyuu_bikou"].ToString(),
				CustomerNote = row["kokyaku_bikou"].ToString(),
				OrderNote = row["denpyou_bikou"].ToString(),
				UpdateDate = row.ToDateTime("update_date")
			}).ToArray();

			if (list != null && list.Any())
			{
				foreach (var item in items)
				{
					// Brothers receives a deferred Where over list, so it is evaluated each time
					// it is enumerated rather than copied here. SetInfo runs after Brothers is
					// assigned.
					item.Brothers = list.Where(info => info.OrderId == item.OrderId);
					item.SetInfo();
				}
			}

			// The items are added only after they are fully populated.
			foreach (var del in items)
			{
				ret.Add(del);
			}

			return ret;
		}

		/// <summary>
		/// Same as the one-day overload, but covers a date range and uses the caller's connection,
		/// which it does not dispose. When driverId is 0 it returns only unassigned orders and
		/// requires the client row; otherwise it returns that driver's orders. Packing columns
		/// follow the system flag in both branches.
		/// </summary>
		public static ObservableCollection<Delivery> Create(DateTime beginDate, DateTime endDate, int driverId, MySqlFacade db)
		{
			var ret = new ObservableCollection<Delivery>();

			var sql = new StringBuilder();
			sql.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
			sql.AppendLine("select straight_join distinct ");
			sql.AppendLine("	coalesce(mr.id, 0) as driver_id, ");
			sql.AppendLine("	coalesce(mr.rider_code, '') as driver_code, ");
			sql.AppendLine("	coalesce(mr.rider_mei, '') as driver_mei, ");
			sql.AppendLine("	dd.id as denpyou_id, ");
			sql.AppendLine("	dd.pattern_id as pattern_id, ");
			sql.AppendLine("	dd.denpyou_code as denpyou_code, ");
			sql.AppendLine("	dd.denpyou_shubetsu_id as denpyou_shubetsu_id, ");
			sql.AppendLine("	coalesce(ddn.number, '') as car_number, ");
			sql.AppendLine("	coalesce(ddn.number2, '') as car_number2, ");
			sql.AppendLine("	coalesce(dd.denpyou_bikou, '') as denpyou_bikou, ");
			sql.AppendLine("	coalesce(dd.seikyuu_bikou, '') as seikyuu_bikou, ");
			sql.AppendLine("	dd.update_date, ");
			sql.AppendLine("	(case when ddk.kanryou_date is null then ddk.yotei_date else ddk.kanryou_date end) as schedule, ");
			sql.AppendLine("	ddk.kokyaku_mei as kokyaku_mei, ");
			sql.AppendLine("	ddk.juusho1_id as juusho1_id, ");
			sql.AppendLine("	concat(item.value, coalesce(ddk.juusho2, ''), case when coalesce(ddk.juusho2, '') != '' and coalesce(ddk.juusho3, '') != '' then ' ' else '' end, coalesce(ddk.juusho3, '')) as address, ");
			sql.AppendLine("	ddk.order_no as order_no, ");
			sql.AppendLine("	coalesce(client.kokyaku_mei, '') as client_mei, ");
			sql.AppendLine("	coalesce(ddk.bikou, '') as kokyaku_bikou, ");
			sql.AppendLine("	(case when ddk.order_no = 0 then ");
			sql.AppendLine("			coalesce(ddr.sales, (select price from d_denpyou_ryoukin ddr where ddr.denpyou_id =  dd.id and ddr.ryoukin_kubun_id = 19 ), 0) ");
			sql.AppendLine("		else  ");
			sql.AppendLine("			0 end) as sales, ");
			sql.AppendLine("	(case when ddk.order_no = 0 then ");
			sql.AppendLine("			coalesce(ddr.agreed_value, 0) ");
			sql.AppendLine("		else ");
			sql.AppendLine("			0 end) as contract, ");
			sql.AppendLine("	(case when ddk.order_no =  0 and dd.denpyou_status = 30 then 1 ");
			sql.AppendLine("          when ddk.order_no != 0 and dd.denpyou_status = 40 then 1 ");
			sql.AppendLine("		else 0 end) as is_active, ");
			sql.AppendLine("	(case when ddk.kanryou_date is null then 0 else 1 end) as is_closed, ");
			sql.AppendLine("	(case when ddk.kanryou_date is null and ddk.yotei_date < adddate(now(), interval -20 minute) then 1 else 0 end) as is_over ");

			if (SystemInfo.UsePackingAndWeight)
			{
				sql.Append(",");
				sql.AppendLine("    coalesce((select mp.packing_name from m_packing mp where mp.packing_id = ddkp.packing_id), '') as packing_name, ");
				sql.AppendLine("    coalesce(ddkp.packing_count, 0) as packing_count, ");
				sql.AppendLine("    coalesce(ddkp.weight, 0) as weight ");
			}

			sql.AppendLine("from ");

			// The unassigned branch requires the client row (order_no -1). The driver branch joins
			// it optionally, so client_mei falls back to an empty string.
			if (driverId == 0)
			{
				sql.AppendLine("	d_denpyou dd ");
				sql.AppendLine("	inner join d_denpyou_kokyaku ddk ");
				sql.AppendLine("		on dd.id = ddk.denpyou_id and   ");
				sql.AppendLine("			(  ");
				// The range runs from midnight of beginDate through 23:59:59 of endDate, inclusive
				// of both days. For example, a Monday-to-Wednesday call covers three full days.
				sql.AppendLine("			    (ddk.kanryou_date between date(@begin_date) and date_add(date_add(date(@end_date), interval 1 day), interval -1 second)) or ");
				sql.AppendLine("			    (ddk.kanryou_date is null and ddk.yotei_date between date(@begin_date) and date_add(date_add(date(@end_date), interval 1 day), interval -1 second)) ");
				sql.AppendLine("			) and ");
				sql.AppendLine("			dd.denpyou_shubetsu_id in (100, 110, 111, 120, 121) and  ");
				sql.AppendLine("			ddk.order_no between 0 and 19 and  ");
				sql.AppendLine("			not (dd.denpyou_shubetsu_id in (120, 121) and ddk.order_no = 19) and ");
				sql.AppendLine("			dd.sakujo_flg = 0 ");
				sql.AppendLine("	inner join d_denpyou_kokyaku client ");
				sql.AppendLine("		on dd.id = client.denpyou_id and client.order_no = -1 ");
				sql.AppendLine("	inner join item ");
				sql.AppendLine("			on item.id = 24 and item.sub_id = ddk.juusho1_id ");
				sql.AppendLine("	left join d_denpyou_rider ddr ");
				sql.AppendLine("		on dd.id = ddr.denpyou_id ");
				sql.AppendLine("	left join m_rider mr ");
				sql.AppendLine("		on ddr.rider_id = mr.id ");
				sql.AppendLine("	left join d_denpyou_number ddn ");
				sql.AppendLine("		on dd.id = ddn.denpyou_id ");

				if (SystemInfo.UsePackingAndWeight)
				{
					sql.AppendLine("	left join d_denpyou_kokyaku_packing ddkp ");
					sql.AppendLine("		on ddkp.denpyou_id = ddk.denpyou_id and ddkp.kokyaku_id = ddk.kokyaku_id and ddkp.order_no = ddk.order_no ");
				}

				sql.AppendLine("where ddr.rider_id is null ");
			}
			else
			{
				sql.AppendLine("	m_rider mr ");
				sql.AppendLine("	inner join d_denpyou_rider ddr ");
				// The driver filter sits in the join condition, so only this branch needs the
				// @driver_id parameter bound below.
				sql.AppendLine("		on mr.id = @driver_id and mr.id = ddr.rider_id ");
				sql.AppendLine("	inner join d_denpyou dd ");
				sql.AppendLine("		on ddr.denpyou_id = dd.id ");
				sql.AppendLine("	inner join d_denpyou_kokyaku ddk ");
				sql.AppendLine("		on dd.id = ddk.denpyou_id and ");
				sql.AppendLine("			(  ");
				sql.AppendLine("			    (ddk.kanryou_date between date(@begin_date) and date_add(date_add(date(@end_date), interval 1 day), interval -1 second)) or ");
				sql.AppendLine("			    (ddk.kanryou_date is null and ddk.yotei_date between date(@begin_date) and date_add(date_add(date(@end_date), interval 1 day), interval -1 second)) ");
				sql.AppendLine("			) and ");
				sql.AppendLine("			dd.denpyou_shubetsu_id in (100, 110, 111, 120, 121) and  ");
				sql.AppendLine("			ddk.order_no between 0 and 19 and  ");
				sql.AppendLine("			not (dd.denpyou_shubetsu_id in (120, 121) and ddk.order_no = 19) and ");
				sql.AppendLine("			dd.sakujo_flg = 0 ");
				sql.AppendLine("	left join d_denpyou_kokyaku client ");
				sql.AppendLine("		on dd.id = client.denpyou_id and client.order_no = -1 ");
				sql.AppendLine("	inner join item ");
				sql.AppendLine("		on item.id = 24 and item.sub_id = ddk.juusho1_id ");
				sql.AppendLine("	left join d_denpyou_number ddn ");
				sql.AppendLine("		    on dd.id = ddn.denpyou_id ");

				if (SystemInfo.UsePackingAndWeight)
				{
					sql.AppendLine("	left join d_denpyou_kokyaku_packing ddkp ");
					sql.AppendLine("		on ddkp.denpyou_id = ddk.denpyou_id and ddkp.kokyaku_id = ddk.kokyaku_id and ddkp.order_no = ddk.order_no ");
				}
			}

			// This ORDER BY is superseded by the in-memory OrderBy after mapping, which decides
			// the final order.
			sql.AppendLine("order by driver_code, schedule, denpyou_code ");

			using (var cmd = new MySqlCommand(sql.ToString()))
			{
				cmd.Parameters.AddWithValue("@begin_date", beginDate);
				cmd.Parameters.AddWithValue("@end_date", endDate);

				if (driverId != 0)
				{
					cmd.Parameters.AddWithValue("@driver_id", driverId);
				}

				using (var table = db.GetDataTable(cmd))
				{
					// Rows are re-sorted in memory by schedule day, client, PrefictureId,
					// DeliverPrefId, ReceiptToDeliver, then full schedule time. ToArray fixes the
					// objects so the Brothers loop and the final Add loop see the same instances.
					Delivery[] items = table.AsEnumerable().Select(row => new Delivery(ret, row.ToDateTime("schedule"))
					{
						Address = SystemInfo.IsQuaveto ? row["address"].ToString() : SystemInfo.GetOmitPrefectureName(row["address"].ToString()),
						FullAddress = row["address"].ToString(),
						PrefictureId = row.ToInt32("juusho1_id"),
						Contract = row.ToDecimal("contract"),
						CarNumber = row["car_number"].ToString(),
						CarNumber2 = row["car_number2"].ToString(),
						Client = row["client_mei"].ToString(),
						DeliverType = GetDeliverType(row),
						DriverId = row.ToInt32("driver_id"),
						Name = row["kokyaku_mei"].ToString(),
						OrderCode = row["denpyou_code"].ToString(),
						OrderId = row.ToInt32("denpyou_id"),
						OrderNo = row.ToInt32("order_no"),
						PatternId = row.ToInt32("pattern_id"),
						Sales = row.ToDecimal("sales"),
						IsActive = row.ToBool("is_active"),
						IsClosed = row.ToBool("is_closed"),
						IsOver = row.ToBool("is_over"),
						AccountNote = row["seikyuu_bikou"].ToString(),
						CustomerNote = row["kokyaku_bikou"].ToString(),
						OrderNote = row["denpyou_bikou"].ToString(),
						UpdateDate = row.ToDateTime("update_date"),
						Packing = GetPackingInfo(row),
						Weight = SystemInfo.UsePackingAndWeight ? row.ToDecimal("weight") : decimal.Zero
					}).OrderBy(d => d.Schedule.Date).ThenBy(d => d.Client).ThenBy(d => d.PrefictureId).ThenBy(d => d.DeliverPrefId).ThenBy(d => d.ReceiptToDeliver).ThenBy(d => d.Schedule).ToArray();

					if (items.Any())
					{
						// The DeliveryInfo rows are loaded on the same connection, once for the
						// distinct order ids of all items.
						List<DeliveryInfo> list = DeliveryInfos.Create(db, items.Select(d => d.OrderId).Distinct());

						if (list.Any())
						{
							foreach (var item in items)
							{
								item.Brothers = list.Where(info => info.OrderId == item.OrderId);
								item.SetInfo();
							}
						}
					}

					foreach (var del in items)
					{
						ret.Add(del);
					}
				}
			}

			return ret;
		}

		/// <summary>
		/// Order types 120 and 121 are always Charter, whatever the order_no. Otherwise order_no -1
		/// is Client, 0 is Receipt and any other value is Deliver. The queries in this class only
		/// return order_no 0 to 19, so from them the result is Charter, Receipt or Deliver.
		/// </summary>
		public static DeliverType GetDeliverType(DataRow row)
		{
			var orderType = row.ToInt32("denpyou_shubetsu_id");
			if (orderType == 120 || orderType == 121)
			{
				return DeliverType.Charter;
			}

			return row.ToInt32("order_no") switch
			{
				-1 => DeliverType.Client,
				0 => DeliverType.Receipt,
				_ => DeliverType.Deliver
			};
		}

		#endregion

		#region Private Static Methods

		/// <summary>
		/// Formats the packing as "name * count", for example "Box * 3". It returns an empty string
		/// when the flag is off or when the name is empty and the count is 0. A name with count 0
		/// still gives "Box * 0", and an empty name with count 2 gives " * 2". The column reads
		/// must stay behind the flag check, because those columns exist only when the flag added
		/// them.
		/// </summary>
		private static string GetPackingInfo(DataRow row)
		{
			if (SystemInfo.UsePackingAndWeight == false)
			{
				return "";
			}
			else if (row["packing_name"].ToString() == "" && row.ToInt32("packing_count") == 0)
			{
				return "";
			}
			else
			{
				return $"{row["packing_name"]} * {row.ToInt32("packing_count")}";
			}
		}

		/// <summary>
		/// Re-reads d_denpyou.update_date for one order and copies it to every delivery with that
		/// OrderId. This keeps all rows of the order on the same, current timestamp for later
		/// updates.
		/// </summary>
		private static void SetUpdateDate(IEnumerable<Delivery> deliveries, int orderId, MySqlFacade db)
		{
			DateTime updateDate;

			var sql = new StringBuilder();
			sql.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
			sql.AppendLine("select dd.update_date from d_denpyou dd where dd.id = @denpyou_id; ");

			using (var cmd = new MySqlCommand(sql.ToString()))
			{
				cmd.Parameters.AddWithValue("@denpyou_id", orderId);

				// The scalar is cast straight to DateTime, so the order row must exist and have a
				// non-null update_date.
				updateDate = (DateTime)db.ExecuteScalar(cmd);
			}

			foreach (var delivery in deliveries.Where(d => d.OrderId == orderId))
			{
				delivery.UpdateDate = updateDate;
			}
		}

		/// <summary>
		/// Saves the in-memory Schedule as the planned time of one stop, identified by order id and
		/// order_no. Deliveries not marked IsModified are left untouched.
		/// </summary>
		private static void UpdateScheduleDate(Delivery delivery, MySqlFacade db)
		{
			if (delivery.IsModified == false)
			{
				return;
			}

			var sql = new StringBuilder();
			sql.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
			sql.AppendLine("update d_denpyou_kokyaku ");
			sql.AppendLine("set ");
			sql.AppendLine("	yotei_date = @yotei_date ");
			sql.AppendLine("where ");
			sql.AppendLine("	denpyou_id = @denpyou_id ");
			sql.AppendLine("	and order_no = @order_no ");

			using (var cmd = new MySqlCommand(sql.ToString()))
			{
				cmd.Parameters.AddWithValue("@yotei_date", delivery.Schedule);
				cmd.Parameters.AddWithValue("@denpyou_id", delivery.OrderId);
				cmd.Parameters.AddWithValue("@order_no", delivery.OrderNo);

				db.ExecuteNonQuery(cmd);
			}
		}

		#endregion
	}
}
