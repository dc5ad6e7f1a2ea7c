// Stand-in for Infragistics' XamDateTimeEditor: only the members this program calls.
namespace Infragistics.Windows.Editors
{
    /// <summary>
    /// Date and time editor: Value holds the date; the length of its selected text is kept.
    /// </summary>
    public class XamDateTimeEditor : ValueEditor
    {
        /// <summary>
        /// Length of the selected text (0: nothing selected).
        /// </summary>
        public int SelectionLength { get; set; }
    }
}
