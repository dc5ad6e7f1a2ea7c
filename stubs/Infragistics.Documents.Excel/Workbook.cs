// Stand-in for Infragistics' Workbook: a small working workbook model that saves real files.
using System.IO;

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
