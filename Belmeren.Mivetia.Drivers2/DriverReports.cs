/*
 * Builds the rows of the driver report list by querying MySQL and mapping each result row to a
 * DriverReport. Both overloads use the same two-part union. The first part takes drivers with a
 * qualifying slip completed on a day, left-joined to any saved report so they appear even with
 * nothing saved. The second part takes drivers who have a saved report for that day. The first
 * overload runs the query once for one date across drivers, optionally narrowed to a group. The
 * second runs it once per day of a month for one driver, reusing a single command. In both, rests
 * are parsed from JSON and start and end times are attached to the queried day.
 */
using Livet;
using MySql.Data.MySqlClient;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Text;
using Belmeren.dss.Business;
using Belmeren.Database;

namespace Belmeren.Mivetia.Drivers2
{
	/// <summary>
	/// 乗務詳細一覧のデータを作成する静的クラスです。
	/// Belmeren.Mivetia.Drivers2.Windows.DriverReportsWindowから使用されます。
	/// </summary>
	public static class DriverReports
	{
		/// <summary>
		/// 指定した日付の乗務詳細の情報を取得する。
		/// 登録済みの情報がないなどの理由により、データが取得できなかった場合は空のデータを返す。
		/// </summary>
		/// <param name="date">取得する日付</param>
		/// <param name="group">ドライバーグループ情報</param>
		/// <returns>乗務詳細の情報が含まれているデータ</returns>
		public static ObservableCollection<DriverReport> Create(DateTime date, DriverGroup group)
		{
			// 乗務詳細の情報を格納する変数
			ObservableCollection<DriverReport> reports = new ObservableCollection<DriverReport>();

			// sql文を作成する
			StringBuilder sb = new StringBuilder();
			// First half of the union gives one row per driver with a qualifying slip completed
			// that day. Because d_report is left-joined, a driver without a saved report gets
			// report_id 0, times '00:00', meters 0 and empty strings.
			sb.AppendLine("select distinct ");
			sb.AppendLine("	coalesce(dr.id, 0) as report_id, ");
			sb.AppendLine("	mr.id as driver_id, ");
			sb.AppendLine("	mr.rider_code as driver_code, ");
			sb.AppendLine("	mr.rider_mei as driver_name, ");
			sb.AppendLine("	coalesce(mdg.group_mei, '') as group_name, ");
			sb.AppendLine("	coalesce(dr.start_time, '00:00') as start_time, ");
			sb.AppendLine("	coalesce(dr.end_time, '00:00') as end_time, ");
			sb.AppendLine("	coalesce(dr.start_distance_meter, 0) as start_distance_meter, ");
			sb.AppendLine("	coalesce(dr.end_distance_meter, 0) as end_distance_meter, ");
			// The vehicle number falls back from the saved report to the driver master, then to an
			// empty string.
			sb.AppendLine("	coalesce(dr.vehicle_no, mr.vehicle_no, '') as vehicle_no, ");
			sb.AppendLine("	coalesce(dr.rest, '') as rest, ");
			sb.AppendLine("	coalesce(dr.memo, '') as memo, ");
			// Fuel and toll values default to an empty string rather than 0, unlike the meter
			// columns; the mapping below reads them with row.ToDecimal.
			sb.AppendLine("	coalesce(dr.fuel_volume, '') as fuel_volume, ");
			sb.AppendLine("	coalesce(dr.fuel_price, '') as fuel_price, ");
			sb.AppendLine("	coalesce(dr.tollway_price, '') as tollway_price, ");
			sb.AppendLine("	coalesce(dr.sign1, '') as sign1, ");
			sb.AppendLine("	coalesce(dr.sign2, '') as sign2, ");
			sb.AppendLine("	coalesce(dr.sign3, '') as sign3, ");
			sb.AppendLine("	coalesce(dr.sign4, '') as sign4, ");
			sb.AppendLine("	coalesce(dr.sign5, '') as sign5  ");
			sb.AppendLine("from d_denpyou dd  ");
			sb.AppendLine("	inner join d_denpyou_kokyaku ddk on dd.id = ddk.denpyou_id  ");
			// The window runs from @target_date to one second before the next midnight, so a
			// midnight target covers the whole day, from 00:00:00 through 23:59:59.
			sb.AppendLine("		and ddk.kanryou_date between @target_date and date_add( date_add(@target_date, interval 1 day), interval -1 second) ");
			// Only slips matching these fixed type ids, statuses and order number, with sakujo_flg
			// 0, qualify; the same type ids and statuses reappear in ReportCustomers.
			sb.AppendLine("		and dd.denpyou_shubetsu_id in (100, 110, 111) and dd.denpyou_status in (50, 60)   ");
			sb.AppendLine("		and ddk.order_no = 19 and dd.sakujo_flg = 0 ");
			sb.AppendLine("	inner join d_denpyou_rider ddr on dd.id = ddr.denpyou_id  ");
			sb.AppendLine("	inner join m_rider mr on mr.id = ddr.rider_id ");
			sb.AppendLine("	left join m_driver_group mdg on mdg.id = mr.group_id ");
			// A saved report is matched to the slip by driver and by the calendar day of
			// completion, ignoring the time parts.
			sb.AppendLine("	left join d_report dr on dr.rider_id = ddr.rider_id and date(dr.report_date) = date(ddk.kanryou_date) ");
			// A null group or GroupId 0 leaves the driver list unfiltered. Otherwise each half of
			// the union gets its own where clause, since a where clause belongs to a single
			// select.
			if (group != null && group.GroupId != 0)
			{
				sb.AppendLine("where mr.group_id = @group_id ");
			}
			// union, not union all, drops rows that match in every column. A driver with both a
			// slip and a saved report produces identical rows in both halves, because
			// coalesce(dr.id, 0) equals dr.id when a report exists, so only one row remains.
			sb.AppendLine("union ");
			sb.AppendLine("select distinct ");
			// Second half takes saved reports for the target day, including drivers with no
			// qualifying slip; the inner join guarantees dr.id is present, so it needs no
			// coalesce.
			sb.AppendLine("	dr.id as report_id, ");
			sb.AppendLine("	mr.id as driver_id, ");
			sb.AppendLine("	mr.rider_code as driver_code, ");
			sb.AppendLine("	mr.rider_mei as driver_name, ");
			sb.AppendLine("	coalesce(mdg.group_mei, '') as group_name, ");
			sb.AppendLine("	coalesce(dr.start_time, '00:00') as start_time, ");
			sb.AppendLine("	coalesce(dr.end_time, '00:00') as end_time, ");
			sb.AppendLine("	coalesce(dr.start_distance_meter, 0) as start_distance_meter, ");
			sb.AppendLine("	coalesce(dr.end_distance_meter, 0) as end_distance_meter, ");
			sb.AppendLine("	coalesce(dr.vehicle_no, mr.vehicle_no, '') as vehicle_no, ");
			sb.AppendLine("	coalesce(dr.rest, '') as rest, ");
			sb.AppendLine("	coalesce(dr.memo, '') as memo, ");
			sb.AppendLine("	coalesce(dr.fuel_volume, '') as fuel_volume, ");
			sb.AppendLine("	coalesce(dr.fuel_price, '') as fuel_price, ");
			sb.AppendLine("	coalesce(dr.tollway_price, '') as tollway_price, ");
			sb.AppendLine("	coalesce(dr.sign1, '') as sign1, ");
			sb.AppendLine("	coalesce(dr.sign2, '') as sign2, ");
			sb.AppendLine("	coalesce(dr.sign3, '') as sign3, ");
			sb.AppendLine("	coalesce(dr.sign4, '') as sign4, ");
			sb.AppendLine("	coalesce(dr.sign5, '') as sign5  ");
			sb.AppendLine("from m_rider mr  ");
			// Matching compares only the date part, so the time of day in report_date does not
			// matter.
			sb.AppendLine("	inner join d_report dr on mr.id = dr.rider_id and date(dr.report_date) = date(@target_date) ");
			sb.AppendLine("	left join m_driver_group mdg on mdg.id = mr.group_id ");
			if (group != null && group.GroupId != 0)
			{
				sb.AppendLine("where mr.group_id = @group_id ");
			}
			// This order by sorts the combined result of both halves by driver code.
			sb.AppendLine("order by driver_code; ");

			// sqlを実行する
			using (MySqlCommand command = new MySqlCommand(sb.ToString()))
			{
				// date.Date passes midnight, which the one-day window in the first half relies on
				// to start at 00:00:00.
				command.Parameters.AddWithValue("@target_date", date.Date);
				// The parameter is added under the same condition as the where clauses, keeping
				// the SQL and its parameters in step.
				if (group != null && group.GroupId != 0)
				{
					command.Parameters.AddWithValue("@group_id", group.GroupId);
				}

				DataTable dt;
				// The facade is created and disposed around the single fetch; rows are mapped
				// afterwards from the returned DataTable.
				using (MySqlFacade func = MySqlFacade.Create(ConnectionInfo.ConnectionString))
				{
					dt = func.GetDataTable(command);
				}

				foreach (DataRow row in dt.AsEnumerable())
				{
					// ReportDate comes from the requested day, not from the row, so rows with
					// report_id 0 still carry a date.
					DriverReport report = new DriverReport
					{
						ReportId = row.ToInt32("report_id"),
						ReportDate = date.Date,
						DriverCode = row["driver_code"].ToString(),
						DriverId = row.ToInt32("driver_id"),
						DriverName = row["driver_name"].ToString(),
						GroupName = row["group_name"].ToString(),
						OriginBeginDistance = row.ToInt32("start_distance_meter"),
						OriginEndDistance = row.ToInt32("end_distance_meter"),
						OriginVehicleNo = row["vehicle_no"].ToString(),
						OriginNote = row["memo"].ToString(),
						OriginFuelVolume = row.ToDecimal("fuel_volume"),
						OriginFuelPrice = row.ToDecimal("fuel_price"),
						OriginTollwayPrice = row.ToDecimal("tollway_price"),
						Sign1 = row["sign1"].ToString(),
						Sign2 = row["sign2"].ToString(),
						Sign3 = row["sign3"].ToString(),
						Sign4 = row["sign4"].ToString(),
						Sign5 = row["sign5"].ToString()
					};

					// The rest column holds a JSON array of breaks; the empty-string default skips
					// parsing and leaves Rests as DriverReport sets it.
					if (!string.IsNullOrEmpty(row["rest"].ToString()))
					{
						// Break times are read in the HH:mm format under the rest_start_time and
						// rest_end_time names declared on Rest; each Rest recomputes its Total as
						// those times are set.
						var rests = JsonConvert.DeserializeObject<IEnumerable<Rest>>(row["rest"].ToString(), new IsoDateTimeConverter { DateTimeFormat = "HH:mm" });
						report.Rests = new ObservableCollection<Rest>(rests);
					}

					// Only the time of day of the stored text is kept and added to date; with date
					// at midnight, '08:30' yields 08:30 that day and the '00:00' default yields
					// midnight.
					report.OriginBeginDate = date + Convert.ToDateTime(row["start_time"].ToString()).TimeOfDay;
					report.OriginEndDate = date + Convert.ToDateTime(row["end_time"].ToString()).TimeOfDay;
					reports.Add(report);
				}
				// The table is disposed once all its rows have been copied into reports.
				dt.Dispose();
			}

			return reports;
		}

		/// <summary>
		/// 指定したドライバーの1か月分の乗務詳細の情報を取得する。
		/// 登録済みの情報がないなどの理由により、データが取得できなかった場合は空のデータを返す。
		/// </summary>
		/// <param name="date">取得する年月</param>
		/// <param name="driverId">ドライバーID</param>
		/// <returns>乗務詳細の情報が含まれているデータ</returns>
		public static ObservableCollection<DriverReport> Create(DateTime date, int driverId)
		{
			// 乗務詳細の情報を格納する変数
			ObservableCollection<DriverReport> reports = new ObservableCollection<DriverReport>();

			// sql文を作成する
			StringBuilder sb = new StringBuilder();
			// Same two-part union as the single-day overload, but restricted to one driver and
			// without a group filter; @target_date is set per day in the loop below.
			sb.AppendLine("select distinct ");
			sb.AppendLine("	coalesce(dr.id, 0) as report_id, ");
			sb.AppendLine("	mr.id as driver_id, ");
			sb.AppendLine("	mr.rider_code as driver_code, ");
			sb.AppendLine("	mr.rider_mei as driver_name, ");
			sb.AppendLine("	coalesce(mdg.group_mei, '') as group_name, ");
			sb.AppendLine("	coalesce(dr.start_time, '00:00') as start_time, ");
			sb.AppendLine("	coalesce(dr.end_time, '00:00') as end_time, ");
			sb.AppendLine("	coalesce(dr.start_distance_meter, 0) as start_distance_meter, ");
			sb.AppendLine("	coalesce(dr.end_distance_meter, 0) as end_distance_meter, ");
			sb.AppendLine("	coalesce(dr.vehicle_no, mr.vehicle_no, '') as vehicle_no, ");
			sb.AppendLine("	coalesce(dr.rest, '') as rest, ");
			sb.AppendLine("	coalesce(dr.memo, '') as memo, ");
			sb.AppendLine("	coalesce(dr.fuel_volume, '') as fuel_volume, ");
			sb.AppendLine("	coalesce(dr.fuel_price, '') as fuel_price, ");
			sb.AppendLine("	coalesce(dr.tollway_price, '') as tollway_price, ");
			sb.AppendLine("	coalesce(dr.sign1, '') as sign1, ");
			sb.AppendLine("	coalesce(dr.sign2, '') as sign2, ");
			sb.AppendLine("	coalesce(dr.sign3, '') as sign3, ");
			sb.AppendLine("	coalesce(dr.sign4, '') as sign4, ");
			sb.AppendLine("	coalesce(dr.sign5, '') as sign5 ");
			sb.AppendLine("from d_denpyou dd ");
			sb.AppendLine("	inner join d_denpyou_kokyaku ddk on dd.id = ddk.denpyou_id ");
			sb.AppendLine("		and ddk.kanryou_date between @target_date and date_add( date_add(@target_date, interval 1 day), interval -1 second) ");
			sb.AppendLine("		and dd.denpyou_shubetsu_id in (100, 110, 111) and dd.denpyou_status in (50, 60) ");
			sb.AppendLine("		and ddk.order_no = 19 and dd.sakujo_flg = 0 ");
			sb.AppendLine("	inner join d_denpyou_rider ddr on dd.id = ddr.denpyou_id ");
			// The driver restriction sits in the join condition, so only that driver's slips and
			// saved reports are joined.
			sb.AppendLine("	inner join m_rider mr on mr.id = @driver_id and mr.id = ddr.rider_id ");
			sb.AppendLine("	left join m_driver_group mdg on mdg.id = mr.group_id ");
			sb.AppendLine("	left join d_report dr on dr.rider_id = ddr.rider_id and date(dr.report_date) = date(ddk.kanryou_date) ");
			sb.AppendLine("union ");
			sb.AppendLine("select distinct ");
			sb.AppendLine("	dr.id as report_id, ");
			sb.AppendLine("	mr.id as driver_id, ");
			sb.AppendLine("	mr.rider_code as driver_code, ");
			sb.AppendLine("	mr.rider_mei as driver_name, ");
			sb.AppendLine("	coalesce(mdg.group_mei, '') as group_name, ");
			sb.AppendLine("	coalesce(dr.start_time, '00:00') as start_time, ");
			sb.AppendLine("	coalesce(dr.end_time, '00:00') as end_time, ");
			sb.AppendLine("	coalesce(dr.start_distance_meter, 0) as start_distance_meter, ");
			sb.AppendLine("	coalesce(dr.end_distance_meter, 0) as end_distance_meter, ");
			sb.AppendLine("	coalesce(dr.vehicle_no, mr.vehicle_no, '') as vehicle_no, ");
			sb.AppendLine("	coalesce(dr.rest, '') as rest, ");
			sb.AppendLine("	coalesce(dr.memo, '') as memo, ");
			sb.AppendLine("	coalesce(dr.fuel_volume, '') as fuel_volume, ");
			sb.AppendLine("	coalesce(dr.fuel_price, '') as fuel_price, ");
			sb.AppendLine("	coalesce(dr.tollway_price, '') as tollway_price, ");
			sb.AppendLine("	coalesce(dr.sign1, '') as sign1, ");
			sb.AppendLine("	coalesce(dr.sign2, '') as sign2, ");
			sb.AppendLine("	coalesce(dr.sign3, '') as sign3, ");
			sb.AppendLine("	coalesce(dr.sign4, '') as sign4, ");
			sb.AppendLine("	coalesce(dr.sign5, '') as sign5 ");
			sb.AppendLine("from m_rider mr ");
			// The second half applies the same driver restriction inside its join.
			sb.AppendLine("	inner join d_report dr on mr.id = @driver_id and mr.id = dr.rider_id and date(dr.report_date) = date(@target_date) ");
			// There is no order by here: rows within a day come in server order, while the day
			// loop orders the overall result by date.
			sb.AppendLine("	left join m_driver_group mdg on mdg.id = mr.group_id; ");

			// 日付毎に情報の取得を行うため、
			// 1日から月末まで実行する
			using (MySqlCommand command = new MySqlCommand(sb.ToString()))
			{
				// Only the year and month of date are used; for example, a February in a leap year
				// gives 29 queries, run one day at a time in order.
				int daysInMonth = DateTime.DaysInMonth(date.Year, date.Month);
				for (int i = 1; i <= daysInMonth; i++)
				{
					DataTable dt;
					DateTime checkDate = new DateTime(date.Year, date.Month, i);
					// The command is reused across days, so its parameters are cleared before both
					// are added again; without this, the second day would add the same names
					// twice.
					command.Parameters.Clear();
					command.Parameters.AddWithValue("@driver_id", driverId);
					// checkDate is built at midnight, so the day window starts exactly at
					// 00:00:00.
					command.Parameters.AddWithValue("@target_date", checkDate);
					// A new facade is created and disposed for each day of the month.
					using (MySqlFacade func = MySqlFacade.Create(ConnectionInfo.ConnectionString))
					{
						dt = func.GetDataTable(command);
					}

					foreach (DataRow row in dt.AsEnumerable())
					{
						DriverReport report = new DriverReport
						{
							ReportId = row.ToInt32("report_id"),
							ReportDate = checkDate,
							DriverCode = row["driver_code"].ToString(),
							DriverId = row.ToInt32("driver_id"),
							DriverName = row["driver_name"].ToString(),
							GroupName = row["group_name"].ToString(),
							OriginBeginDistance = row.ToInt32("start_distance_meter"),
							OriginEndDistance = row.ToInt32("end_distance_meter"),
							OriginVehicleNo = row["vehicle_no"].ToString(),
							OriginNote = row["memo"].ToString(),
							OriginFuelVolume = row.ToDecimal("fuel_volume"),
							OriginFuelPrice = row.ToDecimal("fuel_price"),
							OriginTollwayPrice = row.ToDecimal("tollway_price"),
							Sign1 = row["sign1"].ToString(),
							Sign2 = row["sign2"].ToString(),
							Sign3 = row["sign3"].ToString(),
							Sign4 = row["sign4"].ToString(),
							Sign5 = row["sign5"].ToString()
						};

						if (!string.IsNullOrEmpty(row["rest"].ToString()))
						{
							var rests = JsonConvert.DeserializeObject<IEnumerable<Rest>>(row["rest"].ToString(), new IsoDateTimeConverter { DateTimeFormat = "HH:mm" });
							report.Rests = new ObservableCollection<Rest>(rests);
						}

						// Times are attached to checkDate rather than to date, so each report's
						// start and end fall on its own day.
						report.OriginBeginDate = checkDate + Convert.ToDateTime(row["start_time"].ToString()).TimeOfDay;
						report.OriginEndDate = checkDate + Convert.ToDateTime(row["end_time"].ToString()).TimeOfDay;
						reports.Add(report);
					}
					dt.Dispose();
				}
			}

			return reports;
		}
	}
}
