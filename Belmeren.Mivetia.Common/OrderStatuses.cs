/*
 * Looks up the display name for a slip status among the item table rows with id 3, matching the
 * status number to sub_id. The whole table is read on the first call under a lock and then kept,
 * so later calls make no query. A status with no row gives an empty string.
 */
using System.Collections.Generic;
using System.Data;
using System.Reflection;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;

namespace Belmeren.Mivetia.Common
{
    /// <summary>
    /// 伝票の状態の表示名です。名前はアイテムデータ (item、id = 3: 伝票状態) から読み、一度読んだら保持します。
    /// </summary>
    public static class OrderStatuses
    {
        /// <summary>
        /// 伝票状態のアイテム ID
        /// </summary>
        private const int SlipStateItemId = 3;

        /// <summary>
        /// Covers both the null check and the fill, so two threads calling at once run the query
        /// only once.
        /// </summary>
        private static readonly object s_lock = new object();
        /// <summary>
        /// Stays null until a load finishes; if the query throws, nothing is stored and the next
        /// call tries again.
        /// </summary>
        private static Dictionary<int, string> s_names;

        /// <summary>
        /// 伝票の状態の表示名を返します。アイテムデータにない状態は空文字列です。
        /// </summary>
        public static string Name(SlipStatus status)
        {
            string name;
            // Aliases share a number, so Canceled and Cancel both cast to 80 and get the same
            // name.
            return Names().TryGetValue((int)status, out name) ? name : "";
        }

        private static Dictionary<int, string> Names()
        {
            lock (s_lock)
            {
                if (s_names != null)
                {
                    return s_names;
                }

                var query = new StringBuilder();
                DbModule.SetMethodAndDatabaseName(query, MethodBase.GetCurrentMethod());
                query.AppendLine("select sub_id, value from item where id = @id order by sub_id ");
                var names = new Dictionary<int, string>();
                using (var command = new MySqlCommand(query.ToString()))
                {
                    command.Parameters.AddWithValue("@id", SlipStateItemId);
                    using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                    {
                        foreach (DataRow row in db.GetDataTable(command).Rows)
                        {
                            // The indexer is used rather than Add, so a duplicate sub_id does not
                            // throw; the later row's value replaces the earlier one.
                            names[System.Convert.ToInt32(row["sub_id"])] = row["value"].ToString();
                        }
                    }
                }
                // The dictionary is published only after every row is read, so a failed read never
                // leaves a partial cache.
                s_names = names;
                return s_names;
            }
        }
    }
}
