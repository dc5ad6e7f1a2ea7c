// Stand-in for Infragistics' XamNumericEditor: only the members this program uses.
using System.Globalization;

namespace Infragistics.Windows.Editors
{
    /// <summary>
    /// Number editor: Text is the string form of Value, and text that reads as a number sets Value to that
    /// decimal (empty text clears it).
    /// </summary>
    public class XamNumericEditor : TextEditorBase
    {
        protected override string ToText(object value)
        {
            return value == null ? string.Empty : System.Convert.ToString(value, CultureInfo.InvariantCulture);
        }

        protected override bool TryParse(string text, out object value)
        {
            decimal number;
            value = null;
            if (string.IsNullOrEmpty(text)) return true;
            if (!decimal.TryParse(text, NumberStyles.Number, CultureInfo.InvariantCulture, out number)) return false;
            value = number;
            return true;
        }
    }
}
