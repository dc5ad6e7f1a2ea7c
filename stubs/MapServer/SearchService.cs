// Part of the map server stand-in: place name searches and the map data version.
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace Belmeren.MapServer
{
    /// <summary>
    /// Answers the place search control's requests. Every answer is an element with ok="true" or
    /// ok="false".
    /// </summary>
    internal sealed class SearchService
    {
        /// <summary>Version of the map data, as the map view control checks it.</summary>
        private const string MapDataVersion = "2025.1";

        private readonly PlaceTable _places;

        public SearchService(PlaceTable places)
        {
            _places = places;
        }

        /// <summary>
        /// The place's coordinates; the house numbers of the address are not looked at.
        /// </summary>
        public XElement Bearing(string name)
        {
            var match = _places.Match(name);
            if (match == null)
            {
                return Answer(false);
            }
            return Answer(true,
                new XAttribute("x", Geo.ToCoordinate(match.Place.Longitude)),
                new XAttribute("y", Geo.ToCoordinate(match.Place.Latitude)));
        }

        /// <summary>
        /// The full name of the lowest-level place nearest to the coordinates.
        /// </summary>
        public XElement NameAt(string x, string y)
        {
            if (string.IsNullOrEmpty(x) || string.IsNullOrEmpty(y))
            {
                return Answer(false);
            }
            var place = _places.Nearest(Geo.FromCoordinate(y), Geo.FromCoordinate(x));
            return Answer(true, new XElement("Name", place.FullName));
        }

        /// <summary>
        /// Whether the name is a known place, maybe without its prefecture, and with nothing after it.
        /// </summary>
        public XElement IsKnown(string name)
        {
            var match = _places.Match(name);
            return Answer(match != null && match.HouseNumber.Length == 0);
        }

        /// <summary>
        /// The official form of an address: a known place and its house numbers.
        /// </summary>
        public XElement Justify(string name)
        {
            var match = _places.Match(name);
            return match == null ? Answer(false) : Answer(true, new XElement("Name", match.JustifiedName));
        }

        /// <summary>
        /// Full names of the places one level below, in table order, at most <paramref name="max"/>
        /// of them when it is above 0.
        /// </summary>
        public XElement Lower(string name, string max)
        {
            var place = _places.Find(name);
            if (place == null)
            {
                return Answer(false);
            }
            int limit;
            IEnumerable<Place> children = place.Children;
            if (int.TryParse(max, NumberStyles.Integer, CultureInfo.InvariantCulture, out limit) && limit > 0)
            {
                children = children.Take(limit);
            }
            return Answer(true, children.Select(c => new XElement("Name", c.FullName)));
        }

        /// <summary>
        /// The place one level above a known place; for an address with house numbers, the place
        /// itself. Fails for a prefecture.
        /// </summary>
        public XElement Upper(string name)
        {
            var place = _places.Find(name);
            if (place != null)
            {
                return place.Parent == null ? Answer(false) : Answer(true, new XElement("Name", place.Parent.FullName));
            }
            var match = _places.Match(name);
            if (match != null && !match.Completed && match.HouseNumber.Length > 0)
            {
                return Answer(true, new XElement("Name", match.Place.FullName));
            }
            return Answer(false);
        }

        /// <summary>
        /// The map data version and the home position (Tokyo).
        /// </summary>
        public XElement Version()
        {
            var home = _places.Find("東京都");
            return Answer(true,
                new XAttribute("version", MapDataVersion),
                new XAttribute("homeX", Geo.ToCoordinate(home.Longitude)),
                new XAttribute("homeY", Geo.ToCoordinate(home.Latitude)));
        }

        private static XElement Answer(bool ok, params object[] content)
        {
            return new XElement("Answer", new XAttribute("ok", ok ? "true" : "false"), content);
        }
    }
}
