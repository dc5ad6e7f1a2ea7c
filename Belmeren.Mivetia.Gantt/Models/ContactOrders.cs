/*
 * Builds and saves the vehicle contact list for one 元請 and 集荷日, reading orders from the d_denpyou
 * tables and storing edited rows in d_shaban_renraku. Create merges orders that have no saved row
 * with the rows already saved. ReCreate deletes the saved rows for that client and date and
 * rebuilds every row from the order tables. Update writes back each ContactOrder whose IsModified
 * flag is set. Rows built from the order tables carry IsModified true and saved rows carry false,
 * so only new or edited rows are written. GetAddress and GetEndDate turn raw columns into cell
 * text.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Collections.ObjectModel;
using System.Data;
using System.Data.Common;
using System.Text.RegularExpressions;

using MySql.Data.MySqlClient;

using Belmeren.Database;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Gantt.Models{
    /// <summary>
    /// 車輛連絡リストの受注のテーブル DAO。
    /// </summary>
    public sealed class ContactOrders{
        /// <summary>
        /// 配送先がセットされている車輛連絡リストの受注を生成します。
        /// </summary>
        /// <param name="clientId">元請 ID</param>
        /// <param name="beginDate">集荷日</param>
        /// <returns></returns>
        public static ObservableCollection<ContactOrder> Create( int clientId, DateTime beginDate ){
            // Collection bound by the view; it stays empty when the query returns no rows.
            var results = new ObservableCollection<ContactOrder>();

            var query = new StringBuilder();
            // First branch of the union: one row per order of this client whose order_no 0 row has
            // a yotei_date on the given day, flagged is_modified 1.
            query.AppendLine( "select   " );
            query.AppendLine( "	dd.id as denpyou_id,  " );
            query.AppendLine( "	client.kokyaku_id as kokyaku_id,  " );
            query.AppendLine( "	date(receipt.yotei_date) as begin_date,  " );
            // Address text is the joined item value, then juusho2, a space and juusho3; each null
            // becomes empty so concat never returns null.
            query.AppendLine( "	concat( coalesce( pref_r.value, '' ), coalesce( receipt.juusho2, '' ), ' ', coalesce( receipt.juusho3, '' ) ) as receipt, " );
            query.AppendLine( "	coalesce(receipt.kokyaku_mei, '') as receipt_name, " );
            query.AppendLine( "	date(deliver.yotei_date) as end_date,  " );
            query.AppendLine( "	concat( coalesce( pref_d.value, '' ), coalesce( deliver.juusho2, '' ), ' ', coalesce( deliver.juusho3, '' ) ) as deliver,  " );
            query.AppendLine( "	coalesce(deliver.kokyaku_mei, '') as deliver_name, " );
            // When the rider is marked exclusive, the company column gets a fixed literal instead
            // of the rider name.
            query.AppendLine( "	case when mr.is_exclusive = 1 then 'galratia' else coalesce(mr.rider_mei, '') end as company, " );
            // A non-blank ddn.number is combined with the plate parts of the m_vehicle row whose
            // code matches it, so home "A", category "1", word "b" and number "12" give "A 1 b
            // 12"; a null or blank number falls back to the rider's vehicle_no.
            query.AppendLine( "    case when ddn.number is not null  && trim(ddn.number)  != '' then trim( concat( coalesce(mv.number_home, ''),  ' ', coalesce(mv.number_category, ''),  ' ', coalesce(mv.number_word, ''),  ' ', coalesce(ddn.number, '')  ) ) else mr.vehicle_no  end as car_number,  " );
            query.AppendLine( "    case when ddn.number2 is not null && trim(ddn.number2) != '' then trim( concat( coalesce(mv2.number_home, ''), ' ', coalesce(mv2.number_category, ''), ' ', coalesce(mv2.number_word, ''), ' ', coalesce(ddn.number2, '') ) ) else mr.vehicle_no2 end as car_number2, " );
            query.AppendLine( "	coalesce(mr.rider_mei, '') as driver_name,  " );
            // MySQL trim removes only spaces, so when the second vehicle type is missing the
            // result keeps a trailing newline.
            query.AppendLine( "	trim( concat( coalesce(mvt.name, ''), '\n',coalesce(mvt2.name, '') ) ) as car_type, " );
            // Each vehicle's capacity is multiplied by 1000 and the two are added, with a missing
            // vehicle counting as 0; capacities 4.5 and 2 give 4500 + 2000 = 6500.
            query.AppendLine( "	(convert(coalesce(mv.capacity, 0) , decimal(10,3)) * 1000) + (convert(coalesce(mv2.capacity, 0) , decimal(10,3)) * 1000) as capacity,  " );
            query.AppendLine( "	coalesce(mr.cellular_tel, '') as cellphone,  " );
            // The literal columns keep this column list aligned with the second select of the
            // union.
            query.AppendLine( "	'' as unladen,  " );
            query.AppendLine( "	1 as is_modified  " );
            query.AppendLine( "from d_denpyou dd  " );
            // All four inner joins must match, so an order is left out if it lacks its client,
            // receipt or deliver row, or if a juusho1_id has no item row with id 24.
            query.AppendLine( "	inner join  d_denpyou_kokyaku client  " );
            query.AppendLine( "		on dd.id = client.denpyou_id  " );
            query.AppendLine( "		and client.kokyaku_id = @kokyaku_id  " );
            query.AppendLine( "		and client.order_no = -1  " );
            // Orders with a non-zero sakujo_flg are excluded.
            query.AppendLine( "		and dd.sakujo_flg = 0  " );
            query.AppendLine( "	inner join d_denpyou_kokyaku receipt  " );
            query.AppendLine( "		on dd.id = receipt.denpyou_id  " );
            query.AppendLine( "		and date(receipt.yotei_date) = @yotei_date  " );
            query.AppendLine( "		and receipt.order_no = 0  " );
            query.AppendLine( "	inner join item pref_r  " );
            query.AppendLine( "		on pref_r.sub_id = receipt.juusho1_id " );
            query.AppendLine( "		and pref_r.id = 24 " );
            query.AppendLine( "	inner join d_denpyou_kokyaku deliver  " );
            query.AppendLine( "		on dd.id = deliver.denpyou_id  " );
            query.AppendLine( "		and deliver.order_no = 19  " );
            query.AppendLine( "	inner join item pref_d  " );
            query.AppendLine( "		on pref_d.sub_id = deliver.juusho1_id " );
            query.AppendLine( "		and pref_d.id = 24 " );
            // Left joins keep an order that has no rider with rider_order_no 1 or no vehicle
            // number; the missing columns come back null and fall to the coalesce and case
            // defaults above.
            query.AppendLine( "	left join d_denpyou_rider driver  " );
            query.AppendLine( "		on dd.id = driver.denpyou_id  " );
            query.AppendLine( "		and driver.rider_order_no = 1  " );
            query.AppendLine( "	left join m_rider mr  " );
            query.AppendLine( "		on mr.id = driver.rider_id  " );
            query.AppendLine( "	left join d_denpyou_number ddn  " );
            query.AppendLine( "		on dd.id = ddn.denpyou_id  " );
            query.AppendLine( "	left join m_vehicle mv  " );
            query.AppendLine( "		on mv.code = ddn.number  " );
            query.AppendLine( "	left join m_vehicle_type mvt  " );
            query.AppendLine( "		on mv.vehicle_type_id = mvt.id  " );
            query.AppendLine( "	left join m_vehicle mv2 " );
            query.AppendLine( "		on mv2.code = ddn.number2 " );
            query.AppendLine( "	left join m_vehicle_type mvt2 " );
            query.AppendLine( "		on mv2.vehicle_type_id = mvt2.id " );
            // An order that already has a saved row is not built again here, so it can only come
            // from the second branch.
            query.AppendLine( "where not exists  " );
            query.AppendLine( "	(select * from d_shaban_renraku dsr where dsr.denpyou_id = dd.id)  " );
            // union distinct drops only identical rows; the branches always differ in is_modified,
            // so a row from one branch is never merged with a row from the other.
            query.AppendLine( "union distinct  " );
            // Second branch: the rows already saved for this client and date, with receipt,
            // deliver and car_number holding their stored text, flagged is_modified 0.
            query.AppendLine( "select   " );
            query.AppendLine( "	denpyou_id,  " );
            query.AppendLine( "	kokyaku_id,  " );
            query.AppendLine( "	begin_date,  " );
            query.AppendLine( "	receipt,  " );
            query.AppendLine( "	'' as receipt_name,  " );
            query.AppendLine( "	end_date,  " );
            query.AppendLine( "	deliver,  " );
            query.AppendLine( "	'' as deliver_name,  " );
            query.AppendLine( "	company,  " );
            query.AppendLine( "	car_number,  " );
            query.AppendLine( "	'' as car_number2,  " );
            query.AppendLine( "	driver_name,  " );
            query.AppendLine( "	car_type,  " );
            query.AppendLine( "	capacity, " );
            query.AppendLine( "	cellphone,  " );
            query.AppendLine( "	unladen, " );
            query.AppendLine( "	0 as is_modified  " );
            query.AppendLine( "from d_shaban_renraku dsr  " );
            query.AppendLine( "where  " );
            query.AppendLine( "	dsr.begin_date = @yotei_date  " );
            query.AppendLine( "	and dsr.kokyaku_id = @kokyaku_id; " );

            // The command and connection are disposed before the rows are converted; the loop
            // below reads only the filled DataTable.
            DataTable dt = null;
            using( var cmd = new MySqlCommand( query.ToString() ) ){
                // Both parameters are referenced in both branches of the union, so each is bound
                // once and used in every place it appears.
                cmd.Parameters.AddWithValue( "@kokyaku_id", clientId );
                cmd.Parameters.AddWithValue( "@yotei_date", beginDate );

                using( var db = MySqlFacade.Create( ConnectionInfo.ConnectionString ) ){
                    dt = db.GetDataTable( cmd );
                }
            }

            // Each result row becomes one ContactOrder.
            foreach( DataRow row in dt?.Rows ){
                var isModified = row.ToBool( "is_modified" );
                ContactOrder cellContent = null;
                // Rows built from the order tables still need display formatting; saved rows are
                // passed through as stored.
                if( isModified ){
                    // The two plate numbers go on separate lines; Trim drops the newline when the
                    // second is empty, so "A 1 b 12" and "" give "A 1 b 12".
                    var carNumber = string.Format( "{0}\n{1}", row["car_number"], row["car_number2"] ).Trim();
                    // Receipt and deliver cells put the address and the name on two lines, the end
                    // date goes through GetEndDate and the phone number through
                    // PhoneNumber.Format.
                    cellContent = new ContactOrder(
                        row.ToInt32( "denpyou_id" ),
                        row.ToInt32( "kokyaku_id" ),
                        row.ToDateTime( "begin_date" ),
                        string.Format( "{0}\n{1}", row["receipt"], row["receipt_name"] ),
                        GetEndDate( row ),
                        string.Format( "{0}\n{1}", row["deliver"], row["deliver_name"] ),
                        row["company"].ToString(),
                        carNumber,
                        row["driver_name"].ToString(),
                        row["car_type"].ToString(),
                        row.ToDecimal( "capacity" ),
                        PhoneNumber.Format( row["cellphone"].ToString() ),
                        row["unladen"].ToString(),
                        isModified
                    );
                } else {
                    // Saved rows already hold the text written by Update, so they are copied as
                    // strings; end_date is taken as stored instead of going through GetEndDate,
                    // and Trim removes any trailing newline on car_type.
                    cellContent = new ContactOrder(
                        row.ToInt32( "denpyou_id" ),
                        row.ToInt32( "kokyaku_id" ),
                        row.ToDateTime( "begin_date" ),
                        row["receipt"].ToString(),
                        row["end_date"].ToString(),
                        row["deliver"].ToString(),
                        row["company"].ToString(),
                        row["car_number"].ToString(),
                        row["driver_name"].ToString(),
                        row["car_type"].ToString().Trim(),
                        row.ToDecimal( "capacity" ),
                        row["cellphone"].ToString(),
                        row["unladen"].ToString(),
                        isModified
                    );
                }

                results.Add( cellContent );
            }

            return results;
        }

        /// <summary>
        /// 集荷明細から車輛連絡リストを作成します。
        /// </summary>
        /// <param name="clientId">元請 ID</param>
        /// <param name="beginDate">集荷日</param>
        /// <returns></returns>
        public static ObservableCollection<ContactOrder> ReCreate( int clientId, DateTime beginDate ){
            var results = new ObservableCollection<ContactOrder>();

            var query = new StringBuilder();
            // Same order-table select as the first branch of Create, but without the item joins or
            // names. The address is juusho2, or juusho3 when juusho2 is empty.
            query.AppendLine( "select " );
            query.AppendLine( "	dd.id as denpyou_id, " );
            query.AppendLine( "	client.kokyaku_id as kokyaku_id, " );
            query.AppendLine( "	date(receipt.yotei_date) as begin_date,  " );
            query.AppendLine( "	case when receipt.juusho2 = '' then receipt.juusho3 else receipt.juusho2 end as receipt, " );
            query.AppendLine( "	date(deliver.yotei_date) as end_date, " );
            query.AppendLine( "	case when deliver.juusho2 = '' then deliver.juusho3 else deliver.juusho2 end as deliver, " );
            query.AppendLine( "	case when mr.is_exclusive = 1 then 'galratia' else coalesce(mr.rider_mei, '') end as company, " );
            // Unlike Create, a number that is blank but not null still takes this branch, which
            // leaves only the plate parts.
            query.AppendLine( "    case when ddn.number is not null then trim( concat( coalesce(mv.number_home, ''), ' ', coalesce(mv.number_category, ''), ' ', coalesce(mv.number_word, ''), ' ', coalesce(ddn.number, '') ) ) else mr.vehicle_no end as car_number, " );
            query.AppendLine( "    case when ddn.number2 is not null then trim( concat( coalesce(mv2.number_home, ''), ' ', coalesce(mv2.number_category, ''), ' ', coalesce(mv2.number_word, ''), ' ', coalesce(ddn.number2, '') ) ) else mr.vehicle_no2 end as car_number2, " );
            query.AppendLine( "	coalesce(mr.rider_mei, '') as driver_name, " );
            query.AppendLine( "	trim( concat( coalesce(mvt.name, ''), '\n',coalesce(mvt2.name, '') ) ) as car_type, " );
            query.AppendLine( "	(convert(coalesce(mv.capacity, 0) , decimal(10,3)) * 1000) + (convert(coalesce(mv2.capacity, 0) , decimal(10,3)) * 1000) as capacity, " );
            query.AppendLine( "	coalesce(mr.cellular_tel, '') as cellphone,  " );
            query.AppendLine( "	'' as unladen " );
            query.AppendLine( "from d_denpyou dd " );
            query.AppendLine( "	inner join  d_denpyou_kokyaku client " );
            query.AppendLine( "		on dd.id = client.denpyou_id " );
            query.AppendLine( "		and client.kokyaku_id = @kokyaku_id " );
            query.AppendLine( "		and client.order_no = -1 " );
            query.AppendLine( "		and dd.sakujo_flg = 0 " );
            query.AppendLine( "	inner join d_denpyou_kokyaku receipt " );
            query.AppendLine( "		on dd.id = receipt.denpyou_id " );
            query.AppendLine( "		and date(receipt.yotei_date) = @yotei_date " );
            query.AppendLine( "		and receipt.order_no = 0 " );
            query.AppendLine( "	inner join d_denpyou_kokyaku deliver " );
            query.AppendLine( "		on dd.id = deliver.denpyou_id " );
            query.AppendLine( "		and deliver.order_no = 19 " );
            query.AppendLine( "	left join d_denpyou_rider driver " );
            query.AppendLine( "		on dd.id = driver.denpyou_id " );
            query.AppendLine( "		and driver.rider_order_no = 1 " );
            query.AppendLine( "	left join m_rider mr " );
            query.AppendLine( "		on mr.id = driver.rider_id " );
            query.AppendLine( "	left join d_denpyou_number ddn " );
            query.AppendLine( "		on dd.id = ddn.denpyou_id " );
            query.AppendLine( "	left join m_vehicle mv " );
            query.AppendLine( "		on mv.code = ddn.number " );
            query.AppendLine( "	left join m_vehicle_type mvt " );
            query.AppendLine( "		on mv.vehicle_type_id = mvt.id " );
            query.AppendLine( "	left join m_vehicle mv2 " );
            query.AppendLine( "		on mv2.code = ddn.number2 " );
            query.AppendLine( "	left join m_vehicle_type mvt2 " );
            query.AppendLine( "		on mv2.vehicle_type_id = mvt2.id " );
            // This runs after the delete below, so it excludes only orders saved under another
            // client or date.
            query.AppendLine( "where not exists " );
            query.AppendLine( "	(select * from d_shaban_renraku dsr where dsr.denpyou_id = dd.id); " );
            DataTable dt = null;
            // The delete and the select share one connection.
            using( var db = MySqlFacade.Create( ConnectionInfo.ConnectionString ) ){
                db.BeginTransaction();
                try{
                    var deleteQuery = new StringBuilder();
                    // Removes every saved row for this client and collection date, so the list is
                    // rebuilt entirely from the order tables.
                    deleteQuery.AppendLine( "delete from d_shaban_renraku " );
                    deleteQuery.AppendLine( "	where kokyaku_id = @kokyaku_id and begin_date = @yotei_date; " );
                    using( var cmd = new MySqlCommand( deleteQuery.ToString() ) ){
                        cmd.Parameters.AddWithValue( "@kokyaku_id", clientId );
                        cmd.Parameters.AddWithValue( "@yotei_date", beginDate );

                        db.ExecuteNonQuery( cmd );
                        // The delete is committed before the select runs, so it stays in effect
                        // even if the select then fails.
                        db.Commit();
                    }

                    using( var cmd = new MySqlCommand( query.ToString() ) ){
                        cmd.Parameters.AddWithValue( "@kokyaku_id", clientId );
                        cmd.Parameters.AddWithValue( "@yotei_date", beginDate );

                        dt = db.GetDataTable( cmd );
                    }
                }
                catch( Exception ){
                    // On any failure, whatever is still uncommitted is rolled back, and the
                    // exception goes on to the caller.
                    db.Rollback();
                    throw;
                }
            }

            // Each row becomes a ContactOrder flagged as modified, so a later Update writes every
            // rebuilt row back to d_shaban_renraku.
            foreach( DataRow row in dt?.Rows ){
                // The two car numbers go on separate lines, and the trailing newline is trimmed
                // when the second is empty.
                var carNumber = string.Format( "{0}\n{1}", row["car_number"], row["car_number2"] ).Trim();
                // GetAddress cuts each address at its first digit, and GetEndDate turns the
                // delivery date into cell text.
                var cellContent = new ContactOrder(
                    row.ToInt32( "denpyou_id" ),
                    row.ToInt32( "kokyaku_id" ),
                    row.ToDateTime( "begin_date" ),
                    GetAddress( row, "receipt" ),
                    GetEndDate( row ),
                    GetAddress( row, "deliver" ),
                    row["company"].ToString(),
                    carNumber,
                    row["driver_name"].ToString(),
                    row["car_type"].ToString().Trim(),
                    row.ToDecimal( "capacity" ),
                    PhoneNumber.Format( row["cellphone"].ToString() ),
                    row["unladen"].ToString(),
                    true
                );
                results.Add( cellContent );
            }

            return results;
        }

        /// <summary>
        /// 元請が表示する連絡リストのアドレスを作成します。
        /// </summary>
        /// <param name="row"></param>
        /// <param name="columnName"></param>
        /// <returns></returns>
        static string GetAddress( DataRow row, string columnName ){
            // A DBNull or empty column gives an empty string.
            var address = row[columnName].ToString();
            if( string.IsNullOrEmpty( address ) ){ return ""; }

            // Full-width digits ０-９ are mapped to ASCII by their offset from U+FF10, so '３'
            // (U+FF13) becomes '3'.
            address = Regex.Replace( address, "[０-９]", p => ((char) (p.Value[0] - 0xFF10 + '0')).ToString());
            // Removes each digit together with the word characters after it, which in .NET include
            // kana and kanji. "中央区3番地" becomes "中央区", and "1-2" leaves "-".
            address = Regex.Replace( address, @"\d\w*", "" );
            return address;
        }

        static string GetEndDate( DataRow row ){
            // If the delivery date equals the collection date, the result is 当日. Otherwise it is
            // month/day without leading zeros, such as 3/5.
            if( row.ToDateTime( "begin_date" ) == row.ToDateTime( "end_date" ) ){
                return "当日";
            }

            return row.ToDateTime( "end_date" ).ToString( "M/d" );
        }

        public static void Update( IEnumerable<ContactOrder> orders ){
            // Opens its own connection for a single call; the other overload lets a caller pass a
            // MySqlFacade it already holds.
            using( var db = MySqlFacade.Create( ConnectionInfo.ConnectionString ) ){
                Update( orders, db );
            }
        }

        /// <summary>
        /// 車輛連絡リスト表示画面で変更された行のみ更新。
        /// </summary>
        /// <param name="orders"></param>
        /// <param name="db"></param>
        public static void Update( IEnumerable<ContactOrder> orders, MySqlFacade db ){
            // Inserts the row, or, when the insert hits an existing key, overwrites every stored
            // column except denpyou_id and kokyaku_id.
            var query = new StringBuilder();
            query.AppendLine( "insert into d_shaban_renraku ( " );
            query.AppendLine( "    denpyou_id, " );
            query.AppendLine( "    kokyaku_id, " );
            query.AppendLine( "    begin_date, " );
            query.AppendLine( "    receipt, " );
            query.AppendLine( "    end_date, " );
            query.AppendLine( "    deliver, " );
            query.AppendLine( "    company, " );
            query.AppendLine( "    car_number, " );
            query.AppendLine( "    driver_name, " );
            query.AppendLine( "    car_type, " );
            query.AppendLine( "    capacity, " );
            query.AppendLine( "    cellphone, " );
            query.AppendLine( "    unladen " );
            query.AppendLine( ") values ( " );
            query.AppendLine( "    @denpyou_id, " );
            query.AppendLine( "    @kokyaku_id, " );
            query.AppendLine( "    @begin_date, " );
            query.AppendLine( "    @receipt, " );
            query.AppendLine( "    @end_date, " );
            query.AppendLine( "    @deliver, " );
            query.AppendLine( "    @company, " );
            query.AppendLine( "    @car_number, " );
            query.AppendLine( "    @driver_name, " );
            query.AppendLine( "    @car_type, " );
            query.AppendLine( "    @capacity, " );
            query.AppendLine( "    @cellphone, " );
            query.AppendLine( "    @unladen " );
            query.AppendLine( ") " );
            query.AppendLine( "on duplicate key update " );
            query.AppendLine( "    begin_date = @begin_date, " );
            query.AppendLine( "    receipt = @receipt, " );
            query.AppendLine( "    end_date = @end_date, " );
            query.AppendLine( "    deliver = @deliver, " );
            query.AppendLine( "    company = @company, " );
            query.AppendLine( "    car_number = @car_number, " );
            query.AppendLine( "    driver_name = @driver_name, " );
            query.AppendLine( "    car_type = @car_type, " );
            query.AppendLine( "    capacity = @capacity, " );
            query.AppendLine( "    cellphone = @cellphone, " );
            query.AppendLine( "    unladen = @unladen; " );
            // One command is reused for all orders; its parameters are cleared and filled again
            // for each modified order.
            using( var cmd = new MySqlCommand( query.ToString() ) ){
                foreach( var order in orders ){
                    // Orders not flagged as modified are skipped, so unchanged saved rows are not
                    // written again.
                    if( order.IsModified ){
                        cmd.Parameters.Clear();
                        cmd.Parameters.AddWithValue( "@denpyou_id", order.OrderId );
                        cmd.Parameters.AddWithValue( "@kokyaku_id", order.ClientId );
                        cmd.Parameters.AddWithValue( "@begin_date", order.BeginDate );
                        cmd.Parameters.AddWithValue( "@receipt", order.Receipt );
                        cmd.Parameters.AddWithValue( "@end_date", order.EndDate );
                        cmd.Parameters.AddWithValue( "@deliver", order.Deliver );
                        cmd.Parameters.AddWithValue( "@company", order.Company );
                        cmd.Parameters.AddWithValue( "@car_number", order.CarNumber );
                        cmd.Parameters.AddWithValue( "@driver_name", order.DriverName );
                        cmd.Parameters.AddWithValue( "@car_type", order.CarType );
                        cmd.Parameters.AddWithValue( "@capacity", order.Capacity );
                        cmd.Parameters.AddWithValue( "@cellphone", order.Cellphone );
                        cmd.Parameters.AddWithValue( "@unladen", order.Unladen );

                        db.ExecuteNonQuery( cmd );
                        // The flag is cleared right after each row is written, so if a later row
                        // fails, the rows already written stay marked as saved.
                        order.IsModified = false;
                    }
                }
            }
        }
    }
}
