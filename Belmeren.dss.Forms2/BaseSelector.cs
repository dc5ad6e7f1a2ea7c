/*
 * Builds read queries for MySQL. Each method fills a StringBuilder, lets
 * DbModule.SetMethodAndDatabaseName write its part from the calling method's MethodBase, and then
 * appends the SQL. GetMacAddress returns a parameterised MySqlCommand with no connection set, so
 * the caller must supply one before executing it. GetRiderList returns only the SQL text, for the
 * caller to run.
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
    public sealed class BaseSelector
    {
        #region コンストラクタ

        /// <summary>参照構築防止</summary>
        private BaseSelector()
        {
        }

        #endregion

        #region LVD Generate

        /// <summary>
        /// クエリ処理 [GetMacAddress]
        /// </summary>
        /// <param name = "operatorId">オペレータID</param>
        /// <returns>SQLコマンド</returns>
        public static MySqlCommand GetMacAddress(int operatorId)
        {
            var sb = new StringBuilder();
            // This runs before any SQL is appended, so whatever it writes comes ahead of the
            // select. It is given this method's own MethodBase, which is why each builder makes
            // the call itself.
            DbModule.SetMethodAndDatabaseName(sb, MethodBase.GetCurrentMethod());

            sb.AppendLine("select ");
            // coalesce turns a NULL column into an empty string, so the reader never gets DBNull
            // here. An operator with no d_mac row yields no rows at all rather than an empty
            // string.
            sb.AppendLine("   coalesce(mac_address, '') as mac_address ");
            sb.AppendLine("from d_mac ");
            sb.AppendLine("where ");
            sb.AppendLine("   operator_id = @operator_id ");
            
            var cmd = new MySqlCommand(sb.ToString());

            // The name is passed without the @, yet it binds to @operator_id in the text. The
            // value travels as a parameter and is never concatenated into the SQL.
            cmd.Parameters.AddWithValue("operator_id", operatorId);

            return cmd;
        }

        /// <summary>
        /// 指定したライダー一覧を取得します
        /// </summary>
        /// <returns>ライダー一覧クエリ</returns>
        public static string GetRiderList()
        {
            var sb = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sb, MethodBase.GetCurrentMethod());

            sb.AppendLine("select ");
            sb.AppendLine("\tcoalesce(id, -1) as id, ");
            sb.AppendLine("\tcoalesce(rider_mei, '') as rider_mei ");
            
            // from
            sb.AppendLine("from m_rider ");

            //  where
            sb.AppendLine("where sakujo_flg = 0 ");
            // A rider is listed only when both sakujo_flg and taishoku_flg are 0. The list is
            // ordered by the kana reading, not by the displayed rider_mei.
            sb.AppendLine("and taishoku_flg = 0 ");

            // order
            sb.AppendLine("order by rider_mei_kana ASC ");
            
            return sb.ToString();
        }
        
        #endregion
    }
}
