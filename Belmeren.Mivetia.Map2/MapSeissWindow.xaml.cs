/*
 * A window that hosts a MapControl, searches a route between the points placed on it, and exposes
 * the route's distance, area price and tollway charge. The map is created on the first non-null
 * OperatorInfo. Every other member reaches the map through Map, which throws until then, so
 * OperatorInfo must be set first. Only SetGoalPoint's result decides whether a search runs.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using Belmeren.dss.Forms2;
using Belmeren.dss.Map;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Map2
{
    /// <summary>
    /// 地図で経路を検索する画面です。引取先・立寄先・届け先を地図 (MapControl) に置き、表示したときに経路を検索します。
    /// 閉じたあと、距離・エリア料金・高速代を呼び出し元が読みます。
    /// </summary>
    public partial class MapSeissWindow : BaseWindow
    {
        private MapControl _map;
        /// <summary>
        /// Holds the result of the latest SetGoalPoint call and stays false until that method is
        /// called.
        /// </summary>
        private bool _hasRoute;

        public MapSeissWindow()
        {
            InitializeComponent();
        }

        /// <summary>操作者情報。地図は操作者の地図サーバーのログインで開くため、ここで作ります。</summary>
        public override OperatorInfo OperatorInfo
        {
            get { return base.OperatorInfo; }
            set
            {
                base.OperatorInfo = value;
                // Only the first non-null operator creates the map; later assignments keep that
                // same map.
                if (_map == null && value != null)
                {
                    _map = new MapControl(value);
                    host.Child = _map;
                }
            }
        }

        /// <summary>料金のパターン (エリア料金を引くのに使います)</summary>
        public int PatternId
        {
            get { return Map.PatternId; }
            set { Map.PatternId = value; }
        }

        /// <summary>検索した経路の距離</summary>
        public int Distance
        {
            get { return Map.Distance; }
        }

        /// <summary>検索した経路のエリア料金</summary>
        public decimal AreaPrice
        {
            get { return Map.AreaPrice; }
        }

        /// <summary>検索した経路の高速代</summary>
        public decimal TollwayCharge
        {
            get { return Map.TollwayCharge; }
        }

        private MapControl Map
        {
            get
            {
                if (_map == null)
                {
                    throw new InvalidOperationException("OperatorInfo を先に設定してください。");
                }
                return _map;
            }
        }

        public void SetCalculateType(CalculateType calculateType, int tallway)
        {
            Map.SetCalculateType(calculateType, tallway);
        }

        public void SetStartPoint(string address)
        {
            Map.SetStartPoint(address);
        }

        public void SetStopAtPoint(IEnumerable<string> addresses)
        {
            Map.SetStopAtPoint(addresses);
        }

        /// <summary>届け先を置きます。引取先と届け先がそろうと、表示したときに経路を検索します。</summary>
        public bool SetGoalPoint(string address)
        {
            // The map reports whether the goal could be placed, and that result gates later
            // searches.
            _hasRoute = Map.SetGoalPoint(address);
            return _hasRoute;
        }

        /// <summary>
        /// ContentRendered fires once the window has first rendered, so the route is searched as
        /// soon as it is shown.
        /// </summary>
        private void OnContentRendered(object sender, EventArgs e)
        {
            Search();
        }

        private void OnSearchClick(object sender, RoutedEventArgs e)
        {
            Search();
        }

        private void Search()
        {
            // A route needs both the pickup and the delivery placed on the map.
            if (_hasRoute)
            {
                // The field is used directly because _hasRoute can only be true after SetGoalPoint
                // has gone through Map, which requires the map to exist.
                _map.Search();
            }
        }

        private void OnCloseClick(object sender, RoutedEventArgs e)
        {
            Close();
        }
    }
}
