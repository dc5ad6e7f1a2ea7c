// Stand-in for Infragistics' RecordFilter and the sort descriptions of a field layout: only the members this program calls.
using System.Collections.ObjectModel;
using System.ComponentModel;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// Filter of one field. Its conditions come from the grid's filter row, which this stand-in
    /// does not draw, so a filter lets every record through.
    /// </summary>
    public class RecordFilter
    {
        public RecordFilter(Field field)
        {
            Field = field;
        }

        /// <summary>
        /// フィルター対象のフィールドを取得します。
        /// </summary>
        public Field Field { get; private set; }

        /// <summary>
        /// Applies the filter's pending conditions: the grid's summaries are calculated again over
        /// the records that pass.
        /// </summary>
        public void ApplyPendingFilter()
        {
            var layout = Field == null ? null : Field.Owner;
            if (layout != null && layout.Presenter != null) layout.Presenter.CalculateSummaries();
        }
    }

    /// <summary>
    /// Record filters of a field layout.
    /// </summary>
    public class RecordFilterCollection : ObservableCollection<RecordFilter>
    {
    }

    /// <summary>
    /// Sorts a field layout's records by one field.
    /// </summary>
    public class FieldSortDescription
    {
        /// <summary>
        /// 並べ替えるフィールド名を取得・設定します。
        /// </summary>
        public string FieldName { get; set; }

        /// <summary>
        /// 並べ替えの方向を取得・設定します。
        /// </summary>
        public ListSortDirection Direction { get; set; }
    }

    /// <summary>
    /// Sort descriptions of a field layout; the first one sorts first.
    /// </summary>
    public class FieldSortDescriptionCollection : ObservableCollection<FieldSortDescription>
    {
    }
}
