/*
 * Loads the delivery orders completed on a given day from MySQL and wraps each row in a read-only
 * CompleteOrder for binding. CompleteOrders.Create builds one query that takes delivery-side
 * customer rows (order_no 19) completed in the day's window. It joins the order header, the client
 * (order_no -1) and pickup (order_no 0) customer rows, and optionally the rider, and runs the
 * query through MySqlFacade. Each row is then mapped with FormatDate, which shows times on the
 * search day as HH:mm and other days as MM/dd.
 */
using Livet;
using System;
using System.Text;
using System.Data;
using System.Reflection;
using System.Collections.ObjectModel;
using Belmeren.Database;
using Belmeren.Tools.Utilities;
using Belmeren.dss.Business.Bizical;
using MySql.Data.MySqlClient;

namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// 処理済み配送業務データ。
    /// </summary>
    public class CompleteOrder : NotificationObject
    {
        /// <summary>
        /// データを初期化します。
        /// </summary>
        public CompleteOrder(
            int orderId, string orderCode, string clientName,
            string receiptAddress, string deliverAddress, string registTime,
            string deliverTime, string receiptTime, string endTime,
            string driverName, TimeSpan operationTime)
        {
            // When built by CompleteOrders.Create, the time strings arrive already formatted as
            // HH:mm or MM/dd, or as empty; values are stored without checks, and nothing in the
            // class changes them after construction.
            OrderId = orderId;
            OrderCode = orderCode;
            ClientName = clientName;
            ReceiptAddress = receiptAddress;
            DeliverAddress = deliverAddress;
            RegistTime = registTime;
            DeliverTime = deliverTime;
            ReceiptTime = receiptTime;
            EndTime = endTime;
            DriverName = driverName;
            OperatingTime = operationTime;
        }

        /// <summary>
        /// 顧客名を取得します。
        /// </summary>
        public string ClientName { get; private set; }

        /// <summary>
        /// 配送先の表示住所を取得します。
        /// </summary>
        public string DeliverAddress { get; private set; }

        /// <summary>
        /// 配送時刻を取得します。
        /// </summary>
        public string DeliverTime { get; private set; }

        /// <summary>
        /// 配送業務を実行したライダー名を取得します。
        /// </summary>
        public string DriverName { get; private set; }

        /// <summary>
        /// 配送完了時刻を取得します。
        /// </summary>
        public string EndTime { get; private set; }

        /// <summary>
        /// 集荷完了から配送完了までの所要時間を取得します。
        /// </summary>
        public TimeSpan OperatingTime { get; private set; }

        /// <summary>
        /// 伝票コードを取得します。
        /// </summary>
        public string OrderCode { get; private set; }

        /// <summary>
        /// 入出荷伝票 ID を取得します。
        /// </summary>
        public int OrderId { get; private set; }

        /// <summary>
        /// 集荷先の表示住所を取得します。
        /// </summary>
        public string ReceiptAddress { get; private set; }

        /// <summary>
        /// 集荷完了時刻を取得します。
        /// </summary>
        public string ReceiptTime { get; private set; }

        /// <summary>
        /// 配送業務登録時刻を取得します。
        /// </summary>
        public string RegistTime { get; private set; }
    }

    /// <summary>
    /// 処理済み配送業務データのコレクション。
    /// </summary>
    public static class CompleteOrders
    {
        /// <summary>
        /// 処理済み配送業務データを作成します。
        /// </summary>
        public static ObservableCollection<CompleteOrder> Create(DateTime date)
        {
            // SQL
            var builder = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(builder, MethodInfo.GetCurrentMethod());
            builder.AppendLine(@"select ");
            builder.AppendLine(@"	dd.id as order_id, ");
            builder.AppendLine(@"	dd.denpyou_code as order_code, ");
            builder.AppendLine(@"	coalesce(ddkc.kokyaku_mei, '') as client_name, ");
            builder.AppendLine(@"	coalesce(ddkr.juusho2, '') as receipt_address, ");
            builder.AppendLine(@"	coalesce(ddkd.juusho2, '') as deliver_address, ");
            // Registration time is formatted in SQL rather than by FormatDate: HH:mm when the
            // order was registered on the same calendar day it was completed, otherwise MM/dd.
            builder.AppendLine(@"	case when date(dd.touroku_date) = date(ddkd.kanryou_date) ");
            builder.AppendLine(@"		then time_format(dd.touroku_date, '%H:%i') ");
            builder.AppendLine(@"			else date_format(dd.touroku_date, '%m/%d') end as regist_date, ");
            // For order types 100, 110 and 111, the delivery time comes from the rider row, which
            // is null when no rider row joins; every other type uses the pickup completion time.
            builder.AppendLine(@"	case when dd.denpyou_shubetsu_id in (100, 110, 111) ");
            builder.AppendLine(@"		then ddr.delivery_date else ddkr.kanryou_date end as deliver_date, ");
            builder.AppendLine(@"	ddkr.kanryou_date as receipt_date, ");
            builder.AppendLine(@"	ddkd.kanryou_date as end_date, ");
            builder.AppendLine(@"	coalesce(mr.rider_mei, '') as driver_name ");
            // The subquery narrows the set to order_no 19 customer rows completed between midnight
            // of @kanryou_date and @kanryou_date_end before any join runs.
            builder.AppendLine(@"from (select * from d_denpyou_kokyaku ddkd ");
            builder.AppendLine(@"		where ddkd.kanryou_date between date(@kanryou_date) and @kanryou_date_end ");
            builder.AppendLine(@"			and ddkd.order_no = 19) as ddkd ");
            builder.AppendLine(@"	inner join d_denpyou dd ");
            // Inner joins drop any order lacking a client row (order_no -1) or a pickup row
            // (order_no 0); only orders with status 50 or 60, type below 150 and sakujo_flg 0
            // pass.
            builder.AppendLine(@"		on ddkd.denpyou_id = dd.id and dd.denpyou_status in (50, 60) and dd.denpyou_shubetsu_id < 150 and dd.sakujo_flg = 0 ");
            builder.AppendLine(@"	inner join d_denpyou_kokyaku ddkc ");
            builder.AppendLine(@"		on ddkc.denpyou_id = dd.id and ddkc.order_no = -1 ");
            builder.AppendLine(@"	inner join d_denpyou_kokyaku ddkr ");
            builder.AppendLine(@"		on ddkr.denpyou_id = dd.id and ddkr.order_no = 0 ");
            // Left joins keep orders with no rider, leaving driver_name '' through coalesce; an
            // order with several rider rows appears once per row.
            builder.AppendLine(@"	left join d_denpyou_rider ddr ");
            builder.AppendLine(@"		on ddr.denpyou_id = dd.id ");
            builder.AppendLine(@"	left join m_rider mr ");
            builder.AppendLine(@"		on ddr.rider_id = mr.id ");
            builder.AppendLine(@"	order by dd.denpyou_code; ");

            DataTable table;
            using (var command = new MySqlCommand(builder.ToString()))
            {
                // Only the date part is sent, so any time of day in the argument does not shift
                // the window's start.
                command.Parameters.AddWithValue("@kanryou_date", date.Date);
                command.Parameters.AddWithValue("@kanryou_date_end", date.DateEnd());
                using (var aide = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    table = aide.GetDataTable(command);
                }
            }
            return new ObservableCollection<CompleteOrder>(table.AsEnumerable().Select(row =>
            {
                // Operating time subtracts pickup completion from delivery completion; a pickup at
                // 10:15 and completion at 11:40 give 01:25.
                return new CompleteOrder(
                    row.ToInt32("order_id"), 
                    row["order_code"].ToString(), row["client_name"].ToString(), 
                    row["receipt_address"].ToString(), row["deliver_address"].ToString(), 
                    row["regist_date"].ToString(), FormatDate(row["deliver_date"], date),
                    FormatDate(row["receipt_date"], date), FormatDate(row["end_date"], date),
                    row["driver_name"].ToString(), 
                    row.ToDateTime("end_date") - row.ToDateTime("receipt_date"));
            }));
        }

        /// <summary>
        /// 日付を整形します。
        /// </summary>
        private static string FormatDate(object obj, DateTime search)
        {
            // Both null and DBNull give an empty string, which covers deliver_date when the
            // left-joined rider row is missing.
            if (obj == null)
            {
                return "";
            }
            if (obj == DBNull.Value)
            {
                return "";
            }
            // A non-null value is cast directly, so the column must hold a DateTime.
            var date = (DateTime)obj;
            // Only the calendar day is compared: 14:05 on the search day yields "14:05", while a
            // time on the previous day yields that day as MM/dd.
            if (date.Date == search.Date)
            {
                return date.ToString("HH:mm");
            }
            return date.ToString("MM/dd");
        }
    }
}
