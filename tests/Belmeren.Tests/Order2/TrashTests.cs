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

        /// <summary>A deleted order paid monthly, billed to a new account.</summary>
        public TrashTests()
        {
            BillTesting.Prepare();
            _account = BillTesting.NewAccount("削除伝票請求先");
            var customerId = Convert.ToInt32(BillTesting.Read("select id from m_kokyaku where kokyaku_code = @p0", _account));
            _code = "DL" + Guid.NewGuid().ToString("N").Substring(0, 8);
            BillTesting.Execute("insert into d_denpyou (denpyou_code, client_id, account_id, denpyou_status, denpyou_shubetsu_id, shiharai_houhou_id, sakujo_flg, touroku_date, update_date, account_date) " +
                                "values (@p0, @p1, @p1, 10, 100, 2, 1, now(), now(), '2026-03-10')", _code, customerId);
            _orderId = Convert.ToInt32(BillTesting.Read("select id from d_denpyou where denpyou_code = @p0", _code));
            BillTesting.Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_code, kokyaku_mei, reserve_flg) " +
                                "values (@p0, @p1, -1, @p2, '削除伝票請求先', 0), (@p0, @p1, 0, @p2, '削除伝票請求先', 0), (@p0, @p1, 19, @p2, '削除伝票請求先', 0), (@p0, @p1, -9999, @p2, '削除伝票請求先', 0)",
                                _orderId, customerId, _account);
            BillTesting.Execute("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, unit_size, price) values (@p0, 49, 0, 5500)", _orderId);
        }

        private DeleteOrder Listed()
        {
            var vm = new TrashViewModel { OperatorInfo = BillTesting.Prepare() };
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

            Assert.True(order.Restore(BillTesting.Prepare()));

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
