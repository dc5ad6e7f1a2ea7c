/*
 * Drives the customer edit view model against the database. NewCustomer builds a view model around
 * a fresh Customer, fills in the details and wires BillTesting.Answer to collect the texts shown.
 * Each test then runs a command and checks the texts and the stored rows. The constructor inserts
 * fare pattern 9007 so that the view model lists a discount for it, and Dispose removes that row
 * after each test, since xUnit builds one instance per test.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Master;
using Belmeren.Tests.Bill;
using Xunit;

namespace Belmeren.Tests.Master
{
    /// <summary>
    /// Customers (menu 5030/19020, 11040): the edit window's view model registers a new customer
    /// with its kinds, telephone and per-pattern discount and the payment terms, and updates it; a
    /// customer without a name is refused.
    /// </summary>
    [Collection("Database")]
    public class CustomerEditTests : IDisposable
    {
        /// <summary>A fare pattern of these tests (the discounts are one per pattern).</summary>
        private const int PatternId = 9007;

        /// <summary>
        /// BillTesting.Prepare supplies the operator that is passed to every view model built here.
        /// </summary>
        private readonly OperatorInfo _operator = BillTesting.Prepare();
        /// <summary>
        /// Eight hex characters of a new GUID give each test its own customer name, so the name
        /// checks read back this test's row.
        /// </summary>
        private readonly string _name = "顧客" + Guid.NewGuid().ToString("N").Substring(0, 8);

        public CustomerEditTests()
        {
            // insert ignore leaves an existing row with this pattern id as it is, so a row already
            // there does not make the constructor fail.
            BillTesting.Execute("insert ignore into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, pattern_name, unit_size, price) values (@p0, 1, '顧客テスト便', 1, 1000)", PatternId);
        }

        public void Dispose()
        {
            BillTesting.Execute("delete from m_ryoukin_kihon where pattern_id = @p0", PatternId);
        }

        /// <summary>
        /// A fresh Customer makes the view model a new registration, as the test asserts. Answer is
        /// attached before the fields are set, and its receiver is handed out so the caller can
        /// keep it alive while the commands run.
        /// </summary>
        private CustomerEditViewModel NewCustomer(List<string> shown, out Action<Livet.Messaging.InteractionMessage> answers)
        {
            var viewModel = new CustomerEditViewModel { OperatorInfo = _operator, Customer = new Customer() };
            answers = BillTesting.Answer(viewModel, true, shown);
            viewModel.Customer.Name = _name;
            viewModel.Customer.Kana = "テストコキャク";
            viewModel.Customer.PrefectureId = 13;
            viewModel.Customer.Address = "新宿区西新宿2-8-1";
            viewModel.Customer.Telephone = "03-5321-1111";
            return viewModel;
        }

        [Fact]
        public void ANewCustomerIsRegisteredWithItsDetailsAndThenUpdated()
        {
            var shown = new List<string>();
            Action<Livet.Messaging.InteractionMessage> answers;
            var viewModel = NewCustomer(shown, out answers);
            Assert.True(viewModel.IsNewly);
            viewModel.IsMonthlyCharge = true;
            viewModel.CloseDate = 20;
            // Discounts holds one entry per fare pattern, so Single finds the one for the pattern
            // the constructor inserted.
            var discount = viewModel.Discounts.Single(d => d.PatternId == PatternId);
            discount.Rate = 5m;

            // Registering asks first and then reports, which the two texts below check in that
            // order.
            viewModel.RegistCommand.Execute();

            Assert.Equal(new[] { "登録しますか?", "登録しました。" }, shown);
            var id = viewModel.Customer.Id;
            Assert.NotEqual(0, id);
            var row = BillTesting.Rows("select kokyaku_mei, shime_bi, shiharai_houhou_id, account_id from m_kokyaku where id = @p0", id).Rows[0];
            Assert.Equal(_name, row["kokyaku_mei"]);
            Assert.Equal(20, Convert.ToInt32(row["shime_bi"]));
            Assert.Equal((int)PaymentWay.MonthlyCharge, Convert.ToInt32(row["shiharai_houhou_id"]));
            // A customer registered here is its own account, so account_id equals the new id.
            Assert.Equal(id, Convert.ToInt32(row["account_id"]));
            // The telephone and the kinds are stored against the customer Code, while the discount
            // is stored against the Id.
            Assert.Equal("03-5321-1111", BillTesting.Read("select tel from m_kokyaku_tel where kokyaku_code = @p0", viewModel.Customer.Code));
            Assert.Equal(5L, Convert.ToInt64(BillTesting.Read("select count(*) from m_kokyaku_kubun where kokyaku_code = @p0", viewModel.Customer.Code)));
            Assert.Equal(5m, Convert.ToDecimal(BillTesting.Read("select waribiki_ritsu from m_kokyaku_waribiki where kokyaku_id = @p0 and pattern_id = @p1", id, discount.PatternId)));

            // The list is cleared so that only the update's question and notice are compared.
            shown.Clear();
            viewModel.Customer.Name = _name + "改";
            viewModel.UpdateCommand.Execute();

            // Keeps the receiver from NewCustomer reachable until both commands have run. The
            // Livet messenger holds receivers weakly, so without this the answers could stop.
            GC.KeepAlive(answers);
            Assert.Equal(new[] { "更新しますか?", "更新しました。" }, shown);
            Assert.Equal(_name + "改", BillTesting.Read("select kokyaku_mei from m_kokyaku where id = @p0", id));
        }

        [Fact]
        public void ACustomerWithoutANameIsRefused()
        {
            var shown = new List<string>();
            Action<Livet.Messaging.InteractionMessage> answers;
            var viewModel = NewCustomer(shown, out answers);
            viewModel.Customer.Name = "";

            viewModel.RegistCommand.Execute();

            GC.KeepAlive(answers);
            Assert.Equal(new[] { "顧客名を入力してください。" }, shown);
            // Only the refusal is shown, with no question before it, and Id stays 0. The name is
            // therefore checked before anything is asked or stored.
            Assert.Equal(0, viewModel.Customer.Id);
        }
    }
}
