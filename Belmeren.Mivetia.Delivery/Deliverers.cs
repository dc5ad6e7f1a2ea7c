/*
 * Builds the list of working deliverers with one MySQL query and maps each result row to a
 * Deliverer carrying a DelivererStatus. Create assembles the SQL in a StringBuilder and picks a
 * monthly or daily sales window from SystemInfo.IsDelivererMonthSalse. It binds @sdate and @edate
 * only for the monthly window, then runs the command through MySqlFacade into a DataTable. Passage
 * data is fetched once through Drivers.GetDriverPassage and matched to each row by driver id. The
 * returned ObservableCollection holds one Deliverer per result row, in the order the SQL sorts
 * them.
 */
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using MySql.Data.MySqlClient;
using System.Reflection;
using System.Text;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Common;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Utilities;
using Livet;

namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// Has no state; its only member is the static Create, which makes its own command and
    /// MySqlFacade on every call.
    /// </summary>
    public sealed class Deliverers
    {
        /// <summary>
        /// 配送人一覧を作成します。
        /// </summary>
        /// <returns>配送人一覧</returns>
        public static ObservableCollection<Deliverer> Create()
        {
            ObservableCollection<Deliverer> deliverers = new ObservableCollection<Deliverer>();

            StringBuilder sb = new StringBuilder();
            // The helper receives the builder before any select text is appended, along with this
            // method's reflection info, so anything it writes comes ahead of the query.
            DbModule.SetMethodAndDatabaseName(sb, MethodBase.GetCurrentMethod());
            sb.AppendLine("select ");
            sb.AppendLine("    MR.id as driver_id, ");
            sb.AppendLine("    coalesce(MR.rider_code, '') as driver_code, ");
            sb.AppendLine("    coalesce(MR.rider_mei, '') as driver_name, ");
            sb.AppendLine("    coalesce(MR.cellular_mail, '') as cellular_mail, ");
            sb.AppendLine("    coalesce(MR.vehicle_no,  '') as car_number, ");
            sb.AppendLine("    coalesce(MR.vehicle_no2, '') as car_number2, ");
            sb.AppendLine("    coalesce(MDG.group_mei,  '') as group_name, ");
            // count() skips the nulls left by the outer join, so a deliverer with no WKtmp rows
            // gets 0 rather than 1.
            sb.AppendLine("    count(WKtmp.rider_id) as cnt, ");
            sb.AppendLine("    coalesce(WKct.charter_count, 0) as charter_count, ");
            sb.AppendLine("    coalesce(DR.rider_state_id, 0) as status, ");
            sb.AppendLine("    coalesce(DR.rider_standby_confirm_flg, 0) as standby_confirm, ");
            sb.AppendLine("    coalesce(DR.memo,'') as memo, ");
            // Place and memo are joined with a newline only when memo is non-empty. A null memo
            // makes the comparison null, so the case falls to the empty string and no newline is
            // added.
            sb.AppendLine("    concat(coalesce(DR.place,''), ");
            sb.AppendLine("        case when DR.memo != '' then '\n' else '' end, coalesce(DR.memo,'')) as standby_locate, ");
            // With no open slips, the deliverer's own state id stands in; otherwise this takes the
            // highest status among that deliverer's open slips.
            sb.AppendLine("    case ");
            sb.AppendLine("        when count(WKtmp.rider_id) = 0 ");
            sb.AppendLine("            then DR.rider_state_id ");
            sb.AppendLine("        else ");
            sb.AppendLine("            max(WKtmp.denpyou_status) ");
            sb.AppendLine("    end as rider_order_state, ");
            // Counts the whole minutes since the state began as the difference's hours times 60
            // plus its minute part, with seconds dropped; for example, a gap of 2:35:50 gives 155.
            sb.AppendLine("    hour( ");
            sb.AppendLine("            timediff( ");
            sb.AppendLine("                    now(), ");
            sb.AppendLine("                    str_to_date( ");
            sb.AppendLine("                            concat(DR.rider_state_begin_date, ' ', DR.rider_state_begin_time), ");
            sb.AppendLine("                            '%Y-%m-%d %H:%i:%s' ");
            sb.AppendLine("                    ) ");
            sb.AppendLine("            ) ");
            sb.AppendLine("    ) * 60 + ");
            sb.AppendLine("    minute( ");
            sb.AppendLine("            timediff( ");
            sb.AppendLine("                    now(), ");
            sb.AppendLine("                    str_to_date( ");
            sb.AppendLine("                            concat(DR.rider_state_begin_date, ' ', DR.rider_state_begin_time), ");
            sb.AppendLine("                            '%Y-%m-%d %H:%i:%s' ");
            sb.AppendLine("                    ) ");
            sb.AppendLine("            ) ");
            sb.AppendLine("    ) as wait_minute, ");
            // wait_date is filled only for deliverers without open slips, so every deliverer with
            // slips gets null here.
            sb.AppendLine("    case count(WKtmp.rider_id) when 0 then concat(DR.rider_state_begin_date, ' ', DR.rider_state_begin_time) else null end as wait_date, ");
            sb.AppendLine("    -- 到着までの残り時間は符号付きにする ");
            sb.AppendLine("    case count(WKtmp.rider_id) when 0 then ");
            // This uses the same hours-times-60-plus-minutes build, applied to the gap between the
            // arrival time and now. The case after it flips the sign whenever the arrival time is
            // still ahead, so an arrival 10 minutes away yields -10. Deliverers with slips get
            // null.
            sb.AppendLine("        (hour( ");
            sb.AppendLine("            timediff( ");
            sb.AppendLine("                str_to_date( ");
            sb.AppendLine("                    concat(DR.rider_arrival_date, ' ', DR.rider_arrival_time), ");
            sb.AppendLine("                    '%Y-%m-%d %H:%i:%s' ");
            sb.AppendLine("                ), ");
            sb.AppendLine("                now() ");
            sb.AppendLine("            ) ");
            sb.AppendLine("        ) * 60 + ");
            sb.AppendLine("        minute( ");
            sb.AppendLine("             timediff( ");
            sb.AppendLine("                str_to_date( ");
            sb.AppendLine("                    concat(DR.rider_arrival_date, ' ', DR.rider_arrival_time), ");
            sb.AppendLine("                    '%Y-%m-%d %H:%i:%s' ");
            sb.AppendLine("                ), ");
            sb.AppendLine("                now() ");
            sb.AppendLine("            ) ");
            sb.AppendLine("        )) * ");
            sb.AppendLine("        case when (str_to_date(concat(DR.rider_arrival_date, ' ', DR.rider_arrival_time), ");
            sb.AppendLine("            '%Y-%m-%d %H:%i:%s')  > now() ) then -1 else 1 end ");
            sb.AppendLine("    else null end ");
            sb.AppendLine("        as delay_time, ");
            // box1 to box4 fill the four display slots. With no open slips, box1 is one of three
            // fixed characters picked by rider_state_id (1, 2, or anything else). Otherwise each
            // box takes the first character of the n-th entry in a comma list of item values
            // ordered by slip status descending. For example, 'AB,CD,EF' gives 'A' for n=1 and 'C'
            // for n=2.
            sb.AppendLine("    case count(WKtmp.rider_id) ");
            sb.AppendLine("            when 0 then ");
            sb.AppendLine("                    case DR.rider_state_id ");
            sb.AppendLine("                            when 1 then '待' ");
            sb.AppendLine("                            when 2 then '移' ");
            sb.AppendLine("                            else '未' ");
            sb.AppendLine("                    end ");
            sb.AppendLine("        else left(substring_index(substring_index( ");
            sb.AppendLine("            group_concat(IT3.value order by WKtmp.denpyou_status DESC),',',1),',',-1),1) ");
            sb.AppendLine("    end as box1, ");
            sb.AppendLine("    case count(WKtmp.rider_id) ");
            // A slot with no matching slip holds a full-width space, so an empty slot never shows
            // as an empty string.
            sb.AppendLine("        when 0 then '　' ");
            sb.AppendLine("        when 1 then '　' ");
            sb.AppendLine("        else left(substring_index(substring_index( ");
            sb.AppendLine("            group_concat(IT3.value order by WKtmp.denpyou_status DESC),',',2),',',-1),1) ");
            sb.AppendLine("    end as box2, ");
            sb.AppendLine("    case count(WKtmp.rider_id) ");
            sb.AppendLine("            when 0 then '　' ");
            sb.AppendLine("            when 1 then '　' ");
            sb.AppendLine("            when 2 then '　' ");
            sb.AppendLine("            else left(substring_index(substring_index( ");
            sb.AppendLine("                group_concat(IT3.value order by WKtmp.denpyou_status DESC),',',3),',',-1),1) ");
            sb.AppendLine("    end as box3, ");
            sb.AppendLine("    case count(WKtmp.rider_id) ");
            sb.AppendLine("            when 0 then '　' ");
            sb.AppendLine("            when 1 then '　' ");
            sb.AppendLine("            when 2 then '　' ");
            sb.AppendLine("            when 3 then '　' ");
            // Exactly four slips show the fourth status character. Five or more replace the slot
            // with the slip count itself, so 7 slips show '7'.
            sb.AppendLine("            when 4 then left(substring_index(substring_index( ");
            sb.AppendLine("                group_concat(IT3.value order by WKtmp.denpyou_status DESC),',',4),',',-1),1) ");
            sb.AppendLine("            else count(WKtmp.rider_id) ");
            sb.AppendLine("    end as box4, ");
            // This is the same count as cnt: job_count feeds the slip count of DelivererStatus,
            // while cnt feeds Deliverer.Count.
            sb.AppendLine("    coalesce(count(WKtmp.rider_id), 0) as job_count,");
            sb.AppendLine("    coalesce(WK.agreed_value, 0) as agreed, ");
            sb.AppendLine("    coalesce(WK.sales, 0) as sales, ");
            sb.AppendLine("    WK.sales as driver_sales ");
            sb.AppendLine("-- ドライバーマスタ ");
            sb.AppendLine("from m_rider as MR ");
            sb.AppendLine("-- ドライバーデータ(出勤中) ");
            // The inner join keeps only deliverers who have a d_rider row with rider_kintai_id 1
            // and whose master row has taishoku_flg and sakujo_flg both at 0; all others are left
            // out of the list.
            sb.AppendLine("inner join d_rider as DR ");
            sb.AppendLine("        on DR.rider_id = MR.id ");
            sb.AppendLine("        and DR.rider_kintai_id = 1 ");
            sb.AppendLine("    and MR.taishoku_flg = 0 ");
            sb.AppendLine("    and MR.sakujo_flg = 0 ");
            sb.AppendLine("left join m_driver_group MDG on MDG.id = MR.group_id ");
            sb.AppendLine("-- 待機場所マスタ ");
            sb.AppendLine("left join m_rider_standby as MRS ");
            sb.AppendLine("        on DR.rider_standby_id = MRS.id ");
            sb.AppendLine("-- denpyou (for getting 'sales' & 'agreed_value') ");
            // WK sums sales and agreed value per rider over two union all branches. One takes
            // slips whose rider delivery_date is today; the other takes slips with status 50 or 60
            // whose kanryou_date falls in the chosen window. Because WK is grouped by rider_id, it
            // adds at most one row per rider, so its columns can go into the outer group by
            // without multiplying the counts.
            sb.AppendLine("left join ( ");
            sb.AppendLine("    select rider_id, ");
            sb.AppendLine("        sum(sales) as sales, ");
            sb.AppendLine("        sum(agreed_value) as agreed_value ");
            sb.AppendLine("    from ( ");
            sb.AppendLine("        select ");
            sb.AppendLine("            DDR.rider_id, ");
            sb.AppendLine("            coalesce(DDC.price, 0) as sales, ");
            sb.AppendLine("            coalesce(DDR.agreed_value, 0) as agreed_value ");
            sb.AppendLine("        from d_denpyou as DD ");
            sb.AppendLine("            inner join d_denpyou_ryoukin as DDC on DD.id = DDC.denpyou_id and DDC.ryoukin_kubun_id = 19 ");
            sb.AppendLine("            inner join d_denpyou_rider as DDR on DD.id = DDR.denpyou_id ");
            sb.AppendLine("            inner join d_denpyou_kokyaku as DDK on  DDK.denpyou_id = DD.id and DDK.order_no = 19 ");
            sb.AppendLine("        where  ");
            sb.AppendLine("            DD.denpyou_shubetsu_id <= 121 ");
            // Today as a half-open range, from midnight inclusive to the next midnight exclusive.
            sb.AppendLine("            and DDR.delivery_date >= curdate() ");
            sb.AppendLine("            and DDR.delivery_date < curdate() + interval 1 day ");
            sb.AppendLine("            and DD.sakujo_flg = 0 ");
            sb.AppendLine("        union all ");
            sb.AppendLine("        select ");
            sb.AppendLine("            DDR.rider_id, ");
            sb.AppendLine("            coalesce(DDC.price, 0) as sales, ");
            sb.AppendLine("            coalesce(DDR.agreed_value, 0) as agreed_value ");
            sb.AppendLine("        from d_denpyou as DD ");
            sb.AppendLine("            inner join d_denpyou_ryoukin as DDC on DD.id = DDC.denpyou_id and DDC.ryoukin_kubun_id = 19 ");
            sb.AppendLine("            inner join d_denpyou_rider as DDR on DD.id = DDR.denpyou_id ");
            sb.AppendLine("            inner join d_denpyou_kokyaku as DDK  ");
            sb.AppendLine("                on  DDK.denpyou_id = DD.id and DDK.order_no = 19 ");
            // Both stay null in the daily branch, and that is what keeps the parameters from being
            // bound below.
            DateTime? sdate = null;
            DateTime? edate = null;
            // The window condition is appended to the DDK join condition, ahead of the where
            // clause that follows.
            if (SystemInfo.IsDelivererMonthSalse == true)
            {
                // 月間売上
                DateTime today = DateTime.Today;
                sdate = new DateTime(today.Year, today.Month, 1);
                edate = DateTimeExtension.DateEnd(today);
                // The bounds are sent as parameters, not as text: sdate is the first day of the
                // current month and edate is whatever DateTimeExtension.DateEnd returns for today.
                sb.AppendLine("                   and DDK.kanryou_date between @sdate and @edate ");
            }
            else
            {
                // 日間売上
                sb.AppendLine("                    and DDK.kanryou_date between ");
                // Covers today from 00:00:00 to 23:59:59, written in SQL so this branch needs no
                // parameters.
                sb.AppendLine("                        curdate() and date_add(date_add(curdate(), interval 1 day), interval -1 second) ");
            }
            sb.AppendLine("        where  ");
            sb.AppendLine("            DD.denpyou_shubetsu_id <= 121 ");
            sb.AppendLine("            and DD.denpyou_status in (50, 60) ");
            sb.AppendLine("            and DD.parent_id >= 0 ");
            sb.AppendLine("            and DD.sakujo_flg = 0 ");
            sb.AppendLine("    ) tmp ");
            // In MySQL, order by null drops the sorting a group by may otherwise add, since the
            // outer query orders the rows itself.
            sb.AppendLine("       group by rider_id order by null");
            sb.AppendLine(") as WK on MR.id = WK.rider_id ");
            sb.AppendLine("-- denpyou (for getting 'has-job-count' and 'job-detail') ");
            // WKtmp yields one row per open slip and rider, and the outer counts and group_concat
            // lists are built from these rows. A slip is kept when its status is one of the six
            // listed codes and its rider_status is not 45. Its account_date must be null (the
            // coalesce turns it into now) or later than 45 days before today. Its
            // d_denpyou_kokyaku row with order_no 0 must have a yotei_date before tomorrow.
            sb.AppendLine("left join ( ");
            sb.AppendLine("        select ");
            sb.AppendLine("                DDtmp.id, ");
            sb.AppendLine("                DDtmp.denpyou_shubetsu_id, ");
            sb.AppendLine("                DDtmp.denpyou_status, ");
            sb.AppendLine("                DDRtmp.rider_id ");
            sb.AppendLine("        from d_denpyou as DDtmp ");
            sb.AppendLine("        inner join d_denpyou_rider as DDRtmp ");
            sb.AppendLine("            on DDtmp.id = DDRtmp.denpyou_id ");
            sb.AppendLine("                and DDtmp.denpyou_shubetsu_id <= 121 ");
            sb.AppendLine("                and DDtmp.denpyou_status in (10, 25, 20, 30, 40, 80) ");
            sb.AppendLine("                and DDRtmp.rider_status <> 45 ");
            sb.AppendLine("                and coalesce( DDRtmp.account_date, now() ) > date_add( curdate(), interval -45 day ) ");
            sb.AppendLine("                and DDtmp.sakujo_flg = 0 ");
            sb.AppendLine("        inner join d_denpyou_kokyaku DDKct ");
            sb.AppendLine("            on DDtmp.id = DDKct.denpyou_id ");
            sb.AppendLine("                and DDKct.order_no = 0 ");
            sb.AppendLine("                and DDKct.yotei_date < date_add(curdate(), interval 1 day) ");
            sb.AppendLine(") as WKtmp on MR.id = WKtmp.rider_id ");
            sb.AppendLine("-- denpyou (only charter) ");
            // WKct counts slips of type 120 or 121 per rider with the same six status codes, but
            // without WKtmp's date or rider_status filters, so its count can differ from cnt; it
            // gives one row per rider.
            sb.AppendLine("left join ( ");
            sb.AppendLine("        select ");
            sb.AppendLine("                DDRct.rider_id, ");
            sb.AppendLine("                count(DDct.id) as charter_count ");
            sb.AppendLine("        from d_denpyou as DDct ");
            sb.AppendLine("        inner join d_denpyou_rider as DDRct ");
            sb.AppendLine("            on DDct.id = DDRct.denpyou_id ");
            sb.AppendLine("                and DDct.denpyou_shubetsu_id in (120, 121) ");
            sb.AppendLine("                and DDct.denpyou_status in (10, 25, 20, 30, 40, 80) ");
            sb.AppendLine("                and DDct.sakujo_flg = 0 ");
            sb.AppendLine("        group by DDRct.rider_id order by null");
            sb.AppendLine(") as WKct on MR.id = WKct.rider_id ");
            sb.AppendLine("-- アイテム(伝票状態) ");
            // IT3 supplies the item value for each slip status through sub_id, and those values
            // make up the comma lists behind the boxes.
            sb.AppendLine("left join item as IT3 ");
            sb.AppendLine("        on IT3.id = 3 and WKtmp.denpyou_status = IT3.sub_id ");
            // Every column that is not aggregated is listed here, which keeps the result at one
            // row per deliverer.
            sb.AppendLine("group by ");
            sb.AppendLine("        MR.id, ");
            sb.AppendLine("        MR.rider_code, ");
            sb.AppendLine("        MR.rider_mei, ");
            sb.AppendLine("        MR.cellular_mail, ");
            sb.AppendLine("        MR.vehicle_no, ");
            sb.AppendLine("        MR.vehicle_no2, ");
            sb.AppendLine("        MR.group_id, ");
            sb.AppendLine("        MDG.group_mei, ");
            sb.AppendLine("        MRS.standby_locate, ");
            sb.AppendLine("        DR.rider_state_id, ");
            sb.AppendLine("        DR.rider_standby_confirm_flg, ");
            sb.AppendLine("        DR.memo, ");
            sb.AppendLine("        DR.place, ");
            sb.AppendLine("        DR.rider_state_begin_date, ");
            sb.AppendLine("        DR.rider_state_begin_time, ");
            sb.AppendLine("        DR.rider_arrival_date, ");
            sb.AppendLine("        DR.rider_arrival_time, ");
            sb.AppendLine("        WK.sales, ");
            sb.AppendLine("        WK.agreed_value, ");
            sb.AppendLine("        WKct.charter_count ");
            // Deliverers with fewer open slips sort first. delay_time and wait_date can only
            // separate deliverers without slips, since both are null for everyone who has one.
            sb.AppendLine("order by ");
            sb.AppendLine("        cnt asc, ");
            sb.AppendLine("        status asc, ");
            sb.AppendLine("        rider_order_state asc, ");
            sb.AppendLine("        delay_time desc, ");
            sb.AppendLine("        wait_date asc ");

            // データを取得し、Delivererオブジェクトに変換する
            DataTable dt;

            using (var cmd = new MySqlCommand(sb.ToString()))
            {
                // The timeout is in seconds and applies to this whole query.
                cmd.CommandTimeout = 180;
                if (sdate.HasValue && edate.HasValue)
                {
                    cmd.Parameters.AddWithValue("@sdate", sdate.Value);
                    cmd.Parameters.AddWithValue("@edate", edate.Value);
                }
                // The facade is disposed as soon as the table is filled, before any row mapping
                // starts.
                using (var mf = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString))
                {
                    dt = mf.GetDataTable(cmd);
                }
            }

            // Fetched once per call and searched for each row, rather than queried once per
            // deliverer.
            var driverPassages = Drivers.GetDriverPassage();
            foreach (DataRow dr in dt.Rows)
            {
                var driverId = dr.ToInt32("driver_id");
                // The slots come from box1 to box4 and the slip count from job_count. The minutes
                // passed in are delay_time when box1 is '移' and wait_minute otherwise, so a
                // deliverer still ahead of the arrival time gets a negative wait such as "-10 分".
                var status = new DelivererStatus(dr["box1"].ToString(), dr["box2"].ToString(),
                    dr["box3"].ToString(), dr["box4"].ToString(),
                    dr["box1"].ToString() == "移" ? dr.ToInt32("delay_time") : dr.ToInt32("wait_minute"),
                    dr.ToInt32("job_count"));
                var deliverer = new Deliverer()
                {
                    Agreed = dr.ToDecimal("agreed"),
                    CarNumber = dr["car_number"].ToString(),
                    CarNumber2 = dr["car_number2"].ToString(),
                    CellularMail = dr["cellular_mail"].ToString(),
                    CharterCount = dr.ToInt32("charter_count"),
                    Count = dr.ToInt32("cnt"),
                    DelayTime = dr.ToInt32("delay_time"),
                    DriverCode = dr["driver_code"].ToString(),
                    DriverId = driverId,
                    DriverName = dr["driver_name"].ToString(),
                    GroupName = dr["group_name"].ToString(),
                    HasCharter = dr.ToInt32("charter_count") > 0,
                    Memo = dr["memo"].ToString(),
                    Passage = driverPassages.FirstOrDefault(p => p.DriverId == driverId)?.PassageTime,
                    Sales = dr.ToDecimal("sales"),
                    StandbyConfirm = dr.ToBool("standby_confirm"),
                    StandbyLocate = dr["standby_locate"].ToString().Trim(),
                    Status = status,
                    StatusId = dr.ToInt32("status"),
                    WaitMinutes = dr.ToInt32("wait_minute")
                };

                deliverers.Add(deliverer);
            }

            // The order matches the SQL order by, and an empty result gives an empty collection.
            return deliverers;
        }
    }
}
