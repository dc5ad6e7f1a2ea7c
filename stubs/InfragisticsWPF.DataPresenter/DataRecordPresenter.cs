// Stand-in for Infragistics' DataRecordPresenter: only the members this program calls.
using System.Windows.Controls;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// The element that draws one record. The grid renderer is not part of this stand-in, so no
    /// such element is created by the grid.
    /// </summary>
    public class DataRecordPresenter : Control
    {
        /// <summary>
        /// フィルターレコードかどうかを取得します。
        /// </summary>
        public bool IsFilterRecord { get; internal set; }

        /// <summary>
        /// ヘッダーレコードかどうかを取得します。
        /// </summary>
        public bool IsHeaderRecord { get; internal set; }
    }
}
