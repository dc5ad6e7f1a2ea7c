/*
 * Formats a decimal binding source as currency text for display and turns edited text back into a
 * decimal, using the current thread culture in both directions.
 */
using System;
using System.Globalization;
using System.Windows.Data;

namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// 通貨コンバータです。このクラスは継承できません。
    /// </summary>
    public sealed class CurrencyConverter : IValueConverter
    {
        /// <inheritdoc/>
        public object Convert(object value, Type type, object parameter, CultureInfo culture)
        {
            var number = (decimal)value;
            return string.Format("{0:c}", number);
        }

        /// <inheritdoc/>
        public object ConvertBack(object value, Type type, object parameter, CultureInfo culture)
        {
            var inputedValue = (string)value;

            // NumberStyles.Currency with a null provider accepts the current culture's currency
            // symbol and group separators; text that fails Int32 parsing returns 0m.
            if (Int32.TryParse(inputedValue, System.Globalization.NumberStyles.Currency, null, out int number))
            {
                return (decimal)number;
            }
            return 0m;
        }
    }
}
