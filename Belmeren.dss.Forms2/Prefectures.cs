/*
 * Loads prefecture entries (id and name) from the item table, caches them in a static field for
 * reuse, and resolves the prefecture name at the start of a text to its id. The parameterless
 * Create checks SystemInfo and the connection string, returns the cached list if one exists, and
 * otherwise opens a connection and fills the cache through Create(db). Create(db) runs the query
 * and returns a new list. TryGetPrefectureIdByPrefix matches the text against the list from
 * Create, and GetPrefectureIdByPrefix wraps it, returning 0 when nothing matches.
 */
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Reflection;
using System.Text;
using Belmeren.dss.Forms.Properties;
using MySql.Data.MySqlClient;
using Belmeren.Tools.Utilities;
using Belmeren.Database;

namespace Belmeren.dss.Forms2
{
    public sealed class Prefectures
    {
        #region fields

        /// <summary>
        /// 都道府県リスト
        /// </summary>
        private static Collection<Prefecture> _Prefectures;
        #endregion
        #region public methods

        /// <summary>
        /// 都道府県リストを作成する
        /// MySqlFacade
        /// DB接続情報
        /// DBから情報が取れなければ空のリストを作成
        /// ローカルに保持してあった場合はそれを取る
        /// DBから情報を取得してリストを作成する
        /// <returns>都道府県のリストを返す</returns>
        /// </summary>
        [SuppressMessage( "Microsoft.Usage", "CA1801:ReviewUnusedParameters", MessageId = "db" )]
        public static Collection<Prefecture> Create()
        {
            var results = new Collection<Prefecture>();
            if (!SystemInfo.HasInstance)
            {
                return results;
            }

            if (!ConnectionInfo.HasConnectionString)
            {
                return results;
            }

            // An empty cached list counts as no cache, so a query that returned no rows is retried
            // on the next call.
            if (_Prefectures != null && _Prefectures.Any())
            {
                return _Prefectures;
            }

            using (var db = MySqlFacade.Create( ConnectionInfo.ConnectionString ))
            {
                // Only this assignment fills the cache; calling Create(db) directly returns a list
                // without storing it.
                _Prefectures = Create( db );
            }

            return _Prefectures;
        }

        /// <summary>
        /// 都道府県リストを作成する
        /// DB接続情報
        /// DBから情報が取れなければ空のリストを作成
        /// ローカルに保持してあった場合はそれを取る
        /// SQL文作成
        /// DBから情報を取得してリストを作成する
        /// <returns>都道府県のリストを返す</returns>
        /// </summary>
        [SuppressMessage( "Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes" )]
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
        [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
        public static Collection<Prefecture> Create( MySqlFacade db )
        {
            var results = new Collection<Prefecture>();
            if (!SystemInfo.HasInstance)
            {
                return results;
            }

            if (_Prefectures != null && _Prefectures.Any())
            {
                return _Prefectures;
            }

            var query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "select " );
            // A null sub_id becomes -1 and a null value becomes an empty string, so every row
            // yields a usable id and name.
            query.AppendLine( "    cast(coalesce(sub_id, -1) as signed) as sub_id, " );
            query.AppendLine( "    coalesce(value, '') as value " );
            query.AppendLine( "from item " );
            query.AppendLine( "where id = 24 " );
            query.AppendLine( "order by order_no;" );

            using (var command = new MySqlCommand( query.ToString() ))
            using (var table = db.GetDataTable( command ))
            {
                foreach (var row in table.AsEnumerable())
                {
                    // Columns are read by position: 0 is sub_id and 1 is value, matching the
                    // select order.
                    results.Add( new Prefecture( row.ToInt32( 0 ), row[1].ToString() ));
                }
                table.Reset();
            }

            return results;
        }

        /// <summary>
        /// 都道府県名の前方一致で、該当する都道府県idを取得する
        /// e.g.) "北海道○○市○○町" -> 1
        /// </summary>
        public static bool TryGetPrefectureIdByPrefix(string text, out int id)
        {
            id = -1;
            if (string.IsNullOrEmpty(text))
            {
                return false;
            }

            // Leading half-width spaces, tabs, line breaks and the full-width space U+3000 are
            // removed first, so a text that starts with a full-width space still matches.
            var target = text.TrimStart(new[] { ' ', '\t', '\r', '\n', '\u3000' });
            var prefectures = Create();
            if (prefectures == null || !prefectures.Any())
            {
                return false;
            }

            // Longest names are tried first, so when one name is a prefix of another the longer
            // one wins; with names "AB" and "ABC" and text "ABCD", "ABC" is matched.
            var sorted = prefectures
                .OrderByDescending(x => (x.Name ?? string.Empty).Length);

            foreach (var p in sorted)
            {
                var name = p.Name ?? string.Empty;
                if (name.Length == 0)
                {
                    // Empty names are skipped, since every string starts with an empty string and
                    // would otherwise match anything.
                    continue;
                }

                // Ordinal comparison matches exact characters, with no culture or case folding.
                if (target.StartsWith(name, StringComparison.Ordinal))
                {
                    id = p.Id;
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// 都道府県名の前方一致で、該当する都道府県idを取得する
        /// 見つからなければ 0 を返す
        /// </summary>
        public static int GetPrefectureIdByPrefix(string text)
        {
            // A miss gives 0 here, while the Try method leaves id at -1; a matched entry whose
            // sub_id was null still returns -1.
            return TryGetPrefectureIdByPrefix(text, out var id) ? id : 0;
        }
        #endregion
    }
}
