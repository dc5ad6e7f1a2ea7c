// Stand-in for the route control's route point: holds what the program sets and reads.
namespace AMRTV20Lib
{
    /// <summary>
    /// One route slot: 0 is the start, 1 to 10 are stops, 11 (or 101) the goal. Coordinates are
    /// strings as the map server gives them.
    /// </summary>
    public class RTPT
    {
        /// <summary>Comment shown at the point.</summary>
        public string Com { get; set; } = "";

        /// <summary>Whether the comment is shown.</summary>
        public bool ComVisible { get; set; }

        /// <summary>Whether the point is active on the map.</summary>
        public bool Enabled { get; set; }

        public string X { get; set; } = "";

        public string Y { get; set; } = "";
    }
}
