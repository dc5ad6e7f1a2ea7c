using System.ComponentModel;

namespace Belmeren.Mivetia.Telterio
{
    /// <summary>
    /// Telterioのディビジョン別料金項目名称
    /// </summary>
    public enum MelbefenPriceType
    {
        /// <summary>
        /// 配送
        /// </summary>
        [Description("配送")]
        Delivery,

        /// <summary>
        /// 同時回収
        /// </summary>
        [Description("同時回収")]
        SimultaneousCollection,

        /// <summary>
        /// 開梱
        /// </summary>
        [Description("開梱")]
        Unpacking,

        /// <summary>
        /// 搬入
        /// </summary>
        [Description("搬入")]
        CarryIn,

        /// <summary>
        /// 組立
        /// </summary>
        [Description("組立")]
        Assembly,

        /// <summary>
        /// 完全時間指定
        /// </summary>
        [Description("完全時間指定")]
        ExactTimeSpecified,
    }
}
