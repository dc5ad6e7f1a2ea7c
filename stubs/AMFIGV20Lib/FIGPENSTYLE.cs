// Stand-in for the map figure control's type library: only the members this program uses.
namespace AMFIGV20Lib
{
    /// <summary>
    /// Line style of a figure.
    /// </summary>
    public enum FIGPENSTYLE
    {
        /// <summary>Solid line.</summary>
        PENSTYLE_SOLID = 1,
    }
}
