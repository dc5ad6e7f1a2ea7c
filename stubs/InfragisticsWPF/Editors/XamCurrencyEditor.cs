// Stand-in for Infragistics' XamCurrencyEditor: only the members this program calls.
namespace Infragistics.Windows.Editors
{
    /// <summary>
    /// Number editor for amounts, with the length of its selected text.
    /// </summary>
    public class XamCurrencyEditor : XamNumericEditor
    {
        /// <summary>
        /// Length of the selected text (0: nothing selected).
        /// </summary>
        public int SelectionLength { get; set; }
    }
}
