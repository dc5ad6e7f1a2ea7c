using System;

namespace Belmeren.Mivetia.Common
{
    /// <summary>
    /// 配送ルート上の立ち寄り先 1 件の予定です。座標は地図部品の方位文字列で持ちます。
    /// </summary>
    public class Schedule
    {
        /// <summary>到着予定日時</summary>
        public DateTime? ArrivalTime { get; set; }

        /// <summary>出発予定日時</summary>
        public DateTime? DepartureTime { get; set; }

        /// <summary>X 座標 (方位文字列)</summary>
        public string X { get; set; }

        /// <summary>Y 座標 (方位文字列)</summary>
        public string Y { get; set; }
    }
}
