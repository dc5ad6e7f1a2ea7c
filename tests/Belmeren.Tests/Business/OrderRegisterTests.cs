/*
 * Registers spot orders for newly made customers through OrderRegister and reads back what was
 * stored. RegistForNewClient gives the same business as client, receipt, deliver and account, lets
 * a test adjust the register, then inserts the client and the order in one transaction. The tests
 * check the order code, the stored customer, the order search, the delivery finish fields, a
 * lookup of an id with no customer, and a registration with status Fixed.
 */
using System;
using System.Linq;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using MySql.Data.MySqlClient;
using Xunit;

namespace Belmeren.Tests.Business
{
    [Collection("Database")]
    public class OrderRegisterTests
    {
        /// <summary>
        /// Fills in the fields a customer needs to be inserted; only the type and name change from
        /// call to call.
        /// </summary>
        private static Customer NewCustomer(CustomerType type, string name)
        {
            return new Customer
            {
                CustomerType = type,
                Name = name,
                Kana = "テスト",
                PrefectureId = 13,
                Address = "千代田区丸の内1-1",
                Telephone = "03-1111-2222",
                PaymentWay = PaymentWay.Cash,
            };
        }

        /// <summary>Registers the order for a new client of the name (receipt, deliver and account the same business); returns the client.</summary>
        private static Customer RegistForNewClient(Order order, string name, Action<OrderRegister> prepare = null)
        {
            var client = NewCustomer(CustomerType.Client, name);
            var register = new OrderRegister(order);
            register.SetClient(client);
            // Receipt, deliver and account are the same business as the client, so they take its new id.
            register.SetReceipt(NewCustomer(CustomerType.Receipt, name));
            register.SetDeliver(NewCustomer(CustomerType.Deliver, name));
            register.SetAccount(NewCustomer(CustomerType.Account, name));
            // The hook runs after all four customers are set and before anything is written, so
            // what it changes is saved with the order.
            prepare?.Invoke(register);

            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                db.BeginTransaction();
                // The new customer gets its id and code the way OrderRegister.RegistCustomer gives them.
                var generator = CustomerCodeGenerator.Create(db);
                client.Id = client.AccountId = generator.NewId;
                client.Code = generator.NewCustomerCode;
                // Inserting the client is expected to affect exactly one row; after that Regist
                // must return true before the commit.
                Assert.Equal(1, db.ExecuteNonQuery(OrderUpdater.GetInsertCustomer(client, 1)));
                Assert.True(register.Regist(db, 1));
                db.Commit();
            }
            return client;
        }

        [Fact]
        public void RegistersAnOrderForANewCustomerAndReadsItBack()
        {
            // SystemInfo is reset from the database before an order is registered.
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) SystemInfo.Reset(db);
            var name = "依頼主" + Guid.NewGuid().ToString("N").Substring(0, 8);
            var order = new Order { SlipType = SlipTypes.Spot, Status = Belmeren.Mivetia.Common.SlipStatus.Accepted, PaymentWay = PaymentWay.Cash, PatternId = 1, OrderNote = "テスト伝票" };
            var client = RegistForNewClient(order, name);

            Assert.NotEqual(0, order.OrderId);
            // The order code is expected to start with SP and today's date as yyMMdd, for example
            // SP230410 on 10 April 2023.
            Assert.StartsWith("SP" + DateTime.Now.ToString("yyMMdd"), order.Code);
            var stored = Customer.Create(client.Id);
            Assert.Equal(name, stored.Name);
            Assert.Equal(8, stored.Code.Length);
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                // This reads the customer as it is stored on the order for the Deliver position,
                // and checks that it keeps the client's name and code.
                var onOrder = Customer.Create(client.Id, order.OrderId, DeliveryOrderNo.Deliver, db);
                Assert.Equal(name, onOrder.Name);
                Assert.Equal(client.Code, onOrder.Code);

                // The order search finds it by the client's code, but not among fixed orders.
                var searcher = new OrderSearcher { CustomerCode = client.Code, SelectionCustomerType = (int)CustomerType.Client, IsSpot = true, IsNotYet = true };
                searcher.CreateOrders(db);
                var found = searcher.GetOrders(db);
                Assert.Equal(order.OrderId, Assert.Single(found.Rows.Cast<System.Data.DataRow>()).ToInt32("denpyou_id"));
                // Four customer rows are expected, the same count as the client, receipt, deliver
                // and account given in RegistForNewClient.
                Assert.Equal(4, searcher.GetCustomers(db).Rows.Count);

                // The order is a spot order, so a search limited to fixed orders finds nothing for
                // the same code.
                searcher = new OrderSearcher { CustomerCode = client.Code, SelectionCustomerType = (int)CustomerType.Client, IsFixed = true };
                searcher.CreateOrders(db);
                Assert.Empty(searcher.GetOrders(db).Rows);
            }
        }

        [Fact]
        public void ADeliveryFinishKeepsItsSexAndSign()
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) SystemInfo.Reset(db);
            var name = "届先" + Guid.NewGuid().ToString("N").Substring(0, 8);
            var order = new Order { SlipType = SlipTypes.Spot, Status = Belmeren.Mivetia.Common.SlipStatus.Accepted, PaymentWay = PaymentWay.Cash, PatternId = 1 };
            RegistForNewClient(order, name, register =>
            {
                register.DeliverScheduler.FinishDate = DateTime.Today;
                register.DeliverScheduler.Sex = ItemDef.Sex.Female;
                register.DeliverScheduler.Sign = ItemDef.SignTypes.Sign;
            });

            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            using (var command = new MySqlCommand("select sex_id, sign_id from d_denpyou_kokyaku where denpyou_id = @id and order_no = @order_no;"))
            {
                command.Parameters.AddWithValue("@id", order.OrderId);
                command.Parameters.AddWithValue("@order_no", (int)DeliveryOrderNo.Deliver);
                // The Deliver position must have exactly one customer row on the order.
                var stored = Assert.Single(db.GetDataTable(command).Rows.Cast<System.Data.DataRow>());
                Assert.Equal((int)ItemDef.Sex.Female, stored.ToInt32("sex_id"));
                Assert.Equal((int)ItemDef.SignTypes.Sign, stored.ToInt32("sign_id"));
            }
        }

        [Fact]
        public void AMissingCustomerIsNotFound()
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                // int.MaxValue is used as an id that no customer has. Create then returns a
                // customer whose Id is 0, rather than nothing.
                Assert.False(Customer.Exists(db, int.MaxValue));
                Assert.Equal(0, Customer.Create(db, int.MaxValue).Id);
            }
        }

        [Fact]
        public void AFixedOrderWithoutDriversIsRegistered()
        {
            var name = "確定" + Guid.NewGuid().ToString("N").Substring(0, 8);
            // No drivers are set on the register, so the test passes when RegistForNewClient's
            // assertions hold for status Fixed.
            var order = new Order { SlipType = SlipTypes.Spot, Status = Belmeren.Mivetia.Common.SlipStatus.Fixed, PaymentWay = PaymentWay.Cash, PatternId = 1 };
            RegistForNewClient(order, name);
        }
    }
}
