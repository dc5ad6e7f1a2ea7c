/*
 * Checks the tax arithmetic of `Tax` against the settings it reads. `WithSetting` swaps one
 * `SystemInfo` value and resets `SystemInfo` through a new database connection. It then runs the
 * assertion and restores the old value the same way. The cases cover `Calculate`'s rounding modes,
 * `GetInclusive`, missing inputs and two cases of `Tax.Create`.
 */
using System;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Xunit;

namespace Belmeren.Tests.Forms2
{
    [Collection("Database")]
    public class TaxTests
    {
        private static void WithSetting(string key, string value, Action action)
        {
            // The previous value is read before anything changes, so the finally block can put it
            // back.
            var before = SystemInfo.Value(key);
            try
            {
                SystemInfo.SetValue(key, value);
                using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) SystemInfo.Reset(db);
                action();
            }
            finally
            {
                // Restoring in finally means a failed assertion still leaves the setting as it was
                // for later tests in the "Database" collection.
                SystemInfo.SetValue(key, before);
                using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) SystemInfo.Reset(db);
            }
        }

        /// <summary>
        /// At a rate of 10, 1005 gives 100.5: floor 100, ceil 101, round 101, while 1004 gives
        /// 100.4, which rounds to 100. An unknown type turns 100.9 into 100, and ceil takes -100.5
        /// to -101.
        /// </summary>
        [Theory]
        [InlineData("floor", 1005, 100)]
        [InlineData("ceil", 1005, 101)]
        [InlineData("round", 1005, 101)]
        [InlineData("round", 1004, 100)]
        [InlineData("unknown", 1009, 100)]
        [InlineData("ceil", -1005, -101)]
        public void CalculateRoundsAsTheSettingSays(string roundType, int price, int expected)
        {
            WithSetting("TaxRoundType", roundType, () => Assert.Equal(expected, Tax.Calculate(price, 10m)));
        }

        [Fact]
        public void CalculateTreatsAMissingPriceOrRateAsZero()
        {
            Assert.Equal(0m, Tax.Calculate(null, 10m));
            Assert.Equal(0m, Tax.Calculate(1000m, null));
        }

        /// <summary>
        /// Here the rate is a fraction (0.1) and the result is the price without tax: 1100 / 1.1 =
        /// 1000, and ceil takes -1101 / 1.1 ≈ -1000.9 to -1001.
        /// </summary>
        [Theory]
        [InlineData("floor", 1100, 1000)]
        [InlineData("ceil", -1101, -1001)]
        [InlineData("round", 1100, 1000)]
        public void GetInclusiveTakesTheTaxOutOfAPrice(string roundType, int price, int expected)
        {
            WithSetting("TaxRoundType", roundType, () => Assert.Equal(expected, Tax.GetInclusive(price, 0.1m)));
        }

        [Fact]
        public void TaxInsidePricesNeedNoLookup()
        {
            // With "ZeiType" set to "Inside", `Create` succeeds and reports a rate of 0.
            WithSetting("ZeiType", "Inside", () =>
            {
                var tax = Tax.Create(new DateTime(2020, 1, 1));
                Assert.True(tax.Result);
                Assert.Equal(0m, tax.Rate);
            });
        }

        [Fact]
        public void AnOldDateWithoutPriceIsAnsweredLocally()
        {
            // A 1999 date with a price of 0 still succeeds and gives 0 sales.
            var tax = Tax.Create(new DateTime(1999, 12, 31), 0m);
            Assert.True(tax.Result);
            Assert.Equal(0m, tax.Sales);
        }
    }
}
