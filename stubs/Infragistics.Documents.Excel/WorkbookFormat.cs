// Stand-in for Infragistics' WorkbookFormat: only the members this program calls.
namespace Infragistics.Documents.Excel
{
    /// <summary>
    /// File format a workbook is saved in.
    /// </summary>
    public enum WorkbookFormat
    {
        /// <summary>Excel 97-2003 (.xls); written as SpreadsheetML 2003 XML, which Excel opens.</summary>
        Excel97To2003,
        /// <summary>Excel 2007 and later (.xlsx): Office Open XML.</summary>
        Excel2007,
    }
}
