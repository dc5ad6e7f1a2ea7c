// Stand-in for Infragistics' RecordFilter and the sort descriptions of a field layout: only the members this program calls.
using System.Collections.ObjectModel;
using System.ComponentModel;
using Infragistics.Windows.Controls;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// Filter of one field. Its conditions come from the grid's filter row, which this stand-in
    /// does not draw, so a filter lets every record through.
    /// </summary>
    public class RecordFilter
    {
        private readonly ConditionGroup _conditions = new ConditionGroup();
        private string _fieldName;

        public RecordFilter(Field field)
        {
            Field = field;
        }

        /// <summary>A filter of the field named by <see cref="FieldName" />.</summary>
        public RecordFilter()
        {
        }

        /// <summary>
        /// フィルター対象のフィールドを取得します。
        /// </summary>
        public Field Field { get; private set; }

        /// <summary>Name of the filtered field.</summary>
        public string FieldName
        {
            get { return Field != null ? Field.Name : _fieldName; }
            set { _fieldName = value; }
        }

        /// <summary>Conditions a record's value of the field must meet.</summary>
        public ConditionGroup Conditions
        {
            get { return _conditions; }
        }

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
