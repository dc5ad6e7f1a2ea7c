/*
 * Loads the active drivers for one day, together with their deliveries, and sends delivery-change
 * mail to a set of drivers. Create uses one connection to read the day's deliveries, plus the
 * previous day through five days ahead when is7days is set. It attaches each delivery's related
 * order information, then reads the area assignments and the driver rows and joins them in memory
 * by driver id. Each resulting Driver starts with IsModified cleared, and its today's deliveries
 * point to the driver's own collection as their parent. SendDeliveryChangeMail uses one connection
 * for every mail and returns how many sends succeeded.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Belmeren.dss.Business;
using Belmeren.dss.Business.Enums;
using Belmeren.Mivetia.Common;
using System.Text;

namespace Belmeren.Mivetia.Gantt.Models
{
    public static class Drivers
    {
        /// <summary>
        /// Returns one Driver per rider row that is neither retired nor deleted; with is7days each
        /// driver also gets six more per-day collections, covering yesterday through five days
        /// ahead.
        /// </summary>
        public static ObservableCollection<Driver> Create(DateTime today, bool is7days = false)
        {
			var result = new ObservableCollection<Driver>();

			// The six extra day sets stay null unless is7days is true, and every later use of them
			// is guarded by that same flag.
			IEnumerable<Delivery> previewDeliveries = null;
			IEnumerable<Delivery> nextDeliveries = null;
            IEnumerable<Delivery> next2Deliveries = null;
            IEnumerable<Delivery> next3Deliveries = null;
            IEnumerable<Delivery> next4Deliveries = null;
            IEnumerable<Delivery> next5Deliveries = null;
            List<Delivery> deliveries = null;
			var sql = new StringBuilder();
			sql.AppendLine("select ");
			sql.AppendLine("	coalesce(mr.id, 0) as id, ");
			sql.AppendLine("	mr.rider_code, ");
			sql.AppendLine("	mr.rider_mei, ");
            sql.AppendLine("    mr.rider_mei_kana, ");
			sql.AppendLine("    mr.cellular_mail, ");
			sql.AppendLine("    mr.group_id, ");
			sql.AppendLine("    coalesce(mr.vehicle_no,  '') as vehicle1, ");
			sql.AppendLine("    coalesce(mr.vehicle_no2, '') as vehicle2, ");
			sql.AppendLine("    mrs.rate, ");
			// Attendance is 1 only for kintai id 1; a rider with no d_rider row gets 0 through the
			// left join.
			sql.AppendLine("    case when dr.rider_kintai_id = 1 then 1 else 0 end as is_attend, ");
			sql.AppendLine("    coalesce(mr.is_exclusive, 0) as is_exclusive, ");
            sql.AppendLine("    coalesce(mr.driver_type, 1) as driver_type, ");
            // Takes the larger of the two vehicles' capacities, with a missing or deleted vehicle
            // counting as 0; for example, 2000 and 3500 give 3500.
            sql.AppendLine("    case when coalesce(mv1.capacity, 0) > coalesce(mv2.capacity, 0) then coalesce(mv1.capacity, 0) else coalesce(mv2.capacity, 0) end as capacity ");
            sql.AppendLine("from ");
			sql.AppendLine("	m_rider mr ");
			sql.AppendLine("        left join d_rider dr ");
			sql.AppendLine("            on mr.id = dr.rider_id ");
			// Gets the salary rate valid on @date: the inner query picks, per rider, the latest
			// begin_date among undeleted periods covering the date, and this join takes that
			// period's rate; a rider with no such period is left with a null rate.
			sql.AppendLine("	    left join (select s.rider_id, coalesce(s.rate, 0) as rate from m_rider_salary s  ");
			sql.AppendLine("            inner join ");
			sql.AppendLine("                (select rider_id, max(begin_date) as begin_date ");
			sql.AppendLine("                    from m_rider_salary ");
			sql.AppendLine("                    -- 日付を基に給与レコードを選択する ");
			sql.AppendLine("                 where @date between begin_date and end_date and sakujo_flg = 0 ");
			sql.AppendLine("                 group by rider_id order by null) a ");
			sql.AppendLine("                    on s.rider_id = a.rider_id and s.begin_date = a.begin_date and s.sakujo_flg = 0) as mrs ");
			sql.AppendLine("	            on mr.id = mrs.rider_id ");
            sql.AppendLine("        left join m_vehicle mv1 ");
            sql.AppendLine("        	on mv1.code = mr.vehicle_no  and mv1.sakujo_flg = 0 ");
            sql.AppendLine("        left join m_vehicle mv2 ");
            sql.AppendLine("        	on mv2.code = mr.vehicle_no2 and mv2.sakujo_flg = 0 ");

            sql.AppendLine("where ");
			sql.AppendLine("	mr.taishoku_flg = 0 and mr.sakujo_flg = 0 ");

			DataTable rows = null;
            DataTable areaNames = null;

			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
                // All reads share this one connection and finish before it is disposed; the
                // mapping below works only on the loaded results.
                deliveries = Deliveries.Create(today, db);
                if (is7days)
                {
                    // Seven days in all: the day before, today, and the five days after.
                    previewDeliveries = Deliveries.Create(today.AddDays(-1), db);
                    nextDeliveries = Deliveries.Create(today.AddDays(1), db);
                    next2Deliveries = Deliveries.Create(today.AddDays(2), db);
                    next3Deliveries = Deliveries.Create(today.AddDays(3), db);
                    next4Deliveries = Deliveries.Create(today.AddDays(4), db);
                    next5Deliveries = Deliveries.Create(today.AddDays(5), db);
                }
                if (is7days)
                {
                    // Order information is fetched once for all seven days combined, with
                    // duplicate order ids removed, instead of once per day.
                    var all = previewDeliveries.ToList();
                    all.AddRange(deliveries);
                    all.AddRange(nextDeliveries);
                    all.AddRange(next2Deliveries);
                    all.AddRange(next3Deliveries);
                    all.AddRange(next4Deliveries);
                    all.AddRange(next5Deliveries);
                    if (all.Any())
                    {
                        var infos = DeliveryInfos.Create(db, all.Select(d => d.OrderId).Distinct());
                        if (infos.Any())
                        {
                            foreach (Delivery d in all)
                            {
                                // Where is deferred, so each Brothers is a filter over infos that
                                // is evaluated whenever it is enumerated; when no info comes back,
                                // deliveries keep whatever Brothers they already had.
                                d.Brothers = infos.Where(info => info.OrderId == d.OrderId);
                            }
                        }
                    }
                }
                else
                {
                    if (deliveries.Any())
                    {
                        var infos = DeliveryInfos.Create(db, deliveries.Select(d => d.OrderId).Distinct());
                        if (infos.Any())
                        {
                            foreach (Delivery d in deliveries)
                            {
                                d.Brothers = infos.Where(info => info.OrderId == d.OrderId);
                            }
                        }
                    }
                }

                // Every driver's area rows are loaded without a filter and matched to drivers in
                // memory further down.
                using (var command = new MySql.Data.MySqlClient.MySqlCommand("select driver_id, area_name from m_delivery_area_driver;"))
                {
                    areaNames = db.GetDataTable(command);
                }

                using (var command = new MySqlCommand(sql.ToString()))
				{
					// @date selects the salary period used by the driver query.
					command.Parameters.AddWithValue("@date", today);
					rows = db.GetDataTable(command);
				}
			}

			// This is a deferred query: each row becomes a Driver only while the loop below runs,
			// and Deliveries copies today's deliveries whose DriverId equals the row's id.
			var items = (from row in rows?.AsEnumerable()
						 select new Driver
						 {
							 Id = Convert.ToInt32(row["id"]),
							 GroupId = Convert.ToInt32(row["group_id"]),
							 Code = row["rider_code"].ToString(),
							 Name = row["rider_mei"].ToString(),
                             Kana = row["rider_mei_kana"].ToString(),
							 CellularMail = row["cellular_mail"].ToString(),
							 Rate = row.ToDecimal("rate"),
							 IsAttend = row.ToBool("is_attend"),
							 IsExclusive = row.ToBool("is_exclusive"),
							 DriverType = (DriverType)row.ToInt32("driver_type"),
							 Vehicle1 = row["vehicle1"].ToString(),
							 Vehicle2 = row["vehicle2"].ToString(),
                             MaxWeight = row.ToDecimal("capacity"),
                             Deliveries = new ObservableCollection<Delivery>(deliveries.Where(d => d.DriverId == row.ToInt32("id")))
                         });


            foreach (var d in items)
            {
                //比較できるようにしておく
                if (areaNames != null)
                {
                    // Collects all area names assigned to this driver, in table order, giving an
                    // empty list when there are none.
                    d.AreaNames = areaNames.AsEnumerable()
                                    .Where(row => d.Id == row.ToInt32("driver_id"))
                                    ?.Select(row => row["area_name"].ToString())
                                    ?.ToList();
                }

                // Each extra day's set is filtered to this driver the same way today's deliveries
                // are.
                if (is7days)
                {
                    d.PreviewDeliveries = new ObservableCollection<Delivery>(previewDeliveries.Where(delivery => delivery.DriverId == d.Id));
                    d.NextDeliveries = new ObservableCollection<Delivery>(nextDeliveries.Where(delivery => delivery.DriverId == d.Id));
                    d.Next2Deliveries = new ObservableCollection<Delivery>(next2Deliveries.Where(delivery => delivery.DriverId == d.Id));
                    d.Next3Deliveries = new ObservableCollection<Delivery>(next3Deliveries.Where(delivery => delivery.DriverId == d.Id));
                    d.Next4Deliveries = new ObservableCollection<Delivery>(next4Deliveries.Where(delivery => delivery.DriverId == d.Id));
                    d.Next5Deliveries = new ObservableCollection<Delivery>(next5Deliveries.Where(delivery => delivery.DriverId == d.Id));
                }

                if (d.Deliveries.Any())
                {
                    // Only today's deliveries get parent links; both the original and the current
                    // parent start as the driver's own collection, and each delivery starts
                    // unmodified.
                    foreach (var rider in d.Deliveries)
                    {
                        rider.OriginParrent = d.Deliveries;
                        rider.Parrent = d.Deliveries;
                        rider.IsModified = false;
                    }
                }

                // Cleared after all the assignments above, so a freshly loaded driver starts
                // unmodified whatever those assignments did to the flag.
                d.IsModified = false;

                result.Add(d);
            }

            if (rows != null)
            {
                // Both tables are emptied only after items has been enumerated into result;
                // enumerating items again after this would produce no drivers.
                rows.Reset();
            }

            if (areaNames != null)
            {
                areaNames.Reset();
            }

            return result;
        }

        /// <summary>
        /// Returns how many drivers' mails reported success; an empty input returns 0 without
        /// opening a connection.
        /// </summary>
        public static int SendDeliveryChangeMail(IEnumerable<Driver> drivers, OperatorInfo operatorInfo)
        {
            if (!drivers.Any()) { return 0; }

            int r = 0;
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                foreach (var driver in drivers)
                {
					// Each mail is tied to the operator's division and to the driver's id and
					// cellular mail address.
					var sender = new Sender(operatorInfo.DivisionId, driver.Id, driver.CellularMail);
					if (sender.SendDeliveryChangeMail(db))
					{
						r++;
					}
                }
            }

            return r;
        }

    }
}
