/*
 * Builds one month's driver sales list: Create assembles a MySQL query over slips and their
 * customer, rider, fee and number rows, binds the month range and an optional group id as
 * parameters, loads the result into a DataTable and maps each row to a DriverSales object. The SQL
 * text and the parameter list are both driven by the same filterGroup flag, so the @group_id
 * placeholder and its value are added together. Every call reads the database afresh.
 */
using MySql.Data.MySqlClient;
using Newtonsoft.Json;
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Text;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// ドライバー集計データのスタティッククラスです。
    /// </summary>
    public static class DriverSaleses
    {
        /// <summary>
        /// Returns an empty collection, not null, when nothing matches; group may be null, and null
        /// or a GroupId of 0 means no group filter.
        /// </summary>
        public static ObservableCollection<DriverSales> Create(DateTime tergetDate, DriverGroup group)
        {
            ObservableCollection<DriverSales> records = new ObservableCollection<DriverSales>();

            StringBuilder sb = new StringBuilder();
            sb.AppendLine("select ");
            // A rider whose group_id finds no m_driver_group row still appears, with group id 0
            // and the name '不明'.
            sb.AppendLine("	coalesce( mdg.id, 0 ) as group_id, ");
            sb.AppendLine("	coalesce( mdg.group_mei, '不明' ) as group_name, ");
            sb.AppendLine("	dd.id as denpyou_id, ");
            sb.AppendLine("	dd.denpyou_code, ");
            sb.AppendLine("    date( ddkr.yotei_date ) as receipt_date, ");
            sb.AppendLine("    date( ddkd.yotei_date ) as deliver_date, ");
            sb.AppendLine("	ddkc.kokyaku_code as client_code, ");
            sb.AppendLine("	ddkc.kokyaku_mei as client_name, ");
            sb.AppendLine("	ddkc.shiten_mei as branch_name, ");
            sb.AppendLine("	ddkr.kokyaku_mei as receipt_name, ");
            // The address joins the item row's value with juusho2 and juusho3; trim drops the
            // separating space when juusho3 is empty.
            sb.AppendLine("	trim( concat( prefr.value, ddkr.juusho2, ' ', ddkr.juusho3 ) ) as receipt_address, ");
            sb.AppendLine("	ddkd.kokyaku_mei as deliver_name,  ");
            sb.AppendLine("	trim( concat( prefd.value, ddkd.juusho2, ' ', ddkd.juusho3 ) ) as deliver_address, ");
            // The unit_size of the fee row with ryoukin_kubun_id 1 becomes the distance, and 0
            // when the slip has no such fee row.
            sb.AppendLine("    coalesce( basic.unit_size, 0 ) as distance,");
            sb.AppendLine("	dd.cancel_flg as cancel, ");
            sb.AppendLine();
            // The stop count comes from the fee row with ryoukin_kubun_id 7 and is read separately
            // from the five stop columns below, which are filled from the order_no 1 to 5 customer
            // rows.
            sb.AppendLine("	coalesce( stopat.unit_size, 0 ) as stopat_count, ");
            sb.AppendLine("	coalesce( ddks1.kokyaku_mei, '') as stopat_name1, ");
            // In MySQL, CONCAT returns NULL if any argument is NULL, so a missing stop row, or one
            // whose juusho1_id has no item row, turns the whole address into '' through coalesce
            // rather than a partial string.
            sb.AppendLine("	trim( coalesce( concat( prefs1.value, ddks1.juusho2, ' ', ddks1.juusho3 ), '') ) as stopat_address1, ");
            sb.AppendLine("	coalesce( ddks2.kokyaku_mei, '') as stopat_name2, ");
            sb.AppendLine("	trim( coalesce( concat( prefs2.value, ddks2.juusho2, ' ', ddks2.juusho3 ), '') ) as stopat_address2, ");
            sb.AppendLine("	coalesce( ddks3.kokyaku_mei, '') as stopat_name3, ");
            sb.AppendLine("	trim( coalesce( concat( prefs3.value, ddks3.juusho2, ' ', ddks3.juusho3 ), '') ) as stopat_address3, ");
            sb.AppendLine("	coalesce( ddks4.kokyaku_mei, '') as stopat_name4, ");
            sb.AppendLine("	trim( coalesce( concat( prefs4.value, ddks4.juusho2, ' ', ddks4.juusho3 ), '') ) as stopat_address4, ");
            sb.AppendLine("	coalesce( ddks5.kokyaku_mei, '') as stopat_name5, ");
            sb.AppendLine("	trim( coalesce( concat( prefs5.value, ddks5.juusho2, ' ', ddks5.juusho3 ), '') ) as stopat_address5, ");
            sb.AppendLine();
            sb.AppendLine("	mr.id as driver_id, ");
            sb.AppendLine("	mr.rider_code as driver_code, ");
            sb.AppendLine("	mr.rider_mei as driver_name, ");
            sb.AppendLine("	coalesce( ddn.number, '' ) as car_number, ");
            sb.AppendLine("	coalesce( ddn.number2, '' ) as box_number, ");
            sb.AppendLine("	coalesce( mrk.pattern_name, '' ) as pattern_name, ");
            sb.AppendLine("	ddr.rider_order_no as driver_order_no, ");
            // Driver amounts come from the slip's rider row, while advance, tollway and optiona
            // are slip-level fee rows; each missing value reads as 0.
            sb.AppendLine("	coalesce( ddr.sales, 0 ) as driver_sales,  ");
            sb.AppendLine("	coalesce( ddr.agreed_value, 0 ) as driver_agreed,  ");
            sb.AppendLine("	coalesce( ddr.advance, 0 ) as driver_advance,  ");
            sb.AppendLine("	coalesce( ddr_advance.price, 0 ) as advance, ");
            sb.AppendLine("	coalesce( ddr_tollway.price, 0 ) as tollway, ");
            sb.AppendLine("	coalesce( ddr_optiona.price, 0 ) as optiona, ");
            sb.AppendLine("	dd.denpyou_bikou as order_note, ");
            sb.AppendLine("	dd.seikyuu_bikou as account_note ");
            sb.AppendLine("from ");
            sb.AppendLine("	d_denpyou dd  ");

            // The month and slip filters sit in this inner join's ON clause, so a slip failing
            // them drops out entirely, just as with a WHERE condition.
            sb.AppendLine("	inner join d_denpyou_kokyaku as ddkr ");
            sb.AppendLine("		on ddkr.denpyou_id = dd.id ");
            // The range covers the whole month of tergetDate whatever its day: from day 1 to the
            // last day given by DaysInMonth, passed through DateEnd; for a February target in a
            // non-leap year the range ends on day 28.
            var start_date = new DateTime( tergetDate.Year, tergetDate.Month, 1 );
            var end_date = new DateTime( tergetDate.Year, tergetDate.Month, DateTime.DaysInMonth( tergetDate.Year, tergetDate.Month ) ).DateEnd();
            // Only the receipt row with order_no 0 is date-tested, so a delivery scheduled in the
            // next month still counts toward the receipt's month.
            sb.AppendLine( "				and ddkr.yotei_date between @start_date and @end_date " );
                
            // Slip type must lie in 100 to 121 inclusive, denpyou_status must be 60 and sakujo_flg
            // must be 0.
            sb.AppendLine("			and dd.denpyou_shubetsu_id between 100 and 121 ");
            sb.AppendLine("			and dd.denpyou_status = 60 and ddkr.order_no = 0 and dd.sakujo_flg = 0 ");

            // The client row (order_no -1) and the delivery row (order_no 19) are inner joins, so
            // a slip lacking either is left out.
            sb.AppendLine("	inner join d_denpyou_kokyaku as ddkc ");
            sb.AppendLine("		on ddkc.denpyou_id = dd.id and ddkc.order_no = -1 ");

            sb.AppendLine("	inner join d_denpyou_kokyaku as ddkd ");
            sb.AppendLine("		on ddkd.denpyou_id = dd.id and ddkd.order_no = 19 ");

            // Each rider row of a slip yields its own output row, so a slip with two riders
            // appears twice, once per driver with that driver's amounts.
            sb.AppendLine("	inner join d_denpyou_rider as ddr ");
            sb.AppendLine("		on ddr.denpyou_id = dd.id ");

            sb.AppendLine("	inner join m_rider mr  ");
            sb.AppendLine("		on ddr.rider_id = mr.id  ");
            // These item joins are inner, so a receipt or delivery row whose juusho1_id has no
            // item row with id 24 removes the slip; the stop joins below are left joins and do
            // not.
            sb.AppendLine("	inner join item prefr on prefr.id = 24 and prefr.sub_id = ddkr.juusho1_id ");
            sb.AppendLine("	inner join item prefd on prefd.id = 24 and prefd.sub_id = ddkd.juusho1_id ");
            sb.AppendLine();

            sb.AppendLine("	left join d_denpyou_ryoukin as basic on basic.denpyou_id = dd.id and basic.ryoukin_kubun_id = 1 ");
            sb.AppendLine("	left join d_denpyou_ryoukin as stopat on stopat.denpyou_id = dd.id and stopat.ryoukin_kubun_id = 7 ");
            sb.AppendLine("	left join d_denpyou_ryoukin as ddr_tollway on ddr_tollway.denpyou_id = dd.id and ddr_tollway.ryoukin_kubun_id = 23 ");  // 高速代
            sb.AppendLine("	left join d_denpyou_ryoukin as ddr_optiona on ddr_optiona.denpyou_id = dd.id and ddr_optiona.ryoukin_kubun_id = 25 ");  // 付帯料金
            sb.AppendLine("	left join d_denpyou_ryoukin as ddr_advance on ddr_advance.denpyou_id = dd.id and ddr_advance.ryoukin_kubun_id = 29 ");  // 立替金
            sb.AppendLine();

            sb.AppendLine("	left join d_denpyou_kokyaku as ddks1 on ddks1.denpyou_id = dd.id and ddks1.order_no = 1 ");
            sb.AppendLine("	left join item as prefs1 on prefs1.id = 24 and prefs1.sub_id = ddks1.juusho1_id ");
            sb.AppendLine("	left join d_denpyou_kokyaku as ddks2 on ddks2.denpyou_id = dd.id and ddks2.order_no = 2 ");
            sb.AppendLine("	left join item as prefs2 on prefs2.id = 24 and prefs2.sub_id = ddks2.juusho1_id ");
            sb.AppendLine("	left join d_denpyou_kokyaku as ddks3 on ddks3.denpyou_id = dd.id and ddks3.order_no = 3 ");
            sb.AppendLine("	left join item as prefs3 on prefs3.id = 24 and prefs3.sub_id = ddks3.juusho1_id ");
            sb.AppendLine("	left join d_denpyou_kokyaku as ddks4 on ddks4.denpyou_id = dd.id and ddks4.order_no = 4 ");
            sb.AppendLine("	left join item as prefs4 on prefs4.id = 24 and prefs4.sub_id = ddks4.juusho1_id ");
            sb.AppendLine("	left join d_denpyou_kokyaku as ddks5 on ddks5.denpyou_id = dd.id and ddks5.order_no = 5 ");
            sb.AppendLine("	left join item as prefs5 on prefs5.id = 24 and prefs5.sub_id = ddks5.juusho1_id ");
            sb.AppendLine();

            // distinct reduces m_ryoukin_kihon to one row per pattern id and name pair, so a slip
            // is not repeated for each rate row of its pattern unless one pattern_id carries
            // several names.
            sb.AppendLine("	left join (select distinct pattern_id, pattern_name from m_ryoukin_kihon) mrk on mrk.pattern_id = dd.pattern_id ");
            sb.AppendLine("	left join m_driver_group mdg on mr.group_id = mdg.id ");
            sb.AppendLine("	left join d_denpyou_number ddn on ddn.denpyou_id = dd.id ");

            // The filter is a WHERE on mdg.id, so riders without a group, whose mdg.id is NULL,
            // are excluded whenever a group is chosen.
            bool filterGroup = group != null && group.GroupId != 0;
            if (filterGroup)
            {
                sb.AppendLine("where mdg.id = @group_id ");
            }

            // Sorting uses the group_name alias, so ungrouped rows sort under '不明'.
            sb.AppendLine("order by group_name, driver_code, receipt_date, deliver_date ");

            DataTable table = null;
            // The facade and command are disposed before mapping starts; the loop works only on
            // the returned DataTable.
            using (var facade = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString))
            {
                using (MySqlCommand cmd = new MySqlCommand(sb.ToString()))
                {
                    // Dates are bound as parameters rather than spliced into the SQL text, under
                    // the same names the query uses.
                    cmd.Parameters.AddWithValue("@start_date", start_date);
                    cmd.Parameters.AddWithValue("@end_date", end_date);
                    if (filterGroup)
                    {
                        cmd.Parameters.AddWithValue("@group_id", group.GroupId);
                    }
                    table = facade.GetDataTable(cmd);
                }
            }

            foreach (DataRow row in table.Rows)
            {
                // Columns map by alias, with renames such as denpyou_id to OrderId, denpyou_code
                // to OrderCode, driver_sales to Sales and optiona to OptionAdvance; text columns
                // use ToString, so a NULL note becomes an empty string. Cancel holds the flag's
                // upper-cased text, such as TRUE, rather than a bool.
                var rec = new DriverSales
                {
                    AccountNote = row["account_note"].ToString(),
                    Advance = row.ToDecimal("advance"),
                    BoxNumber = row["box_number"].ToString(),
                    BranchName = row["branch_name"].ToString(),
                    Cancel = row.ToBool("cancel").ToString().ToUpper(),
                    CarNumber = row["car_number"].ToString(),
                    ClientCode = row["client_code"].ToString(),
                    ClientName = row["client_name"].ToString(),
                    DeliverAddress = row["deliver_address"].ToString(),
                    DeliverDate = row.ToDateTime( "deliver_date" ),
                    DeliverName = row["deliver_name"].ToString(),
                    Distance = row.ToInt32( "distance" ),
                    DriverAdvance = row.ToDecimal("driver_advance"),
                    DriverAgreed = row.ToDecimal("driver_agreed"),
                    DriverCode = row["driver_code"].ToString(),
                    DriverId = row.ToInt32("driver_id"),
                    DriverName = row["driver_name"].ToString(),
                    GroupId = row.ToInt32("group_id"),
                    GroupName = row["group_name"].ToString(),
                    OptionAdvance = row.ToDecimal("optiona"),
                    OrderCode = row["denpyou_code"].ToString(),
                    OrderId = row.ToInt32("denpyou_id"),
                    OrderNote = row["order_note"].ToString(),
                    PatternName = row["pattern_name"].ToString(),
                    ReceiptAddress = row["receipt_address"].ToString(),
                    ReceiptDate = row.ToDateTime("receipt_date" ),
                    ReceiptName = row["receipt_name"].ToString(),
                    Sales = row.ToDecimal("driver_sales"),
                    StopatCount = row.ToInt32( "stopat_count" ),
                    StopatAddress1 = row["stopat_address1"].ToString(),
                    StopatName1 = row["stopat_name1"].ToString(),
                    StopatAddress2 = row["stopat_address2"].ToString(),
                    StopatName2 = row["stopat_name2"].ToString(),
                    StopatAddress3 = row["stopat_address3"].ToString(),
                    StopatName3 = row["stopat_name3"].ToString(),
                    StopatAddress4 = row["stopat_address4"].ToString(),
                    StopatName4 = row["stopat_name4"].ToString(),
                    StopatAddress5 = row["stopat_address5"].ToString(),
                    StopatName5 = row["stopat_name5"].ToString(),
                    Tollway = row.ToDecimal("tollway"),
                };
                records.Add( rec );
            }

            return records;
        }
    }
}
