// Part of the map server stand-in: the table of known places and the place name searches on it.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace Belmeren.MapServer
{
    /// <summary>
    /// A known place: a prefecture, a city or ward, or a town. Its full name joins the names of
    /// its levels with no separator, e.g. 東京都千代田区丸の内.
    /// </summary>
    internal sealed class Place
    {
        public readonly List<Place> Children = new List<Place>();
        public string FullName;
        public string Land;
        public double Latitude;
        public double Longitude;
        public Place Parent;

        /// <summary>The prefecture the place lies in.</summary>
        public Place Prefecture
        {
            get { return Parent == null ? this : Parent.Prefecture; }
        }

        /// <summary>The city or ward the place lies in; the prefecture itself for a prefecture.</summary>
        public Place City
        {
            get { return Parent == null || Parent.Parent == null ? this : Parent.City; }
        }
    }

    /// <summary>
    /// The result of matching an address against the table: the place it begins with and the
    /// house numbers after it.
    /// </summary>
    internal sealed class PlaceMatch
    {
        public Place Place;
        public string HouseNumber;
        /// <summary>True when the address left out the prefecture.</summary>
        public bool Completed;

        /// <summary>The official form: the place's full name and the house numbers.</summary>
        public string JustifiedName
        {
            get { return Place.FullName + HouseNumber; }
        }
    }

    /// <summary>
    /// Places read from a text file of lines "level/level/level TAB latitude TAB longitude [TAB land]".
    /// A prefecture's land (main, hokkaido, okinawa, ...) tells which places a road connects; its
    /// places inherit it.
    /// </summary>
    internal sealed class PlaceTable
    {
        private static readonly Regex HouseNumber = new Regex(@"^[0-9][0-9\-丁目番地号の]*");

        private readonly Dictionary<string, Place> _byName = new Dictionary<string, Place>();
        private readonly List<Place> _prefectures = new List<Place>();

        public PlaceTable(string path)
        {
            foreach (var rawLine in File.ReadAllLines(path, Encoding.UTF8))
            {
                var line = rawLine.Trim();
                if (line.Length == 0 || line.StartsWith("#"))
                {
                    continue;
                }
                var fields = line.Split('\t');
                var levels = Normalize(fields[0]).Split('/');
                Place parent = null;
                var fullName = "";
                for (var i = 0; i < levels.Length; i++)
                {
                    fullName += levels[i];
                    Place place;
                    if (!_byName.TryGetValue(fullName, out place))
                    {
                        place = new Place { FullName = fullName, Parent = parent, Land = parent == null ? "main" : parent.Land, Latitude = double.NaN, Longitude = double.NaN };
                        _byName.Add(fullName, place);
                        if (parent == null)
                        {
                            _prefectures.Add(place);
                        }
                        else
                        {
                            parent.Children.Add(place);
                        }
                    }
                    parent = place;
                }
                parent.Latitude = double.Parse(fields[1], CultureInfo.InvariantCulture);
                parent.Longitude = double.Parse(fields[2], CultureInfo.InvariantCulture);
                if (fields.Length > 3)
                {
                    parent.Land = fields[3];
                }
            }
            foreach (var prefecture in _prefectures)
            {
                FillCoordinates(prefecture);
            }
        }

        /// <summary>
        /// Folds full-width letters and digits, drops spaces and unifies dashes.
        /// </summary>
        public static string Normalize(string name)
        {
            if (name == null)
            {
                return "";
            }
            var text = name.Normalize(NormalizationForm.FormKC);
            var builder = new StringBuilder();
            foreach (var c in text)
            {
                if (char.IsWhiteSpace(c))
                {
                    continue;
                }
                builder.Append(c == '−' || c == '‐' || c == '―' || c == 'ー' && builder.Length > 0 && char.IsDigit(builder[builder.Length - 1]) ? '-' : c);
            }
            return builder.ToString();
        }

        /// <summary>
        /// The place whose full name is exactly the given name, or null.
        /// </summary>
        public Place Find(string name)
        {
            Place place;
            return _byName.TryGetValue(Normalize(name), out place) ? place : null;
        }

        /// <summary>
        /// Matches an address: the longest known place it begins with, then house numbers
        /// (digits, dashes, 丁目, 番地, 号) which are kept, while anything after them is dropped.
        /// An address without its prefecture is completed when only one prefecture has a city
        /// or town of that name. Null when nothing matches, or when letters other than house
        /// numbers follow the place.
        /// </summary>
        public PlaceMatch Match(string address)
        {
            var text = Normalize(address);
            if (text.Length == 0)
            {
                return null;
            }

            var completed = false;
            var place = LongestPrefix(text);
            if (place == null)
            {
                // The prefecture may be left out, e.g. 千代田区丸の内 for 東京都千代田区丸の内.
                var candidates = _prefectures.Select(p => LongestPrefix(p.FullName + text))
                                             .Where(p => p != null && p.Parent != null)
                                             .ToList();
                var longest = candidates.Select(p => p.FullName.Length - p.Prefecture.FullName.Length).DefaultIfEmpty(0).Max();
                var best = candidates.Where(p => p.FullName.Length - p.Prefecture.FullName.Length == longest).ToList();
                if (best.Count != 1)
                {
                    return null;
                }
                place = best[0];
                text = place.Prefecture.FullName + text;
                completed = true;
            }

            var tail = text.Substring(place.FullName.Length);
            var number = HouseNumber.Match(tail);
            if (tail.Length > 0 && !number.Success)
            {
                return null;
            }
            return new PlaceMatch { Place = place, HouseNumber = number.Success ? number.Value.TrimEnd('-') : "", Completed = completed };
        }

        /// <summary>
        /// The lowest-level place nearest to a point.
        /// </summary>
        public Place Nearest(double latitude, double longitude)
        {
            return _byName.Values.Where(p => p.Children.Count == 0)
                                 .OrderBy(p => Geo.Distance(latitude, longitude, p.Latitude, p.Longitude))
                                 .First();
        }

        /// <summary>
        /// A place given without coordinates lies at the middle of the places below it.
        /// </summary>
        private static void FillCoordinates(Place place)
        {
            foreach (var child in place.Children)
            {
                FillCoordinates(child);
            }
            if (double.IsNaN(place.Latitude) && place.Children.Count > 0)
            {
                place.Latitude = place.Children.Average(c => c.Latitude);
                place.Longitude = place.Children.Average(c => c.Longitude);
            }
        }

        private Place LongestPrefix(string text)
        {
            for (var length = text.Length; length > 0; length--)
            {
                Place place;
                if (_byName.TryGetValue(text.Substring(0, length), out place))
                {
                    return place;
                }
            }
            return null;
        }
    }
}
