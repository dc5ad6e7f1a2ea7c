// Stand-in for Infragistics' Record, DataRecord and RecordCollection: only the members this program calls.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// A row of a data presenter.
    /// </summary>
    public abstract class Record
    {
        internal Record(FieldLayout fieldLayout)
        {
            FieldLayout = fieldLayout;
        }

        internal FieldLayout FieldLayout { get; private set; }

        /// <summary>
        /// レコードを表示しているデータプレゼンターを取得します。
        /// </summary>
        public DataPresenterBase DataPresenter
        {
            get { return FieldLayout == null ? null : FieldLayout.Presenter; }
        }

        /// <summary>
        /// Position of the record among its presenter's records (display order), or -1.
        /// </summary>
        public int Index
        {
            get { return DataPresenter == null ? -1 : DataPresenter.Records.IndexOf(this); }
        }

        /// <summary>
        /// データ項目を表すレコードかどうかを取得します。
        /// </summary>
        public bool IsDataRecord
        {
            get { return this is DataRecord; }
        }

        /// <summary>
        /// Whether this is a filter, add or summary row rather than a data item. The grid makes no
        /// such rows without its drawn UI, so every record made here is an ordinary one.
        /// </summary>
        public bool IsSpecialRecord { get; internal set; }

        private bool _isExpanded;

        /// <summary>
        /// Whether the record shows its child records. Setting a new value raises the grid's
        /// RecordExpanded or RecordCollapsed.
        /// </summary>
        public bool IsExpanded
        {
            get { return _isExpanded; }
            set
            {
                if (_isExpanded == value) return;
                _isExpanded = value;
                DataPresenter?.OnRecordExpandedChanged(this);
            }
        }
    }

    /// <summary>
    /// A record that shows one data item; its cells read and write the item's properties.
    /// </summary>
    public class DataRecord : Record
    {
        private readonly Dictionary<Field, Cell> _cells = new Dictionary<Field, Cell>();
        private readonly CellCollection _cellCollection;

        internal DataRecord(FieldLayout fieldLayout, object dataItem)
            : base(fieldLayout)
        {
            DataItem = dataItem;
            _cellCollection = new CellCollection(this);
        }

        /// <summary>
        /// データ項目を取得します。
        /// </summary>
        public object DataItem { get; private set; }

        /// <summary>
        /// Whether a record filter hides this record. The filter conditions come from the grid's
        /// filter row, which is not drawn, so no record is filtered out.
        /// </summary>
        public bool? IsFilteredOut
        {
            get { return false; }
        }

        /// <summary>
        /// セルの一覧 (フィールドレイアウトのフィールド順) を取得します。
        /// </summary>
        public CellCollection Cells
        {
            get { return _cellCollection; }
        }

        /// <summary>
        /// Writes a value into the data item's property for the field, converting it to the
        /// property's type, and recalculates the grid's summaries. There is no undo stack here, so
        /// addToUndo has no effect.
        /// </summary>
        public void SetCellValue(Field field, object value, bool addToUndo)
        {
            if (field == null) throw new ArgumentNullException("field");
            GetCell(field).Value = value;
        }

        internal Cell GetCell(Field field)
        {
            Cell cell;
            if (!_cells.TryGetValue(field, out cell))
            {
                cell = new Cell(this, field);
                _cells.Add(field, cell);
            }
            return cell;
        }

        internal PropertyDescriptor GetProperty(Field field)
        {
            if (DataItem == null || string.IsNullOrEmpty(field.Name)) return null;
            return TypeDescriptor.GetProperties(DataItem)[field.Name];
        }
    }

    /// <summary>
    /// Records of a data presenter, in display order.
    /// </summary>
    public class RecordCollection : ReadOnlyCollection<Record>
    {
        internal RecordCollection()
            : base(new List<Record>())
        {
        }

        internal void Reset(IEnumerable<Record> records)
        {
            Items.Clear();
            foreach (var record in records) Items.Add(record);
        }
    }
}
