/*
 * Gives the codes stored in d_denpyou.denpyou_shubetsu_id explicit values, each with a Description
 * carrying its display text, so stored codes don't depend on member order.
 */
using System.ComponentModel;

namespace Belmeren.Mivetia.Common
{
    /// <summary>
    /// 伝票の種類 (d_denpyou.denpyou_shubetsu_id) です。
    /// </summary>
    public enum SlipTypes
    {
        [Description("スポット")]
        Spot = 100,
        [Description("常駐")]
        Charter = 120,
        [Description("常駐(月極)")]
        CharterMonthly = 121,
        [Description("締め伝票")]
        Close = 150,
        [Description("出精値引")]
        BestDiscount = 200,
        [Description("入金")]
        Receipt = 210,
    }
}
