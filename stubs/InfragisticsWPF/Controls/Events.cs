// Stand-in for Infragistics' control event namespace (Infragistics.Windows.Controls.Events): the program imports it
// and uses none of its types; C# accepts the import only of a namespace that holds a type.
namespace Infragistics.Windows.Controls.Events
{
    internal static class NamespaceMarker
    {
    }
}
