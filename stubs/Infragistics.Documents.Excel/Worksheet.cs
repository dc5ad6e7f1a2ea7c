// Stand-in for Infragistics' Worksheet, its rows and cells: a small working model.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Text.RegularExpressions;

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

        /// <summary>
        /// A1 形式の範囲 ("B2:P200") の領域を返します。
        /// </summary>
        public WorksheetRegion GetRegion(string address)
        {
            var parts = address.Split(':');
            int firstRow, firstColumn, lastRow, lastColumn;
            ParseCell(parts[0], out firstRow, out firstColumn);
            ParseCell(parts.Length > 1 ? parts[1] : parts[0], out lastRow, out lastColumn);
            return new WorksheetRegion(this, firstRow, firstColumn, lastRow, lastColumn);
        }

        private static void ParseCell(string reference, out int row, out int column)
        {
            var match = Regex.Match(reference.Trim().ToUpperInvariant(), "^\\$?([A-Z]+)\\$?([0-9]+)$");
            if (!match.Success) throw new ArgumentException("Not a cell reference: " + reference, "reference");
            column = 0;
            foreach (var c in match.Groups[1].Value) column = column * 26 + (c - 'A' + 1);
            column--;
            row = int.Parse(match.Groups[2].Value, CultureInfo.InvariantCulture) - 1;
        }
    }

    /// <summary>
    /// ワークシートの矩形の領域です。列挙すると、領域の中の値のあるセルを行、列の順に返します。
    /// </summary>
    public class WorksheetRegion : IEnumerable<WorksheetCell>
    {
        private readonly Worksheet _sheet;

        internal WorksheetRegion(Worksheet sheet, int firstRow, int firstColumn, int lastRow, int lastColumn)
        {
            _sheet = sheet;
            FirstRow = firstRow;
            FirstColumn = firstColumn;
            LastRow = lastRow;
            LastColumn = lastColumn;
        }

        public int FirstRow { get; private set; }
        public int FirstColumn { get; private set; }
        public int LastRow { get; private set; }
        public int LastColumn { get; private set; }

        public IEnumerator<WorksheetCell> GetEnumerator()
        {
            foreach (var row in _sheet.Rows)
            {
                if (row.Index < FirstRow || row.Index > LastRow) continue;
                foreach (var cell in row.Cells)
                {
                    if (cell.ColumnIndex >= FirstColumn && cell.ColumnIndex <= LastColumn && cell.Value != null)
                        yield return cell;
                }
            }
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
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

        /// <summary>行番号 (0 から)</summary>
        public int Index { get; private set; }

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

        /// <summary>
        /// ColumnIndex is internal in this stub. Infragistics' WorksheetCell exposes it publicly.
        /// </summary>
        internal int ColumnIndex { get; private set; }

        public object Value { get; set; }

        /// <summary>読み込んだファイルでのセルの表示形式 (無ければ null)</summary>
        internal string NumberFormat { get; set; }

        /// <summary>
        /// セルに表示される文字列を返します。値が無ければ空文字列、日付は表示形式に時刻があれば時刻まで
        /// (時刻だけの形式なら時刻だけ)、数値は一般の形式です。
        /// </summary>
        public string GetText()
        {
            // GetText in Infragistics builds the displayed text from the cell's own number format,
            // as Excel would show it. This stub only checks NumberFormat for the letters h, s, y,
            // d and m, then picks one of three fixed invariant date patterns. It writes numbers in
            // invariant general form. For example, a date at 9:30 whose NumberFormat is "h:mm:ss"
            // gives "9:30", with no seconds.
            if (Value == null) return "";
            if (Value is DateTime)
            {
                var date = (DateTime)Value;
                var format = (NumberFormat ?? "").ToLowerInvariant();
                var hasTime = format.Contains("h") || format.Contains("s") || (format.Length == 0 && date.TimeOfDay != TimeSpan.Zero);
                var hasDate = format.Contains("y") || format.Contains("d") || (format.Contains("m") && !format.Contains("h")) || format.Length == 0;
                if (hasTime && !hasDate) return date.ToString("H:mm", CultureInfo.InvariantCulture);
                if (hasTime) return date.ToString("yyyy/MM/dd H:mm", CultureInfo.InvariantCulture);
                return date.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture);
            }
            if (Value is bool) return (bool)Value ? "TRUE" : "FALSE";
            if (Value is IFormattable) return ((IFormattable)Value).ToString(null, CultureInfo.InvariantCulture);
            return Value.ToString();
        }
    }
}
