/*
 * Reads charge options either from the master charge table or from the rows saved for one order,
 * maps each row into a PriceOption, and rewrites an order's saved options. The parameterless
 * Create opens and disposes its own connection, while the other two overloads use the caller's
 * MySqlFacade and leave it open. Update replaces an order's saved set by deleting its existing
 * rows and inserting one row per item. GetNewPatternId only builds a query; running and disposing
 * it is left to the caller.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using Belmeren.Database;
using Belmeren.Mivetia.Common;
using MySql.Data.MySqlClient;
using System.Reflection;
using System.Text;
using System.Data;
namespace Belmeren.dss.Business
{
    /// <summary>
    ///     料金付加コレクションを取得するクラスです。
    /// </summary>
    public static class PriceOptions
    {
        /// <summary>
        /// Loads the master options with a count of 1 and order id 0. The column names match the
        /// aliases in GetOptionCharge, where coalesce has already turned nulls into '' or 0.
        /// </summary>
        public static ObservableCollection<PriceOption> Create()
        {
            var collection = new ObservableCollection<PriceOption>();
            var dt = default(DataTable);
            using (var comm = GetOptionCharge()) {
                // The connection is disposed before the rows are mapped; only the DataTable is
                // carried out of the using block.
                using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
                    dt = db.GetDataTable(comm);
                }
            }

            //データが存在する場合
            if (dt != null) {
                foreach (DataRow row in dt.Rows) {
                    var item = new PriceOption {
                        Count = 1
                        ,
                        Name = row["ryoukin_shubetsu_mei"].ToString()
                        ,
                        OptionId = row.ToInt32("id")
                        ,
                        OrderId = 0
                        ,
                        PriceTypeId = row.ToInt32("suuryou_kubun_id")
                        ,
                        PriceTypeName = row["suuryou_kubun"].ToString()
                        ,
                        TaxTypeId = row.ToInt32("ryoukin_kubun_id")
                        ,
                        Unit = row["unit_name"].ToString()
                        ,
                        UnitPrice = row.ToDecimal("price")
                    };

                    collection.Add( item );
                }
            }

            //リソースを解放
            if (dt != null) {
                // Reset empties the table once every row has been mapped into an item.
                dt.Reset();
            }

            return collection;
        }
        /// <summary>
        /// Same mapping as the parameterless overload, but on the caller's open db, which this
        /// method neither creates nor disposes; it also fills TaxTypeName from the joined text.
        /// </summary>
        public static ObservableCollection<PriceOption> Create(MySqlFacade db)
        {
            var collection = new ObservableCollection<PriceOption>();
            var dt = default(DataTable);
            using (var comm = GetOptionCharge()) {
                dt = db.GetDataTable( comm );
            }

            //データが存在する場合
            if (dt != null) {
                foreach (DataRow row in dt.Rows) {
                    var item = new PriceOption {
                        Count = 1
                        , Name = row[ "ryoukin_shubetsu_mei" ].ToString()
                        , OptionId = row.ToInt32( "id" )
                        , OrderId = 0
                        , PriceTypeId = row.ToInt32( "suuryou_kubun_id" )
                        , PriceTypeName = row[ "suuryou_kubun" ].ToString()
                        , TaxTypeId = row.ToInt32( "ryoukin_kubun_id" )
                        , TaxTypeName = row[ "ryoukin_kubun" ].ToString()
                        , Unit = row[ "unit_name" ].ToString()
                        , UnitPrice = row.ToDecimal( "price" )
                    };

                    collection.Add( item );
                }
            }

            return collection;
        }
        /// <summary>
        /// Loads the options already saved for orderId, taking count, unit price and total from the
        /// stored row instead of defaults. OptionId comes from denpyou_ryoukin_fuka_id, the column
        /// Update writes item.OptionId into, so a load, edit and Update cycle keeps the ids.
        /// </summary>
        public static ObservableCollection<PriceOption> Create(MySqlFacade db, int orderId)
        {
            var collection = new ObservableCollection<PriceOption>();
            var dt = default(DataTable);
            using (var comm = OrderSelector.GetOrderChargeOption(orderId)) {
                dt = db.GetDataTable(comm);
            }

            //データが存在する場合
            if (dt != null) {
                foreach (DataRow row in dt.Rows) {
                    var item = new PriceOption {
                        Count = row.ToInt32("suuryou")
                        , Name = row["ryoukin_shubetsu_mei"].ToString()
                        , OptionId = row.ToInt32("denpyou_ryoukin_fuka_id")
                        , OrderId = row.ToInt32("denpyou_id")
                        , PriceTypeId = row.ToInt32("fuka_suuryou_kubun_id")
                        , PriceTypeName = row["suuryou_kubun"].ToString()
                        , TaxTypeId = row.ToInt32("fuka_ryoukin_kubun_id")
                        , TaxTypeName = row["ryoukin_kubun"].ToString()
                        , Unit = row["tani"].ToString()
                        , UnitPrice = row.ToDecimal("tanka")
                        , Total = row.ToDecimal( "kingaku" )
                    };

                    collection.Add(item);
                }
            }

            return collection;
        }

        /// <summary>
        ///     付加料金を取得するSQLコマンドを取得します。
        /// </summary>
        /// <returns></returns>
        private static MySqlCommand GetOptionCharge()
        {
            var sql = new StringBuilder();
            sql.SetMethodAndDatabaseName(MethodInfo.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("	f.id, ");
            sql.AppendLine("	coalesce( f.ryoukin_shubetsu_mei, '' ) as ryoukin_shubetsu_mei, ");
            sql.AppendLine("	coalesce( f.fuka_ryoukin_kubun_id, 0 ) as ryoukin_kubun_id, ");
            sql.AppendLine("	coalesce( f.fuka_suuryou_kubun_id, 0 ) as suuryou_kubun_id, ");
            sql.AppendLine("	coalesce( i1.value, '' ) as ryoukin_kubun, ");
            sql.AppendLine("	coalesce( i2.value, '' ) as suuryou_kubun, ");
            sql.AppendLine("	coalesce( f.unit_name, '' ) as unit_name, ");
            sql.AppendLine("	coalesce( f.price, 0 ) as price ");
            sql.AppendLine("from ");
            // Each left join takes the text for an id from item rows whose id is 20 or 21, matched
            // on sub_id; an option with no matching text is still returned, with '' from coalesce.
            sql.AppendLine("	m_ryoukin_fuka f left join item i1 ");
            sql.AppendLine("		on f.fuka_ryoukin_kubun_id = i1.sub_id and i1.id = 20 ");
            sql.AppendLine("	left join item i2 ");
            sql.AppendLine("		on f.fuka_suuryou_kubun_id = i2.sub_id and i2.id = 21 ");
            sql.AppendLine("where ");
            // Rows with a nonzero sakujo_flg are left out, and ordering by f.id gives the
            // collection the same order on every call.
            sql.AppendLine("   f.sakujo_flg = 0 ");
            sql.AppendLine("order by f.id ");

            return new MySqlCommand(sql.ToString());
        }
        /// <summary>
        /// Builds a query returning one row whose pattern_id is one above the largest in
        /// m_ryoukin_kihon, e.g. a maximum of 7 gives 8; on an empty table MAX is null, so the
        /// result is null.
        /// </summary>
        public static MySqlCommand GetNewPatternId()
        {
            var sql = new StringBuilder();
            sql.SetMethodAndDatabaseName(MethodInfo.GetCurrentMethod());
            sql.AppendLine("select distinct ");
            sql.AppendLine("     MAX( m.pattern_id ) + 1 as pattern_id ");
            sql.AppendLine("from m_ryoukin_kihon m ");

            return new MySqlCommand(sql.ToString());
        }
        /// <summary>
        /// Replaces every saved option for orderId with the given items. A null collection returns
        /// before anything is deleted, while an empty one deletes the existing rows and inserts
        /// none. The method starts no transaction of its own.
        /// </summary>
        public static void Update(IEnumerable<PriceOption> collection, MySqlFacade db, int orderId)
        {
            if (collection == null) return;

            var sql = new StringBuilder();
            sql.SetMethodAndDatabaseName(MethodInfo.GetCurrentMethod());
            sql.AppendLine("delete from d_denpyou_ryoukin_fuka ");
            sql.AppendLine("where ");
            sql.AppendLine("	denpyou_id = @denpyou_id; ");

            using (var comm = new MySqlCommand(sql.ToString())) {
                comm.Parameters.AddWithValue("@denpyou_id", orderId);
                db.ExecuteNonQuery( comm );
            }

            // Emptying the builder lets it be reused for the insert text, so
            // SetMethodAndDatabaseName is called again just as it was for the delete.
            sql.Length = 0;
            sql.SetMethodAndDatabaseName(MethodInfo.GetCurrentMethod());
            sql.AppendLine("insert into d_denpyou_ryoukin_fuka( ");
            sql.AppendLine("	denpyou_id, ");
            sql.AppendLine("	denpyou_ryoukin_fuka_id, ");
            sql.AppendLine("	ryoukin_shubetsu_mei, ");
            sql.AppendLine("	fuka_ryoukin_kubun_id, ");
            sql.AppendLine("	fuka_suuryou_kubun_id,  ");
            sql.AppendLine("	tanka, ");
            sql.AppendLine("	suuryou, ");
            sql.AppendLine("	tani, ");
            sql.AppendLine("	kingaku) ");
            sql.AppendLine("values ( ");
            sql.AppendLine("	@denpyou_id, ");
            sql.AppendLine("	@denpyou_ryoukin_fuka_id, ");
            sql.AppendLine("	@ryoukin_shubetsu_mei, ");
            sql.AppendLine("	@fuka_ryoukin_kubun_id, ");
            sql.AppendLine("	@fuka_suuryou_kubun_id,  ");
            sql.AppendLine("	@tanka, ");
            sql.AppendLine("	@suuryou, ");
            sql.AppendLine("	@tani, ");
            sql.AppendLine("	@kingaku); ");

            foreach (var item in collection) {
                // Writes the order id onto the caller's item, so the collection reflects the order
                // it was saved under.
                item.OrderId = orderId;

                using (var comm = new MySqlCommand(sql.ToString())) {
                    comm.Parameters.AddWithValue("@denpyou_id", orderId);
                    comm.Parameters.AddWithValue("@denpyou_ryoukin_fuka_id", item.OptionId);
                    comm.Parameters.AddWithValue("@ryoukin_shubetsu_mei", item.Name);
                    // The stored charge type is derived from IsTax, 1 when true and 2 otherwise,
                    // not copied from TaxTypeId.
                    comm.Parameters.AddWithValue("@fuka_ryoukin_kubun_id", item.IsTax ? 1 : 2);
                    comm.Parameters.AddWithValue("@fuka_suuryou_kubun_id", item.PriceTypeId);
                    comm.Parameters.AddWithValue("@tanka", item.UnitPrice);
                    comm.Parameters.AddWithValue("@suuryou", item.Count);
                    comm.Parameters.AddWithValue("@tani", item.Unit);
                    // Total is written as the item holds it; nothing here recomputes it from
                    // UnitPrice and Count.
                    comm.Parameters.AddWithValue("@kingaku", item.Total);

                    db.ExecuteNonQuery( comm );
                }
            }
        }
    }
}
