// Stand-in for the route ActiveX control: holds the route points and settings the program sets, has the route server compute the route and keeps its answer; draws nothing.
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Xml.Linq;

using AMRTV20Lib;
using AxMapServer;

namespace AxAMRTV20Lib
{
    /// <summary>
    /// Route layer of the map. Slot 0 is the start, slots 1 to 10 the stops and slot 11 the goal;
    /// slot 101, when it holds a point, is the goal instead of slot 11.
    /// </summary>
    public class AxAMRTV20 : Control, ISupportInitialize
    {
        /// <summary>CalcRoute's answer when the route server is not used or cannot be reached.</summary>
        private const int NoServer = -99;

        private readonly Dictionary<int, RTPT> _points = new Dictionary<int, RTPT>();
        private readonly Dictionary<int, int> _shownPoints = new Dictionary<int, int>();
        private readonly List<string> _crossNames = new List<string>();
        private readonly List<KeyValuePair<string, string>> _polyline = new List<KeyValuePair<string, string>>();
        private readonly Dictionary<BDYTYP, List<TollWayCharge>> _charges = new Dictionary<BDYTYP, List<TollWayCharge>>();
        private XElement _answer;
        private int _crossListCount;
        private int _polylineCount;

        /// <summary>Search method.</summary>
        public CALCM CalcMethod { get; set; }

        /// <summary>Whether comments are shown at the points.</summary>
        public bool ComVisible { get; set; }

        /// <summary>Number of crossings read by <see cref="GetCrossListData"/>.</summary>
        public int CrossListCount
        {
            get { return _crossListCount; }
        }

        /// <summary>Whether traffic information is used.</summary>
        public DRGSF DrgsFlag { get; set; }

        /// <summary>How the route ends at the goal; 2 is at the point itself.</summary>
        public int GoalRoad { get; set; }

        /// <summary>Whether the route is shown on the map.</summary>
        public bool InMapVisible { get; set; }

        /// <summary>Saved state of the control from the designer's resources.</summary>
        public AxHost.State OcxState { get; set; }

        /// <summary>Whether progress is shown while searching.</summary>
        public bool ProgressVisible { get; set; }

        public string RouteServerURL { get; set; }

        public bool RouteServerUsed { get; set; }

        public string RteServerPassword { get; set; }

        public string RteServerUserID { get; set; }

        /// <summary>Where the route leaves the start point.</summary>
        public STRPT StartingPt { get; set; }

        /// <summary>How the route begins at the start; 2 is at the point itself.</summary>
        public int StartRoad { get; set; }

        /// <summary>Search time as yyyyMMddHHmm.</summary>
        public string Time { get; set; } = "";

        /// <summary>What <see cref="Time"/> means.</summary>
        public TIMEK TimeKind { get; set; }

        /// <summary>Whether ferries may be used.</summary>
        public bool UseFerry { get; set; }

        /// <summary>Whether tollways may be used.</summary>
        public bool UseTallWay { get; set; }

        public void BeginInit()
        {
        }

        /// <summary>
        /// Has the route server compute the route through the points from leg <paramref name="section"/>
        /// on. Returns 0 and sets the travel time in seconds and the distance in metres on success;
        /// otherwise returns the server's code (-82: the goal cannot be reached without a ferry) and
        /// leaves both as they were.
        /// </summary>
        public int CalcRoute(ref int seconds, ref int distance, int section)
        {
            ClearAnswer();
            if (!RouteServerUsed)
            {
                return NoServer;
            }

            var points = new StringBuilder();
            foreach (var point in GetRoutePoints())
            {
                if (points.Length > 0)
                {
                    points.Append(';');
                }
                points.Append(point.X).Append(',').Append(point.Y);
            }

            var answer = MapServerClient.Post(RouteServerURL, "route",
                "user", RteServerUserID,
                "password", RteServerPassword,
                "points", points.ToString(),
                "section", section.ToString(CultureInfo.InvariantCulture),
                "method", ((int)CalcMethod).ToString(CultureInfo.InvariantCulture),
                "ferry", UseFerry ? "1" : "0",
                "tollway", UseTallWay ? "1" : "0",
                "start", ((int)StartingPt).ToString(CultureInfo.InvariantCulture),
                "time", Time,
                "timeKind", ((int)TimeKind).ToString(CultureInfo.InvariantCulture),
                "traffic", DrgsFlag == DRGSF.DRGSF_USE ? "1" : "0");
            if (answer == null)
            {
                return NoServer;
            }

            var code = (int)answer.Attribute("code");
            if (code != 0)
            {
                return code;
            }

            _answer = answer;
            seconds = (int)answer.Attribute("seconds");
            distance = (int)answer.Attribute("distance");
            foreach (var charge in answer.Elements("Toll"))
            {
                var type = (BDYTYP)(int)charge.Attribute("type");
                if (!_charges.ContainsKey(type))
                {
                    _charges[type] = new List<TollWayCharge>();
                }
                _charges[type].Add(new TollWayCharge((int)charge.Attribute("normal")));
            }
            return 0;
        }

        /// <summary>
        /// Empties every slot and forgets the last route.
        /// </summary>
        public void ClearRoute()
        {
            foreach (var point in _points.Values)
            {
                point.X = "";
                point.Y = "";
                point.Enabled = false;
                point.Com = "";
                point.ComVisible = false;
            }
            _shownPoints.Clear();
            ClearAnswer();
        }

        /// <summary>
        /// Name of crossing <paramref name="index"/> read by <see cref="GetCrossListData"/>.
        /// </summary>
        public string CrossName(int index)
        {
            return _crossNames[index];
        }

        public void EndInit()
        {
        }

        /// <summary>
        /// Same as <see cref="CrossName"/>.
        /// </summary>
        public string get_CrossName(int index)
        {
            return CrossName(index);
        }

        /// <summary>
        /// Same as <see cref="RoutePoint"/>.
        /// </summary>
        public RTPT get_RoutePoint(int index)
        {
            return RoutePoint(index);
        }

        /// <summary>
        /// Reads the crossings of the last route and returns their number.
        /// </summary>
        public int GetCrossListData()
        {
            _crossNames.Clear();
            if (_answer != null)
            {
                _crossNames.AddRange(_answer.Elements("Cross").Select(c => (string)c.Attribute("name")));
            }
            _crossListCount = _crossNames.Count;
            return _crossListCount;
        }

        /// <summary>
        /// The object the map view registers as a layer: the control itself.
        /// </summary>
        public object GetOcx()
        {
            return this;
        }

        /// <summary>
        /// Reads the line of the last route and returns its number of points.
        /// </summary>
        public int GetPolylineData()
        {
            _polyline.Clear();
            if (_answer != null)
            {
                _polyline.AddRange(_answer.Elements("Point").Select(p => new KeyValuePair<string, string>((string)p.Attribute("x"), (string)p.Attribute("y"))));
            }
            _polylineCount = _polyline.Count;
            return _polylineCount;
        }

        /// <summary>
        /// Number of slots that hold a point.
        /// </summary>
        public int GetRoutePtCount()
        {
            return _points.Values.Count(p => !string.IsNullOrEmpty(p.X) && !string.IsNullOrEmpty(p.Y));
        }

        /// <summary>
        /// X of line point <paramref name="index"/> read by <see cref="GetPolylineData"/>.
        /// </summary>
        public string PointX(int index)
        {
            return _polyline[index].Key;
        }

        /// <summary>
        /// Y of line point <paramref name="index"/> read by <see cref="GetPolylineData"/>.
        /// </summary>
        public string PointY(int index)
        {
            return _polyline[index].Value;
        }

        /// <summary>
        /// The point in slot <paramref name="index"/>. The same object is returned on every call,
        /// so changes to it stay in the slot.
        /// </summary>
        public RTPT RoutePoint(int index)
        {
            RTPT point;
            if (!_points.TryGetValue(index, out point))
            {
                point = new RTPT();
                _points[index] = point;
            }
            return point;
        }

        /// <summary>
        /// Shows (1) or hides (0) the icon of slot <paramref name="index"/>.
        /// </summary>
        public void ShowRoutePoint(int index, int show)
        {
            _shownPoints[index] = show;
        }

        /// <summary>
        /// Number of tollway charges of the last route for the vehicle class.
        /// </summary>
        public int TollWayChargeCount(BDYTYP bodyType)
        {
            List<TollWayCharge> charges;
            return _charges.TryGetValue(bodyType, out charges) ? charges.Count : 0;
        }

        /// <summary>
        /// Tollway charge <paramref name="index"/> of the last route for the vehicle class.
        /// </summary>
        public TollWayCharge TollWayChargeInfo(BDYTYP bodyType, int index)
        {
            return _charges[bodyType][index];
        }

        private void ClearAnswer()
        {
            _answer = null;
            _charges.Clear();
            _crossNames.Clear();
            _crossListCount = 0;
            _polyline.Clear();
            _polylineCount = 0;
        }

        /// <summary>
        /// Start, stops and goal in route order, leaving out empty slots.
        /// </summary>
        private IEnumerable<RTPT> GetRoutePoints()
        {
            var slots = new List<int> { 0 };
            slots.AddRange(Enumerable.Range(1, 10));
            slots.Add(IsSet(101) ? 101 : 11);
            return slots.Where(IsSet).Select(s => _points[s]);
        }

        private bool IsSet(int index)
        {
            RTPT point;
            return _points.TryGetValue(index, out point) && !string.IsNullOrEmpty(point.X) && !string.IsNullOrEmpty(point.Y);
        }
    }
}
