// Stand-in for Infragistics' XamTextEditor: only the members this program calls.
namespace Infragistics.Windows.Editors
{
    /// <summary>
    /// Text editor: Text is the string form of Value, and setting Text sets Value to that text.
    /// </summary>
    public class XamTextEditor : TextEditorBase
    {
    }
}
