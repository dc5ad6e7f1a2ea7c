using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;
using Xunit;
using static Belmeren.Tests.Delivery.DeliveryTesting;

namespace Belmeren.Tests.Telterio
{
    /// <summary>
    /// What the delivery-file import tests share: the partner's representative customer, the customers a prefix
    /// set names, the orders' fare pattern, the partner's fee table, and waiting for a view model's work.
    /// </summary>
    internal static class TelterioTesting
    {
        private static bool s_seeded;

        /// <summary>The client, receipt and account customers the prefix "TLT-" names (made once).</summary>
        public static int ClientId { get; private set; }
        public static int ReceiptId { get; private set; }
        public static int AccountId { get; private set; }
        public static string ClientCode { get; private set; }
        public static string ReceiptCode { get; private set; }
        public static string AccountCode { get; private set; }

        /// <summary>The fare pattern of the orders made from the file (a basic rate of 5000).</summary>
        public static int PatternId { get; private set; }

        /// <summary>The test file, received on 2024/06/10 (its name's date).</summary>
        public static string File(string name)
        {
            return Path.Combine(Path.GetDirectoryName(typeof(TelterioTesting).Assembly.Location), "Telterio", "Files", name);
        }

        /// <summary>
        /// Call first in each test class's constructor: signs in, seeds the customers, the settings (representative and
        /// pattern), the prefix set "TLT-" and the fee table, and forgets the lines imported before.
        /// </summary>
        public static void Prepare()
        {
            Delivery.DeliveryTesting.Prepare();
            if (!s_seeded)
            {
                s_seeded = true;
                AccountCode = "TA" + Unique(6);
                ClientCode = "TC" + Unique(6);
                ReceiptCode = "TR" + Unique(6);
                AccountId = NewCustomer(AccountCode, "配送取込請求先", null);
                ClientId = NewCustomer(ClientCode, "配送取込依頼主", AccountId);
                ReceiptId = NewCustomer(ReceiptCode, "配送取込倉庫", AccountId);
                PatternId = NewPattern("配送取込" + Unique(4));
                Execute("delete from m_prefix_party where prefix_code = 'TLT-'");
                Execute("insert into m_prefix_party (prefix_code, client_id, receipt_id, account_id, created_at, updated_at) values ('TLT-', @p0, @p1, @p2, now(), now())",
                    ClientId, ReceiptId, AccountId);
                SeedFees();
            }
            SystemInfo.SetValue("MelbefenClient", ClientId.ToString());
            SystemInfo.SetValue("MelbefenPatternInfo", PatternId.ToString());
            Execute("delete from d_delivery_items where order_number like 'TLT-%'");
            WpfStandIns.ClearShown();
        }

        /// <summary>A customer of the master in Tokyo, billed to the account (or to itself); returns its id.</summary>
        public static int NewCustomer(string code, string name, int? accountId)
        {
            Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, kokyaku_mei_kana, juusho1_id, juusho2, juusho3, shiten_mei, busho_mei, account_id, " +
                    "shiharai_houhou_id, shime_bi, shiharai_bi, shiharai_site, furikomi_id, shuuryou_houkoku_umu_flg, sakujo_flg) " +
                    "values (@p0, @p1, '', 13, '江東区新砂1-1', '', '', '', @p2, 2, 20, 30, 1, 0, 0, 0)", code, name, accountId ?? 0);
            var id = Bill.BillTesting.CustomerId(code);
            if (accountId == null)
            {
                Execute("update m_kokyaku set account_id = id where id = @p0", id);
            }
            return id;
        }

        /// <summary>
        /// The partner's fees from 2024/01/01: delivery in Tokyo (13) by size and weight, in Ibaraki (8) for the
        /// prefecture and for Mito; simultaneous collection (1) and unpacking (2) anywhere. Tokyo's older
        /// 160/50 fee ended on 2024/06/20.
        /// </summary>
        private static void SeedFees()
        {
            Execute("delete from m_delivery_price");
            Execute("insert into m_delivery_price (prefecture_id, municipality, price_type, size_max, weight_max, price, valid_from, valid_to) values " +
                    "(13, '', 0, 160, 50, 2800, '2023-01-01', '2024-06-20'), " +
                    "(13, '', 0, 160, 50, 3000, '2024-06-20', null), " +
                    "(13, '', 0, 200, 80, 5000, '2024-01-01', null), " +
                    "(8, '', 0, 300, 80, 7000, '2024-01-01', null), " +
                    "(8, '水戸市', 0, 300, 80, 6500, '2024-01-01', null), " +
                    "(8, '', 0, 250, 100, 9000, '2024-01-01', null), " +
                    "(0, '', 1, 160, 50, 1000, '2024-01-01', null), " +
                    "(0, '', 1, 300, 80, 2000, '2024-01-01', null), " +
                    "(0, '', 2, 160, 50, 1500, '2024-01-01', null), " +
                    "(0, '', 2, 300, 80, 2500, '2024-01-01', null)");
        }

        /// <summary>The view model works on a task after its question; waits until it is done.</summary>
        public static void WaitWhileWorking(BaseViewModel viewModel)
        {
            var watch = Stopwatch.StartNew();
            do
            {
                Thread.Sleep(50);
                Assert.True(watch.Elapsed < TimeSpan.FromSeconds(60), "the import window still works");
            }
            while (viewModel.IsWorking);
        }
    }
}
