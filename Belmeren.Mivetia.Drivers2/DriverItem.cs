/*
 * A plain property bag for one driver row: a header, the driver's code, name and tax text, and one
 * indexed item with name, price and total. Price is typed object, so any value can be assigned.
 */
namespace Belmeren.Mivetia.Drivers2 {
    using MySql.Data.MySqlClient;

    using System.Windows.Controls;

    using Belmeren.Database;
    using Belmeren.Mivetia.Common;
    using Belmeren.Tools.Presentation;

    /// <summary>
    /// ドライバーへの下請けデータを提供します。
    /// </summary>
    public class DriverItem {
        public string Title { get; set; }
        public string DriverCode { get; set; }
        public string DriverName { get; set; }
        public string IsTax { get; set; }

        public int ItemIndex { get; set; }
        public string ItemName { get; set; }
        public object Price { get; set; }
        public decimal Total {  get; set; }
    }
}
