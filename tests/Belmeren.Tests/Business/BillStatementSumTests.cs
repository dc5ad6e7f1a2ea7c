/*
 * Builds bills for generated accounts in MariaDB and checks BillStatementSum and BestDiscount
 * against them. Each test makes its own account code from a fresh Guid, so rows from earlier runs
 * never match its queries. NewAccountWithOrders writes orders through InsertOrder on one
 * connection, and the bill is then summed over April 2023. WithRoundType changes the TaxRoundType
 * setting for a single action and puts back the earlier value even when an assertion inside
 * throws.
 */
using System;
using System.Collections.Generic;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using MySql.Data.MySqlClient;
using Xunit;

namespace Belmeren.Tests.Business
{
    [Collection("Database")]
    public class BillStatementSumTests
    {
        /// <summary>
        /// Begin and End bound the billing period; End has no time of day, yet an order at 18:00 on
        /// that day is still summed.
        /// </summary>
        private static readonly DateTime Begin = new DateTime(2023, 4, 1);
        private static readonly DateTime End = new DateTime(2023, 4, 30);

        private static void WithRoundType(string roundType, Action action)
        {
            // The value read here is the one restored in the finally block, so later tests see the
            // setting as it was.
            var before = SystemInfo.Value("TaxRoundType");
            try
            {
                SystemInfo.SetValue("TaxRoundType", roundType);
                // SystemInfo.Reset runs after every SetValue, here and in the finally block, so
                // the code under test works with the value just set.
                using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) SystemInfo.Reset(db);
                action();
            }
            finally
            {
                SystemInfo.SetValue("TaxRoundType", before);
                using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) SystemInfo.Reset(db);
            }
        }

        /// <summary>A fixed order billed to the account, with its sales, advance and discount charges.</summary>
        private static void InsertOrder(MySqlFacade db, string accountCode, DateTime accountDate, int paymentWay, int status,
                                        decimal sales, decimal advance, decimal discount)
        {
            using (var command = new MySqlCommand(
                "insert into d_denpyou (denpyou_code, denpyou_shubetsu_id, denpyou_status, shiharai_houhou_id, account_date, parent_id, sakujo_flg) " +
                "values (@code, 100, @status, @payment, @date, 0, 0)"))
            {
                // The account code plus six hex digits keeps each slip code distinct when one
                // account gets several orders.
                command.Parameters.AddWithValue("@code", accountCode + "-" + Guid.NewGuid().ToString("N").Substring(0, 6));
                command.Parameters.AddWithValue("@status", status);
                command.Parameters.AddWithValue("@payment", paymentWay);
                command.Parameters.AddWithValue("@date", accountDate);
                db.ExecuteNonQuery(command);
            }
            // last_insert_id() is read on the same connection that ran the insert, so it gives
            // this order's id.
            var id = Convert.ToInt32(db.ExecuteScalar("select last_insert_id()"));
            using (var command = new MySqlCommand(
                "insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_code) values (@id, 0, -9999, @code)"))
            {
                command.Parameters.AddWithValue("@id", id);
                command.Parameters.AddWithValue("@code", accountCode);
                db.ExecuteNonQuery(command);
            }
            // Each tuple pairs a charge kind with its amount: kind 19 takes sales, 29 takes
            // advance and 42 takes discount.
            foreach (var charge in new[] { (19, sales), (29, advance), (42, discount) })
            {
                using (var command = new MySqlCommand(
                    "insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, unit_size, price) values (@id, @kind, 0, @price)"))
                {
                    command.Parameters.AddWithValue("@id", id);
                    command.Parameters.AddWithValue("@kind", charge.Item1);
                    command.Parameters.AddWithValue("@price", charge.Item2);
                    db.ExecuteNonQuery(command);
                }
            }
        }

        private static string NewAccountWithOrders()
        {
            var accountCode = "B" + Guid.NewGuid().ToString("N").Substring(0, 7);
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                // These two orders are the only ones billed: sales 8005 + 2000 = 10005, advance
                // 500, discount -300.
                InsertOrder(db, accountCode, new DateTime(2023, 4, 10), 2, 60, 8005m, 500m, -300m);
                InsertOrder(db, accountCode, new DateTime(2023, 4, 30, 18, 0, 0), 3, 60, 2000m, 0m, 0m);
                // Paid in cash, still open, or outside the period: none of these is billed.
                InsertOrder(db, accountCode, new DateTime(2023, 4, 12), 1, 60, 7000m, 0m, 0m);
                InsertOrder(db, accountCode, new DateTime(2023, 4, 12), 2, 10, 6000m, 0m, 0m);
                InsertOrder(db, accountCode, new DateTime(2023, 5, 1), 2, 60, 5000m, 0m, 0m);
            }
            return accountCode;
        }

        /// <summary>
        /// With floor the expected total is 10005 + 1000 + 500 - 300 = 11205, and the charge is
        /// 11205 - 205 = 11000. The ceil row has a tax one higher, and its total and charge are one
        /// higher too.
        /// </summary>
        [Theory]
        [InlineData("floor", 1000, 11205, 11000)]
        [InlineData("ceil", 1001, 11206, 11001)]
        public void ABillAddsTaxAdvanceAndDiscountToTheFixedMonthlyOrders(string roundType, int tax, int total, int charge)
        {
            var accountCode = NewAccountWithOrders();
            WithRoundType(roundType, () =>
            {
                var sum = new BillStatementSum(End);
                sum.SetData(accountCode, Begin, End, false);

                Assert.Equal(10005m, sum.PriceSales);
                Assert.Equal(tax, sum.PriceTax);
                Assert.Equal(500m, sum.PriceAdvance);
                Assert.Equal(total, sum.PriceTotal);

                // BestDiscount is set by hand here, so PresentCharge is checked as PriceTotal less
                // this amount, with no discount slips involved.
                sum.BestDiscount = 205m;
                Assert.Equal(charge, sum.PresentCharge);
            });
        }

        /// <summary>Of two discounts given in the bill's period, the bill takes the larger one.</summary>
        [Fact]
        public void TheLargerOfTwoDiscountsInThePeriodIsTaken()
        {
            var accountCode = Bill.BillTesting.NewAccount("値引商事");
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                foreach (var discount in new[] { (1m, -100m), (3m, -300m) })
                {
                    // The slip gets its account_id from the customer row that has this code, so
                    // BestDiscount can find it by account code.
                    using (var command = new MySqlCommand(
                        "insert into d_denpyou (denpyou_code, denpyou_shubetsu_id, denpyou_status, shiharai_houhou_id, account_id, account_date, parent_id, sakujo_flg) " +
                        "select @code, 200, 60, 2, id, @date, 0, 0 from m_kokyaku where kokyaku_code = @code"))
                    {
                        command.Parameters.AddWithValue("@code", accountCode);
                        command.Parameters.AddWithValue("@date", End);
                        db.ExecuteNonQuery(command);
                    }
                    // last_insert_id() here is the id of the slip inserted just above. The
                    // unit_size column holds the rate and price holds the negative amount.
                    using (var command = new MySqlCommand(
                        "insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, unit_size, price) values (last_insert_id(), 81, @rate, @price)"))
                    {
                        command.Parameters.AddWithValue("@rate", discount.Item1);
                        command.Parameters.AddWithValue("@price", discount.Item2);
                        db.ExecuteNonQuery(command);
                    }
                }

                var best = new BestDiscount(db, accountCode, Begin, End);

                // The discount is returned as a positive amount together with its own rate, so 300
                // and 3 come from the same slip.
                Assert.Equal((300m, 3m), (best.Price, best.Rate));
            }
        }

        [Fact]
        public void OrdersAlreadyOnABillAreNotBilledAgain()
        {
            var accountCode = NewAccountWithOrders();
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                // One bill is made for the account, and every order of the account, billed or not,
                // is linked to it by the next statement.
                db.ExecuteNonQuery(new MySqlCommand("insert into d_seikyuu (seikyuu_code, account_code, sakujo_flg) values ('" + accountCode + "', '" + accountCode + "', 0)"));
                db.ExecuteNonQuery(new MySqlCommand(
                    "insert into d_seikyuu_to_denpyou (seikyuu_id, denpyou_id) select last_insert_id(), denpyou_id from d_denpyou_kokyaku where kokyaku_code = '" + accountCode + "'"));
            }
            var sum = new BillStatementSum(End);

            // With false, orders already linked to a bill are left out, so nothing is left to
            // bill.
            sum.SetData(accountCode, Begin, End, false);
            Assert.Equal(0m, sum.PriceTotal);

            // With true the same linked orders are summed again and give the sales of 10005.
            sum.SetData(accountCode, Begin, End, true);
            Assert.Equal(10005m, sum.PriceSales);
        }
    }
}
