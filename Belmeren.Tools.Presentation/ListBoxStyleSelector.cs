/*
 * Chooses one of two styles for each item container from the item's position in its ItemsControl,
 * which gives rows alternating styles.
 */
using System.Windows;
using System.Windows.Controls;

namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// ListBoxItem 一行ごとにスタイルを切り替えて表示します。このクラスは継承できません。
    /// </summary>
    public sealed class ListBoxStyleSelector : StyleSelector
    {
        /// <summary>
        /// 偶数行に使用するスタイルを設定します。
        /// </summary>
        public Style EvenStyle
        { get; set; }

        /// <summary>
        /// 奇数行に使用するスタイルを設定します。
        /// </summary>
        public Style OddStyle
        { get; set; }

        /// <inheritdoc/>
        public override Style SelectStyle(object item, DependencyObject container)
        {
            ItemsControl items = ItemsControl.ItemsControlFromItemContainer(container);
            // The index is zero-based, so the first row (index 0) gets OddStyle and the second
            // gets EvenStyle; duplicate items share the index of their first occurrence.
            if (items.Items.IndexOf(item) % 2 == 0)
            {
                return OddStyle;
            }
            else
            {
                return EvenStyle;
            }
        }
    }
}
