// Stand-in for Infragistics' Infragistics.Collections namespace: the program imports it and calls nothing in it.
namespace Infragistics.Collections
{
    /// <summary>
    /// Holds the namespace in the assembly so that an import of it resolves.
    /// </summary>
    internal static class CollectionsNamespace
    {
    }
}
