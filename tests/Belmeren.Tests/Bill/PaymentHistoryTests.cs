using System;
using System.Collections.Generic;
using System.Linq;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Bill;
using Xunit;

namespace Belmeren.Tests.Bill
{
    /// <summary>
    /// The payment history (PaymentHistorySummaryWindow): the receipts of a period listed line by
    /// line from MariaDB, deleted with their bills recalculated, and printed as PaymentSummaryReport.
    /// </summary>
    [Collection("Database")]
    public class PaymentHistoryTests
    {
        private readonly OperatorInfo _operator;

        public PaymentHistoryTests()
        {
            _operator = BillTesting.Prepare();
        }

        /// <summary>
        /// Registers a receipt of today the way the receipt screen does; returns its slip code.
        /// </summary>
        private string Receive(string code, decimal transfer, decimal fee)
        {
            var shown = new List<string>();
            using (var vm = new ReceiptMoneyViewModel { OperatorInfo = _operator })
            {
                var receiver = BillTesting.Answer(vm, true, shown);
                vm.Initialize();
                vm.CustomerCode = code;
                vm.Prices.Transfer = transfer;
                vm.Prices.Fee = fee;
                vm.RegistCommand.Execute();
                GC.KeepAlive(receiver);
            }
            return BillTesting.Read("select dd.denpyou_code from d_denpyou dd inner join m_kokyaku mk on mk.id = dd.account_id where mk.kokyaku_code = @p0 and dd.sakujo_flg = 0", code).ToString();
        }

        private static List<PaymentHistory> Search(string beginReceipt, string endReceipt, string beginCustomer, string endCustomer)
        {
            return PaymentHistories.Create(DateTime.Today.AddMonths(-1), DateTime.Today.AddDays(1).AddSeconds(-1),
                beginReceipt, endReceipt, beginCustomer, endCustomer).ToList();
        }

        /// <summary>
        /// Each way of payment of a receipt is one line, with the amount as paid (not the stored
        /// negative) and without the total line; the code ranges pick the customers and receipts.
        /// </summary>
        [Fact]
        public void TheHistoryListsEachWayOfPaymentWithinTheRanges()
        {
            var first = BillTesting.NewAccount("履歴一商事");
            BillTesting.NewBill(first, DateTime.Today.AddDays(-10), 10000m, 10000m);
            var second = BillTesting.NewAccount("履歴二商事");
            BillTesting.NewBill(second, DateTime.Today.AddDays(-10), 20000m, 20000m);
            var firstReceipt = Receive(first, 3000m, 500m);
            var secondReceipt = Receive(second, 9000m, 0m);

            var lines = Search(null, null, first, first);

            Assert.Equal(new[] { ("振込", 3000m), ("手数料", 500m) }, lines.Select(h => (h.PaymentWay, h.ReceiptPrice)));
            var line = lines[0];
            Assert.Equal(firstReceipt, line.ReceiptCode);
            Assert.Equal("履歴一商事", line.CustomerName);
            Assert.Equal("本店経理部", line.CustomerBranchPost);
            Assert.Equal(DateTime.Today, line.ReceiptDate.Date);
            Assert.Equal("", line.MaturityDate);
            var byReceipt = Search(secondReceipt, secondReceipt, null, null);
            var only = Assert.Single(byReceipt);
            Assert.Equal((second, "振込", 9000m), (only.CustomerCode, only.PaymentWay, only.ReceiptPrice));
        }

        /// <summary>
        /// Deleting a receipt takes its money off the customer's bills again. When a bill was issued
        /// after the receipt date, the screen asks first, and a "no" stops the deletion.
        /// </summary>
        [Fact]
        public void DeletingAReceiptRestoresTheBillsBalance()
        {
            var code = BillTesting.NewAccount("削除商事");
            var bill = BillTesting.NewBill(code, DateTime.Today.AddDays(-10), 10000m, 10000m);
            Receive(code, 4000m, 0m);
            Assert.Equal(6000m, BillTesting.BillBalance(bill));
            var history = Assert.Single(Search(null, null, code, code));
            var shown = new List<string>();
            using (var vm = new PaymentHistorySummaryViewModel { OperatorInfo = _operator })
            {
                var receiver = BillTesting.Answer(vm, false, shown);

                Assert.True(history.ValidateBillWash(vm));
                Assert.Empty(shown);
                Assert.Equal(1, history.Delete(_operator.OperatorId));

                Assert.Equal(10000m, BillTesting.BillBalance(bill));
                Assert.Empty(Search(null, null, code, code));

                BillTesting.NewBill(code, DateTime.Today.AddDays(20), 5000m, 5000m);
                Assert.False(history.ValidateBillWash(vm));
                GC.KeepAlive(receiver);
                Assert.StartsWith("入金日より後に発行された請求書が存在します。", Assert.Single(shown));
            }
        }

        /// <summary>
        /// A start code alone searches that one code: the empty end takes it; an end already
        /// entered is kept. The range starts a month before today's end.
        /// </summary>
        [Fact]
        public void AStartCodeAloneSearchesThatCode()
        {
            using (var vm = new PaymentHistorySummaryViewModel())
            {
                Assert.Equal(DateTime.Today.AddMonths(-1), vm.BeginDate);
                Assert.Equal(DateTime.Today, vm.EndDate.Date);
                Assert.Empty(vm.Histories);

                vm.BeginCustomerCode = "B0001";
                vm.BeginReceiptCode = "R0001";
                vm.BeginCustomerCode = "B0000";

                Assert.Equal("B0001", vm.EndCustomerCode);
                Assert.Equal("R0001", vm.EndReceiptCode);
            }
        }

        /// <summary>
        /// The printed list carries the period and a line per payment, with the amount in yen.
        /// </summary>
        [Fact]
        public void TheSummaryReportPrintsThePeriodAndEachLine()
        {
            var histories = new[]
            {
                new PaymentHistory { CustomerCode = "B00000001", CustomerName = "印刷商事", CustomerBranchPost = "本店", ReceiptCode = "NY2604010001", ReceiptDate = new DateTime(2026, 4, 1), PaymentWay = "振込", MaturityDate = "", ReceiptPrice = 123456m, Note = "四月分" },
                new PaymentHistory { CustomerCode = "B00000002", CustomerName = "手形商会", CustomerBranchPost = "", ReceiptCode = "NY2604020001", ReceiptDate = new DateTime(2026, 4, 2), PaymentWay = "手形", MaturityDate = "2026/06/30", ReceiptPrice = 5000m, Note = "" },
            };
            using (var report = new PaymentSummaryReport("2026/04/01 ～ 2026/04/30", histories))
            {
                report.Run();

                var page = report.Document.Pages[0].ToString();
                Assert.Contains("2026/04/01 ～ 2026/04/30", page);
                Assert.Contains("印刷商事", page);
                Assert.Contains("¥123,456", page);
                Assert.Contains("2026/06/30", page);
                Assert.Contains("NY2604020001", page);
            }
        }
    }
}
