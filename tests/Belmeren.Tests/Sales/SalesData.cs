using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Threading;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using GrapeCity.ActiveReports;

namespace Belmeren.Tests.Sales
{
    /// <summary>
    /// Two customers' orders, bills and receipts over April and May 2024, as the order, bill and
    /// receipt screens leave them, all under codes starting with "SLS"; and what the sales tests read
    /// back. <see cref="Clear"/> removes the rows.
    /// </summary>
    /// <remarks>
    /// 北商事 (SLS001, billed monthly): an April slip of 10,000 + tax 1,000 (pattern 901) and a May
    /// slip of 18,000 basic + 2,000 extra + advance 500 + tax 2,000 (pattern 902); April's bill
    /// (11,000) paid by transfer on 5/20; May's bill 22,500.
    /// 南運輸 (SLS002, billed monthly): an April slip of 5,000 + tax 500, a May slip of 8,000 less a
    /// discount of 300 + tax 800 (both pattern 901), and a cash slip of 3,000 + tax 300 on 5/22 that
    /// no bill holds; April's bill (5,500) of which 3,000 was paid on 5/25 (2,670 transfer, 330 fee),
    /// May's bill 8,500 (balance carried 11,000); 4,000 paid in cash on 6/10, not billed yet.
    /// Bills close at month end, are submitted the next day and due at the end of the next month.
    /// </remarks>
    internal static class SalesData
    {
        public static readonly CultureInfo Japanese = CultureInfo.GetCultureInfo("ja-JP");

        public const string North = "SLS001";
        public const string South = "SLS002";

        public static int NorthId { get; private set; }
        public static int SouthId { get; private set; }

        /// <summary>The signed-in operator (division 0001, admin).</summary>
        public static OperatorInfo Operator { get; private set; }

        /// <summary>
        /// Removes earlier rows, then adds the two customers' two months. WPF's assemblies come from
        /// the bill tests' stand-ins (BillTesting), which also sign in.
        /// </summary>
        public static void Prepare()
        {
            Operator = Bill.BillTesting.Prepare();
            Thread.CurrentThread.CurrentCulture = Japanese;
            Thread.CurrentThread.CurrentUICulture = Japanese;
            Clear();
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) SystemInfo.Reset(db);

            Execute("insert into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, pattern_name) values (901, 1, 'SLS一般便'), (902, 1, 'SLSチャーター便')");
            NorthId = AddCustomer(North, "北商事", "キタショウジ", "北村", "03-1111-0001");
            SouthId = AddCustomer(South, "南運輸", "ミナミウンユ", "南田", "03-2222-0002");

            var a1 = AddSlip("SLS-A1", NorthId, North, new DateTime(2024, 4, 10), 901, 2, sales: 10000m, tax: 1000m);
            var a2 = AddSlip("SLS-A2", NorthId, North, new DateTime(2024, 5, 12), 902, 2, sales: 20000m, tax: 2000m, advance: 500m, extra: 2000m);
            var b1 = AddSlip("SLS-B1", SouthId, South, new DateTime(2024, 4, 15), 901, 2, sales: 5000m, tax: 500m);
            var b2 = AddSlip("SLS-B2", SouthId, South, new DateTime(2024, 5, 20), 901, 2, sales: 8000m, tax: 800m, discount: -300m);
            AddSlip("SLS-B3", SouthId, South, new DateTime(2024, 5, 22), 901, 1, sales: 3000m, tax: 300m);

            var ra1 = AddReceipt("SLS-RA1", NorthId, North, new DateTime(2024, 5, 20), 71, 11000m);
            var rb1 = AddReceipt("SLS-RB1", SouthId, South, new DateTime(2024, 5, 25), 71, 2670m, fee: 330m);
            AddReceipt("SLS-RB2", SouthId, South, new DateTime(2024, 6, 10), 73, 4000m);

            AddBill("SLS-BA04", North, 4, charge: 11000m, presentBalance: 11000m, balance: 0m, slips: new[] { a1 });
            AddBill("SLS-BA05", North, 5, charge: 22500m, presentBalance: 22500m, balance: 22500m, slips: new[] { a2, ra1 });
            AddBill("SLS-BB04", South, 4, charge: 5500m, presentBalance: 5500m, balance: 2500m, slips: new[] { b1 });
            AddBill("SLS-BB05", South, 5, charge: 8500m, presentBalance: 11000m, balance: 8500m, slips: new[] { b2, rb1 });
        }

        /// <summary>Removes every row the sales tests added.</summary>
        public static void Clear()
        {
            Execute("delete from d_denpyou_kokyaku where denpyou_id in (select id from d_denpyou where denpyou_code like 'SLS%')");
            Execute("delete from d_denpyou_ryoukin where denpyou_id in (select id from d_denpyou where denpyou_code like 'SLS%')");
            Execute("delete from d_seikyuu_to_denpyou where seikyuu_id in (select id from d_seikyuu where seikyuu_code like 'SLS%')");
            Execute("delete from d_seikyuu_detail where id in (select id from d_seikyuu where seikyuu_code like 'SLS%')");
            Execute("delete from d_seikyuu where seikyuu_code like 'SLS%'");
            Execute("delete from d_denpyou where denpyou_code like 'SLS%'");
            Execute("delete from m_kokyaku_kubun where kokyaku_code like 'SLS%'");
            Execute("delete from m_kokyaku_tel where kokyaku_code like 'SLS%'");
            Execute("delete from m_kokyaku where kokyaku_code like 'SLS%'");
            Execute("delete from m_ryoukin_kihon where pattern_id in (901, 902)");
        }

        /// <summary>A customer billed monthly at month end, due a month later, in Tokyo.</summary>
        public static int AddCustomer(string code, string name, string kana, string person, string telephone)
        {
            Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, kokyaku_mei_kana, tantousha_mei, juusho1_id, juusho2, juusho3, " +
                    "kakutei_flg, shiharai_houhou_id, shime_bi, shiharai_bi, shiharai_site) " +
                    "values (@p0, @p1, @p2, @p3, 13, '千代田区丸の内1-1', 'ビル', 1, 2, 30, 30, 1)", code, name, kana, person);
            Execute("insert into m_kokyaku_tel (kokyaku_code, kokyaku_tel_id, tel) values (@p0, 1, @p1)", code, telephone);
            Execute("insert into m_kokyaku_kubun (kokyaku_code, kokyaku_kubun_id) values (@p0, 1), (@p0, 5)", code);
            return Bill.BillTesting.CustomerId(code);
        }

        /// <summary>
        /// A fixed (status 60) spot slip of the account: basic charge = sales less extra, the extra
        /// charge, and its subtotal, advance, discount, tax and total rows.
        /// </summary>
        public static int AddSlip(string code, int accountId, string accountCode, DateTime day, int patternId, int paymentWay,
            decimal sales, decimal tax, decimal advance = 0m, decimal discount = 0m, decimal extra = 0m, int status = 60)
        {
            var id = AddOrder(code, accountId, accountCode, day, 100, status, paymentWay, patternId);
            AddCharge(id, 1, sales - extra, unitSize: 1m);
            if (extra != 0m) AddCharge(id, 2, extra);
            AddCharge(id, 19, sales);
            if (advance != 0m) AddCharge(id, 29, advance);
            if (discount != 0m) AddCharge(id, 42, discount);
            AddCharge(id, 41, tax);
            AddCharge(id, 49, sales + advance + discount + tax);
            return id;
        }

        /// <summary>A receipt slip (type 210): the amount by its way (71 transfer, 73 cash), the fee, their total as 78, all negative.</summary>
        public static int AddReceipt(string code, int accountId, string accountCode, DateTime day, int way, decimal amount, decimal fee = 0m)
        {
            var id = AddOrder(code, accountId, accountCode, day, 210, 60, 11, null);
            AddCharge(id, way, -amount);
            if (fee != 0m) AddCharge(id, 72, -fee);
            AddCharge(id, 78, -(amount + fee));
            return id;
        }

        /// <summary>The bill of a month of 2024: closed at month end, submitted the next day, due at the next month's end.</summary>
        public static void AddBill(string code, string account, int month, decimal charge, decimal presentBalance, decimal balance, int[] slips)
        {
            var begin = new DateTime(2024, month, 1);
            var end = begin.AddMonths(1).AddDays(-1);
            Execute("insert into d_seikyuu (seikyuu_code, account_code, begin_date, end_date, submit_date, pay_plan_date) values (@p0, @p1, @p2, @p3, @p4, @p5)",
                code, account, begin, end, end.AddDays(1), end.AddDays(1).AddMonths(1).AddDays(-1));
            var id = Convert.ToInt32(Scalar("select id from d_seikyuu where seikyuu_code = @p0", code));
            Execute("insert into d_seikyuu_detail (id, present_charge, present_balance, balance) values (@p0, @p1, @p2, @p3)", id, charge, presentBalance, balance);
            foreach (var slip in slips)
            {
                Execute("insert into d_seikyuu_to_denpyou (seikyuu_id, denpyou_id) values (@p0, @p1)", id, slip);
            }
        }

        private static int AddOrder(string code, int accountId, string accountCode, DateTime day, int slipType, int status, int paymentWay, int? patternId)
        {
            Execute("insert into d_denpyou (denpyou_code, account_id, denpyou_status, denpyou_shubetsu_id, shiharai_houhou_id, pattern_id, account_date) " +
                    "values (@p0, @p1, @p2, @p3, @p4, @p5, @p6)", code, accountId, status, slipType, paymentWay, patternId, day);
            var id = Convert.ToInt32(Scalar("select id from d_denpyou where denpyou_code = @p0", code));
            Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_code, kokyaku_mei) values (@p0, @p1, -9999, @p2, '請求先')", id, accountId, accountCode);
            Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_mei) values (@p0, 0, 0, '荷受商店')", id);
            Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_mei) values (@p0, 0, 19, '荷届倉庫')", id);
            return id;
        }

        private static void AddCharge(int id, int kind, decimal price, decimal? unitSize = null)
        {
            Execute("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, unit_size, price) values (@p0, @p1, @p2, @p3)", id, kind, unitSize, price);
        }

        public static void Execute(string sql, params object[] values)
        {
            Bill.BillTesting.Execute(sql, values);
        }

        private static object Scalar(string sql, params object[] values)
        {
            return Bill.BillTesting.Read(sql, values);
        }

        /// <summary>An amount as the reports and ledgers write it (ja-JP currency).</summary>
        public static string Money(decimal value)
        {
            return value.ToString("c", Japanese);
        }

        /// <summary>The texts printed on a page of a report run, top to bottom, left to right.</summary>
        public static List<string> Texts(SectionReport report, int pageNumber)
        {
            return report.Document.Pages[pageNumber - 1].Items.OrderBy(i => i.Top).ThenBy(i => i.Left).Select(i => i.Text.Trim()).ToList();
        }

        /// <summary>Waits for a view model's command started on a worker (its IsWorking falls back).</summary>
        public static void WaitWhile(Func<bool> working)
        {
            var until = DateTime.Now.AddSeconds(30);
            while (working())
            {
                if (DateTime.Now > until) throw new TimeoutException("The view model is still working.");
                Thread.Sleep(20);
            }
        }
    }
}
