// Stand-in for Infragistics' Workbook: a small working workbook model that saves real files and loads .xls/.xlsx files (read with ExcelDataReader).
using System.IO;
using ExcelDataReader;

namespace Infragistics.Documents.Excel
{
    /// <summary>
    /// Workbook: worksheets of cell values, saved as .xlsx (Excel 2007) or SpreadsheetML 2003 XML.
    /// </summary>
    public class Workbook
    {
        private readonly WorksheetCollection _worksheets = new WorksheetCollection();

        public Workbook(WorkbookFormat format)
        {
            CurrentFormat = format;
        }

        internal WorkbookFormat CurrentFormat { get; private set; }

        /// <summary>
        /// ワークシートの一覧を取得します。
        /// </summary>
        public WorksheetCollection Worksheets
        {
            get { return _worksheets; }
        }

        /// <summary>
        /// .xls (Excel 97-2003) または .xlsx (Excel 2007) のファイルを読み込みます。シートごとに、値のあるセルの値と
        /// 表示形式を持ちます。日付の表示形式のセルの値は日付です。他のアプリケーションが書き込み中のファイルは IOException です。
        /// </summary>
        public static Workbook Load(string fileName)
        {
            using (var stream = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read))
            using (var reader = ExcelReaderFactory.CreateReader(stream))
            {
                var isXlsx = Path.GetExtension(fileName).ToLowerInvariant() == ".xlsx";
                var book = new Workbook(isXlsx ? WorkbookFormat.Excel2007 : WorkbookFormat.Excel97To2003);
                do
                {
                    var sheet = book.Worksheets.Add(reader.Name);
                    var rowIndex = 0;
                    while (reader.Read())
                    {
                        for (var i = 0; i < reader.FieldCount; i++)
                        {
                            var value = reader.GetValue(i);
                            if (value == null) continue;
                            var cell = sheet.Rows[rowIndex].Cells[i];
                            cell.Value = value;
                            cell.NumberFormat = reader.GetNumberFormatString(i);
                        }
                        rowIndex++;
                    }
                } while (reader.NextResult());
                return book;
            }
        }

        /// <summary>
        /// ファイルへ保存します。
        /// </summary>
        public void Save(string fileName)
        {
            using (var stream = new FileStream(fileName, FileMode.Create, FileAccess.Write))
            {
                if (CurrentFormat == WorkbookFormat.Excel2007)
                    WorkbookWriter.WriteXlsx(this, stream);
                else
                    WorkbookWriter.WriteSpreadsheetML(this, stream);
            }
        }
    }
}
