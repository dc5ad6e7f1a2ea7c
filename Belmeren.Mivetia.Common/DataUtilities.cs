/*
 * Builds the empty table shape for order charges from the database itself. The overload without
 * arguments opens a connection, hands it to the overload that takes one and disposes it
 * afterwards. That overload runs a column query with limit 0, so the table has the column schema
 * but no rows.
 */
using System.Data;
using System.Reflection;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;

namespace Belmeren.Mivetia.Common
{
    /// <summary>
    /// 伝票データの表の形を提供します。
    /// </summary>
    public static class DataUtilities
    {
        /// <summary>
        /// 伝票料金 (d_denpyou_ryoukin) の空の表を返します。列は denpyou_id, ryoukin_kubun_id,
        /// unit_size, price, bill_date, bill_no の順で、料金の登録 (UpdateTable) にそのまま使えます。
        /// </summary>
        public static DataTable GetOrderChargeStructure()
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                return GetOrderChargeStructure(db);
            }
        }

        /// <summary>
        /// 伝票料金 (d_denpyou_ryoukin) の空の表を、指定した接続で読み込んで返します。
        /// </summary>
        public static DataTable GetOrderChargeStructure(MySqlFacade db)
        {
            var query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(query, MethodBase.GetCurrentMethod());
            query.AppendLine("select ");
            query.AppendLine("   denpyou_id, ");
            query.AppendLine("   ryoukin_kubun_id, ");
            query.AppendLine("   unit_size, ");
            query.AppendLine("   price, ");
            query.AppendLine("   bill_date, ");
            query.AppendLine("   bill_no ");
            query.AppendLine("from d_denpyou_ryoukin ");
            // limit 0 returns no rows while still giving the selected columns, in this order, to
            // the DataTable.
            query.AppendLine("limit 0 ");
            using (var command = new MySqlCommand(query.ToString()))
            {
                return db.GetDataTable(command);
            }
        }
    }
}
