using System;
using System.IO;
using System.Linq;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Delivery;
using Xunit;

namespace Belmeren.Tests.Delivery
{
    /// <summary>
    /// Seeds orders, drivers and patterns for the delivery tests. The delivery classes name WPF
    /// types (a slip's pattern brush, message boxes), which the bill tests' stand-ins give under
    /// Mono, with the signed-in operator.
    /// </summary>
    internal static class DeliveryTesting
    {
        /// <summary>Call first in each test class's constructor.</summary>
        public static void Prepare()
        {
            Bill.BillTesting.Prepare();
        }

        /// <summary>The first sign-in's operator (division 0001, admin).</summary>
        public static OperatorInfo SignedIn
        {
            get { return Bill.BillTesting.Prepare(); }
        }

        /// <summary>A short unique text for names and codes.</summary>
        public static string Unique(int length = 6)
        {
            return Guid.NewGuid().ToString("N").Substring(0, length);
        }

        public static object Scalar(string sql, params object[] values)
        {
            return Bill.BillTesting.Read(sql, values);
        }

        public static void Execute(string sql, params object[] values)
        {
            Bill.BillTesting.Execute(sql, values);
        }

        /// <summary>
        /// A delivery pattern with its basic price row, and returns its id.
        /// </summary>
        public static int NewPattern(string name)
        {
            var id = Convert.ToInt32(Scalar("select coalesce(max(pattern_id), 100) + 1 from m_ryoukin_kihon"));
            Execute("insert into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, pattern_name, price) values (@p0, 1, @p1, 5000)", id, name);
            return id;
        }

        /// <summary>
        /// A driver (m_rider) with the given code who is at work (d_rider), and returns its id. Given a mail
        /// address (maybe empty), the driver uses mail.
        /// </summary>
        public static int NewDriver(string code, string name, string vehicleNo = "", string mail = null)
        {
            // In group 0 (no group of its own): the delivery chart reads every driver's group.
            Execute("insert into m_rider (rider_code, rider_mei, tel, fax, cellular_tel, vehicle_no, group_id, cellular_mail, use_mail, sakujo_flg, taishoku_flg) " +
                    "values (@p0, @p1, '03-1234-5678', '03-1234-5679', '090-1111-2222', @p2, 0, @p3, @p4, 0, 0)", code, name, vehicleNo, mail, mail != null);
            var id = Convert.ToInt32(Scalar("select max(id) from m_rider where rider_code = @p0", code));
            Execute("insert into d_rider (rider_id, rider_kintai_id, rider_state_id, rider_state_begin_date, rider_state_begin_time) " +
                    "values (@p0, 1, 1, curdate(), curtime())", id);
            return id;
        }

        /// <summary>
        /// An order of the type and status, picked up today at 09:00 and delivered today at 17:00, and
        /// returns its id.
        /// </summary>
        public static int NewOrder(int status, int slipType = 100, int patternId = 0, int teikibinId = 0)
        {
            var code = "SP" + Unique(8);
            Execute("insert into d_denpyou (denpyou_code, denpyou_status, denpyou_shubetsu_id, pattern_id, teikibin_id, shiharai_houhou_id, " +
                    "touroku_date, update_date, custom_option) values (@p0, @p1, @p2, @p3, @p4, 1, now(), '2024-01-02 03:04:05', '{}')",
                    code, status, slipType, patternId, teikibinId);
            var id = Convert.ToInt32(Scalar("select id from d_denpyou where denpyou_code = @p0", code));
            AddStop(id, -1, "依頼商事", "千代田区丸の内1-1", null);
            AddStop(id, 0, "荷受商店", "港区芝1-1", DateTime.Today.AddHours(9));
            AddStop(id, 19, "荷届倉庫", "品川区東品川2-2", DateTime.Today.AddHours(17));
            return id;
        }

        /// <summary>
        /// Allocates the spot order to the driver of the code as the delivery screen does (the code typed, then
        /// Alocate), which must succeed; returns the order's spot delivery as loaded before.
        /// </summary>
        public static SpotDelivery Allocate(int orderId, string code)
        {
            var delivery = SpotDeliveries.Create().Single(d => d.OrderId == orderId);
            delivery.DriverInput = code;
            Assert.True(delivery.Alocate(SignedIn));
            return delivery;
        }

        /// <summary>A stop (d_denpyou_kokyaku) of an order in Tokyo (prefecture 13).</summary>
        public static void AddStop(int orderId, int orderNo, string name, string address, DateTime? schedule, int stopType = 0)
        {
            Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_mei, juusho1_id, juusho2, juusho3, tel, tantousha_mei, yotei_date, tachiyori_kubun_id) " +
                    "values (@p0, @p1, @p2, @p3, 13, @p4, '', '03-0000-0000', '担当', @p5, @p6)",
                    orderId, 1000 + orderNo, orderNo, name, address, (object)schedule ?? DBNull.Value, stopType);
        }

        /// <summary>
        /// The mails the stand-in mail gateway (the MailSendGateWay setting) has delivered: the files of its
        /// mailbox, the folder belmeren-mailbox-&lt;port&gt; in the temp folder.
        /// </summary>
        public static string[] Mails()
        {
            var folder = Path.Combine(Path.GetTempPath(), "belmeren-mailbox-" + new Uri(SystemInfo.Value("MailSendGateWay")).Port);
            return Directory.Exists(folder) ? Directory.GetFiles(folder).Select(File.ReadAllText).ToArray() : new string[0];
        }

        /// <summary>The update date the seeded orders are loaded with.</summary>
        public static readonly DateTime SeededUpdateDate = new DateTime(2024, 1, 2, 3, 4, 5);
    }
}
