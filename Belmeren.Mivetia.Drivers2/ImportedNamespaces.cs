// Namespaces of parts 012 and 021 that this part's files import and call nothing in: these hold them so that the imports resolve.
namespace Belmeren.dss.Forms2.Criterias
{
    /// <summary>
    /// Holds the namespace so that an import of it resolves.
    /// </summary>
    internal static class CriteriasNamespace
    {
    }
}

namespace Belmeren.dss.Business.Defines
{
    /// <summary>
    /// Holds the namespace so that an import of it resolves.
    /// </summary>
    internal static class DefinesNamespace
    {
    }
}
