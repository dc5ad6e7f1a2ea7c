// The Belmeren.Mivetia.Common.DataModel namespace: part 014 imports it and calls nothing in it.
namespace Belmeren.Mivetia.Common.DataModel
{
    /// <summary>
    /// Holds the namespace in the assembly so that an import of it resolves.
    /// </summary>
    internal static class DataModelNamespace
    {
    }
}
