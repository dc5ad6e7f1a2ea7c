/*
 * Gets consumption-tax figures from an HTTP service and computes tax amounts locally. Create(date)
 * returns rate 0 when the system is set to inside tax. Otherwise it serves a per-day rate from a
 * static cache, or fetches XML from the TaxRateUrl setting with the date appended and caches the
 * Rate it gets. Create(date, price) queries the TaxInclusiveUrl service and caches nothing. Both
 * overloads deserialise the response through one shared XmlSerializer rooted at Tax, so the
 * XmlElement names must match the service's elements. Calculate and GetInclusive do no I/O and
 * round according to SystemInfo.TaxRoundType.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Xml;
using System.Xml.Serialization;

using Belmeren.Tools.Utilities;

namespace Belmeren.dss.Forms2
{
    /// <summary>
    /// 消費税取得に用いる汎用クラス
    /// </summary>
    public sealed class Tax
    {
        /// <summary>
        /// 消費税取得用URL
        /// </summary>
        // The tax service's addresses are settings (m_system): the date, and the date and price, follow them.
        private static string TaxRateUrl => SystemInfo.Value("TaxRateUrl");

        /// <summary>
        /// 内税取得用URL
        /// </summary>
        private static string InclusiveUrl => SystemInfo.Value("TaxInclusiveUrl");
        
        /// <summary>参照構築防止</summary>
        private Tax() { }

        /// <summary>税込</summary>
        [XmlElement("Inclusive", typeof(decimal))]
        public decimal Inclusive
        {
            [System.Diagnostics.DebuggerNonUserCode]
            get
            {
                return _Inclusive;
            }
            set
            {
                if (_Inclusive == value)
                {
                    return;
                }
                _Inclusive = value;
            }
        }

        /// <summary>税率</summary>
        [XmlElement("Rate", typeof(decimal))]
        public decimal Rate
        {
            get
            {
                return _rate;
            }
            set
            {
                _rate = value;
            }
        }

        /// <summary>取得にのみ使われる想定(結果フラグ、1(true)/0(false))</summary>
        [XmlElement("Result", typeof(bool))]
        public bool Result
        {
            // Instances built locally in Create set this to true, while fetched ones take it from
            // the service's Result element. Create returns the object without checking it, so any
            // check falls to the caller.
            get
            {
                return _result;
            }
            set
            {
                _result = value;
            }
        }

        /// <summary>税抜</summary>
        [XmlElement("Sales", typeof(decimal))]
        public decimal Sales
        {
            [System.Diagnostics.DebuggerNonUserCode]
            get
            {
                return _Sales;
            }
            set
            {
                if (_Sales == value)
                {
                    return;
                }
                _Sales = value;
            }
        }

        /// <summary>
        /// インスタンスを作成します
        /// </summary>
        /// <param name="date">消費税率取得日</param>
        /// <returns>消費税情報</returns>
        public static Tax Create(DateTime date)
        {
            Tax tax = null;

            // Inside tax returns before any cache or network use, with Rate 0 and Inclusive and
            // Sales left at 0. Because of the HasInstance test, the service is queried whenever
            // SystemInfo has not been loaded, whatever the tax type.
            if (SystemInfo.HasInstance && SystemInfo.TaxType == TaxType.Inside)
            {
                tax = new Tax() { Rate = 0, Result = true };
                return tax;
            }

            try
            {
                decimal rate;
                // The cache key is date.Date, so any two times on the same day share one entry and
                // need only one fetch.
                lock (_dictionary)
                {
                    if (_dictionary.TryGetValue(date.Date, out rate) == true)
                    {
                        // A cache hit carries only the rate. Inclusive and Sales are 0 here, not
                        // values that came from the service.
                        tax = new Tax() { Inclusive = 0, Rate = rate, Result = true, Sales = 0 };
                        return tax;
                    }
                }

                // The date is appended straight after the setting's text, so the setting must end
                // exactly where the date belongs. In .NET's custom format, "/" is the current
                // culture's date separator, so the URL text depends on the culture.
                WebRequest request = WebUtilities.CreateWebRequest(new Uri(TaxRateUrl + date.ToString("yyyy/MM/dd")));
                    
                // The nested using blocks dispose of the stream and the response even when
                // deserialisation throws.
                using (WebResponse response = request.GetResponse())
                {
                    using (Stream stream = response.GetResponseStream())
                    {
                        XmlTextReader reader = new XmlTextReader(stream);
                        // With XmlResolver set to null, the reader does not fetch external DTDs or
                        // entities named in the response.
                        reader.XmlResolver = null;
                        // One static serializer is reused because building an XmlSerializer is
                        // costly. Its root is set to Tax, so the response's root element must be
                        // named Tax.
                        XmlSerializer serializer = _serializer;
                        tax = (Tax)serializer.Deserialize(reader);
                        try
                        {
                            // Two callers may fetch the same date concurrently; the second Add
                            // throws ArgumentException for the duplicate key, which is swallowed
                            // so the already cached rate stands. Access to the dictionary is
                            // locked.
                            lock (_dictionary)
                            {
                                _dictionary.Add(date.Date, tax.Rate);
                            }
                        }
                        catch (ArgumentException)
                        {
                            //何もしない
                        }
                    }
                }
                
            }
            catch (InvalidOperationException ex)
            {
                // WebException derives from InvalidOperationException, as do XmlSerializer's parse
                // failures. Network errors and bad XML therefore both come out as this message
                // with the date appended. A UriFormatException from a malformed setting is not
                // caught and passes through unchanged.
                throw new InvalidOperationException(
                    string.Format("消費税の取得に失敗しました。{0}日付を確認してください。{1}{2:yyyy/MM/dd}", "\r\n", "\r\n", date), ex);
            }

            return tax;
        }
        
        /// <summary>
        /// インスタンスを作成します
        /// </summary>
        /// <param name="date">消費税率取得日</param>
        /// <param name="price">取得金額</param>
        /// <returns>消費税情報</returns>
        public static Tax Create(DateTime date, decimal price)
        {
            Tax tax = null;

            // Only a date before 2000 together with a zero price skips the request.
            // default(DateTime) with price 0 returns all zeros, but default(DateTime) with price
            // 100 still queries the service.
            if (date < new DateTime(2000, 1, 1) && price == 0)
            {
                tax = new Tax() { Inclusive = 0, Rate = 0, Result = true, Sales = 0 };
                return tax;
            }
            
            try
            {                
                // InclusiveUrl is used as a composite format string: {0} receives the date as
                // yyyy/MM/dd and {1} receives price.ToString(). Both follow the current culture,
                // so the setting must contain these placeholders.
                WebRequest request = WebUtilities.CreateWebRequest(new Uri(string.Format(InclusiveUrl, date.ToString("yyyy/MM/dd"), price.ToString())));
                
                using (WebResponse response = request.GetResponse())
                {
                    using (Stream stream = response.GetResponseStream())
                    {
                        XmlTextReader reader = new XmlTextReader(stream);
                        reader.XmlResolver = null;
                        XmlSerializer serializer = _serializer;
                        // The result is not cached because it depends on the price as well as the
                        // date, and the date-only dictionary cannot key that.
                        tax = (Tax)serializer.Deserialize(reader);
                    }
                }
            }
            catch (InvalidOperationException ex)
            {
                // The amount is shown with thousands separators and up to two decimals, so 1234.5
                // appears as 1,234.5.
                throw new InvalidOperationException("消費税の取得に失敗しました。\r\n日付と金額を確認してください。\r\n" + string.Format(
                    "日付 : {0:yyyy/MM/dd}{1}金額 : {2:#,##0.##}", date, "\r\n", price), ex);
            }

            return tax;
        }

        /// <summary>
        /// 指定した金額・消費税率から消費税を計算します。
        /// </summary>
        /// <param name="price">金額</param>
        /// <param name="rate">消費税率</param>
        /// <returns>消費税</returns>
        public static decimal Calculate(decimal? price, decimal? rate)
        {
            // A null price or rate becomes 0 before the decimal overload runs.
            return Calculate(price.GetValueOrDefault(), rate.GetValueOrDefault());
        }

        /// <summary>
        /// 指定した金額・消費税率から消費税を計算します。
        /// </summary>
        /// <param name="price">金額</param>
        /// <param name="rate">消費税率</param>
        /// <returns>消費税</returns>
        public static decimal Calculate(decimal price, decimal rate)
        {
            // The rounding mode is read from SystemInfo.TaxRoundType on every call. Any value
            // outside the three cases takes the Floor path.
            switch (SystemInfo.TaxRoundType)
            {
                case RoundType.Floor:
                    return CommonModule.GetNumericFloor(price, rate);
                case RoundType.Ceil:
                    return CommonModule.GetNumericCeiling(price, rate);
                case RoundType.Round:
                    return CommonModule.GetNumericRound(price, rate);
                default:
                    return CommonModule.GetNumericFloor(price, rate);
            }
        }

        /// <summary>
        /// 内税を計算します
        /// </summary>
        /// <param name="price">金額</param>
        /// <param name="rate">税率</param>
        /// <returns>内税</returns>
        public static decimal GetInclusive(decimal price, decimal rate)
        {
            // The result is the price divided by (1 + rate) and then rounded, where rate is a
            // fraction such as 0.1. For example, 1100 at 0.1 gives 1000 in each of the three
            // modes. A rate of -1 makes the divisor zero, and decimal division then throws
            // DivideByZeroException.
            switch (SystemInfo.TaxRoundType)
            {
                case RoundType.Floor:
                    // Truncation moves toward zero, so a negative price rounds up in value: -1099
                    // at 0.1 gives -999.
                    return Math.Truncate(price / (1 + rate));
                case RoundType.Ceil:
                    // The absolute value keeps the rounding symmetric: 1099 gives 1000 and -1099
                    // gives -1000, not -999.
                    return Math.Ceiling(Math.Abs(price) / (1 + rate)) * (price >= 0 ? 1 : -1);
                case RoundType.Round:
                    return Math.Round((price - 0.5M) / (1 + rate));
                default:
                    return Math.Truncate(price / (1 + rate));
            }
        }

        /// <summary>
        /// 日単位の消費税を保持するための辞書
        /// </summary>
        private static readonly Dictionary<DateTime, decimal> _dictionary = new Dictionary<DateTime, decimal>();
        /// <summary>消費税情報の逆シリアル化に用いるシリアライザ</summary>
        private static readonly XmlSerializer _serializer = new XmlSerializer(typeof(Tax), new XmlRootAttribute("Tax"));
        /// <summary>税込</summary>
        private decimal _Inclusive = 0;
        /// <summary>税率</summary>
        private decimal _rate = 0;
        /// <summary>結果フラグ</summary>
        private bool _result = false;
        /// <summary>税抜</summary>
        private decimal _Sales = 0;
    }
}
