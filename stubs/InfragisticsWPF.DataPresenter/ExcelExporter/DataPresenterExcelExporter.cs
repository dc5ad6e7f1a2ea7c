// Stand-in for Infragistics' DataPresenterExcelExporter: only the members this program calls.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using Infragistics.Documents.Excel;

namespace Infragistics.Windows.DataPresenter.ExcelExporter
{
    /// <summary>
    /// Writes a data presenter's records to an Excel workbook.
    /// </summary>
    public class DataPresenterExcelExporter
    {
        /// <summary>
        /// Writes one worksheet: a header row with the names of the visible fields of the first
        /// field layout, then one row per data record that is not filtered out, in record order.
        /// </summary>
        public void Export(DataPresenterBase dataPresenter, string fileName, WorkbookFormat workbookFormat)
        {
            if (dataPresenter == null) throw new ArgumentNullException("dataPresenter");
            if (string.IsNullOrEmpty(fileName)) throw new ArgumentNullException("fileName");

            var workbook = new Workbook(workbookFormat);
            var sheet = workbook.Worksheets.Add("Sheet1");

            if (dataPresenter.FieldLayouts.Count > 0)
            {
                var layout = dataPresenter.FieldLayouts[0];
                var fields = layout.Fields.Where(f => f.Visibility == Visibility.Visible).ToList();

                for (int column = 0; column < fields.Count; column++)
                    sheet.Rows[0].Cells[column].Value = fields[column].Name;

                int row = 1;
                foreach (var record in dataPresenter.Records.OfType<DataRecord>())
                {
                    if (record.IsFilteredOut == true) continue;
                    var cells = record.Cells.ToDictionary(c => c.Field);
                    for (int column = 0; column < fields.Count; column++)
                    {
                        Cell cell;
                        if (cells.TryGetValue(fields[column], out cell))
                            sheet.Rows[row].Cells[column].Value = cell.Value;
                    }
                    row++;
                }
            }

            workbook.Save(fileName);
        }
    }
}
