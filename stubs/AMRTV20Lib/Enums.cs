// Stand-in for the route control's type library: only the members this program uses.
namespace AMRTV20Lib
{
    /// <summary>
    /// Vehicle class for tollway charges.
    /// </summary>
    public enum BDYTYP
    {
        /// <summary>Light vehicle.</summary>
        BDYTYP_1TYPE = 1,
        /// <summary>Ordinary vehicle.</summary>
        BDYTYP_2TYPE = 2,
        /// <summary>Medium vehicle.</summary>
        BDYTYP_3TYPE = 3,
        /// <summary>Large vehicle.</summary>
        BDYTYP_4TYPE = 4,
        /// <summary>Extra large vehicle.</summary>
        BDYTYP_5TYPE = 5,
        /// <summary>Motorcycle.</summary>
        BDYTYP_6TYPE = 6,
    }

    /// <summary>
    /// Route search method. The values match the program's time and distance priorities (1 and 2).
    /// </summary>
    public enum CALCM
    {
        /// <summary>Shortest time.</summary>
        CALCM_TIME = 1,
        /// <summary>Shortest distance.</summary>
        CALCM_DISTANCE = 2,
        /// <summary>Shortest length: the same search as <see cref="CALCM_DISTANCE"/>.</summary>
        CALCM_LENGTH = 2,
    }

    /// <summary>
    /// Whether traffic information is used.
    /// </summary>
    public enum DRGSF
    {
        /// <summary>No traffic information.</summary>
        DRGSF_NON = 0,
        /// <summary>Traffic at the search time is used.</summary>
        DRGSF_USE = 1,
    }

    /// <summary>
    /// Where the route leaves the start point.
    /// </summary>
    public enum STRPT
    {
        /// <summary>On an ordinary road.</summary>
        STRPT_DORO = 0,
        /// <summary>On a highway when the route crosses prefectures.</summary>
        STRPT_KOUSOKU = 1,
    }

    /// <summary>
    /// What the route's time means. 0 leaves it unspecified (now).
    /// </summary>
    public enum TIMEK
    {
        /// <summary>The time is the departure time.</summary>
        TIMEK_DEPART_AT = 1,
    }
}
