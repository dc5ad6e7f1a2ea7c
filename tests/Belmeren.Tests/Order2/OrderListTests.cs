using System;
using System.Linq;
using Belmeren.dss.Business;
using Belmeren.Tests.Bill;
using Xunit;

namespace Belmeren.Tests.Order2
{
    /// <summary>
    /// The order list (menu 1020/11020): OrderListViewModel.Search lists a customer's orders through OrderSearcher,
    /// and its delete command flags the checked ones through OrderRows.Delete, all but those an issued bill holds.
    /// </summary>
    [Collection("Database")]
    public class OrderListTests
    {
        private readonly string _account;
        private readonly int[] _orderIds;

        /// <summary>Two spot orders registered today by the new customer.</summary>
        public OrderListTests()
        {
            BillTesting.Prepare();
            _account = BillTesting.NewAccount("伝票検索の依頼主");
            _orderIds = Enumerable.Range(0, 2)
                .Select(_ => BillTesting.NewOrder("OL" + Guid.NewGuid().ToString("N").Substring(0, 8), _account, "伝票検索の依頼主", DateTime.Today))
                .ToArray();
        }

        /// <summary>
        /// The search as OrderListViewModel.Search builds it from the window's default conditions and a client's code;
        /// the rows at the given places are checked and deleted (OrderRows.Delete). OrderRow (which holds a WPF
        /// Visibility) stays out of the signatures, which the test runner reads before the WPF stand-ins are in.
        /// </summary>
        private int[] Search(params int[] toDelete)
        {
            var rows = new OrderSearcher
            {
                CustomerCode = _account,
                SelectionCustomerType = (int)CustomerType.Client,
                IsRegistDate = true,
                FromDate = DateTime.Today.AddMonths(-1),
                ToDate = DateTime.Today,
                IsSpot = true,
                IsNotYet = true,
            }.GetCollection().OrderBy(row => row.伝票ID).ToArray();
            foreach (var index in toDelete) rows[index].IsChecked = true;
            Deleted = OrderRows.Delete(rows, 1);
            return rows.Select(row => row.伝票ID).ToArray();
        }

        private int Deleted { get; set; }

        [Fact]
        public void TheListFindsTheOrdersAndDeletesTheCheckedOne()
        {
            Assert.Equal(_orderIds, Search(0));
            Assert.Equal(1, Deleted);

            Assert.Equal(new[] { _orderIds[1] }, Search());
        }

        [Fact]
        public void ABilledOrderStaysWhenTheCheckedOnesAreDeleted()
        {
            var billId = BillTesting.NewBill(_account, DateTime.Today, 5500m, 5500m);
            BillTesting.Execute("insert into d_seikyuu_to_denpyou (seikyuu_id, denpyou_id) values (@p0, @p1)", billId, _orderIds[1]);

            Search(0, 1);

            Assert.Equal(1, Deleted);
            Assert.Equal(new[] { _orderIds[1] }, Search());
        }

        /// <summary>An order saved without a driver has a seeking-car row: its drivers come from the search's second select.</summary>
        [Fact]
        public void AnOrderSavedWithoutADriverIsListed()
        {
            BillTesting.Execute("insert into d_denpyou_seeking_car (denpyou_id, seeking_price) values (@p0, 3000)", _orderIds[1]);

            Assert.Equal(_orderIds, Search());
        }
    }
}
