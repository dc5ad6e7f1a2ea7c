using System;

namespace Belmeren.Mivetia.Gantt.Models
{
    /// <summary>
    /// 拘束情報を操作する為のクラスを提供します。
    /// </summary>
    public sealed class RestraintTime
    {
        /// <summary>
        /// 対象のドライバーコードを取得/設定します。
        /// </summary>
        /// <remarks>対象のドライバーコードを取得/設定します。</remarks>
        public string DriverCode { get; set; }

        /// <summary>
        /// Day for which Total is recorded.
        /// </summary>
        public DateTime CurrentDate { get; set; }

        /// <summary>
        /// 拘束時間を取得/設定します。
        /// </summary>
        /// <remarks>拘束時間を取得/設定します。</remarks>
        public TimeSpan Total { get; set; }
    }
}
