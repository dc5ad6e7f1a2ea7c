// Stand-in for the place search ActiveX control: passes each search to the map server and keeps its answer.
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

using AxMapServer;

namespace AxAMSRCHV20Lib
{
    /// <summary>
    /// Place name search. Every search asks the server at <see cref="SearchServerURL"/>; when the
    /// server is not used or does not answer, the search fails.
    /// </summary>
    public class AxAMSRCHV20 : Control, ISupportInitialize
    {
        private readonly List<string> _placeNames = new List<string>();

        /// <summary>Most names one lower-level search returns.</summary>
        public int MaxSearchCount { get; set; }

        /// <summary>Saved state of the control from the designer's resources.</summary>
        public AxHost.State OcxState { get; set; }

        /// <summary>Number of names found by the last <see cref="SearchLowerPlaceName"/>.</summary>
        public int PlaceNameListCount
        {
            get { return _placeNames.Count; }
        }

        public string SearchServerPassword { get; set; }

        public string SearchServerURL { get; set; }

        public bool SearchServerUsed { get; set; }

        public string SearchServerUserID { get; set; }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        /// <summary>
        /// Map coordinates of the place an address lies in.
        /// </summary>
        public bool GetPlaceBearing(string placeName, ref string x, ref string y)
        {
            var answer = Search("search/bearing", placeName);
            if (!MapServerClient.IsOk(answer))
            {
                return false;
            }
            x = (string)answer.Attribute("x");
            y = (string)answer.Attribute("y");
            return true;
        }

        /// <summary>
        /// Name of the place nearest to the map coordinates.
        /// </summary>
        public bool GetPlaceNameByBearing(string x, string y, ref string placeName)
        {
            var answer = Post("search/name", "x", x, "y", y);
            if (!MapServerClient.IsOk(answer))
            {
                return false;
            }
            placeName = (string)answer.Element("Name");
            return true;
        }

        /// <summary>
        /// The place one level above; false for a prefecture or an unknown name.
        /// </summary>
        public bool GetUpperPlaceName(string placeName, ref string upperPlaceName)
        {
            var answer = Search("search/upper", placeName);
            if (!MapServerClient.IsOk(answer))
            {
                return false;
            }
            upperPlaceName = (string)answer.Element("Name");
            return true;
        }

        /// <summary>
        /// Whether the name is a known place.
        /// </summary>
        public bool IsPlaceNameOK(string placeName)
        {
            return MapServerClient.IsOk(Search("search/ok", placeName));
        }

        /// <summary>
        /// The official form of an address: a known place, maybe with house numbers after it.
        /// False when the address does not begin with a known place.
        /// </summary>
        public bool JustifyPlaceName(string placeName, ref string justifiedName)
        {
            var answer = Search("search/justify", placeName);
            if (!MapServerClient.IsOk(answer))
            {
                return false;
            }
            justifiedName = (string)answer.Element("Name");
            return true;
        }

        /// <summary>
        /// Name <paramref name="index"/> found by the last <see cref="SearchLowerPlaceName"/>.
        /// </summary>
        public string PlaceNameList(int index)
        {
            return _placeNames[index];
        }

        /// <summary>
        /// <see cref="PlaceNameList"/> as C# callers of the indexed property name it.
        /// </summary>
        public string get_PlaceNameList(int index)
        {
            return PlaceNameList(index);
        }

        /// <summary>
        /// Finds the places one level below a known place. Their full names are then read through
        /// <see cref="PlaceNameList"/>.
        /// </summary>
        public bool SearchLowerPlaceName(string placeName)
        {
            _placeNames.Clear();
            var answer = Search("search/lower", placeName);
            if (!MapServerClient.IsOk(answer))
            {
                return false;
            }
            _placeNames.AddRange(answer.Elements("Name").Select(n => (string)n));
            return true;
        }

        private System.Xml.Linq.XElement Search(string command, string placeName)
        {
            return Post(command, "name", placeName, "max", MaxSearchCount.ToString(CultureInfo.InvariantCulture));
        }

        /// <summary>Asks the search server, with the user and password, when it is used; null otherwise.</summary>
        private System.Xml.Linq.XElement Post(string command, params string[] fields)
        {
            if (!SearchServerUsed)
            {
                return null;
            }
            return MapServerClient.Post(SearchServerURL, command, new[] { "user", SearchServerUserID, "password", SearchServerPassword }.Concat(fields).ToArray());
        }
    }
}
