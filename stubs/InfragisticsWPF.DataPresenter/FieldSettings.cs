// Stand-in for Infragistics' FieldSettings and FieldLayoutSettings: only the members this program calls.
using System.Windows;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// Display settings of a field. Unset values are null, meaning the grid's default.
    /// </summary>
    public class FieldSettings
    {
        /// <summary>
        /// セル編集エディタのスタイルを取得・設定します。
        /// </summary>
        public Style EditorStyle { get; set; }

        public bool? AllowCellVirtualization { get; set; }

        public bool? AllowLabelVirtualization { get; set; }

        public bool? ForceCellVirtualization { get; set; }

        /// <summary>
        /// セルを編集できるかを取得・設定します。null はグリッドの既定です。
        /// </summary>
        public bool? AllowEdit { get; set; }

        /// <summary>
        /// フィルター行を出すかを取得・設定します。
        /// </summary>
        public bool? AllowRecordFiltering { get; set; }

        /// <summary>
        /// セルの表示スタイルを取得・設定します。
        /// </summary>
        public Style CellValuePresenterStyle { get; set; }
    }

    /// <summary>
    /// Settings of a field layout. Unset values mean the grid's default.
    /// </summary>
    public class FieldLayoutSettings
    {
        public AllowFieldMoving AllowFieldMoving { get; set; }
    }
}
