/*
 * Drives a TimeSpanCalculator through BeginCalculation, one Aggregate per value and
 * EndCalculation, and checks the hours-and-minutes text it returns.
 */
using System;
using Belmeren.Tools.Presentation;
using Xunit;

namespace Belmeren.Tests.Presentation
{
    public class TimeSpanCalculatorTests
    {
        private static object Sum(params object[] values)
        {
            var calculator = new TimeSpanCalculator();
            calculator.BeginCalculation(null);
            foreach (var value in values) calculator.Aggregate(value, null, null);
            return calculator.EndCalculation(null);
        }

        [Fact]
        public void SumsDurationsIntoHoursAndMinutes()
        {
            // 70 and 30 minutes make 100 minutes, shown as 1 hour 40; a zero minute part is left
            // off, as in 2時間.
            Assert.Equal("1時間40分", Sum(TimeSpan.FromMinutes(70), TimeSpan.FromMinutes(30)));
            Assert.Equal("2時間", Sum(TimeSpan.FromHours(1), TimeSpan.FromHours(1)));
            Assert.Equal("45分", Sum(TimeSpan.FromMinutes(45)));
            // Hours are not rolled into days: 20 hours plus 365 minutes gives 26 hours 5 minutes.
            Assert.Equal("26時間5分", Sum(TimeSpan.FromHours(20), TimeSpan.FromMinutes(365)));
            Assert.Equal("24時間", Sum(TimeSpan.FromHours(20), TimeSpan.FromHours(4)));
        }

        [Fact]
        public void NothingOrOnlyOtherValuesGiveZeroMinutes()
        {
            Assert.Equal("0分", Sum());
            // A string and an int are not TimeSpans, so neither adds anything.
            Assert.Equal("0分", Sum("1:00", 3));
        }
    }
}
