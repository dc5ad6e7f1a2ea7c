// Part of the map server stand-in: computes a route through the points of the request.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace Belmeren.MapServer
{
    /// <summary>
    /// Route search: answers the route's length in metres and its travel time in seconds. Each
    /// leg's road length is its straight distance times a detour factor, its time the length at
    /// the speed of the road used:
    /// <list type="bullet">
    /// <item>ordinary roads, time priority: 1.25 times the straight distance at 30 km/h;</item>
    /// <item>ordinary roads, distance priority: 1.15 times at 24 km/h;</item>
    /// <item>tollway (allowed, and the leg is 15 km or more, or crosses prefectures when the start
    /// is set on the highway): 1.3 times at 80 km/h plus 10 minutes to get on and off;</item>
    /// <item>ferry (the ends lie on different lands): 1.1 times at 35 km/h plus 120 minutes; without
    /// ferries allowed the search fails with -82.</item>
    /// </list>
    /// With traffic, legs other than ferries take 1.3 times as long when the search time is
    /// 7:00-9:59 or 17:00-19:59.
    /// Tollway charges are (150 + 24.6 yen per km) times the vehicle factor, plus 10% tax,
    /// rounded to 10 yen.
    /// </summary>
    internal sealed class RouteService
    {
        /// <summary>Code for a search without start and goal.</summary>
        public const int NoPoints = -1;

        /// <summary>Code for a goal that cannot be reached without a ferry.</summary>
        public const int NeedsFerry = -82;

        private const double LinePointInterval = 500;

        /// <summary>Charge factor of vehicle classes 1 to 6 (light, ordinary, medium, large, extra large, motorcycle).</summary>
        private static readonly double[] VehicleFactors = { 0.8, 1.0, 1.2, 1.65, 2.75, 0.8 };

        private readonly PlaceTable _places;

        public RouteService(PlaceTable places)
        {
            _places = places;
        }

        public XElement Compute(IDictionary<string, string> request)
        {
            var points = ParsePoints(Get(request, "points"));
            var section = GetInt(request, "section");
            var byTime = GetInt(request, "method") != 2;
            var ferry = Get(request, "ferry") == "1";
            var tollway = Get(request, "tollway") == "1";
            var highwayStart = Get(request, "start") == "1";
            var traffic = Get(request, "traffic") == "1" && IsRushHour(Get(request, "time"));

            if (points.Count < 2 || section < 0 || section > points.Count - 2)
            {
                return new XElement("Route", new XAttribute("code", NoPoints));
            }

            double minutes = 0;
            double metres = 0;
            double highwayKm = 0;
            var line = new List<XElement>();
            var crosses = new List<XElement>();
            for (var i = section; i < points.Count - 1; i++)
            {
                var from = points[i];
                var to = points[i + 1];
                var straight = Geo.Distance(from.Item1, from.Item2, to.Item1, to.Item2);
                var fromPlace = _places.Nearest(from.Item1, from.Item2);
                var toPlace = _places.Nearest(to.Item1, to.Item2);

                double length;
                double legMinutes;
                if (fromPlace.Land != toPlace.Land)
                {
                    if (!ferry)
                    {
                        return new XElement("Route", new XAttribute("code", NeedsFerry));
                    }
                    length = straight * 1.1;
                    legMinutes = 120 + length / 1000 / 35 * 60;
                    crosses.Add(Cross(fromPlace.City.FullName + "フェリーターミナル"));
                    crosses.Add(Cross(toPlace.City.FullName + "フェリーターミナル"));
                }
                else if (tollway && (straight >= 15000 || highwayStart && fromPlace.Prefecture != toPlace.Prefecture))
                {
                    length = straight * 1.3;
                    legMinutes = 10 + length / 1000 / 80 * 60;
                    highwayKm += length / 1000;
                    crosses.Add(Cross(ShortName(fromPlace.City) + "ＩＣ"));
                    if (length >= 100000)
                    {
                        crosses.Add(Cross(ShortName(_places.Nearest((from.Item1 + to.Item1) / 2, (from.Item2 + to.Item2) / 2).City) + "ＪＣＴ"));
                    }
                    crosses.Add(Cross(ShortName(toPlace.City) + "ＩＣ"));
                    if (traffic)
                    {
                        legMinutes *= 1.3;
                    }
                }
                else
                {
                    length = straight * (byTime ? 1.25 : 1.15);
                    legMinutes = length / 1000 / (byTime ? 30 : 24) * 60;
                    crosses.Add(Cross(ShortName(fromPlace) + "交差点"));
                    crosses.Add(Cross(ShortName(toPlace) + "交差点"));
                    if (traffic)
                    {
                        legMinutes *= 1.3;
                    }
                }

                metres += length;
                minutes += legMinutes;
                AddLine(line, from, to, straight, i == section);
            }

            var route = new XElement("Route",
                new XAttribute("code", 0),
                new XAttribute("seconds", Math.Max(1, (int)Math.Round(minutes * 60))),
                new XAttribute("distance", (int)Math.Round(metres)),
                line,
                crosses);
            if (highwayKm > 0)
            {
                for (var type = 1; type <= VehicleFactors.Length; type++)
                {
                    var charge = (150 + 24.6 * highwayKm) * VehicleFactors[type - 1] * 1.1;
                    route.Add(new XElement("Toll",
                        new XAttribute("type", type),
                        new XAttribute("normal", (int)(Math.Round(charge / 10) * 10))));
                }
            }
            return route;
        }

        private static void AddLine(List<XElement> line, Tuple<double, double> from, Tuple<double, double> to, double straight, bool first)
        {
            var steps = Math.Max(1, Math.Min(1000, (int)Math.Ceiling(straight / LinePointInterval)));
            for (var step = first ? 0 : 1; step <= steps; step++)
            {
                var latitude = from.Item1 + (to.Item1 - from.Item1) * step / steps;
                var longitude = from.Item2 + (to.Item2 - from.Item2) * step / steps;
                line.Add(new XElement("Point",
                    new XAttribute("x", Geo.ToCoordinate(longitude)),
                    new XAttribute("y", Geo.ToCoordinate(latitude))));
            }
        }

        private static XElement Cross(string name)
        {
            return new XElement("Cross", new XAttribute("name", name));
        }

        private static string Get(IDictionary<string, string> request, string name)
        {
            string value;
            return request.TryGetValue(name, out value) ? value : "";
        }

        private static int GetInt(IDictionary<string, string> request, string name)
        {
            int value;
            return int.TryParse(Get(request, name), NumberStyles.Integer, CultureInfo.InvariantCulture, out value) ? value : 0;
        }

        /// <summary>
        /// True for a time yyyyMMddHHmm between 7:00 and 9:59 or 17:00 and 19:59.
        /// </summary>
        private static bool IsRushHour(string time)
        {
            DateTime value;
            if (!DateTime.TryParseExact(time, "yyyyMMddHHmm", CultureInfo.InvariantCulture, DateTimeStyles.None, out value))
            {
                return false;
            }
            return value.Hour >= 7 && value.Hour <= 9 || value.Hour >= 17 && value.Hour <= 19;
        }

        /// <summary>
        /// Points "x,y;x,y" as (latitude, longitude) pairs.
        /// </summary>
        private static List<Tuple<double, double>> ParsePoints(string points)
        {
            return points.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries)
                         .Select(p => p.Split(','))
                         .Select(p => Tuple.Create(Geo.FromCoordinate(p[1]), Geo.FromCoordinate(p[0])))
                         .ToList();
        }

        /// <summary>
        /// The place's own level name, e.g. 丸の内 for 東京都千代田区丸の内.
        /// </summary>
        private static string ShortName(Place place)
        {
            return place.Parent == null ? place.FullName : place.FullName.Substring(place.Parent.FullName.Length);
        }
    }
}
