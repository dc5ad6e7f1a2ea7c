// Part of the map server stand-in: map coordinates and distances.
using System;
using System.Globalization;

namespace Belmeren.MapServer
{
    /// <summary>
    /// Map coordinates are strings of whole milliseconds of arc: X is the longitude, Y the latitude.
    /// </summary>
    internal static class Geo
    {
        private const double EarthRadius = 6371000;
        private const double MillisecondsPerDegree = 3600000;

        /// <summary>
        /// Metres between two points along the earth's surface.
        /// </summary>
        public static double Distance(double latitude1, double longitude1, double latitude2, double longitude2)
        {
            var phi1 = ToRadians(latitude1);
            var phi2 = ToRadians(latitude2);
            var dPhi = ToRadians(latitude2 - latitude1);
            var dLambda = ToRadians(longitude2 - longitude1);
            var a = Math.Sin(dPhi / 2) * Math.Sin(dPhi / 2) + Math.Cos(phi1) * Math.Cos(phi2) * Math.Sin(dLambda / 2) * Math.Sin(dLambda / 2);
            return 2 * EarthRadius * Math.Asin(Math.Min(1, Math.Sqrt(a)));
        }

        public static double FromCoordinate(string value)
        {
            return long.Parse(value, CultureInfo.InvariantCulture) / MillisecondsPerDegree;
        }

        public static string ToCoordinate(double degrees)
        {
            return Math.Round(degrees * MillisecondsPerDegree).ToString("0", CultureInfo.InvariantCulture);
        }

        private static double ToRadians(double degrees)
        {
            return degrees * Math.PI / 180;
        }
    }
}
