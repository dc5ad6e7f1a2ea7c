// Stand-in for Infragistics' Infragistics.Windows.Helpers namespace: the program imports it and calls nothing in it.
namespace Infragistics.Windows.Helpers
{
    /// <summary>
    /// Holds the namespace in the assembly so that an import of it resolves.
    /// </summary>
    internal static class HelpersNamespace
    {
    }
}
