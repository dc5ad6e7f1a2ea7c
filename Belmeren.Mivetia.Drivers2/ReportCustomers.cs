/*
 * Lists the stops a driver completed on one day, oldest first, as ReportCustomer items. One query
 * joins the driver's slips to their customer rows within a one-day completion window. It also
 * joins a lookup row that supplies the first part of the address. Each result row becomes one
 * ReportCustomer, and an empty collection comes back when nothing matches.
 */
using MySql.Data.MySqlClient;
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Text;
using Belmeren.Database;

namespace Belmeren.Mivetia.Drivers2
{
	/// <summary>
	/// 乗務詳細にて、１日の行動履歴を取得するためのクラスです。
	/// 引数に指定したドライバーのIDと取得日付に紐づいた
	/// 配送先の情報の一覧を取得します。
	/// </summary>
	public static class ReportCustomers
	{
		/// <summary>
		/// 乗務詳細にて、１日の行動履歴の配送先の情報を取得し、
		/// 一覧の形で返します。
		/// </summary>
		/// <param name="driverid">ドライバーの識別番号</param>
		/// <param name="date">取得対象のデータの日付</param>
		/// <returns>配送先の情報の一覧</returns>
		public static ObservableCollection<ReportCustomer> Create(int driverid, DateTime date)
		{
			ObservableCollection<ReportCustomer> reportCustomers = new ObservableCollection<ReportCustomer>();
			StringBuilder sb = new StringBuilder();
			sb.AppendLine("select ");
			sb.AppendLine("		ddr.rider_id, ");
			sb.AppendLine("		coalesce(ddk.kokyaku_mei, '') as customer_name, ");
			// MySQL concat yields NULL if either part is NULL, and calling ToString on that DBNull
			// gives an empty address.
			sb.AppendLine("		concat(item.value, ddk.juusho2) as address, ");
			sb.AppendLine("		ddk.kanryou_date as finish_date ");
			sb.AppendLine("from d_denpyou_rider ddr  ");
			sb.AppendLine("	inner join d_denpyou dd  ");
			sb.AppendLine("		on  ddr.rider_id = @driver_id and dd.id = ddr.denpyou_id  ");
			sb.AppendLine("		and dd.denpyou_shubetsu_id in (100, 110, 111)  ");
			sb.AppendLine("		and dd.denpyou_status in (50, 60) ");
			sb.AppendLine("		and dd.sakujo_flg = 0 ");
			sb.AppendLine("	inner join d_denpyou_kokyaku ddk  ");
			sb.AppendLine("		on  ddr.denpyou_id = ddk.denpyou_id   ");
			sb.AppendLine("		and ddk.kanryou_date between @kanryou_date and date_add(date_add(@kanryou_date, interval 1 day), interval -1 second) ");
			// Order numbers 0 through 19 are taken here, a wider range than the single value 19
			// used in DriverReports.
			sb.AppendLine("		and ddk.order_no between 0 and 19 ");
			sb.AppendLine("		and dd.denpyou_shubetsu_id in (100, 110, 111)  ");
			sb.AppendLine("	inner join item ");
			// The inner join drops any stop whose juusho1_id has no item row with id 24.
			sb.AppendLine("		on item.id = 24 and ddk.juusho1_id = item.sub_id  ");
			sb.AppendLine("order by ddk.kanryou_date; ");

			// DBからデータを取得し、情報を追加します。
			using (MySqlCommand command = new MySqlCommand(sb.ToString()))
			{
				command.Parameters.AddWithValue("@driver_id", driverid);
				// date is passed as given, so the window starts at its exact time; a midnight
				// value covers the full day.
				command.Parameters.AddWithValue("@kanryou_date", date);

				DataTable datatable;
				using (MySqlFacade func = MySqlFacade.Create(ConnectionInfo.ConnectionString))
				{
					datatable = func.GetDataTable(command);
				}

				if (datatable != null)
				{
					foreach (var item in datatable.AsEnumerable())
					{
						ReportCustomer reportCustomer = new ReportCustomer
						{
							Address = item["address"].ToString(),
							CustomerName = item["customer_name"].ToString(),
							FinishTime = item.ToDateTime("finish_date")
						};
						reportCustomers.Add(reportCustomer);
					}
					datatable.Dispose();
				}
			}
			return reportCustomers;
		}
	}
}
