using System;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.Tests.Bill;

namespace Belmeren.Tests.Master
{
    /// <summary>
    /// A regular (定期便) contract for the regular order tests: stored through 021's RegularRegister
    /// with a monthly-billed client (its own account), a pickup and a delivery customer, and a driver.
    /// </summary>
    internal static class RegularTesting
    {
        /// <summary>A customer stored in the master for the regular's slots; returns it.</summary>
        private static Customer StoredCustomer(MySqlFacade db, CustomerType type, string name)
        {
            var customer = new Customer { CustomerType = type, Name = name, Kana = "テスト", PrefectureId = 13, Address = "新宿区西新宿2-8-1" };
            var generator = CustomerCodeGenerator.Create(db);
            customer.Id = generator.NewId;
            customer.AccountId = customer.Id;
            customer.Code = generator.NewCustomerCode;
            db.ExecuteNonQuery(OrderUpdater.GetInsertCustomer(customer, 1));
            return customer;
        }

        /// <summary>
        /// Registers a regular running from beginDate to endDate every weekday chosen by week (bit 1
        /// Sunday ... 64 Saturday), 09:00 to 17:00, at price less discount.
        /// </summary>
        public static Regular Register(SlipTypes slipType, DateTime beginDate, DateTime endDate, int week = 0, decimal price = 5000m, decimal discount = 500m)
        {
            var regular = new Regular
            {
                SlipType = slipType, Title = "定期" + Guid.NewGuid().ToString("N").Substring(0, 6), PatternId = 1,
                BeginDate = beginDate, EndDate = endDate, Week = week, Price = price, Discount = discount,
                BeginTime = "09:00", EndTime = "17:00",
            };
            var register = new RegularRegister(ref regular) { StartTime = "09:00", EndTime = "17:00" };
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                var client = StoredCustomer(db, CustomerType.Client, "定期依頼主");
                db.ExecuteNonQuery(new MySql.Data.MySqlClient.MySqlCommand("update m_kokyaku set shiharai_houhou_id = " + (int)PaymentWay.MonthlyCharge + " where id = " + client.Id));
                regular.ClientId = client.Id;
                regular.AccountId = client.Id;
                register.SetClient(client);
                register.SetReceipt(StoredCustomer(db, CustomerType.Receipt, "定期荷受"));
                register.SetDeliver(StoredCustomer(db, CustomerType.Deliver, "定期荷届"));
                register.SetAccount(Customer.Create(db, client.Id));
            }
            if (!register.Regist(1)) throw new InvalidOperationException("the regular was not registered");
            return regular;
        }

        /// <summary>A driver at work (in group 0: the delivery chart reads every driver's group); returns its id.</summary>
        public static int NewDriver()
        {
            return Delivery.DeliveryTesting.NewDriver("R" + Guid.NewGuid().ToString("N").Substring(0, 8), "定期 太郎");
        }
    }
}
