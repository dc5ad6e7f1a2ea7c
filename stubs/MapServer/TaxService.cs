// Part of the server stand-in: the consumption tax service (rate on a date, tax held in a price).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Xml.Linq;

namespace Belmeren.MapServer
{
    /// <summary>
    /// Answers /sys/getTax.php?search=yyyy/MM/dd and /sys/getInclusive.php?search=yyyy/MM/dd&amp;price=n
    /// (the TaxRateUrl and TaxInclusiveUrl settings) with a Tax document: the rate in percent in force on
    /// the date, and for a price that holds its tax, the tax in it (Inclusive) and the price without it (Sales).
    /// </summary>
    public sealed class TaxService
    {
        /// <summary>The days the rate changed, and the rate from that day on.</summary>
        private static readonly KeyValuePair<DateTime, decimal>[] Rates =
        {
            new KeyValuePair<DateTime, decimal>(new DateTime(1989, 4, 1), 3m),
            new KeyValuePair<DateTime, decimal>(new DateTime(1997, 4, 1), 5m),
            new KeyValuePair<DateTime, decimal>(new DateTime(2014, 4, 1), 8m),
            new KeyValuePair<DateTime, decimal>(new DateTime(2019, 10, 1), 10m),
        };

        /// <summary>The rate on the date, or a failed result for a date that can't be read.</summary>
        public XElement Rate(IDictionary<string, string> fields)
        {
            DateTime date;
            if (!TryDate(fields, out date)) return Failed();
            return new XElement("Tax", new XElement("Rate", RateOn(date)), new XElement("Result", "true"));
        }

        /// <summary>The tax held in a price on the date, rounded down, and the price without it.</summary>
        public XElement Inclusive(IDictionary<string, string> fields)
        {
            DateTime date;
            string text;
            decimal price;
            if (!TryDate(fields, out date) || !fields.TryGetValue("price", out text)
                || !decimal.TryParse(text, NumberStyles.Number, CultureInfo.InvariantCulture, out price))
            {
                return Failed();
            }
            var rate = RateOn(date);
            var tax = Math.Truncate(price * rate / (100m + rate));
            return new XElement("Tax",
                new XElement("Inclusive", tax),
                new XElement("Rate", rate),
                new XElement("Result", "true"),
                new XElement("Sales", price - tax));
        }

        private static decimal RateOn(DateTime date)
        {
            var rate = 0m;
            foreach (var change in Rates)
            {
                if (date >= change.Key) rate = change.Value;
            }
            return rate;
        }

        private static bool TryDate(IDictionary<string, string> fields, out DateTime date)
        {
            string text;
            date = default(DateTime);
            return fields.TryGetValue("search", out text)
                && DateTime.TryParseExact(text, "yyyy/MM/dd", CultureInfo.InvariantCulture, DateTimeStyles.None, out date);
        }

        private static XElement Failed()
        {
            return new XElement("Tax", new XElement("Result", "false"));
        }
    }
}
