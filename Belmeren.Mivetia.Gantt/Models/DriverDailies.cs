/*
 * Loads one row per order and driver for a range of completion dates and saves back the vehicle
 * number and trip id of edited rows. Create builds one SQL query and adds a number filter only
 * when a number is given. It runs the query through a MySqlFacade it opens and disposes, then maps
 * each DataTable row to a DriverDaily, building each address from a prefecture value plus one
 * address part. Update opens its own facade and commits, or uses a facade from the caller and
 * leaves the commit to it. Each saved row has IsModified reset, so a later Update call skips it.
 */
using MySql.Data.MySqlClient;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Text;

namespace Belmeren.Mivetia.Gantt.Models
{
    /// <summary>
    /// ドライバーの稼働情報を提供します。
    /// </summary>
    public sealed class DriverDailies
    {

        #region public

        /// <summary>
        /// ドライバー稼働情報のコレクションを取得します。
        /// </summary>
        /// <param name="beginDate">開始日</param>
        /// <param name="endDate">終了日</param>
        /// <param name="number">ナンバー（部分一致）</param>
        /// <returns>稼働情報を格納した一覧</returns>
        public static ObservableCollection<DriverDaily> Create(DateTime beginDate, DateTime endDate, string number)
        {
            ObservableCollection<DriverDaily> dailies = new ObservableCollection<DriverDaily>();

            // With no system instance, returns 30 fixed sample rows and skips the database.
            if (!Belmeren.dss.Forms2.SystemInfo.HasInstance)
            {
                // Sample dates run from day 1 to day 30 of one month, one row per day; the date
                // range and number arguments are ignored.
                for (int day = 0; day < 30; day++)
                {
                    DriverDaily daily = new DriverDaily() { CarNumber = "8888", Date = new DateTime(2018, 4, day + 1), DriverName = "山田 太郎", ReceiptAddress = "東京都品川区", DeliverAddress = "神奈川県厚木市" };
                    dailies.Add(daily);
                }
                return dailies;
            }

            // Most text columns are coalesced to '', so the address checks below compare strings
            // instead of meeting DBNull.
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("select ");
            sb.AppendLine("	dd.id as denpyou_id, ");
            sb.AppendLine("	coalesce(dd.denpyou_code, '') as denpyou_code, ");
            sb.AppendLine("	ddkd.kanryou_date as kanryou_date, ");
            sb.AppendLine("	coalesce(ddn.number, '') as number, ");
            sb.AppendLine("	coalesce(mr.id, 0) as driver_id, ");
            sb.AppendLine("	coalesce(mr.rider_code, '') as driver_code, ");
            sb.AppendLine("	coalesce(mr.rider_mei, '') as driver_mei, ");
            // kenr and kend read the item table with fixed id 24, keyed by each stop's juusho1_id;
            // the text they return starts ReceiptAddress and DeliverAddress.
            sb.AppendLine("	kenr.value as receipt_pref, ");
            sb.AppendLine("	coalesce(ddkr.juusho2,  '') as receipt_address2, ");
            sb.AppendLine("	coalesce(ddkr.juusho3,  '') as receipt_address3, ");
            sb.AppendLine("	kend.value as deliver_pref, ");
            sb.AppendLine("	coalesce(ddkd.juusho2,  '') as deliver_address2, ");
            sb.AppendLine("	coalesce(ddkd.juusho3,  '') as deliver_address3, ");
            // Distance and sales come from two d_denpyou_ryoukin rows, with ryoukin_kubun_id 1 and
            // 19; an order that lacks either row is dropped by the inner joins.
            sb.AppendLine("	ddd.unit_size as distance, ");
            sb.AppendLine("	ddc.price as sales, ");
            sb.AppendLine("	ddu.unkou_id as unkou_id ");
            sb.AppendLine("from d_denpyou dd ");
            sb.AppendLine("	inner join d_denpyou_kokyaku ddkr ");
            // Row 0 is the pickup stop and row 19 the delivery stop, and both must exist.
            sb.AppendLine("		on dd.id = ddkr.denpyou_id and ddkr.order_no = 0 and denpyou_shubetsu_id in (100, 110, 111) ");
            // These conditions filter orders by type list, status of at least 40, a non-negative
            // parent id and sakujo_flg 0; inside an inner join they act like a where clause.
            sb.AppendLine("		and denpyou_status >= 40 and dd.parent_id >= 0 and dd.sakujo_flg = 0 ");
            sb.AppendLine("	inner join item as kenr ");
            sb.AppendLine("		on kenr.id = 24 and kenr.sub_id = ddkr.juusho1_id  ");
            sb.AppendLine("	inner join d_denpyou_kokyaku ddkd ");
            sb.AppendLine("		on dd.id = ddkd.denpyou_id and ddkd.order_no = 19 ");
            sb.AppendLine("	inner join item as kend ");
            sb.AppendLine("		on kend.id = 24 and kend.sub_id = ddkd.juusho1_id  ");
            sb.AppendLine("	inner join d_denpyou_ryoukin ddd ");
            sb.AppendLine("		on dd.id = ddd.denpyou_id and ddd.ryoukin_kubun_id = 1 ");
            sb.AppendLine("	inner join d_denpyou_ryoukin ddc ");
            sb.AppendLine("		on dd.id = ddc.denpyou_id and ddc.ryoukin_kubun_id = 19 ");
            // An order with several d_denpyou_rider rows yields one row per driver, and the trip
            // join below then matches per driver.
            sb.AppendLine("	inner join d_denpyou_rider ddr ");
            sb.AppendLine("		on dd.id = ddr.denpyou_id ");
            sb.AppendLine("	inner join m_rider mr ");
            sb.AppendLine("		on mr.id = ddr.rider_id ");
            // The left join keeps orders that have no number row, and their number becomes ''; an
            // order with several number rows appears once per number.
            sb.AppendLine("	left join d_denpyou_number ddn ");
            sb.AppendLine("		on dd.id = ddn.denpyou_id ");
            sb.AppendLine("	left join d_denpyou_unkouid ddu ");
            // Trip id and vehicle come from the row for this order and driver, and may be missing;
            // then unkou_id is null.
            sb.AppendLine("		on dd.id = ddu.denpyou_id and ddr.rider_id = ddu.driver_id ");
            sb.AppendLine("where ");
            // Covers the whole end day: an end date of 5 gives up to 23:59:59 on the 5th, whatever
            // its time part.
            sb.AppendLine("	ddkd.kanryou_date between @begin_date and date_add( date( date_add( @end_date, interval 1 day ) ), interval -1 second ) ");

            // The number filter is added only when one is given and matches it as a substring.
            if (!string.IsNullOrEmpty(number))
            {
                // With a filter, orders without a number row drop out, because a null number never
                // matches the pattern; for example, "12" matches both "8812" and "1234".
                sb.AppendLine("	and ddn.number like concat('%', @number, '%') ");
            }

            // Rows come back in completion time order, and the collection keeps that order.
            sb.AppendLine("order by ");
            sb.AppendLine("	ddkd.kanryou_date; ");

            DataTable t = null;
            using (MySqlCommand cmd = new MySqlCommand(sb.ToString()))
            {

                // The begin value keeps its time part, so a begin time of 10:00 excludes orders
                // completed earlier that same day.
                cmd.Parameters.AddWithValue("@begin_date", beginDate);
                cmd.Parameters.AddWithValue("@end_date", endDate);
                if (!string.IsNullOrEmpty(number))
                {
                    cmd.Parameters.AddWithValue("@number", number);
                }
                // The facade is disposed once the table is read; the mapping below works only on
                // the DataTable held in memory.
                using (MySqlFacade db = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString))
                {
                    t = db.GetDataTable(cmd);
                }
            }
            foreach (DataRow row in t?.Rows)
            {
                // Both addresses start as prefecture text only; one address part is appended to
                // each below.
                DriverDaily daily = new DriverDaily()
                {
                    CarNumber       = row["number"].ToString(),
                    Date            = Belmeren.Database.DataRowExtension.ToDateTime(row, "kanryou_date"),
                    DriverCode      = row["driver_code"].ToString(),
                    DriverId        = Belmeren.Database.DataRowExtension.ToInt32(row, "driver_id"),
                    DriverName      = row["driver_mei"].ToString(),
                    DeliverAddress  = row["deliver_pref"].ToString(),
                    Distance        = Belmeren.Database.DataRowExtension.ToInt32(row, "distance"),
                    OrderCode       = row["denpyou_code"].ToString(),
                    OrderId         = Belmeren.Database.DataRowExtension.ToInt32(row, "denpyou_id"),
                    OperationId     = Belmeren.Database.DataRowExtension.ToInt32(row, "unkou_id"),
                    ReceiptAddress  = row["receipt_pref"].ToString(),
                    Sales           = Belmeren.Database.DataRowExtension.ToDecimal(row, "sales")
                };

                // Adds juusho3 only when juusho2 is empty; when both are present, only juusho2 is
                // used.
                if (row["receipt_address2"].ToString() == "" && row["receipt_address3"].ToString() != "")
                {
                    daily.ReceiptAddress += row["receipt_address3"].ToString();
                }
                else
                {
                    // This branch also covers the case where both parts are empty: '' is appended
                    // and the address stays prefecture only.
                    daily.ReceiptAddress += row["receipt_address2"].ToString();
                }

                // The delivery address follows the same rule as the pickup address above.
                if (row["deliver_address2"].ToString() == "" && row["deliver_address3"].ToString() != "")
                {
                    daily.DeliverAddress += row["deliver_address3"].ToString();
                }
                else
                {
                    daily.DeliverAddress += row["deliver_address2"].ToString();
                }

                dailies.Add(daily);

            }

            return dailies;
        }

        /// <summary>
        /// ドライバー稼働情報の更新を確定します。
        /// </summary>
        /// <param name="dialies">更新する稼働情報のコレクション</param>
        public static void Update(IEnumerable<DriverDaily> dialies)
        {
            // All modified rows are written under this one facade and committed together; if
            // Update throws, Commit is not reached.
            using (MySqlFacade db = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString))
            {
                Update(dialies, db);
                db.Commit();
            }
        }

        /// <summary>
        /// ドライバー稼働情報の更新を確定します。
        /// <para>終わったらCommitすること。</para>
        /// </summary>
        /// <param name="dialies">更新する稼働情報のコレクション</param>
        /// <param name="db">使用するデータベース操作インスタンス</param>
        public static void Update(IEnumerable<DriverDaily> dialies, MySqlFacade db)
        {
            // On a duplicate key, only car_number and unkou_id are overwritten, and denpyou_id and
            // driver_id stay as they were.
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("insert into d_denpyou_unkouid ( ");
            sb.AppendLine("	denpyou_id, ");
            sb.AppendLine("	driver_id, ");
            sb.AppendLine("	car_number, ");
            sb.AppendLine("	unkou_id ");
            sb.AppendLine(") values ( ");
            sb.AppendLine("	@denpyou_id, ");
            sb.AppendLine("	@driver_id, ");
            sb.AppendLine("	@car_number, ");
            sb.AppendLine("	@unkou_id ");
            sb.AppendLine(")	 ");
            // The key of this table decides whether the statement updates or inserts, so reruns do
            // not duplicate rows.
            sb.AppendLine("on duplicate key update ");
            sb.AppendLine("	car_number = @car_number, ");
            sb.AppendLine("	unkou_id = @unkou_id; ");

            using(MySqlCommand cmd = new MySqlCommand(sb.ToString()))
            {
                foreach (DriverDaily daily in dialies)
                {
                    // Unchanged rows send no statement, so an empty collection or one with no
                    // edits runs nothing.
                    if (daily.IsModified)
                    {
                        // One command is reused, so parameters are cleared before each row.
                        cmd.Parameters.Clear();
                        cmd.Parameters.AddWithValue("@denpyou_id", daily.OrderId);
                        cmd.Parameters.AddWithValue("@driver_id", daily.DriverId);
                        cmd.Parameters.AddWithValue("@car_number", daily.CarNumber);
                        cmd.Parameters.AddWithValue("@unkou_id", daily.OperationId);
                        // Rows are sent one at a time; if one throws, the loop stops and the rows
                        // after it keep IsModified set.
                        db.ExecuteNonQuery(cmd);
                        // The flag is cleared once the statement runs, before any commit, so a
                        // rollback leaves it false.
                        daily.IsModified = false;
                    }
                }
            }

        }

        #endregion

    }
}
