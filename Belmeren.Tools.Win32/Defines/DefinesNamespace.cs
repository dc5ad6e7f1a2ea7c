// The Belmeren.Tools.Win32.Defines namespace: part 014 imports it and calls nothing in it.
namespace Belmeren.Tools.Win32.Defines
{
    /// <summary>
    /// Holds the namespace in the assembly so that an import of it resolves.
    /// </summary>
    internal static class DefinesNamespace
    {
    }
}
