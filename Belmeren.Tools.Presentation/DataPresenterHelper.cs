/*
 * Extension methods for an Infragistics DataPresenter. One lists the data items of records that
 * are still visible after filtering. The other asks the user for a file name and writes the grid
 * to an Excel workbook. Both read the presenter's current Records or DataSource, so each reflects
 * the grid state at the moment it is called.
 */
using Infragistics.Documents.Excel;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.ExcelExporter;
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// DataPresenter でのヘルパー機能を提供するクラスです。このクラスは継承できません。
    /// </summary>
    public static class DataPresenterHelper
    {
        /// <summary>
        /// データソースからフィルター中のデータを取得します。
        /// </summary>
        /// <typeparam name="T">使用する型。</typeparam>
        /// <param name="presenter">DataPresenter のインスタンス。</param>
        /// <returns>フィルター条件を適用して別処理で使用しているならそれを返却します。</returns>
        public static IEnumerable<T> GetFilteredInItems<T>(this DataPresenterBase presenter)
        {
            // The query is deferred, so the records are read when the caller enumerates the
            // result. Non-data records are skipped and a null IsFilteredOut counts as not filtered
            // out. Each DataItem is cast to T, so a mismatched T throws during enumeration.
            var items =
                from record in presenter.Records
                where record.IsDataRecord && (!((DataRecord)record).IsFilteredOut.GetValueOrDefault(false))
                select (T)((DataRecord)record).DataItem;
            return items;
        }

        /// <summary>
        /// データソースをエクセルへエクスポートします。
        /// </summary>
        /// <param name="presenter"></param>
        public static void ExportExcel(this DataPresenterBase presenter)
        {
            if (presenter == null)
            {
                throw new ArgumentNullException("DataPresenterBase のインスタンスが Null で渡されました。");
            }

            if (presenter.DataSource == null) return;
            // A data source with no items ends the method before any dialog is shown.
            if (!presenter.DataSource.Cast<object>().Any()) return;

            var dialog = new SaveFileDialog()
            {
                AddExtension = true,
                ValidateNames = true,
                Filter = "Excel ブック|*.xlsx|Excel 97-2003 ブック|*.xls"
            };
            bool? result = dialog.ShowDialog();
            if (result.GetValueOrDefault())
            {
                var exporter = new DataPresenterExcelExporter();
                // FilterIndex is 1-based, so 2 is the second filter entry (.xls) and any other
                // value exports .xlsx.
                switch (dialog.FilterIndex)
                {
                    case 2:
                        exporter.Export(presenter, dialog.FileName, WorkbookFormat.Excel97To2003);
                        break;
                    default:
                        exporter.Export(presenter, dialog.FileName, WorkbookFormat.Excel2007);
                        break;
                }
            }
        }
    }
}
