/*
 * Reserve holds one reservation's id and name, and Reserves.Create fills a new list of them on
 * each call. It reads sub_id and value from the item rows with a fixed id, ordered by order_no.
 * Nothing is cached, and an empty list comes back when no connection string is configured.
 */
using System.Collections.ObjectModel;
using System.Data;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.dss.Forms.Properties;

namespace Belmeren.dss.Forms2
{
    /// <summary>
    /// 予約情報
    /// </summary>
    public sealed class Reserve
    {
        #region public properties
    
        /// <summary>
        /// 予約Id
        /// </summary>
        public int Id { get; set; }

        /// <summary>
        /// 予約名
        /// </summary>
        public string Name { get; set; }
        #endregion
    }

    /// <summary>
    /// 予約リスト
    /// </summary>
    public sealed class Reserves
    {
        #region public methods

        /// <summary>
        /// 予約リストを作成する
        /// リストを準備
        /// 接続情報がない場合は作成せずにリストを返す
        /// SQL文を作成
        /// DBからリストを取得
        /// リストに追加
        /// </summary>
        [SuppressMessage( "Microsoft.Usage", "CA1806:DoNotIgnoreMethodResults", MessageId = "System.Data.DataRowCollection.Find(System.Object)" )]
        [SuppressMessage( "Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity" )]
        public static Collection<Reserve> Create()
        {
            // Returned unchanged when there is no connection string, so callers get an empty list
            // rather than null.
            var results = new Collection<Reserve>();

            if (!ConnectionInfo.HasConnectionString)
            {
                return results;
            }

            var query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            query.AppendLine( "Select " );
            query.AppendLine( "	sub_id, " );
            query.AppendLine( "	item.value " );
            query.AppendLine( "from " );
            query.AppendLine( "	item  " );
            query.AppendLine( "where  " );
            query.AppendLine( "	item.id = 40 " );
            query.AppendLine( "order by order_no; " );

            DataTable table = null;
            using (var command = new MySqlCommand( query.ToString() ))
            using (var db = MySqlFacade.Create( ConnectionInfo.ConnectionString ))
            {
                // The table is fetched inside the using block and read after the connection has
                // been disposed, so only the in-memory rows are used.
                table = db.GetDataTable( command );
            }

            foreach (DataRow row in table?.Rows)
            {
                // Columns are read by name, and the order of the list follows order_no from the
                // query.
                var info = new Reserve
                { 
                    Id = row.ToInt32( "sub_id" ),
                    Name = row["value"].ToString()
                };

                results.Add( info );
            }

            return results;
        }
        #endregion
    }
}
