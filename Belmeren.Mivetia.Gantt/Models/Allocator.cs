/*
 * Assigns unassigned deliveries to drivers by matching each order's address against per-driver
 * address prefixes read from MySQL, then moves the assigned deliveries out of the shared list.
 * Execute calls Collate, which loads the candidate orders for a deliver type and a day or date
 * range, loads every driver's area prefixes and exclusion prefixes through GetAddreses and
 * GetExclusions on one connection, and returns (driver, order) pairs. Each prefix match adds a
 * pair and each exclusion match then removes one. Execute hands each paired order with DriverId 0
 * to the first matching driver, marks it modified and rebuilds deliveries without any paired
 * order; the range overload also files each order into one of the driver's day collections.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;

namespace Belmeren.Mivetia.Gantt.Models
{
	public sealed class Allocator
	{
        /// <summary>
        /// Single-day pass: the pairs come from Collate(deliverType, date), and every order
        /// assigned here goes into driver.Deliveries with Parrent pointing at that same collection.
        /// </summary>
        public static void Execute( ObservableCollection<Delivery> deliveries, ObservableCollection<Driver> drivers, DeliverType deliverType, DateTime date )
        {
            // This filtered query only decides whether any work is done: when no delivery of this
            // type is still open and unmodified, the database is never queried.
            var orders = deliveries.Where(( d => d.DeliverType == deliverType && !d.IsActive && !d.IsClosed && !d.IsModified ));
            if (!orders.Any())
                return;

            var driverOrders = Collate( deliverType, date );

            // Both queries are lazy, so orders is re-evaluated against deliveries and driverOrders
            // once for each driver in the outer loop.
            var targetDrivers = drivers.Where(( d => driverOrders.Any( o => o.DriverId == d.Id )));
            // Unlike the check above, this set is not filtered by type or state: any delivery
            // whose OrderId appears in a pair is considered.
            orders = deliveries.Where(( d => driverOrders.Any( o => o.OrderId == d.OrderId )));
            foreach (var driver in targetDrivers)
            {
                foreach (var order in orders)
                {
                    // An order is taken only while DriverId is 0, so when several drivers match
                    // the same order the driver that comes first in drivers wins; e.g. order 7
                    // paired with drivers 3 and 5, with drivers ordered [5, 3], goes to 5, and
                    // driver 3 then sees DriverId 5 and skips it.
                    if (driverOrders.Any( o => o.DriverId == driver.Id && o.OrderId == order.OrderId ) && order.DriverId == 0)
                    {
                        // Setting IsModified keeps the order out of the open-and-unmodified check
                        // above on a later call.
                        order.IsModified = true;
                        order.DriverId = driver.Id;
                        // Parrent is set to the same collection the order is added to on the next
                        // line.
                        order.Parrent = driver.Deliveries;
                        driver.Deliveries.Add(order);
                    }
                }
            }
            // ToArray materializes the survivors before Clear; the query reads deliveries itself,
            // so clearing first would leave nothing to copy. Every order that appears in any pair
            // is dropped, including one skipped above because it already had a driver.
            var os = deliveries.Where(( d => !driverOrders.Where( o => o.OrderId == d.OrderId ).Any() )).ToArray();
            deliveries.Clear();
            foreach (var order in os)
                deliveries.Add(order);
        }

        /// <summary>
        /// Range pass: same matching as the single-day overload, but each assigned order is filed
        /// into one of seven driver collections by comparing its Schedule.Date with beginDate and
        /// endDate.
        /// </summary>
        public static void Execute( ObservableCollection<Delivery> deliveries, ObservableCollection<Driver> drivers, DeliverType deliverType, DateTime beginDate, DateTime endDate )
        {
            var orders = deliveries.Where(( d => d.DeliverType == deliverType && !d.IsActive && !d.IsClosed && !d.IsModified ));
            if (!orders.Any())
                return;

            var driverOrders = Collate( deliverType, beginDate, endDate );

            var targetDrivers = drivers.Where(( d => driverOrders.Any( o => o.DriverId == d.Id )));
            orders = deliveries.Where(( d => driverOrders.Any( o => o.OrderId == d.OrderId )));
            foreach (var driver in targetDrivers)
            {
                foreach (var order in orders)
                {
                    if (driverOrders.Any( o => o.DriverId == driver.Id && o.OrderId == order.OrderId ) && order.DriverId == 0)
                    {
                        order.IsModified = true;
                        order.DriverId = driver.Id;
                        order.Parrent = driver.Deliveries;
                        // The chain tests beginDate, beginDate plus 1 to 5 days, then endDate, and
                        // the first equal branch wins. With endDate = beginDate.AddDays(3), an
                        // order on that day lands in Next2Deliveries and Next5Deliveries gets
                        // nothing.
                        if (order.Schedule.Date == beginDate)
                        {
                            order.Parrent = driver.PreviewDeliveries;
                            driver.PreviewDeliveries.Add(order);
                        }
                        else if (order.Schedule.Date == beginDate.AddDays(1))
                        {
                            // The day after beginDate keeps the Parrent already set to
                            // driver.Deliveries above.
                            driver.Deliveries.Add(order);
                        }
                        else if (order.Schedule.Date == beginDate.AddDays(2))
                        {
                            order.Parrent = driver.NextDeliveries;
                            driver.NextDeliveries.Add(order);
                        }
                        else if (order.Schedule.Date == beginDate.AddDays(3))
                        {
                            order.Parrent = driver.Next2Deliveries;
                            driver.Next2Deliveries.Add(order);
                        }
                        else if (order.Schedule.Date == beginDate.AddDays(4))
                        {
                            order.Parrent = driver.Next3Deliveries;
                            driver.Next3Deliveries.Add(order);
                        }
                        else if (order.Schedule.Date == beginDate.AddDays(5))
                        {
                            order.Parrent = driver.Next4Deliveries;
                            driver.Next4Deliveries.Add(order);
                        }
                        else if (order.Schedule.Date == endDate)
                        {
                            order.Parrent = driver.Next5Deliveries;
                            driver.Next5Deliveries.Add(order);
                        }
                    }
                }
            }
            // A date matching no branch above still gets IsModified, DriverId and Parrent =
            // driver.Deliveries but joins none of the driver's collections; like every paired
            // order, it is removed here.
            var os = deliveries.Where(( d => !driverOrders.Where( o => o.OrderId == d.OrderId ).Any() )).ToArray();
            deliveries.Clear();
            foreach (var order in os)
                deliveries.Add(order);
        }

        // driver id, order id
        private static List<DriverOrder> Collate( DeliverType deliverType, DateTime date )
        {
            // Returns (driver, order) pairs for orders scheduled on the given day: prefix matches
            // add pairs, then exclusion matches remove them.
            var result = new List<DriverOrder>();

            var sb = new StringBuilder();
            sb.AppendLine( "select distinct " );
            sb.AppendLine( "	dd.id as denpyou_id, " );
            sb.AppendLine( "	concat( coalesce((select value from item where id = 24 and sub_id = ddk.juusho1_id), ''), ddk.juusho2, ddk.juusho3) as address " );
            sb.AppendLine( "from d_denpyou dd " );
            sb.AppendLine( "	inner join d_denpyou_kokyaku ddk " );
            sb.AppendLine( "		on dd.id = ddk.denpyou_id " );
            sb.AppendLine( "		and dd.denpyou_status = 10 " );
            sb.AppendLine( "		and dd.denpyou_shubetsu_id in (100, 110, 111) " );
            sb.AppendLine( "		and dd.sakujo_flg = 0 " );
            // Deliver type 0 selects rows with order_no 0; every other value selects order_no
            // above 0.
            if (deliverType == 0)
                sb.AppendLine( "		and ddk.order_no = 0 " );
            else
                sb.AppendLine( "		and ddk.order_no > 0 " );
            // For a midnight date the window runs from 00:00:00 to 23:59:59 of that day: date()
            // truncates the start, and the end is one day later minus one second.
            sb.AppendLine( "		and ddk.yotei_date between date(@yotei_date) " );
            sb.AppendLine( "		        and date_add(date_add(@yotei_date, interval 1 day), interval -1 second); " );

            DataTable dt;
            IEnumerable<DriverAddress> addresses;
            IEnumerable<DriverAddress> exclusions;
            using (var cmd = new MySqlCommand( sb.ToString() ))
            {
                // All three queries share one connection; the prefix lists are lazy sequences over
                // DataTables that are already filled, so they can still be enumerated after the
                // connection is disposed.
                using (var db = MySqlFacade.Create( ConnectionInfo.ConnectionString ))
                {
                    cmd.Parameters.AddWithValue( "@yotei_date", date );
                    dt = db.GetDataTable( cmd );
                    addresses = GetAddreses( db );
                    exclusions = GetExclusions( db );
                }
            }
            // raws is lazy and is enumerated twice, once per pass; each pass rebuilds the (order
            // id, address) tuples from dt.
            var raws = dt.AsEnumerable().Select( row => ( row.ToInt32( "denpyou_id" ), row["address"].ToString() ) );
            {
                foreach ((int OrderId, string Address) raw in raws)
                {
                    // IndexOf(...) == 0 means the area address is a prefix of the order address.
                    // The Any check keeps one pair per driver and order when several of that
                    // driver's prefixes match; e.g. prefixes AB and ABC against address ABCD add
                    // one pair.
                    foreach (var address in addresses)
                    {
                        // 頭文字
                        if (raw.Address.IndexOf( address.Address ) == 0 && !result.Any( o => o.DriverId == address.DriverId && o.OrderId == raw.OrderId ))
                            result.Add( new DriverOrder(address.DriverId, raw.OrderId) );
                    }
                }
                // Exclusions run only after all pairs exist, so one removes a pair whichever
                // prefix created it, but only for the driver whose area lists it; e.g. driver 4
                // with prefix XY and exclusion XY-1 loses order XY-12, while another driver
                // matching XY keeps it.
                foreach ((int OrderId, string Address) raw in raws)
                {
                    foreach (var exclusion in exclusions)
                    {
                        // 頭文字
                        if (raw.Address.IndexOf( exclusion.Address ) == 0)
                        {
                            // Matches are copied with ToArray because removing from result while
                            // enumerating it would throw; Remove finds each struct by comparing
                            // its fields.
                            var rs = result.Where( o => o.OrderId == raw.OrderId && o.DriverId == exclusion.DriverId ).ToArray();
                            if (rs.Any())
                            {
                                foreach (var r in rs)
                                    result.Remove( r );
                            }
                        }
                    }
                }

                return result;
            }
        }

        // driver id, order id
        private static List<DriverOrder> Collate( DeliverType deliverType, DateTime beginDate, DateTime endDate )
        {
            // Range version: identical matching, but orders are read from the start of beginDate's
            // day through the last second of endDate's day.
            var result = new List<DriverOrder>();

            var sb = new StringBuilder();
            sb.AppendLine( "select distinct " );
            sb.AppendLine( "	dd.id as denpyou_id, " );
            sb.AppendLine( "	concat( coalesce((select value from item where id = 24 and sub_id = ddk.juusho1_id), ''), ddk.juusho2, ddk.juusho3) as address " );
            sb.AppendLine( "from d_denpyou dd " );
            sb.AppendLine( "	inner join d_denpyou_kokyaku ddk " );
            sb.AppendLine( "		on dd.id = ddk.denpyou_id " );
            sb.AppendLine( "		and dd.denpyou_status = 10 " );
            sb.AppendLine( "		and dd.denpyou_shubetsu_id in (100, 110, 111) " );
            sb.AppendLine( "		and dd.sakujo_flg = 0 " );
            if (deliverType == 0)
                sb.AppendLine( "		and ddk.order_no = 0 " );
            else
                sb.AppendLine( "		and ddk.order_no > 0 " );
            sb.AppendLine( "		and ddk.yotei_date between date(@begin_date) " );
            sb.AppendLine( "		        and date_add(date_add(@end_date, interval 1 day), interval -1 second); " );

            DataTable dt = null;
            IEnumerable<DriverAddress> addresses;
            IEnumerable<DriverAddress> exclusions;
            // Here the command is disposed before the prefix queries run; they still use the same
            // open connection.
            using (var db = MySqlFacade.Create( ConnectionInfo.ConnectionString ))
            {
                using (var cmd = new MySqlCommand( sb.ToString() ))
                {
                    cmd.Parameters.AddWithValue( "@begin_date", beginDate );
                    cmd.Parameters.AddWithValue( "@end_date",  endDate );
                    dt = db.GetDataTable( cmd );
                }
                addresses = GetAddreses( db );
                exclusions = GetExclusions( db );
            }
            var raws = dt.AsEnumerable().Select( row => ( row.ToInt32( "denpyou_id" ), row["address"].ToString() ) );
            {
                foreach ((int OrderId, string Address) raw in raws)
                {
                    foreach (var address in addresses)
                    {
                        // 頭文字
                        if (raw.Address.IndexOf( address.Address ) == 0 && !result.Any( o => o.DriverId == address.DriverId && o.OrderId == raw.OrderId ))
                            result.Add( new DriverOrder(address.DriverId, raw.OrderId) );
                    }
                }
                foreach ((int OrderId, string Address) raw in raws)
                {
                    foreach (var exclusion in exclusions)
                    {
                        // 頭文字
                        if (raw.Address.IndexOf( exclusion.Address ) == 0)
                        {
                            var rs = result.Where( o => o.OrderId == raw.OrderId && o.DriverId == exclusion.DriverId ).ToArray();
                            if (rs.Any())
                            {
                                foreach (var r in rs)
                                    result.Remove( r );
                            }
                        }
                    }
                }

                return result;
            }
        }

        /// <summary>
        /// Loads every (driver, address prefix) pair by joining areas to their drivers and
        /// addresses. The longest-first ordering does not change the pairs Collate produces,
        /// because every prefix is checked.
        /// </summary>
        private static IEnumerable<DriverAddress> GetAddreses( MySqlFacade db )
        {
            var sb = new StringBuilder();
            sb.AppendLine( "select distinct " );
            sb.AppendLine( "	dad.driver_id, " );
            sb.AppendLine( "	daa.address " );
            sb.AppendLine( "from " );
            sb.AppendLine( "	m_delivery_area da " );
            sb.AppendLine( "	inner join m_delivery_area_driver dad " );
            sb.AppendLine( "		on da.area_name = dad.area_name " );
            sb.AppendLine( "	inner join m_delivery_area_address daa " );
            sb.AppendLine( "		on da.area_name = daa.area_name " );
            sb.AppendLine( "order by driver_id, length(daa.address) desc; " );

            DataTable dt = null;
            using (var cmd = new MySqlCommand( sb.ToString() ))
            {
                dt = db.GetDataTable( cmd );
            }

            return dt.AsEnumerable().Select( row => new DriverAddress(row.ToInt32( "driver_id" ), row["address"].ToString()) );
        }
        
        /// <summary>
        /// Same shape as GetAddreses, but reads exclusion prefixes, each paired with every driver
        /// of the area that lists it.
        /// </summary>
        private static IEnumerable<DriverAddress> GetExclusions( MySqlFacade db )
        {
            var sb = new StringBuilder();
            sb.AppendLine( "select distinct " );
            sb.AppendLine( "	dad.driver_id, " );
            sb.AppendLine( "	dae.address " );
            sb.AppendLine( "from " );
            sb.AppendLine( "	m_delivery_area da " );
            sb.AppendLine( "	inner join m_delivery_area_driver dad " );
            sb.AppendLine( "		on da.area_name = dad.area_name " );
            sb.AppendLine( "	inner join m_delivery_area_exclusion dae " );
            sb.AppendLine( "		on da.area_name = dae.area_name " );
            sb.AppendLine( "order by driver_id, length(dae.address) desc; " );

            DataTable dt = null;
            using (var cmd = new MySqlCommand( sb.ToString() ))
            {
                dt = db.GetDataTable( cmd );
            }

            return dt.AsEnumerable().Select( row => new DriverAddress(row.ToInt32( "driver_id" ), row["address"].ToString()) );
        }

        /// <summary>
        /// Immutable (driver id, order id) pair; List.Remove in Collate relies on its default
        /// field-by-field equality.
        /// </summary>
        private readonly struct DriverOrder
        {
            public readonly int DriverId;
            public readonly int OrderId;

            public DriverOrder( int driverId, int orderId )
            {
                DriverId = driverId;
			    OrderId = orderId;
            }
        }

        /// <summary>
        /// Immutable (driver id, address prefix) pair, used for both area prefixes and exclusion
        /// prefixes.
        /// </summary>
        private readonly struct DriverAddress
        {
            public readonly int DriverId;
            public readonly string Address;

            public DriverAddress( int Id, string address )
            {
                DriverId = Id;
                Address = address;
            }
        }
	}
}
