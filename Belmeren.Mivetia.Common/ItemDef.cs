/*
 * Groups value enums for the item table, and each member's Description attribute holds its display
 * text.
 */
using System.ComponentModel;

namespace Belmeren.Mivetia.Common
{
    /// <summary>
    /// 品目テーブル (アイテムデータ) の値の定義です。
    /// </summary>
    public sealed class ItemDef
    {
        /// <summary>
        /// The private constructor means ItemDef only serves as a container for its nested enums.
        /// </summary>
        private ItemDef()
        {
        }

        /// <summary>
        /// 性別
        /// </summary>
        public enum Sex : byte
        {
            [Description("男性")]
            Male = 1,
            [Description("女性")]
            Female = 2,
        }

        /// <summary>
        /// 受領方法
        /// </summary>
        public enum SignTypes : byte
        {
            [Description("サイン")]
            Sign = 1,
            [Description("押印")]
            Seal = 2,
        }
    }
}
