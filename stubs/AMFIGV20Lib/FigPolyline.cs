// Stand-in for the map figure library's polyline: holds the pen and the points the program sets.
using System.Collections.Generic;

namespace AMFIGV20Lib
{
    /// <summary>
    /// A polyline figure. Points are map coordinates given as strings, in the order added.
    /// </summary>
    public class FigPolyline
    {
        private readonly List<KeyValuePair<string, string>> _points = new List<KeyValuePair<string, string>>();

        /// <summary>Whether the detail points are drawn.</summary>
        public bool DetailVisible { get; set; }

        /// <summary>Whether the figure is shown.</summary>
        public bool FigureVisible { get; set; }

        /// <summary>Pen colour as 0x00BBGGRR.</summary>
        public uint PenColor { get; set; }

        /// <summary>Pen style.</summary>
        public FIGPENSTYLE PenStyle { get; set; }

        /// <summary>Pen width in pixels.</summary>
        public int PenWidth { get; set; }

        /// <summary>Whether the user can select the figure.</summary>
        public bool SelectFlag { get; set; }

        /// <summary>Scale from which the figure is shown; 0 shows it at every scale.</summary>
        public int ShowScale { get; set; }

        /// <summary>
        /// Appends a point to the line.
        /// </summary>
        public void AddPoint(string x, string y)
        {
            _points.Add(new KeyValuePair<string, string>(x, y));
        }
    }

    /// <summary>
    /// The creatable class of <see cref="FigPolyline"/>.
    /// </summary>
    public class FigPolylineClass : FigPolyline
    {
    }
}
