/*
 * Builds DataTables for an order's charges and its stopovers. CreateRegularCharge fills a
 * charge-structure table with six rows: slip pay location, the charge, discount, net, tax and
 * total. Each row goes through AddDataRow. Both CreateStopatList overloads run one parameterised
 * query for a slip's stopovers, and the one-argument overload opens and disposes its own database
 * facade. GetStopAtList builds a similar query from customer-master columns and returns the
 * command unexecuted, so the caller runs and disposes it.
 */
using System;
using System.Reflection;
using System.Text;

using Belmeren.dss.Forms2;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Utilities.Message;

using MySql.Data.MySqlClient;

using Belmeren.Database;
using Belmeren.Mivetia.Common;

namespace Belmeren.dss.Business
{
    /// <summary>
    /// データテーブル作成クラス
    /// </summary>
    public sealed class DataTableFactory
    {
        /// <summary>
        /// Written into the first column of every row that AddDataRow adds; nothing in this class
        /// assigns it.
        /// </summary>
        private static readonly int s_orderId;
        /// <summary>
        /// The private constructor stops instances being made, so the class is used only through
        /// its static methods.
        /// </summary>
        private DataTableFactory() { }

        /// <summary>
        /// Shorthand for the four-argument overload with no unit, so the unit column gets 0.
        /// </summary>
        private static void AddDataRow( ref System.Data.DataRowCollection rows, PriceTypes chargeType, decimal? price ) {
            AddDataRow( ref rows, chargeType, price, null );
        }
        /// <summary>
        /// Each row is four values in a fixed order: order id, charge type, unit and price. That
        /// order must match the columns from DataUtilities.GetOrderChargeStructure, or Add will put
        /// values into the wrong columns or fail on type.
        /// </summary>
        private static void AddDataRow( ref System.Data.DataRowCollection rows, PriceTypes chargeType, decimal? price, object unit ) {
            // A null unit is stored as 0m, so the unit column never receives null from this
            // method.
            if ( unit == null ) {
                rows.Add( new object[] {
                    s_orderId,
                    chargeType,
                    0m,
                    price } );
            }
            else {
                // Any non-null unit is stored as given, with no type conversion here, so it must
                // fit the table's unit column.
                rows.Add( new object[] {
                    s_orderId,
                    chargeType,
                    unit,
                    price } );
            }
        }
        /// <summary>
        /// Uses ServerDate.Now() as the handling date, so the tax rate comes from the server's
        /// current date rather than the client clock.
        /// </summary>
        public static System.Data.DataTable CreateRegularCharge( SlipTypes slipType, decimal price, decimal discount ) {
            return CreateRegularCharge( slipType, price, discount, ServerDate.Now() );
        }
        /// <summary>
        /// 定期伝料金情報作成
        /// </summary>
        /// <param name="slipType">伝種類</param>
        /// <param name="price">受注ヘッダの料金</param>
        /// <param name="discount">受注ヘッダの割引料金</param>
        /// <param name="date">受注ヘッダの取扱日</param>
        /// <returns></returns>
        public static System.Data.DataTable CreateRegularCharge( SlipTypes slipType, decimal price, decimal discount, DateTime date ) {
            // 定期伝料金データテーブルを作成する
            System.Data.DataTable table = DataUtilities.GetOrderChargeStructure();

            // Stays None for any slip type not matched below, so the charge row is then written
            // with PriceTypes.None.
            PriceTypes chargeType = PriceTypes.None;
            // Regular and Charter slips charge once. The monthly variants use RegularMonthly and
            // zero out both price and discount. Every later row is then derived from 0, so net,
            // tax and total are computed from a net of 0.
            switch ( slipType ) {
                case SlipTypes.Regular:
                    chargeType = PriceTypes.RegularOnce;
                    break;
                case SlipTypes.RegularMonthly:
                    chargeType = PriceTypes.RegularMonthly;
                    // Zeroing here overrides whatever the caller passed, so callers cannot give a
                    // monthly slip a price through this method.
                    price = 0;
                    discount = 0;
                    break;
                case SlipTypes.Charter:
                    chargeType = PriceTypes.RegularOnce;
                    break;
                case SlipTypes.CharterMonthly:
                    chargeType = PriceTypes.RegularMonthly;
                    price = 0;
                    discount = 0;
                    break;
                default:
                    break;
            }

            // 定期便料金情報(送り状)を作る
            System.Data.DataRowCollection rows = table.Rows;
            // The pay-location row always carries a price of 0 and is added first, ahead of the
            // charge rows.
            AddDataRow( ref rows, PriceTypes.SlipPayLocation, 0 );

            // 定期便料金情報(料金)を作る
            rows = table.Rows;
            // The charge row uses the type chosen by the switch and the price after any monthly
            // zeroing.
            AddDataRow( ref rows, chargeType, price );

            // 定期便料金情報(割引)を作る
            rows = table.Rows;
            // The discount is stored as a positive amount in its own row; it is subtracted only
            // when the net row is computed.
            AddDataRow( ref rows, PriceTypes.Discount, discount );

            // 定期便料金情報(料金 - 割引)を作る
            decimal total = price - discount;
            rows = table.Rows;
            // Example: price 1000 and discount 200 give a NetPrice row of 800. A discount larger
            // than the price gives a negative net, because nothing here clamps it.
            AddDataRow( ref rows, PriceTypes.NetPrice, total );

            // 現在税率を作る
            var tax = Tax.Create( date );

            // 現在税額 = 現在税率 * 料金(料金 - 割引)
            decimal total_tax = Tax.Calculate( total, tax.Rate );
            rows = table.Rows;
            // The tax is computed on the net amount, not the gross price, using the rate that
            // Tax.Create returns for the given date. Any rounding is whatever Tax.Calculate
            // applies.
            AddDataRow( ref rows, PriceTypes.Tax, total_tax );

            // 現在料金
            decimal cost = total + total_tax;
            rows = table.Rows;
            // Total is net plus tax. For example, a net of 800 and a calculated tax of 80 give
            // 880. This is the last of the six rows, and the rows keep the order in which they
            // were added.
            AddDataRow( ref rows, PriceTypes.TotalPrice, cost );
            // The table is returned with its rows still in the Added state, because AcceptChanges
            // is not called.
            return table;
        }

        /// <summary>
        /// 立寄先一覧を取得
        /// </summary>
        /// <param name="orderId">受注ID</param>
        /// <returns>立寄先一覧</returns>
        public static System.Data.DataTable CreateStopatList( int orderId ) {
            // Stays null if the inner overload catches a database error, so callers must handle a
            // null table.
            System.Data.DataTable table = null;
            // The facade is disposed as soon as the query returns, so the returned DataTable must
            // not depend on an open connection.
            using ( var db = MySqlFacade.Create( ConnectionInfo.ConnectionString ) ) {
                table = CreateStopatList( orderId, db );
            }
            return table;
        }

        /// <summary>
        /// 立寄先一覧を取得
        /// </summary>
        /// <param name="orderId">受注ID</param>
        /// <param name="db">データベースファサード</param>
        /// <returns>立寄先一覧</returns>
        public static System.Data.DataTable CreateStopatList( int orderId, MySqlFacade db ) {
            // Stays null when the query throws, because the catch below only shows a message and
            // then falls through to the return.
            System.Data.DataTable result = null;
            try {
                // Compared in SQL with the looked-up prefecture name to decide whether that name
                // is prefixed onto the address.
                string prefecture = SystemInfo.DefaultPrefecture;

                StringBuilder sqlSelect = new StringBuilder();
                // Called before any SQL text is appended, so whatever it writes to the builder
                // comes before the SELECT.
                DbModule.SetMethodAndDatabaseName(
                    sqlSelect, MethodInfo.GetCurrentMethod()
                );
                sqlSelect.AppendLine( "select " );
                // Most text columns read the slip's own stopover row (DDK), not the customer
                // master, and coalesce nulls to empty strings or 0.
                sqlSelect.AppendLine( "	DDK.kokyaku_id as id, " );
                sqlSelect.AppendLine( "	DDK.denpyou_id, " );
                sqlSelect.AppendLine( "	DDK.order_no, " );
                // Falls back to the customer's own id when the master row has no account_id.
                sqlSelect.AppendLine( "	coalesce( MK.account_id, MK.id ) as account_id, " );
                sqlSelect.AppendLine( "	DDK.kokyaku_code, " );
                sqlSelect.AppendLine( "	coalesce( DDK.kaisha_code, '') as kaisha_code, " );
                sqlSelect.AppendLine( "	coalesce( DDK.kokyaku_mei, '' ) as kokyaku_mei, " );
                sqlSelect.AppendLine( "	coalesce( DDK.kokyaku_mei_kana, '' ) as kokyaku_mei_kana, " );
                sqlSelect.AppendLine( "   coalesce( DDK.yuubin_bangou, '' ) as yuubin_bangou, " );
                sqlSelect.AppendLine( "	coalesce( DDK.juusho1_id, 0 ) as juusho1_id, " );
                // If the looked-up name equals the default prefecture, only juusho2 is returned;
                // otherwise the name is prepended. For example, with a default of P, a name of P
                // and juusho2 "abc" give "abc", while a name of Q gives "Qabc". If no item row
                // matches, the name is null, the else branch runs, and concat returns null for
                // juusho.
                sqlSelect.AppendLine( "	case when i.value = @prefecture THEN DDK.juusho2 " );
                sqlSelect.AppendLine( "	    else concat( i.value, DDK.juusho2 ) END as juusho, " );
                sqlSelect.AppendLine( "	coalesce( i.value, '' ) as juusho1, " );
                sqlSelect.AppendLine( "	coalesce( DDK.juusho2, '' ) as juusho2, " );
                sqlSelect.AppendLine( "	coalesce( DDK.juusho3, '' ) as juusho3, " );
                sqlSelect.AppendLine( "	coalesce( DDK.shiten_mei, '' ) as shiten_mei, " );
                sqlSelect.AppendLine( "	coalesce( DDK.busho_mei, '' ) as busho_mei, " );
                sqlSelect.AppendLine( "	coalesce( DDK.tantousha_mei, '' ) as tantousha_mei, " );
                sqlSelect.AppendLine( "	coalesce( DDK.bikou, '' ) as bikou, " );
                // Prefers the phone number stored on the stopover. Otherwise it falls back to the
                // customer's phone entry with kokyaku_tel_id 1, and the value can still be null if
                // neither exists.
                sqlSelect.AppendLine( "	coalesce( DDK.tel, tel.tel ) as tel, " );
                sqlSelect.AppendLine( "	coalesce( DDK.tachiyori_kubun_id, 0 ) as tachiyori_kubun_id, " );
                sqlSelect.AppendLine( "	coalesce( item.value, '' ) as tachiyori_kubun_mei, " );
                sqlSelect.AppendLine( "	DDK.yotei_date, " );
                sqlSelect.AppendLine( "	DDK.kanryou_date, " );
                // Adding 0 converts reserve_flg to a number, and coalesce turns a null into 0.
                sqlSelect.AppendLine( "   coalesce( DDK.reserve_flg +0, 0 ) as reserve_flg, " );
                sqlSelect.AppendLine( "	kanryou.receiver, " );
                sqlSelect.AppendLine( "	kanryou.sex, " );
                sqlSelect.AppendLine( "	kanryou.sign_, " );
                sqlSelect.AppendLine( "	MK.kakutei_flg " );
                sqlSelect.AppendLine( "from " );
                sqlSelect.AppendLine( "	-- 立寄先 " );
                sqlSelect.AppendLine( "	d_denpyou_kokyaku DDK inner join m_kokyaku MK " );
                // The slip filter sits in the join condition. Because this is an inner join, it
                // still restricts the result to the one slip.
                sqlSelect.AppendLine( "		on  DDK.denpyou_id = @denpyou_id " );
                sqlSelect.AppendLine( "		and MK.id = DDK.kokyaku_id " );
                // Only stopover positions 1 to 18 are returned, and they are ordered by order_no
                // at the end.
                sqlSelect.AppendLine( "		and DDK.order_no between 1 and 18 " );
                sqlSelect.AppendLine( "	inner join d_denpyou o " );
                sqlSelect.AppendLine( "		on  o.id = DDK.denpyou_id " );
                // Rows belonging to a slip whose sakujo_flg is not 0 are excluded entirely, so
                // such a slip returns an empty table, not null.
                sqlSelect.AppendLine( "		and o.sakujo_flg = 0 " );
                sqlSelect.AppendLine( "	left join m_kokyaku_tel tel " );
                sqlSelect.AppendLine( "		on  DDK.kokyaku_code = tel.kokyaku_code and tel.kokyaku_tel_id = 1 " );
                sqlSelect.AppendLine( "	left join item " );
                sqlSelect.AppendLine( "		on  DDK.tachiyori_kubun_id = item.sub_id and item.id = @item_stoptype " );
                sqlSelect.AppendLine( "	left join item i");
                sqlSelect.AppendLine( "		on  DDK.juusho1_id = i.sub_id and i.id = 24 " );
                sqlSelect.AppendLine( "	left join " );
                // A derived table of completion details for every slip's stopovers 1 to 18, joined
                // back on slip id and order_no. A missing match leaves receiver, sex and sign_
                // null.
                sqlSelect.AppendLine( "	    ( select " );
                sqlSelect.AppendLine( "			dk.denpyou_id,  " );
                sqlSelect.AppendLine( "			dk.order_no, " );
                sqlSelect.AppendLine( "			coalesce( dk.receipt_person, '' )  as receiver, " );
                // A null sex_id or sign_id gives an empty string. A set id with no matching item
                // row gives null, because the left join finds nothing.
                sqlSelect.AppendLine( "			case when dk.sex_id  IS NULL THEN '' else sex.value END as sex, " );
                sqlSelect.AppendLine( "			case when dk.sign_id IS NULL THEN '' else sg.value  END as sign_ " );
                sqlSelect.AppendLine( "	    from  " );
                sqlSelect.AppendLine( "			d_denpyou_kokyaku dk " );
                sqlSelect.AppendLine( "			left join item sex on dk.sex_id = sex.sub_id and sex.id = @item_sex " );
                sqlSelect.AppendLine( "			left join item sg  on dk.sign_id = sg.sub_id  and sg.id = @item_sign " );
                sqlSelect.AppendLine( "	    where  " );
                sqlSelect.AppendLine( "		    dk.order_no between 1 and 18 ) as kanryou " );
                sqlSelect.AppendLine( "		on  DDK.denpyou_id = kanryou.denpyou_id " );
                sqlSelect.AppendLine( "		and DDK.order_no = kanryou.order_no " );
                sqlSelect.AppendLine( "order by " );
                sqlSelect.AppendLine( "	DDK.order_no; " );

                // The command has no connection of its own; it is given one only when
                // db.GetDataTable runs it.
                using ( MySqlCommand insCmd = new MySqlCommand( sqlSelect.ToString() ) ) {
                    // The parameter names are given without the @ prefix but bind to the
                    // @denpyou_id and other placeholders used in the SQL.
                    insCmd.Parameters.AddWithValue( "denpyou_id", orderId );
                    insCmd.Parameters.AddWithValue( "prefecture", prefecture );
                    insCmd.Parameters.AddWithValue( "item_sex", ItemDef.ItemId.Sex );
                    insCmd.Parameters.AddWithValue( "item_sign", ItemDef.ItemId.SignTypes );
                    insCmd.Parameters.AddWithValue( "item_stoptype", ItemDef.ItemId.StopAtKbn );

                    var schema = new System.Data.DataTable();
                    // reserve_flg 項目については値設定が不要(型がint、規定値が0) 
                    // この処理を入れずに取り込むとDBNull型のエラーになるため
                    schema.Columns.Add( "reserve_flg", typeof( int ) ).DefaultValue = 0;
                    // The schema table is passed with only reserve_flg predefined, so every other
                    // column is added from the query result.
                    result = db.GetDataTable( insCmd, schema );
                }
            }
            catch ( Exception e ) {
                // The error is shown to the user instead of being rethrown, so control returns to
                // the caller with a null result.
                TopMostMessageBox.ShowError(
                    string.Format( MessageText.ErrorDatabaseSelect, e.Message ),
                    "belmeren.dss.Business.TableFactory.CreateStopat"
                );
            }
            return result;
        }

        /// <summary>
        /// Unlike CreateStopatList, this version takes the prefecture from the caller and reads
        /// names and addresses from the customer master (MK), not the stopover row. It also omits
        /// postal code, scheduled date, reserve_flg and kakutei_flg.
        /// </summary>
        public static MySqlCommand GetStopAtList( int orderId, string prefecture ) {
            StringBuilder sqlSelect = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(
                sqlSelect, MethodInfo.GetCurrentMethod()
            );
            sqlSelect.AppendLine( "select " );
            sqlSelect.AppendLine( "	DDK.denpyou_id, " );
            sqlSelect.AppendLine( "	DDK.order_no, " );
            sqlSelect.AppendLine( "	MK.id, " );
            // The id column here is the master's MK.id, whereas CreateStopatList exposes
            // DDK.kokyaku_id as id; both equal the customer id because of the join condition.
            sqlSelect.AppendLine( "	coalesce( MK.account_id, MK.id ) as account_id, " );
            sqlSelect.AppendLine( "	MK.kokyaku_code, " );
            sqlSelect.AppendLine( "	coalesce( MK.kaisha_code, '') as kaisha_code, " );
            sqlSelect.AppendLine( "	coalesce( MK.kokyaku_mei, '' ) as kokyaku_mei, " );
            sqlSelect.AppendLine( "	coalesce( MK.kokyaku_mei_kana, '' ) as kokyaku_mei_kana, " );
            sqlSelect.AppendLine( "	coalesce( MK.juusho1_id, 0 ) as juusho1_id, " );
            sqlSelect.AppendLine( "	case when i.value = @prefecture THEN MK.juusho2 " );
            sqlSelect.AppendLine( "	    else concat( i.value, MK.juusho2 ) END as juusho, " );
            sqlSelect.AppendLine( "	coalesce( i.value, '' ) as juusho1, " );
            sqlSelect.AppendLine( "	coalesce( MK.juusho2, '' ) as juusho2, " );
            sqlSelect.AppendLine( "	coalesce( MK.juusho3, '' ) as juusho3, " );
            sqlSelect.AppendLine( "	coalesce( MK.shiten_mei, '' ) as shiten_mei, " );
            sqlSelect.AppendLine( "	coalesce( MK.busho_mei, '' ) as busho_mei, " );
            // The contact person and the phone number still come from the stopover row first. The
            // phone falls back to the master's phone entry with kokyaku_tel_id 1.
            sqlSelect.AppendLine( "	coalesce( DDK.tantousha_mei, '' ) as tantousha_mei, " );
            sqlSelect.AppendLine( "	coalesce( MK.bikou, '' ) as bikou, " );
            sqlSelect.AppendLine( "	coalesce( DDK.tel, tel.tel ) as tel, " );
            sqlSelect.AppendLine( "	coalesce( DDK.tachiyori_kubun_id, 0 ) as tachiyori_kubun_id, " );
            sqlSelect.AppendLine( "	coalesce( item.value, '' ) as tachiyori_kubun_mei, " );
            sqlSelect.AppendLine( "	DDK.kanryou_date, " );
            sqlSelect.AppendLine( "	kanryou.receiver, " );
            sqlSelect.AppendLine( "	kanryou.sex, " );
            sqlSelect.AppendLine( "	kanryou.sign_ " );
            sqlSelect.AppendLine( "from " );
            sqlSelect.AppendLine( "	-- 立寄先 " );
            sqlSelect.AppendLine( "	d_denpyou_kokyaku DDK inner join m_kokyaku MK " );
            sqlSelect.AppendLine( "		on  DDK.denpyou_id = @denpyou_id " );
            sqlSelect.AppendLine( "		and MK.id = DDK.kokyaku_id " );
            sqlSelect.AppendLine( "		and DDK.order_no between 1 and 18 " );
            sqlSelect.AppendLine( "	inner join d_denpyou o " );
            sqlSelect.AppendLine( "		on  o.id = DDK.denpyou_id " );
            sqlSelect.AppendLine( "		and o.sakujo_flg = 0 " );
            sqlSelect.AppendLine( "	left join m_kokyaku_tel tel " );
            sqlSelect.AppendLine( "		on  MK.kokyaku_code = tel.kokyaku_code and tel.kokyaku_tel_id = 1 " );
            sqlSelect.AppendLine( "	left join item " );
            sqlSelect.AppendLine( "		on  DDK.tachiyori_kubun_id = item.sub_id and item.id = @item_stoptype " );
            sqlSelect.AppendLine( "	left join item i");
            // The item group for the prefecture lookup is passed as a parameter here, whereas
            // CreateStopatList writes its item id into the SQL text.
            sqlSelect.AppendLine( "		on  MK.juusho1_id = i.sub_id and i.id = @item_prefecture " );
            sqlSelect.AppendLine( "	left join " );
            sqlSelect.AppendLine( "	    ( select " );
            sqlSelect.AppendLine( "			dk.denpyou_id,  " );
            sqlSelect.AppendLine( "			dk.order_no, " );
            sqlSelect.AppendLine( "			coalesce( dk.receipt_person, '' )  as receiver, " );
            sqlSelect.AppendLine( "			case when dk.sex_id  IS NULL THEN '' else sex.value END as sex, " );
            sqlSelect.AppendLine( "			case when dk.sign_id IS NULL THEN '' else sg.value  END as sign_ " );
            sqlSelect.AppendLine( "	    from  " );
            sqlSelect.AppendLine( "			d_denpyou_kokyaku dk " );
            sqlSelect.AppendLine( "			left join item sex on dk.sex_id = sex.sub_id and sex.id = @item_sex " );
            sqlSelect.AppendLine( "			left join item sg  on dk.sign_id = sg.sub_id  and sg.id = @item_sign " );
            sqlSelect.AppendLine( "	    where  " );
            sqlSelect.AppendLine( "		    dk.order_no between 1 and 18 ) as kanryou " );
            sqlSelect.AppendLine( "		on  DDK.denpyou_id = kanryou.denpyou_id " );
            sqlSelect.AppendLine( "		and DDK.order_no = kanryou.order_no " );
            sqlSelect.AppendLine( "order by " );
            sqlSelect.AppendLine( "	DDK.order_no; " );

            // Returned without a connection and without being executed or disposed, so the caller
            // owns the command and must attach a connection before running it.
            MySqlCommand insCmd = new MySqlCommand( sqlSelect.ToString() );
            insCmd.Parameters.AddWithValue( "denpyou_id", orderId );
            insCmd.Parameters.AddWithValue( "prefecture", prefecture );
            insCmd.Parameters.AddWithValue( "item_sex", ItemDef.ItemId.Sex );
            insCmd.Parameters.AddWithValue( "item_sign", ItemDef.ItemId.SignTypes );
            // Feeds the @item_prefecture placeholder that selects which item group is joined for
            // the prefecture name.
            insCmd.Parameters.AddWithValue( "item_prefecture", ItemDef.ItemId.Prefecture );
            insCmd.Parameters.AddWithValue( "item_stoptype", ItemDef.ItemId.StopAtKbn );

            // No exception handling here, so errors surface only when the caller executes the
            // command.
            return insCmd;
        }

    }
}
