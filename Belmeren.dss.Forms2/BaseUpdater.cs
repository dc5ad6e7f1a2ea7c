/*
 * Builds write commands for the d_mac table, which stores a MAC address per operator. Each method
 * lets DbModule.SetMethodAndDatabaseName write its part ahead of the SQL. It then returns an
 * unexecuted MySqlCommand with no connection, with operator_id bound as a parameter.
 * GetClearMacAddress blanks the stored address but keeps the row. GetUpdateMacAddress inserts the
 * row or overwrites it, which pairs with the read in BaseSelector.GetMacAddress.
 */
using System.Reflection;
using System.Text;

using MySql.Data.MySqlClient;

using Belmeren.Database;

namespace Belmeren.dss.Forms2
{
    /// <summary>
    /// 1アカウントのみ常時表示するような情報
    /// </summary>
    public sealed class BaseUpdater
    {
        #region コンストラクタ

        /// <summary>参照構築防止</summary>
        private BaseUpdater()
        {
        }

        #endregion

        #region LVD Generate

        /// <summary>
        /// クエリ処理 [GetClearMacAddress]
        /// </summary>
        /// <param name = "operatorId">オペレータID</param>
        /// <returns>SQLコマンド</returns>
        public static MySqlCommand GetClearMacAddress(int operatorId)
        {
            var sb = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sb, MethodBase.GetCurrentMethod());

            sb.AppendLine("update d_mac ");
            sb.AppendLine("set ");
            // This sets an empty string rather than NULL, which matches the coalesce(mac_address,
            // '') read. If the operator has no row, nothing changes and no row is inserted.
            sb.AppendLine("\tmac_address = '' ");
            sb.AppendLine("where ");
            sb.AppendLine("\toperator_id = @operator_id ");
            
            var Cmd = new MySqlCommand(sb.ToString());

            Cmd.Parameters.AddWithValue("operator_id", operatorId);

            return Cmd;
        }

        /// <summary>
        /// クエリ処理 [GetUpdateMacAddress]
        /// </summary>
        /// <param name = "operatorId">オペレータID</param>
        /// <param name = "macAddress">MACアドレス</param>
        /// <returns>SQLコマンド</returns>
        public static MySqlCommand GetUpdateMacAddress(int operatorId, string macAddress)
        {
            var sb = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sb, MethodBase.GetCurrentMethod());

            sb.AppendLine("insert into d_mac ( ");

            sb.AppendLine("\toperator_id, ");
            sb.AppendLine("\tmac_address ");

            sb.AppendLine(") ");
            sb.AppendLine("values ( ");

            sb.AppendLine("\t@operator_id, ");
            sb.AppendLine("\t@mac_address ");

            sb.AppendLine(") ");
            // The upsert depends on a primary or unique key in d_mac. Running it again for the
            // same key updates the existing row instead of raising a duplicate-key error, so
            // callers need not check whether a row exists first.
            sb.AppendLine("on duplicate key update ");

            sb.AppendLine("\toperator_id = @operator_id, ");
            sb.AppendLine("\tmac_address = @mac_address ");
            
            var Cmd = new MySqlCommand(sb.ToString());
            
            Cmd.Parameters.AddWithValue("operator_id", operatorId);

            // The address is bound as a parameter, so its text never becomes part of the SQL.
            Cmd.Parameters.AddWithValue("mac_address", macAddress);

            return Cmd;
        }

        #endregion
    }
}
