// Stand-in for Infragistics' Worksheet, its rows and cells: a small working model.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Infragistics.Documents.Excel
{
    /// <summary>
    /// ワークシートの一覧です。
    /// </summary>
    public class WorksheetCollection : IEnumerable<Worksheet>
    {
        private readonly List<Worksheet> _items = new List<Worksheet>();

        /// <summary>
        /// 名前を付けてワークシートを追加します。
        /// </summary>
        public Worksheet Add(string name)
        {
            if (string.IsNullOrEmpty(name)) throw new ArgumentException("name");
            foreach (var sheet in _items)
            {
                if (string.Equals(sheet.Name, name, StringComparison.OrdinalIgnoreCase))
                    throw new ArgumentException("A worksheet named " + name + " already exists.", "name");
            }
            var worksheet = new Worksheet(name);
            _items.Add(worksheet);
            return worksheet;
        }

        public IEnumerator<Worksheet> GetEnumerator()
        {
            return _items.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    /// <summary>
    /// ワークシートです。行は参照されたときに作られます。
    /// </summary>
    public class Worksheet
    {
        internal Worksheet(string name)
        {
            Name = name;
            Rows = new WorksheetRowCollection();
        }

        public string Name { get; private set; }

        public WorksheetRowCollection Rows { get; private set; }
    }

    /// <summary>
    /// 行の一覧です。添字で参照した行が無ければ作ります。
    /// </summary>
    public class WorksheetRowCollection : IEnumerable<WorksheetRow>
    {
        private readonly SortedDictionary<int, WorksheetRow> _rows = new SortedDictionary<int, WorksheetRow>();

        public WorksheetRow this[int index]
        {
            get
            {
                if (index < 0) throw new ArgumentOutOfRangeException("index");
                WorksheetRow row;
                if (!_rows.TryGetValue(index, out row))
                {
                    row = new WorksheetRow(index);
                    _rows.Add(index, row);
                }
                return row;
            }
        }

        /// <summary>
        /// 作られた行を行番号の順に列挙します。
        /// </summary>
        public IEnumerator<WorksheetRow> GetEnumerator()
        {
            return _rows.Values.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    /// <summary>
    /// ワークシートの行です。
    /// </summary>
    public class WorksheetRow
    {
        internal WorksheetRow(int index)
        {
            Index = index;
            Cells = new WorksheetCellCollection();
        }

        internal int Index { get; private set; }

        public WorksheetCellCollection Cells { get; private set; }
    }

    /// <summary>
    /// 行のセルの一覧です。添字で参照したセルが無ければ作ります。
    /// </summary>
    public class WorksheetCellCollection : IEnumerable<WorksheetCell>
    {
        private readonly SortedDictionary<int, WorksheetCell> _cells = new SortedDictionary<int, WorksheetCell>();

        public WorksheetCell this[int index]
        {
            get
            {
                if (index < 0) throw new ArgumentOutOfRangeException("index");
                WorksheetCell cell;
                if (!_cells.TryGetValue(index, out cell))
                {
                    cell = new WorksheetCell(index);
                    _cells.Add(index, cell);
                }
                return cell;
            }
        }

        /// <summary>
        /// 作られたセルを列番号の順に列挙します。
        /// </summary>
        public IEnumerator<WorksheetCell> GetEnumerator()
        {
            return _cells.Values.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    /// <summary>
    /// ワークシートのセルです。
    /// </summary>
    public class WorksheetCell
    {
        internal WorksheetCell(int columnIndex)
        {
            ColumnIndex = columnIndex;
        }

        internal int ColumnIndex { get; private set; }

        public object Value { get; set; }
    }
}
