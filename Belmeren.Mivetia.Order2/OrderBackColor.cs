using System.Drawing;

namespace Belmeren.Mivetia.Order2
{
    /// <summary>
    /// 伝票入力画面の配色です。
    /// </summary>
    internal static class OrderBackColor
    {
        /// <summary>
        /// 顧客欄の項目名の背景色: 非アクティブなタイトル バーの色です。
        /// </summary>
        public static Color InactiveCaptionText()
        {
            return SystemColors.InactiveCaption;
        }
    }
}
