/*
 * Loads the driver rows of one order from d_denpyou_rider into a DataTable, joined to m_rider and
 * to one price row, and lets callers read or set one driver per rider_order_no slot, then write
 * the table back. Create runs SetData, which records _OrderId and fills _Table from
 * QueryOrderDriver. GetDriver, SetDriver, Count and Update all work on that same table, so Create
 * must come first. Update saves a trimmed copy through UpdateTable, with QueryOrderDriverDefault
 * as its raw-column query. Delete removes every row of _OrderId directly in the database.
 * GetCollection runs the same query but only builds OrderDriver objects and keeps nothing.
 */
#region Class: OrderDrivers

using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Text;

using MySql.Data.MySqlClient;

using Belmeren.Database;

namespace Belmeren.dss.Business
{
    /// <summary>
    /// Holds the d_denpyou_rider rows of one order as a DataTable for lookup by order number and
    /// bulk update.
    /// </summary>
    public sealed class OrderDrivers
    {
        #region ModelEnvironmentData

        /// <summary>
        /// Instances come only from Create, which loads the rows for the order.
        /// </summary>
        private OrderDrivers()
        {
        }

        #endregion

        #region Method

        /// <summary>
        /// Opens its own connection through SetData(int). The returned object keeps only the loaded
        /// table, not the connection, so later Update or Delete calls need a MySqlFacade passed in.
        /// </summary>
        public static OrderDrivers Create(int orderId)
        {
            OrderDrivers entity = new OrderDrivers();

            entity.SetData(orderId);

            return entity;
        }

        /// <summary>
        /// Loads with the caller's connection, which this method neither opens nor disposes.
        /// </summary>
        public static OrderDrivers Create(int orderId, MySqlFacade db)
        {
            OrderDrivers entity = new OrderDrivers();

            entity.SetData(orderId, db);

            return entity;
        }

        /// <summary>
        /// 配分画面の集配参加者コレクション（明細数０の場合は空を返す）
        /// </summary>
        /// <param name="orderId"></param>
        /// <returns></returns>
        public static ObservableCollection<OrderDriver> GetCollection(int orderId)
        {
            var drivers = new ObservableCollection<OrderDriver>();

            // Opens and disposes its own connection; use the overload taking a MySqlFacade to
            // share an existing one.
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                drivers = GetCollection(orderId, db);
            }

            return drivers;
        }

        /// <summary>
        /// 配分画面の集配参加者コレクション（明細数０の場合は空を返す）
        /// </summary>
        /// <param name="orderId"></param>
        /// <param name="db"></param>
        /// <returns></returns>
        public static ObservableCollection<OrderDriver> GetCollection(int orderId,MySqlFacade db)
        {
            // Each call builds a new collection from the query rows and nothing is cached in an
            // OrderDrivers instance, so edits to the returned drivers are not saved by Update.
            var d = new ObservableCollection<OrderDriver>();

            // The DataTable is disposed once the drivers are built; only the OrderDriver objects
            // outlive this block.
            using (DataTable t = db.GetDataTable(QueryOrderDriver(orderId)))
            {
                foreach (DataRow row in t.Rows.Cast<DataRow>())
                {
                    // Each row becomes a driver with Total recalculated from agreed value and
                    // extras; DeliverName and ReceiptName are not filled.
                    var driver = new OrderDriver()
                    {
                        DriverId = row.ToInt32("rider_id"),
                        OrderNo = row.ToInt32("rider_order_no"),
                        Sales = row.ToDecimal("sales"),
                        Rate = row.ToDecimal("rate"),
                        Agreed = row.ToDecimal("agreed_value"),
                        Extra1 = row.ToDecimal("extra_charge1"),
                        Extra2 = row.ToDecimal("extra_charge2"),
                        Extra3 = row.ToDecimal("extra_charge3"),
                        Extra4 = row.ToDecimal("extra_charge4"),
                        Advance= row.ToDecimal("advance"),
                        OrderStateBeginDate= row["denpyou_status_begin_date"],
                        DeliveryStateBeginDate= row["delivery_status_begin_date"],
                        DeliverDate = row["delivery_date"],
                    };
                    driver.Calculate();
                    // Drivers are added in the order the query returns its rows. The query has no
                    // order by, so that order is not tied to rider_order_no.
                    d.Add(driver);
                }
            }

            return d;
        }

        /// <summary>
        /// orderId に紐づいたレコードをすべて削除
        /// </summary>
        /// <param name="db"></param>
        /// <returns></returns>
        public bool Delete(MySqlFacade db)
        {
            StringBuilder sql = new StringBuilder();
            sql.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod());
            sql.AppendLine("delete from d_denpyou_rider ");
            sql.AppendLine("where ");
            sql.AppendLine("   denpyou_id = @denpyou_id ");

            using (var c = new MySqlCommand(sql.ToString()))
            {
                // Removes every driver row of the order, whatever order number it has; true is
                // returned whenever no exception is thrown.
                c.Parameters.AddWithValue("denpyou_id", _OrderId);

                // Deletes straight in the database while _Table keeps its rows, so Count and
                // GetDriver still see them until the object is created again.
                db.ExecuteNonQuery(c);
                return true;
            }
        }

        /// <summary>
        /// 集配参加者を配分順位から取得（配分順位 0 は不可）
        /// </summary>
        /// <returns></returns>
        public OrderDriver GetDriver(int orderNo)
        {
            // Order number 0 is rejected because the query maps a missing rider_order_no to 0.
            if (orderNo == 0)
                throw new System.ArgumentException("配送順序に 0 は設定できません。");

            OrderDriver entity = new OrderDriver();

            // Without a loaded table, and likewise when no row matches, a fresh empty driver is
            // returned rather than null.
            if (_Table == null)   // テーブル無ければ空を返す
                return entity;

            // Matches on the coalesced rider_order_no and uses only the first match in table
            // order. Example: with rows numbered 1 and 2, GetDriver(2) fills from the second row,
            // and GetDriver(3) returns an empty driver.
            DataRow row = _Table.Rows.Cast<DataRow>().FirstOrDefault(r => r.ToInt32("rider_order_no") == orderNo);
            if (row != null)
            {
                entity.DriverId = row.ToInt32("rider_id");
                entity.OrderNo = row.ToInt32("rider_order_no");
                entity.Sales = row.ToDecimal("sales");
                entity.Rate = row.ToDecimal("rate");

                entity.Agreed = row.ToDecimal("agreed_value");

                entity.Extra1 = row.ToDecimal("extra_charge1");
                entity.Extra2 = row.ToDecimal("extra_charge2");
                entity.Extra3 = row.ToDecimal("extra_charge3");
                entity.Extra4 = row.ToDecimal("extra_charge4");

                entity.Advance = row.ToDecimal("advance");

                entity.OrderStateBeginDate = row["denpyou_status_begin_date"];
                entity.DeliveryStateBeginDate = row["delivery_status_begin_date"];
                entity.DeliverDate = row["delivery_date"];

                // Recomputes the derived amounts from the fields just copied, the same way
                // GetCollection does.
                entity.Calculate();
            }

            return entity;
        }

        /// <summary>
        /// 集配参加者を配分順位に設定する（配分順位 0 は不可）。集配員 Id 0 の参加者はその順位の行を除く。
        /// 状態の開始日時が無ければ、行にある日時か現在日時を入れる（日時の無い行は読み込まれないため）。
        /// </summary>
        public void SetDriver(OrderDriver driver, int orderNo)
        {
            if (orderNo == 0)
                throw new System.ArgumentException("配送順序に 0 は設定できません。");

            // Depends on _Table loaded by Create. The lookup runs before the null check so that
            // the removal path and the update path share it.
            DataRow row = _Table.Rows.Cast<DataRow>().FirstOrDefault(r => r.ToInt32("rider_order_no") == orderNo);
            // A null driver or a DriverId of 0 clears the slot: the row with that number is taken
            // out of _Table, and nothing happens if no such row exists. Example: SetDriver with a
            // driver whose DriverId is 0 at slot 2 removes the slot 2 row.
            if (driver == null || driver.DriverId == 0)
            {
                if (row != null)
                    _Table.Rows.Remove(row);
                return;
            }
            if (row == null)
            {
                // A new slot gets this order's id and the given number; the remaining columns are
                // filled below. rider_mei stays empty because Update drops that column.
                row = _Table.NewRow();
                row["denpyou_id"] = _OrderId;
                row["rider_order_no"] = orderNo;
                _Table.Rows.Add(row);
            }

            row["rider_id"] = driver.DriverId;
            // The status enum is stored as its integer value.
            row["rider_status"] = (int)driver.OrderStatus;
            // Null amounts are written as 0, matching the coalesce to 0 that the query applies to
            // rate, extras and advance. Example: a null Extra3 is saved as 0.
            row["sales"] = driver.Sales.GetValueOrDefault();
            row["rate"] = driver.Rate.GetValueOrDefault();
            row["agreed_value"] = driver.Agreed.GetValueOrDefault();
            row["extra_charge1"] = driver.Extra1.GetValueOrDefault();
            row["extra_charge2"] = driver.Extra2.GetValueOrDefault();
            row["extra_charge3"] = driver.Extra3.GetValueOrDefault();
            row["extra_charge4"] = driver.Extra4.GetValueOrDefault();
            row["advance"] = driver.Advance.GetValueOrDefault();
            row["denpyou_status_begin_date"] = BeginDate(driver.OrderStateBeginDate, row["denpyou_status_begin_date"]);
            row["delivery_status_begin_date"] = BeginDate(driver.DeliveryStateBeginDate, row["delivery_status_begin_date"]);
            // A null delivery date is stored as DBNull, so it clears the row's value instead of
            // keeping it, unlike the two begin dates above.
            row["delivery_date"] = driver.DeliverDate ?? System.DBNull.Value;
            // Writes the slot back to the driver so its OrderNo matches the row it now occupies.
            driver.OrderNo = orderNo;
        }

        /// <summary>
        /// Returns the first usable value: the driver's own, then the value already in the row,
        /// then the current local time. Example: a driver value of DBNull with a row value present
        /// returns the row value; if both are null or DBNull, DateTime.Now is returned.
        /// </summary>
        private static object BeginDate(object value, object current)
        {
            if (value != null && value != System.DBNull.Value)
                return value;
            if (current != null && current != System.DBNull.Value)
                return current;
            return DateTime.Now;
        }

        /// <summary>
        /// orderId 毎に登録されているレコードを抽出する
        /// </summary>
        /// <param name="orderId"></param>
        /// <returns></returns>
        public static MySqlCommand QueryOrderDriver(int orderId)
        {
            StringBuilder sql = new StringBuilder();
            sql.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod());

            sql.AppendLine("select ");
            sql.AppendLine("	d.denpyou_id, ");
            sql.AppendLine("	d.rider_id, ");
            sql.AppendLine("	m.rider_mei, ");
            sql.AppendLine("	coalesce( d.rider_order_no,  0 ) as rider_order_no, ");
            sql.AppendLine("	coalesce( d.rider_status,  0 ) as rider_status, ");
            sql.AppendLine("	-- 登録時は d_denpyou_rider.sales がヌルで設定される ");
            sql.AppendLine("   -- d_denpyou_rider.sales がヌルの場合、暫定的に d_denpyou_ryoukin の売上額を表示 ");
            // Negative or null sales fall back to the sales subtotal price row of the order, or 0
            // when that row is absent.
            sql.AppendLine("	case when (d.sales < 0 OR d.sales IS NULL) THEN coalesce( dr.price, 0 ) else d.sales END as sales, ");
            // A zero and a null agreed value both come back as 0, so readers of the result cannot
            // tell them apart.
            sql.AppendLine("	case when (d.agreed_value = 0 OR d.agreed_value IS NULL) THEN 0 else d.agreed_value END as agreed_value, ");
            sql.AppendLine("	coalesce( d.rate, 0 ) as rate, ");
            sql.AppendLine("	coalesce( d.extra_charge1, 0 ) as extra_charge1, ");
            sql.AppendLine("	coalesce( d.extra_charge2, 0 ) as extra_charge2, ");
            sql.AppendLine("	coalesce( d.extra_charge3, 0 ) as extra_charge3, ");
            sql.AppendLine("	coalesce( d.extra_charge4, 0 ) as extra_charge4, ");
            sql.AppendLine("	coalesce( d.advance, 0 ) as advance, ");
            sql.AppendLine("	d.denpyou_status_begin_date, ");
            sql.AppendLine("	d.delivery_status_begin_date, ");
            sql.AppendLine("	d.delivery_date ");
            sql.AppendLine("from d_denpyou_rider d ");
            // The inner join drops rows whose rider is missing from m_rider.
            sql.AppendLine("	inner join m_rider m ");
            sql.AppendLine("		on d.rider_id = m.id ");
            // Uses a left join so that orders without the matching price row still return their
            // drivers, with sales falling back as described above.
            sql.AppendLine("	left join d_denpyou_ryoukin dr ");
            sql.AppendLine("		on  d.denpyou_id= dr.denpyou_id ");
            sql.AppendLine("		and dr.ryoukin_kubun_id= @ryoukin_kubun_id ");
            sql.AppendLine("where d.denpyou_id = @denpyou_id ");
            // Rows whose state dates are null or not after this cut-off are excluded.
            sql.AppendLine("and   d.denpyou_status_begin_date  > '2000-01-01 00:00:00' ");
            sql.AppendLine("and   d.delivery_status_begin_date > '2000-01-01 00:00:00' ");

            MySqlCommand command = new MySqlCommand(sql.ToString());
            command.Parameters.AddWithValue("denpyou_id", orderId);
            command.Parameters.AddWithValue("ryoukin_kubun_id", PriceTypes.SalesSubtotalTF);

            return command;
        }

        /// <summary>
        /// orderId 毎に登録されているレコードを抽出する
        /// </summary>
        /// <param name="orderId"></param>
        /// <returns></returns>
        private MySqlCommand QueryOrderDriverDefault(int orderId)
        {
            StringBuilder sql = new StringBuilder();
            sql.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod());

            sql.AppendLine("select ");
            sql.AppendLine("	d.denpyou_id, ");
            sql.AppendLine("	d.rider_id, ");
            // Raw columns without coalesce, used as the update schema for the table in Update.
            sql.AppendLine("	d.rider_order_no, ");
            sql.AppendLine("	d.rider_status, ");
            sql.AppendLine("   d.sales, ");
            sql.AppendLine("	d.agreed_value, ");
            sql.AppendLine("	d.rate, ");
            sql.AppendLine("	d.extra_charge1, ");
            sql.AppendLine("	d.extra_charge2, ");
            sql.AppendLine("	d.extra_charge3, ");
            sql.AppendLine("	d.extra_charge4, ");
            sql.AppendLine("	d.advance, ");
            sql.AppendLine("	d.denpyou_status_begin_date, ");
            sql.AppendLine("	d.delivery_status_begin_date, ");
            sql.AppendLine("	d.delivery_date ");
            sql.AppendLine("from d_denpyou_rider d ");
            sql.AppendLine("where d.denpyou_id = @denpyou_id ");

            MySqlCommand command = new MySqlCommand(sql.ToString());
            command.Parameters.AddWithValue("denpyou_id", orderId);

            return command;
        }

        /// <summary>
        /// The connection is opened only for the load and disposed right after it.
        /// </summary>
        private void SetData(int orderId)
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                this.SetData(orderId, db);
            }
        }

        private void SetData(int orderId, MySqlFacade db)
        {
            // _OrderId is set before the query so that Delete, SetDriver and Update use the id the
            // table was loaded for.
            _OrderId = orderId;
            // Replaces any earlier table and drops unsaved edits. The table keeps the query's
            // shape, including rider_mei and the coalesced values.
            _Table = db.GetDataTable(QueryOrderDriver(_OrderId));
        }

        /// <summary>
        /// Saves _Table to d_denpyou_rider on the given connection. Returns true when UpdateTable
        /// reports a non-zero result.
        /// </summary>
        public bool Update(MySqlFacade db)
        {
            // denpyou_id を更新
            foreach (DataRow r in this._Table.Rows)
            {
                // Rows added with denpyou_id 0 are assigned this order's id before saving.
                if (Convert.ToInt32(r["denpyou_id"]) == 0)
                    r["denpyou_id"] = _OrderId;
            }

            // Works on a copy so that the loaded _Table keeps its rider_mei column and its name
            // for later GetDriver and SetDriver calls. Rows added while OrderId was 0 have already
            // taken the id set later through OrderId in the loop above.
            DataTable copiedTable = this._Table.Copy();
            // Rows still at 0 or below are left out of the saved copy.
            copiedTable.DefaultView.RowFilter = "denpyou_id > 0";
            // ToTable builds a new table from the filtered view, so only rows that pass the filter
            // are carried into the save.
            copiedTable = copiedTable.DefaultView.ToTable();

            // テーブル情報を書き換え
            if (copiedTable.Columns.Contains("rider_mei"))
                copiedTable.Columns.Remove("rider_mei");

            // Named after the target table and keyed on denpyou_id with rider_order_no, which
            // allows one row per slot of an order. Setting this key throws if two rows in the copy
            // share a slot.
            copiedTable.TableName = "d_denpyou_rider";

            // プライマリーキー設定
            copiedTable.PrimaryKey = new DataColumn[] { copiedTable.Columns["denpyou_id"], copiedTable.Columns["rider_order_no"] };

            // テーブルアップデート
            return db.UpdateTable(copiedTable, QueryOrderDriverDefault(_OrderId)) != 0;
        }

        #endregion

        #region ModelInstanceData

        /// <summary>
        /// Rows in the shape of QueryOrderDriver; null until Create has loaded data.
        /// </summary>
        private DataTable _Table;
        /// <summary>
        /// The order id used by Delete, by new rows in SetDriver, and for the zero-id rows fixed in
        /// Update.
        /// </summary>
        private int _OrderId;

        /// <summary>
        /// 該当するレコードの数を取得
        /// </summary>
        public int Count
        {
            get
            {
                // Zero when no data has been loaded.
                if (_Table != null)
                    return _Table.Rows.Count;
                return 0;
            }
        }

        public int OrderId
        {
            get { return _OrderId; }
            // Changing the id does not reload. It only redirects Delete, new SetDriver rows, and
            // the id that Update gives to zero-id rows.
            set { _OrderId = value; }
        }


        #endregion
    }
}

#endregion
