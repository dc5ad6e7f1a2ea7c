using System;

namespace Belmeren.Tests.Gantt
{
    /// <summary>
    /// Rows the gantt tests need: drivers in a group, attending, and spot orders with a pickup and a
    /// delivery stop on a day, given to a driver or not.
    /// </summary>
    internal static class GanttTestData
    {
        private static readonly Random _random = new Random();

        /// <summary>An id no other test row uses.</summary>
        public static int NewId()
        {
            lock (_random) return 800000 + _random.Next(1, 99999999);
        }

        public static void Run(string sql, params object[] values)
        {
            Bill.BillTesting.Execute(sql, values);
        }

        public static object Read(string sql, params object[] values)
        {
            return Bill.BillTesting.Read(sql, values);
        }

        /// <summary>A driver group of its own.</summary>
        public static int NewGroup()
        {
            var id = NewId();
            Run("insert into m_driver_group (id, group_mei, order_no) values (@p0, @p1, 99)", id, "G" + id);
            return id;
        }

        /// <summary>A driver in service in the group, attending today, with the vehicle numbers and mail address given.</summary>
        public static int NewDriver(int groupId, string vehicle = "", string mail = null)
        {
            var id = NewId();
            Run("insert into m_rider (id, rider_code, rider_mei, rider_mei_kana, group_id, vehicle_no, cellular_mail) values (@p0, @p1, @p2, 'テスト', @p3, @p4, @p5)",
                id, "D" + id, "運転手" + id, groupId, vehicle, mail);
            Run("insert into d_rider (rider_id, rider_kintai_id) values (@p0, 1)", id);
            return id;
        }

        /// <summary>
        /// A spot order (status 10, or 20 when given to a driver) with its client, a pickup at
        /// <paramref name="when"/> and a delivery an hour later, both in Tokyo at the addresses given.
        /// </summary>
        public static int NewOrder(DateTime when, int driverId = 0, string receiptAddress = "千代田区丸の内1-1", string deliverAddress = "港区芝公園4-2")
        {
            var id = NewId();
            Run("insert into d_denpyou (id, denpyou_code, denpyou_status, denpyou_shubetsu_id, pattern_id, touroku_date, update_date) values (@p0, @p1, @p2, 100, 1, '2024-01-01 09:00:00', '2024-01-01 09:00:00')",
                id, "SP" + id, driverId == 0 ? 10 : 20);
            Run("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_mei, juusho1_id, juusho2) values (@p0, @p1, -1, '元請商事', 13, '中央区銀座1-1')", id, id);
            Run("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_mei, juusho1_id, juusho2, juusho3, yotei_date) values (@p0, @p1, 0, '集荷商店', 13, @p2, '', @p3)", id, id + 1, receiptAddress, when);
            Run("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_mei, juusho1_id, juusho2, juusho3, yotei_date) values (@p0, @p1, 19, '配達商店', 13, @p2, '', @p3)", id, id + 2, deliverAddress, when.AddHours(1));
            if (driverId != 0) Run("insert into d_denpyou_rider (denpyou_id, rider_id, rider_order_no) values (@p0, @p1, 1)", id, driverId);
            return id;
        }
    }
}
