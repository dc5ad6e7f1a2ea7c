/*
 * Value converter that shows any value whose text parses as a number in a custom format, falling
 * back to "0", and parses edited text back to a decimal.
 */
using System;
using System.Globalization;
using System.Windows.Data;

namespace Belmeren.Tools.Presentation
{
    public sealed class NumericFormatConverter : IValueConverter
    {
        public string Format { get; set; }

        public NumericFormatConverter()
        {
            // Thousands-grouped whole number: 1234567.891 shows as 1,234,568 under a culture that
            // groups with commas.
            Format = "#,##0";
        }

        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            var result = "0";

            if (value != null && IsNumeric(value))
            {
                // Parsing and formatting use the current culture, not the culture argument. Null
                // and non-numeric values keep the "0" result.
                result = decimal.Parse(value.ToString(), NumberStyles.Any, null).ToString(Format);
            }

            return result;
        }

        public static bool IsNumeric(object value)
        {
            decimal result;
            return decimal.TryParse(value.ToString(), NumberStyles.Any, null, out result);
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            var result = default(decimal);
            // On failure TryParse sets result to 0, so unparsable text converts back to 0m.
            decimal.TryParse(value.ToString(), NumberStyles.Any, null, out result);
            return result;
        }
    }
}
