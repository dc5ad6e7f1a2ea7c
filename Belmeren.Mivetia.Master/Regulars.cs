/*
 * Loads the regular-delivery list for the master screen in one query and turns each row into a
 * Regular in an observable collection for binding. The select joins each non-deleted regular whose
 * type id is 110 or 111 to its client, its receipt and delivery stops and its billing customer
 * through inner joins. Its delivery pattern and its registering and updating operators come in
 * through left joins. Passing true for hideCompletedDeliveries appends a filter on the contract
 * end date and binds its parameter, and both steps test that one flag, so the statement and its
 * parameter stay in step.
 */
using System.Data;
using System.Reflection;

using MySql.Data.MySqlClient;

using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.Tools.Utilities;

namespace  Belmeren.Mivetia.Master
{
    /// <summary>
    /// マスター画面＞定期バイン一覧 のファクトリクラスです
    /// </summary>
    public static class Regulars {
        /// <summary>
        /// 定期便ビューの一覧にバインするオブジェクトを生成します。
        /// </summary>
        /// <param name="hideCompletedDeliveries">完了済の配送を非表示にするかどうか。</param>
        /// <returns>定期便のオブジェクト一覧。</returns>
        public static System.Collections.ObjectModel.ObservableCollection<Regular> Create(bool hideCompletedDeliveries = false ) {
            // The collection is filled in the order the rows come back; the query has no order by
            // clause.
            System.Collections.ObjectModel.ObservableCollection<Regular> result = new System.Collections.ObjectModel.ObservableCollection<Regular>();

            #region SELECT文
            System.Text.StringBuilder builder = new System.Text.StringBuilder();
            DbModule.SetMethodAndDatabaseName( builder, MethodInfo.GetCurrentMethod() );
            // distinct collapses only rows that match in every selected column.
            builder.AppendLine( "select distinct " );
            builder.AppendLine( "	t.id as teikibin_id, " );
            builder.AppendLine( "	t.title, " );
            builder.AppendLine( "	t.teikibin_shubetu_id, " );
            builder.AppendLine( "    cast(t.pattern_id as unsigned) as pattern_id, " );
            // A regular whose pattern has no match in m_ryoukin_kihon still appears, with an empty
            // pattern_name, because that join is a left join.
            builder.AppendLine( "    coalesce(mrk.pattern_name, '') as pattern_name, " );
            builder.AppendLine( "	t.contract_begin_date as begin_date, " );
            builder.AppendLine( "	t.contract_end_date as end_date, " );
            builder.AppendLine( "	t.account_id, " );
            builder.AppendLine( "	a.kokyaku_mei as account_name, " );
            builder.AppendLine( "	t.account_tantousha_mei as account_person, " );
            builder.AppendLine( "	t.client_id, " );
            builder.AppendLine( "	c.kokyaku_mei as client_name, " );
            builder.AppendLine( "	t.client_tantousha_mei  as client_person, " );
            builder.AppendLine( "	t.youbi, " );
            // youbi is a bit mask with one bit per weekday, from Sunday at 1 up to Saturday at 64,
            // and each set bit adds its character in Sunday-first order. For youbi 42 (2 + 8 + 32)
            // the result is 月水金, and youbi 0 gives an empty string.
            builder.AppendLine( "	concat( " );
            builder.AppendLine( "		case when t.youbi &  1 THEN '日' else '' END, " );
            builder.AppendLine( "		case when t.youbi &  2 THEN '月' else '' END, " );
            builder.AppendLine( "		case when t.youbi &  4 THEN '火' else '' END, " );
            builder.AppendLine( "		case when t.youbi &  8 THEN '水' else '' END, " );
            builder.AppendLine( "		case when t.youbi & 16 THEN '木' else '' END, " );
            builder.AppendLine( "		case when t.youbi & 32 THEN '金' else '' END, " );
            builder.AppendLine( "		case when t.youbi & 64 THEN '土' else '' END  " );
            builder.AppendLine( "	) as youbi_str, " );
            // Receipt fields come from the stop with order_no 0 and delivery fields from the stop
            // with order_no 19; begin_time is the receipt stop's yotei_time and end_time is the
            // delivery stop's.
            builder.AppendLine( "	coalesce( t_r.kokyaku_id, 0 )  as receipt_id, " );
            builder.AppendLine( "	coalesce( t_r.reserve_flg, 0 ) as receipt_reserve, " );
            builder.AppendLine( "	rc.juusho2     as receipt_address,  " );
            builder.AppendLine( "	t_r.yotei_time as begin_time,  " );
            builder.AppendLine( "	coalesce( t_d.kokyaku_id, 0 )  as deliver_id, " );
            builder.AppendLine( "	coalesce( t_d.reserve_flg, 0 ) as deliver_reserve, " );
            builder.AppendLine( "	dv.juusho2     as deliver_address,  " );
            builder.AppendLine( "	t_d.yotei_time as end_time, " );
            builder.AppendLine( "	coalesce(t.distance, 0) as distance, " );
            builder.AppendLine( "	coalesce(t.price, 0) as price, " );
            builder.AppendLine( "	coalesce(t.rider_price, 0) as rider_price, " );
            builder.AppendLine( "	coalesce(t.discount, 0) as discount, " );
            builder.AppendLine( "	t.rider_tsuuchi_flg, " );
            builder.AppendLine( "	t.denpyou_bikou, " );
            builder.AppendLine( "	t.seikyuu_bikou, " );
            builder.AppendLine( "	t.regist_date, " );
            builder.AppendLine( "	coalesce(register.operator_mei, '') as register_name, " );
            builder.AppendLine( "	t.update_date, " );
            builder.AppendLine( "	coalesce(updater.operator_mei, '') as updater_name " );
            builder.AppendLine( "from " );
            builder.AppendLine( "	-- 依頼主 " );
            // The type and sakujo_flg conditions sit in the on clause of an inner join, which
            // drops non-matching rows just as a where clause would, so the optional where appended
            // below is the only where in the statement.
            builder.AppendLine( "	b_teikibin t inner join m_kokyaku c " );
            builder.AppendLine( "		on  t.client_id = c.id " );
            builder.AppendLine( "		and t.teikibin_shubetu_id in (110, 111) " );
            builder.AppendLine( "		and t.sakujo_flg = 0 " );
            builder.AppendLine();
            builder.AppendLine( "	-- 荷受先 " );
            // Because these are inner joins, a regular does not appear at all if it lacks a stop
            // row with order_no 0 or 19, or if its client, a stop customer or its billing customer
            // is missing from m_kokyaku.
            builder.AppendLine( "	inner join b_teikibin_kokyaku t_r " );
            builder.AppendLine( "		on t.id = t_r.teikibin_id and t_r.order_no =  0 " );
            builder.AppendLine( "	inner join m_kokyaku rc " );
            builder.AppendLine( "		on t_r.kokyaku_id = rc.id " );
            builder.AppendLine();
            builder.AppendLine( "	-- 荷届先 " );
            builder.AppendLine( "	inner join b_teikibin_kokyaku t_d " );
            builder.AppendLine( "		on t.id = t_d.teikibin_id and t_d.order_no = 19 " );
            builder.AppendLine( "	inner join m_kokyaku dv " );
            builder.AppendLine( "		on t_d.kokyaku_id = dv.id " );
            builder.AppendLine();
            builder.AppendLine( "	-- 請求先 " );
            builder.AppendLine( "	inner join m_kokyaku a " );
            builder.AppendLine( "		on t.account_id = a.id " );
            builder.AppendLine();
            builder.AppendLine( "	-- 配送種別 " );
            builder.AppendLine( "	left join m_ryoukin_kihon mrk " );
            builder.AppendLine( "		on mrk.pattern_id = t.pattern_id " );
            builder.AppendLine();
            builder.AppendLine( "	-- 登録者 " );
            // A null or unknown operator id still keeps the row, and the name falls back to an
            // empty string through coalesce.
            builder.AppendLine( "	left join m_operator register " );
            builder.AppendLine( "		on register.id = t.regist_operator_id " );
            builder.AppendLine();
            builder.AppendLine( "	-- 更新者 " );
            builder.AppendLine( "	left join m_operator updater " );
            builder.AppendLine( "		on updater.id  = t.update_operator_id " );
            
            if ( hideCompletedDeliveries ) {
                // Keeps contracts whose end date is today or later, so a contract ending today
                // still shows; the bound value is DateTime.Today, the client's local date at
                // midnight.
                builder.AppendLine( "where t.contract_end_date >= @end_date; " );
            }
            #endregion

            DataTable selectedTable = null;
            using ( MySqlCommand command = new MySqlCommand( builder.ToString() ) ) {
                if ( hideCompletedDeliveries ) {
                    command.Parameters.AddWithValue( "@end_date", System.DateTime.Today );
                }

                // The connection is opened only for this read and is closed before any row is
                // mapped.
                using ( MySqlFacade db = MySqlFacade.Create( ConnectionInfo.ConnectionString ) ) {
                    selectedTable = db.GetDataTable( command );
                }
            }

            foreach ( DataRow row in selectedTable?.Rows ) {
                // Text columns go through ToString, so a null address, time or note becomes an
                // empty string rather than null, while numeric and date columns go through the
                // ToInt32, ToDecimal, ToBool and ToDateTime helpers. SlipType is cast straight
                // from teikibin_shubetu_id, so only the type ids the join lets through reach it.
                Regular regular = new Regular {
                    RegularId = row.ToInt32( "teikibin_id" ),
                    Title = row["title"].ToString(),
                    AccountId = row.ToInt32( "account_id" ),
                    AccountName = row["account_name"].ToString(),
                    AccountNote = row["seikyuu_bikou"].ToString(),
                    AccountPerson = row["account_person"].ToString(),
                    BeginDate = row.ToDateTime( "begin_date" ),
                    BeginTime = row["begin_time"].ToString(),
                    ClientId = row.ToInt32( "client_id" ),
                    ClientName = row["client_name"].ToString(),
                    ClientPerson = row["client_person"].ToString(),
                    DeliverId = row.ToInt32( "deliver_id" ),
                    DeliverAddress = row["deliver_address"].ToString(),
                    DeliverReserve = row.ToInt32( "deliver_reserve" ),
                    Discount = row.ToDecimal( "discount" ),
                    Distance = row.ToInt32( "distance" ),
                    DriverNoticeFlag = row.ToBool( "rider_tsuuchi_flg" ),
                    EndDate = row.ToDateTime( "end_date" ),
                    EndTime = row["end_time"].ToString(),
                    OrderNote = row["denpyou_bikou"].ToString(),
                    PatternId = row.ToInt32( "pattern_id" ),
                    PatternName = row["pattern_name"].ToString(),
                    Price = row.ToDecimal( "price" ),
                    ReceiptId = row.ToInt32( "receipt_id" ),
                    ReceiptAddress = row["receipt_address"].ToString(),
                    ReceiptReserve = row.ToInt32( "receipt_reserve" ),
                    RegistDate = row.ToDateTime( "regist_date" ),
                    RegisterName = row["register_name"].ToString(),
                    RiderPrice = row.ToDecimal( "rider_price" ),
                    UpdaterName = row["updater_name"].ToString(),
                    UpdateDate = row.ToDateTime( "update_date" ),
                    SlipType = (SlipTypes)row.ToInt32( "teikibin_shubetu_id" ),
                    Week = row.ToInt32( "youbi" ),
                    WeekString = row["youbi_str"].ToString()
                };
                result.Add( regular );
            }

            if ( selectedTable != null ) {
                // Every row has been copied into a Regular, so the table is cleared before the
                // collection is returned.
                selectedTable.Reset();
            }

            return result;
        }
    }
}
