/*
 * Shows a value with up to two decimals and a trailing percent sign, without scaling it, and
 * parses edited text back to an int.
 */
using System;
using System.Globalization;
using System.Windows.Data;

namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// Convertクラス
    /// "値"%形式に変換
    /// </summary> 
    public sealed class PercentageConverter : IValueConverter
    {

        public object Convert(object value, Type type, object parameter, CultureInfo culture)
        {
            // 3 gives "3%" and 12.5 gives "12.5%"; null gives just "%".
            return string.Format("{0:#0.##}%", value);
        }

        public object ConvertBack(object value, Type type, object parameter, CultureInfo culture)
        {
            string stringValue = (string)value;
            int result;

            // Any text rejected under the currency number style converts back to 0.
            if (int.TryParse(stringValue, NumberStyles.Currency, null, out result))
            {
                return result;
            }
            return 0;
        }
    }
}
