using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Bill;
using Livet.Messaging;
using Xunit;

namespace Belmeren.Tests.Bill
{
    /// <summary>
    /// The receipt screens (ReceiptMoneyWindow, ReceiptGPWindow): their view models, as the windows
    /// bind them, enter money received against a customer's bills in MariaDB.
    /// </summary>
    [Collection("Database")]
    public class ReceiptTests
    {
        private readonly OperatorInfo _operator;

        public ReceiptTests()
        {
            _operator = BillTesting.Prepare();
        }

        private static DataTable ReceiptSlips(string accountCode)
        {
            return BillTesting.Rows(
                "select dd.id, dd.denpyou_code, dd.denpyou_shubetsu_id, dd.denpyou_status, dd.shiharai_houhou_id, dd.account_date, dd.denpyou_bikou " +
                "from d_denpyou dd inner join m_kokyaku mk on mk.id = dd.account_id where mk.kokyaku_code = @p0 and dd.sakujo_flg = 0", accountCode);
        }

        /// <summary>
        /// The customer's open bill is shown with the amount to be paid; the money entered by
        /// transfer less the bank's fee is registered as a receipt slip (with one negated line per
        /// way of payment and the total), and the bill's balance drops by the total.
        /// </summary>
        [Fact]
        public void AReceiptIsRegisteredAndLowersTheBillsBalance()
        {
            var code = BillTesting.NewAccount("入金商事");
            var bill = BillTesting.NewBill(code, DateTime.Today.AddDays(-10), 10000m, 10000m);
            var shown = new List<string>();
            using (var vm = new ReceiptMoneyViewModel { OperatorInfo = _operator })
            {
                var receiver = BillTesting.Answer(vm, true, shown);
                vm.Initialize();

                vm.CustomerCode = code;

                Assert.Equal(10000m, Assert.Single(vm.Histories).Balance);
                Assert.Equal(10000m, vm.Balance);
                Assert.Contains("入金商事", vm.AccountInfo);
                Assert.Equal("20", vm.CutOff);
                Assert.Equal("末", vm.Payment);
                Assert.False(vm.RegistCommand.CanExecute);

                vm.Prices.Transfer = 3000m;
                vm.Prices.Fee = 500m;
                vm.Note = "振込入金";
                Assert.Equal(3500m, vm.Prices.Total);
                Assert.True(vm.RegistCommand.CanExecute);

                vm.RegistCommand.Execute();

                GC.KeepAlive(receiver);
                Assert.Equal(6500m, BillTesting.BillBalance(bill));
                Assert.Equal(6500m, vm.Balance);
                Assert.Equal(0m, vm.Prices.Total);
                var slip = Assert.Single(ReceiptSlips(code).Rows.Cast<DataRow>());
                Assert.Equal(210, slip.ToInt32("denpyou_shubetsu_id"));
                Assert.Equal(60, slip.ToInt32("denpyou_status"));
                Assert.Equal(11, slip.ToInt32("shiharai_houhou_id"));
                Assert.Equal(DateTime.Today, slip.ToDateTime("account_date").Date);
                Assert.Equal("振込入金", slip["denpyou_bikou"]);
                Assert.Equal("入金データを登録しました。\n登録した入金コード ： " + slip["denpyou_code"], shown.Last());
                var lines = BillTesting.Rows("select ryoukin_kubun_id, unit_size, price from d_denpyou_ryoukin where denpyou_id = @p0 order by ryoukin_kubun_id", slip.ToInt32("id"))
                    .Rows.Cast<DataRow>().Select(r => (r.ToInt32("ryoukin_kubun_id"), r.ToDecimal("price"))).ToList();
                Assert.Equal(new[] { (71, -3000m), (72, -500m), (78, -3500m) }, lines);
            }
        }

        /// <summary>
        /// A code that names no customer, typed after a customer was shown, leaves no customer to
        /// book the money to.
        /// </summary>
        [Fact]
        public void AnUnknownCodeLeavesNoCustomerToBookTo()
        {
            var code = BillTesting.NewAccount("前得意先商事");
            using (var vm = new ReceiptMoneyViewModel { OperatorInfo = _operator })
            {
                vm.Initialize();
                vm.CustomerCode = code;
                vm.Prices.Cash = 1000m;
                Assert.True(vm.RegistCommand.CanExecute);

                vm.CustomerCode = "NOSUCH999";

                Assert.Null(vm.Customer);
                Assert.False(vm.RegistCommand.CanExecute);
            }
        }

        /// <summary>
        /// The amount not yet billed is what the customer's next bill takes: its monthly parent
        /// slips, not their child slips.
        /// </summary>
        [Fact]
        public void TheAmountNotYetBilledLeavesChildSlipsOut()
        {
            var code = BillTesting.NewAccount("親子伝票商事");
            var parent = BillTesting.NewOrder("RP" + Guid.NewGuid().ToString("N").Substring(0, 8), code, "親子伝票商事", DateTime.Today);
            var child = BillTesting.NewOrder("RC" + Guid.NewGuid().ToString("N").Substring(0, 8), code, "親子伝票商事", DateTime.Today);
            BillTesting.Execute("update d_denpyou set denpyou_status = 60, parent_id = if(id = @p1, @p0, 0) where id in (@p0, @p1)", parent, child);
            BillTesting.Execute("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, unit_size, price) values (@p0, 49, 0, 5000), (@p1, 49, 0, 2000)", parent, child);
            using (var vm = new ReceiptMoneyViewModel { OperatorInfo = _operator })
            {
                vm.Initialize();

                vm.CustomerCode = code;

                Assert.Equal(5000m, vm.NonReqested);
            }
        }

        /// <summary>
        /// Before anything is written the screen asks: for a customer with no bill, whether to take
        /// an overpayment; when a bill was issued after the receipt date, whether to recalculate it;
        /// and for the receipt itself. A "no" to any question writes nothing.
        /// </summary>
        [Fact]
        public void DecliningAQuestionWritesNoReceipt()
        {
            var unbilled = BillTesting.NewAccount("請求なし商店");
            var billedLater = BillTesting.NewAccount("後請求商店");
            BillTesting.NewBill(billedLater, DateTime.Today.AddDays(5), 8000m, 8000m);
            foreach (var code in new[] { unbilled, billedLater })
            {
                var shown = new List<string>();
                using (var vm = new ReceiptMoneyViewModel { OperatorInfo = _operator })
                {
                    var receiver = BillTesting.Answer(vm, false, shown);
                    vm.Initialize();
                    vm.CustomerCode = code;
                    vm.Prices.Cash = 1000m;

                    vm.RegistCommand.Execute();

                    GC.KeepAlive(receiver);
                    Assert.Single(shown);
                    Assert.Empty(ReceiptSlips(code).Rows);
                    Assert.Equal(1000m, vm.Prices.Total);
                }
            }
        }

        /// <summary>
        /// The money entered becomes the slip's charge lines: each way of payment used gives one
        /// negated line (none for an amount left at zero), the transfer carries its type as the unit,
        /// cash and draft carry the draft date and number, and the total line is always there.
        /// </summary>
        [Fact]
        public void TheChargeLinesFollowTheWaysOfPayment()
        {
            var prices = new ReceiptPrices();
            prices.Clear();
            prices.Transfer = 2000m;
            prices.Cash = 1000m;
            prices.Draft = 5000m;
            prices.DraftNo = "T-001";
            prices.DraftDate = new DateTime(2026, 3, 31);
            prices.Other = 300m;

            var table = prices.CreateChargeTable();

            Assert.Equal(8300m, prices.Total);
            var rows = table.Rows.Cast<DataRow>().ToDictionary(r => Convert.ToInt32(r["ryoukin_kubun_id"]));
            Assert.Equal(new[] { 71, 73, 75, 77, 78 }, rows.Keys.OrderBy(k => k));
            Assert.Equal(-2000m, Convert.ToDecimal(rows[71]["price"]));
            Assert.Equal(2m, Convert.ToDecimal(rows[71]["unit_size"]));
            Assert.Equal("T-001", rows[73]["bill_no"]);
            Assert.Equal(new DateTime(2026, 3, 31), rows[75]["bill_date"]);
            Assert.Equal(DBNull.Value, rows[77]["bill_no"]);
            Assert.Equal(-8300m, Convert.ToDecimal(rows[78]["price"]));
            Assert.Equal(DBNull.Value, rows[78]["unit_size"]);
        }

        /// <summary>
        /// The first-time adjustment is tied to the customer's first bill: the slip is registered
        /// and linked to that bill. A customer without bills cannot be adjusted.
        /// </summary>
        [Fact]
        public void AFirstAdjustmentIsLinkedToTheFirstBill()
        {
            var code = BillTesting.NewAccount("初回調整商会");
            var first = BillTesting.NewBill(code, DateTime.Today.AddMonths(-2), 5000m, 5000m);
            BillTesting.NewBill(code, DateTime.Today.AddMonths(-1), 7000m, 7000m);
            var shown = new List<string>();
            using (var vm = new ReceiptGPViewModel { OperatorInfo = _operator })
            {
                var receiver = BillTesting.Answer(vm, true, shown);
                vm.Initialize();
                vm.CustomerCode = code;
                Assert.Equal("S" + first, vm.BillCode);
                vm.Prices.Offset = 1200m;

                vm.RegistCommand.Execute();

                GC.KeepAlive(receiver);
                var slip = Assert.Single(ReceiptSlips(code).Rows.Cast<DataRow>());
                Assert.Equal(first, Convert.ToInt32(BillTesting.Read("select seikyuu_id from d_seikyuu_to_denpyou where denpyou_id = @p0", slip.ToInt32("id"))));
                Assert.Contains("入金額の調整に成功しました。", shown);
                Assert.Equal(0m, vm.Prices.Total);
            }

            using (var vm = new ReceiptGPViewModel { OperatorInfo = _operator })
            {
                vm.CustomerCode = BillTesting.NewAccount("請求なし商会");
                vm.Prices.Cash = 100m;
                Assert.True(string.IsNullOrEmpty(vm.BillCode));
                Assert.False(vm.RegistCommand.CanExecute);
            }
        }
    }
}
