using System;
using System.Linq;
using Belmeren.Mivetia.Order2;
using Belmeren.Tests.Bill;
using Xunit;

namespace Belmeren.Tests.Order2
{
    /// <summary>
    /// The deleted orders window (menu 11013): its view model lists the orders deleted in the last three
    /// months, and an order is restored unless a bill is issued on or after its account date.
    /// </summary>
    [Collection("Database")]
    public class TrashTests
    {
        private readonly string _account;
        private readonly string _code;
        private readonly int _orderId;
        private readonly Belmeren.dss.Forms2.OperatorInfo _operator;

        /// <summary>A deleted order paid monthly, billed to a new account.</summary>
        public TrashTests()
        {
            _operator = BillTesting.Prepare();
            _account = BillTesting.NewAccount("削除伝票請求先");
            _code = "DL" + Guid.NewGuid().ToString("N").Substring(0, 8);
            _orderId = BillTesting.NewOrder(_code, _account, "削除伝票請求先", new DateTime(2026, 3, 10), deleted: true);
            BillTesting.Execute("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, unit_size, price) values (@p0, 49, 0, 5500)", _orderId);
        }

        private DeleteOrder Listed()
        {
            var vm = new TrashViewModel { OperatorInfo = _operator };
            vm.Initialize();
            return vm.Orders.SingleOrDefault(o => o.Code == _code);
        }

        [Fact]
        public void ADeletedOrderIsListedAndRestored()
        {
            var order = Listed();
            Assert.NotNull(order);
            Assert.Equal(5500m, order.Price);
            Assert.False(order.ValidateAccounted());

            Assert.True(order.Restore(_operator));

            Assert.Equal(0, Convert.ToInt32(BillTesting.Read("select sakujo_flg from d_denpyou where id = @p0", _orderId)));
            Assert.Null(Listed());
        }

        [Fact]
        public void AnOrderIsNotRestoredOnceABillCoversItsAccountDate()
        {
            BillTesting.NewBill(_account, new DateTime(2026, 3, 20), 5500m, 5500m);

            Assert.True(Listed().ValidateAccounted());
        }
    }
}
