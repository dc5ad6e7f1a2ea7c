/*
 * Reads delivery rows from the first worksheet of an Excel file into MelbefenDeliveryItem objects
 * and stamps every item with a date parsed from the file name. Import stores that date in
 * ReceivedDate and then defers to the base ExcelImporter; the SetList override here passes the
 * first worksheet to SetItems. SetItems maps columns A and D through Q of each data row to item
 * properties and strips the prefecture from the address. It pre-checks only rows whose order
 * number is not yet stored as an undeleted record in d_delivery_items, querying the database once
 * per row.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using Infragistics.Documents.Excel;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Order;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Utilities;
using MySql.Data.MySqlClient;
using Belmeren.Mivetia.Telterio;

namespace Belmeren.Mivetia.Telterio
{
    public class MelbefenImporter : ExcelImporter<MelbefenDeliveryItem>
    {
        /// <summary>
        /// Copied into every item SetItems builds; a file name without a recognisable date leaves
        /// the previous value, which is DateTime.MinValue on a fresh importer.
        /// </summary>
        public DateTime ReceivedDate { get; set; }

        public override System.Collections.Generic.List<MelbefenDeliveryItem> Import(string fileName, BaseViewModel viewModel)
        {
            // ファイル名から日付を取得し、ReceivedDateにセットしておく
            if (FilenameDateParser.TryParseDateFromFilename(fileName, out DateTime fileNameReceivedDate))
            {
                ReceivedDate = fileNameReceivedDate;
            }

            // The date has to be set before this call, because the items copy ReceivedDate as they
            // are built during the import.
            return base.Import(fileName, viewModel);
        }

        protected override void SetList(ICollection<MelbefenDeliveryItem> orders, Workbook book, BaseViewModel viewModel)
        {
            // Only the first worksheet is read; any further sheets are ignored.
            SetItems(orders, book.Worksheets.First(), viewModel);
        }

        private void SetItems(ICollection<MelbefenDeliveryItem> orders, Worksheet sheet, BaseViewModel viewModel)
        {
            // When the region B1:Q200 yields nothing, no items are added and the progress message
            // is left as it was.
            if (sheet.GetRegion("B1:Q200").Any())
            {
                int loopCnt = 0; // 取り込めた件数

                foreach (var row in sheet.Rows)
                {
                    // Row 0 is the header, and a row with an empty column A has no order number;
                    // skipping both also keeps the OrderNumber conversion below from meeting a
                    // null value.
                    if (row.Index <= 0 || row.Cells[0].Value == null)
                    {
                        continue;                    // データ取り込みの条件
                    }

                    // 住所は都道府県名を除いた部分と番地以降を連結する
                    var prefId = Prefectures.GetPrefectureIdByPrefix(row.Cells[5].Value?.ToString() ?? "");
                    // Looks up the prefecture's name for the id so that its length can be cut from
                    // the front of column F.
                    var prefName = SystemInfo.PrefectureCollection.FirstOrDefault(p => p.Id == prefId).Name ?? "";
                    // Example: "東京都港区" plus "1-2-3" gives "港区1-2-3" when the prefecture name is
                    // "東京都". An empty cell in columns 3 to 8 is read as an empty string.
                    var address = (row.Cells[5].Value?.ToString() ?? "").Remove(0, prefName.Length) + (row.Cells[6].Value?.ToString() ?? "");

                    // CMVVM対応　先にプロパティ値を作って、Addする
                    var item = new MelbefenDeliveryItem()
                    {
                        IsChecked = true, // DBには値は移らない
                        ReceivedDate = ReceivedDate,
                        ReceivedId = SystemInfo.MelbefenClient,
                        OrderNumber = row.Cells[0].Value.ToString(),
                        CustomerName = row.Cells[3].Value?.ToString() ?? "",
                        CustomerZip = row.Cells[4].Value?.ToString() ?? "",
                        CustomerPrefectureId = prefId,
                        CustomerAddress = address,
                        CustomerPhone = row.Cells[7].Value?.ToString() ?? "",
                        ProductCode = row.Cells[8].Value?.ToString() ?? "",
                        ProductName = row.Cells[9].Value == null ? "" : row.Cells[9].Value.ToString(),
                        ProductCount = row.Cells[10].Value == null ? 0 : ConverterModule.ToInt32(row.Cells[10].Value),
                        TotalSize = row.Cells[11].Value == null ? 0 : ConverterModule.ToDecimal(row.Cells[11].Value),
                        Weight = row.Cells[12].Value == null ? 0 : ConverterModule.ToDecimal(row.Cells[12].Value),
                        DeliveryStyle = row.Cells[13].Value == null ? "" : row.Cells[13].Value.ToString(),
                        AssemblyMinutes = row.Cells[14].Value == null ? "" : row.Cells[14].Value.ToString(),
                        Cbm = row.Cells[15].Value == null ? "" : row.Cells[15].Value.ToString(),
                        Note = row.Cells[16].Value == null ? "" : row.Cells[16].Value.ToString(),
                    };

                    // Replaces the initializer's true, so rows whose order number is already
                    // stored undeleted start unchecked.
                    item.IsChecked = !ExistsByOrderNumber(item.OrderNumber);

                    orders.Add(item);
                    loopCnt++;
                    // The total is the sheet's full row count, header and skipped rows included,
                    // so the final figure can stay below it.
                    viewModel.Message = string.Format("{0} / {1} 処理完了", loopCnt, sheet.Rows.Count());
                }

                // Cleared once every row has been processed.
                viewModel.Message = string.Empty;
            }
        }

        /// <summary>
        /// 既に指定番号の伝票が存在しているか（論理削除していないもので）
        /// </summary>
        /// <param name="number">検索する番号</param>
        private bool ExistsByOrderNumber(string number)
        {
            bool ret = false;

            // A new connection is opened on each call, so a sheet of N data rows makes N separate
            // queries.
            using (var dba = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                using (var cmd = new MySqlCommand("select count(id) from d_delivery_items where order_number = @order_number and is_deleted = 0;"))
                {
                    cmd.Parameters.AddWithValue("@order_number", number);

                    // Any non-zero count of undeleted rows with this number counts as existing.
                    ret = ConverterModule.ToInt32(dba.ExecuteScalar(cmd)) != 0;
                }
            }

            return ret;
        }
    }
}
