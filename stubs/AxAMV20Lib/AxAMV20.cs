// Stand-in for the map view ActiveX control: holds what the program sets and reads, asks the map server for its version and home position; draws no map.
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

using AMV20Lib;
using AxMapServer;

namespace AxAMV20Lib
{
    /// <summary>
    /// Handles <see cref="AxAMV20.MaploadComplete"/>.
    /// </summary>
    public delegate void _DAMV20Events_MaploadCompleteEventHandler(object sender, _DAMV20Events_MaploadCompleteEvent e);

    /// <summary>
    /// Arguments of <see cref="AxAMV20.MaploadComplete"/>.
    /// </summary>
    public class _DAMV20Events_MaploadCompleteEvent
    {
    }

    /// <summary>
    /// Map view. Layers are kept in lists, the centre and scale in fields; every redraw counts as a
    /// completed map load.
    /// </summary>
    public class AxAMV20 : Control, ISupportInitialize
    {
        private readonly List<object> _linkLayers = new List<object>();
        private readonly List<object> _routeLayers = new List<object>();
        private string _centerX = "";
        private string _centerY = "";
        private string _homeX = "";
        private string _homeY = "";
        private int _mapScale = 8;

        /// <summary>Raised when the map at the current centre has been loaded.</summary>
        public event _DAMV20Events_MaploadCompleteEventHandler MaploadComplete;

        /// <summary>Scale bar linked to the map.</summary>
        public object AMSBar { get; set; }

        /// <summary>X of the map's home position, known after <see cref="CheckMapDataVersion"/>.</summary>
        public string HomeX
        {
            get { return _homeX; }
        }

        /// <summary>Y of the map's home position, known after <see cref="CheckMapDataVersion"/>.</summary>
        public string HomeY
        {
            get { return _homeY; }
        }

        /// <summary>Whether the home button is shown.</summary>
        public bool HomeVisible { get; set; }

        /// <summary>Whether figure and route layers are drawn above the map.</summary>
        public bool LayerAbove { get; set; }

        /// <summary>Whether map data is cached.</summary>
        public bool MapDataCacheUsed { get; set; }

        public string MapDataLicenceKey { get; set; }

        /// <summary>Zoom step of the map, 0 to 16.</summary>
        public int MapScale
        {
            get { return _mapScale; }
            set { _mapScale = value; }
        }

        /// <summary>Scale of the map as a free value.</summary>
        public int MapScaleEx { get; set; }

        /// <summary>What a mouse action on the map does.</summary>
        public MAPAC MapScroll { get; set; }

        public string MapServerPassword { get; set; }

        public string MapServerURL { get; set; }

        public bool MapServerUsed { get; set; }

        public string MapServerUserID { get; set; }

        /// <summary>Saved state of the control from the designer's resources.</summary>
        public AxHost.State OcxState { get; set; }

        /// <summary>Whether the scale is shown.</summary>
        public bool ScaleVisible { get; set; }

        /// <summary>Scroll step in pixels.</summary>
        public int ScrollWidth { get; set; }

        public void AddLinkLayer(object layer)
        {
            _linkLayers.Add(layer);
        }

        public void AddRouteLayer(object layer)
        {
            _routeLayers.Add(layer);
        }

        public void BeginInit()
        {
        }

        /// <summary>
        /// Asks the map server for its map data version. The answer also gives the home position.
        /// False when the server is not used or does not answer.
        /// </summary>
        public bool CheckMapDataVersion()
        {
            if (!MapServerUsed)
            {
                return false;
            }
            var answer = MapServerClient.Post(MapServerURL, "version", "user", MapServerUserID, "password", MapServerPassword);
            if (!MapServerClient.IsOk(answer))
            {
                return false;
            }
            _homeX = (string)answer.Attribute("homeX") ?? "";
            _homeY = (string)answer.Attribute("homeY") ?? "";
            return true;
        }

        public void EndInit()
        {
        }

        /// <summary>
        /// Moves the centre to the given point at the given zoom step. An empty point keeps the
        /// current centre.
        /// </summary>
        public void JumpMap(string x, string y, int scale, int mode)
        {
            if (!string.IsNullOrEmpty(x) && !string.IsNullOrEmpty(y))
            {
                _centerX = x;
                _centerY = y;
            }
            _mapScale = scale;
        }

        /// <summary>
        /// Draws the map again at the current centre.
        /// </summary>
        public void Redraw()
        {
            OnMaploadComplete();
        }

        /// <summary>
        /// Reloads and draws the map at the current centre.
        /// </summary>
        public void RefreshDraw()
        {
            OnMaploadComplete();
        }

        public void RemoveLinkLayer(object layer)
        {
            _linkLayers.Remove(layer);
        }

        public void RemoveRouteLayer(object layer)
        {
            _routeLayers.Remove(layer);
        }

        private void OnMaploadComplete()
        {
            var handler = MaploadComplete;
            if (handler != null)
            {
                handler(this, new _DAMV20Events_MaploadCompleteEvent());
            }
        }
    }
}
