/*
 * Tells a multi-binding whether a value's text would overflow the available width. It measures the
 * text with the supplied font settings and returns a boxed true when that width exceeds the given
 * ActualWidth, otherwise false. The bound values must arrive in the order of the Path enum, seven
 * slots from ActualWidth to Value. Converting back is not supported.
 */
using System;
using System.Windows.Data;
using System.Windows.Media;

namespace Belmeren.Tools.Presentation
{
    public sealed class ValueToLengthConverter : IMultiValueConverter
    {
        private enum Path
        {
            ActualWidth = 0,
            FontFamily = 1,
            FontSize = 2,
            FontStretch = 3,
            FontStyle = 4,
            FontWeight = 5,
            Value = 6
        }

        public object Convert(object[] values, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            bool ret = false;
            double valueWidth = GetFontLength(values);
            double compareWidth = GetActualWidth(values);

            // An ActualWidth of 0 never reports overflow. Example: text measuring 80 at font size
            // 12 gives 80 + 6 = 86, so an ActualWidth of 85 returns true and 90 returns false.
            if (compareWidth != 0 && valueWidth > compareWidth)
            {
                ret = true;
            }

            return ret;
        }

        public object[] ConvertBack(object value, Type[] targetTypes, object parameter, System.Globalization.CultureInfo culture)
        {
            throw new NotSupportedException();
        }

        private double GetFontLength(object[] values)
        {
            if (values == null) return 0;
            // Boolean values measure as 0 and so never overflow; a null FontFamily likewise gives
            // 0.
            if (values[(int)Path.Value] is bool) return 0;

            double ret = 0;
            if (values[(int)Path.FontFamily] != null)
            {
                string text = GetValueString(values);
                FontFamily fontFamily = (FontFamily)values[(int)Path.FontFamily];
                // The casts unbox directly, so each slot must hold a value of exactly the expected
                // type or an InvalidCastException is thrown.
                double fontSize = (double)values[(int)Path.FontSize];
                System.Windows.FontStretch fontStretch = (System.Windows.FontStretch)values[(int)Path.FontStretch];
                System.Windows.FontStyle fontStyle = (System.Windows.FontStyle)values[(int)Path.FontStyle];
                System.Windows.FontWeight fontWeight = (System.Windows.FontWeight)values[(int)Path.FontWeight];

                FormattedText formatedText = new FormattedText(
                    text,
                    System.Globalization.CultureInfo.CurrentCulture,
                    System.Windows.FlowDirection.LeftToRight,
                    new Typeface(fontFamily, fontStyle, fontWeight, fontStretch),
                    fontSize,
                    Brushes.Black,
                    1.0
                );
                // Half the font size is added to the measured text width. FormattedText here uses
                // the current culture, left-to-right flow and 1.0 pixels per DIP.
                ret = formatedText.Width + (fontSize / 2);
            }
            return ret;
        }

        private string GetValueString(object[] values)
        {
            string value = "";
            if (values != null && values[(int)Path.Value] != null)
            {
                value = values[(int)Path.Value].ToString();
            }
            return value;
        }

        private double GetActualWidth(object[] values)
        {
            double value = 0;
            if (values != null && values[(int)Path.ActualWidth] != null)
            {
                value = (double)values[(int)Path.ActualWidth];
            }
            return value;
        }
    }
}
