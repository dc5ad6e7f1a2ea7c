// Stand-in for the map view control's type library: only the members this program uses.
namespace AMV20Lib
{
    /// <summary>
    /// What a mouse action on the map does.
    /// </summary>
    public enum MAPAC
    {
        /// <summary>The map does not move.</summary>
        MAPAC_NONE = 0,

        /// <summary>The map zooms around its centre.</summary>
        MAPAC_ZOOMCENTER = 3,
    }
}
