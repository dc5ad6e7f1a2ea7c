/*
 * Looks up customers in the MySQL tables. GetAccountCodeCollection joins up to three optional
 * query branches with union and returns the customer codes. The two Create methods read customer
 * master rows, with the payment method, closing day and payment day labels formatted in SQL. Each
 * method builds its SQL in a StringBuilder, binds named parameters, runs the query through
 * MySqlFacade on ConnectionInfo.ConnectionString and maps the returned DataTable.
 * ClientInfos.Create returns every non-deleted customer, ClientInfo.Create returns one customer by
 * code, and both write the requested period into the result as text.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Common;
using Belmeren.Tools.Utilities;
using ItemDef = Belmeren.dss.Business.ItemDef;
using SlipTypes = Belmeren.dss.Business.SlipTypes;

namespace Belmeren.Mivetia.Sales
{
    public static class ClientInfos
    {
        /// <summary>
        /// Returns the sorted, distinct customer codes for the selected sources. target1 selects
        /// fixed slips below the sales type, target2 selects invoices ending in the period with
        /// a positive balance, and target3 selects fixed slips below the receipt type.
        /// </summary>
        public static IEnumerable<string> GetAccountCodeCollection(
            DateTime beginDate, DateTime endDate, 
            string beginCode, string endCode, 
            bool target1, bool target2, bool target3 )
        {
            var collection = new List<string>();
            var sql = new StringBuilder();
            sql.SetMethodAndDatabaseName( System.Reflection.MethodBase.GetCurrentMethod() );
            // This seed select never returns a row, so each enabled branch can start with union.
            // With all three flags false the query returns nothing. Because union removes
            // duplicate rows, a code found by several branches appears once.
            sql.AppendLine( "select kokyaku_code from m_kokyaku where 1 = 0 " );
            // This branch reaches slips through dd.account_id = mk.id. It keeps fixed, non-deleted
            // slips whose type id is below the value bound to @sales.
            if ( target1 )
            {
                sql.AppendLine( "   union" );
                sql.AppendLine( "   select " );
                sql.AppendLine( "        mk.kokyaku_code as account_code" );
                sql.AppendLine( "   from m_kokyaku mk" );
                sql.AppendLine( "       inner join d_denpyou dd " );
                sql.AppendLine( "           on  dd.account_id = mk.id" );
                // Date and code conditions go into the join's on clause. The code placeholders are
                // appended only when the codes are non-empty, and the parameter block below binds
                // them under the same checks, so every placeholder that appears gets a value.
                if ( beginDate.ToString() != "" )
                    sql.AppendLine( $"       and dd.account_date >= @begin_date" );
                if ( endDate.ToString() != "" )
                    sql.AppendLine( $"       and dd.account_date <= @end_date" );
                if ( !string.IsNullOrEmpty( beginCode ) )
                    sql.AppendLine( "       and mk.kokyaku_code >= @begin_code" );
                if ( !string.IsNullOrEmpty( endCode ) )
                    sql.AppendLine( "       and mk.kokyaku_code <= @end_code" );
                sql.AppendLine( $"       \t\tand dd.denpyou_status = @finish" );
                sql.AppendLine( $"       \t\tand dd.denpyou_shubetsu_id < @sales" );
                sql.AppendLine( "       \t\tand dd.sakujo_flg = 0" );
            }
            if ( target2 )
            {
                sql.AppendLine( "   union" );
                sql.AppendLine( "   select" );
                sql.AppendLine( "       ds.account_code" );
                sql.AppendLine( "   from m_kokyaku mk " );
                sql.AppendLine( "       inner join d_seikyuu ds " );
                sql.AppendLine( "           on mk.kokyaku_code = ds.account_code" );
                sql.AppendLine( "       inner join d_seikyuu_detail dsd " );
                sql.AppendLine( "           on ds.id = dsd.id" );
                if ( beginDate.ToString() != "" )
                    sql.AppendLine( "       and ds.end_date >= @begin_date" );
                if ( endDate.ToString() != "" )
                    sql.AppendLine( "       and ds.end_date <= @end_date" );
                if ( !string.IsNullOrEmpty( beginCode ) )
                    sql.AppendLine( "       and mk.kokyaku_code >= @begin_code" );
                if ( !string.IsNullOrEmpty( endCode ) )
                    sql.AppendLine( "       and mk.kokyaku_code <= @end_code" );
                sql.AppendLine( "   and ds.sakujo_flg = 0" );
                sql.AppendLine( "   and dsd.balance > 0" );
            }

            if ( target3 )
            {
                sql.AppendLine( "   union" );
                sql.AppendLine( "   select distinct " );
                sql.AppendLine( "       mk.kokyaku_code as account_code" );
                sql.AppendLine( "   from m_kokyaku mk" );
                sql.AppendLine( "       inner join d_denpyou dd " );
                sql.AppendLine( "           on dd.account_id = mk.id" );
                if ( beginDate.ToString() != "" )
                    sql.AppendLine( "       and dd.account_date >= @begin_date " );
                if ( endDate.ToString() != "" )
                    sql.AppendLine( "       and dd.account_date <= @end_date" );
                if ( !string.IsNullOrEmpty( beginCode ) )
                    sql.AppendLine( "       and mk.kokyaku_code >= @begin_code " );
                if ( !string.IsNullOrEmpty( endCode ) )
                    sql.AppendLine( "       and mk.kokyaku_code <= @end_code " );
                sql.AppendLine( "           and dd.denpyou_status = @finish " );
                sql.AppendLine( "           and dd.denpyou_shubetsu_id < @receipt " );
                sql.AppendLine( "           and dd.sakujo_flg = 0; " );
            }


            DataTable table = null;
            using ( var command = new MySqlCommand( sql.ToString() ) )
            {
                // @begin_date is bound as given, while @end_date is passed through DateEnd()
                // first.
                command.Parameters.AddWithValue( "@begin_date", beginDate );
                command.Parameters.AddWithValue( "@end_date", endDate.DateEnd() );
                if ( !string.IsNullOrEmpty( beginCode ) )
                    command.Parameters.AddWithValue( "@begin_code", beginCode );
                if ( !string.IsNullOrEmpty( endCode ) )
                    command.Parameters.AddWithValue( "@end_code", endCode );
                // @finish is used by both slip branches, so it is bound when either flag is set.
                // Each type parameter is bound only for its own branch.
                if ( target1 | target3 )
                    command.Parameters.AddWithValue( "@finish", SlipStatus.Fixed );
                if ( target1 )
                    command.Parameters.AddWithValue( "@sales", SlipTypes.BestDiscount );
                if ( target3 )
                    command.Parameters.AddWithValue( "@receipt", SlipTypes.Receipt );
                using ( var mf = MySqlFacade.Create( ConnectionInfo.ConnectionString ) )
                    table = mf.GetDataTable( command );
            }
            // The code is read by index 0 because a union takes its column name from the seed
            // select (kokyaku_code), not from the account_code aliases. Codes are sorted with the
            // default string comparer.
            collection.AddRange(
                from code in table?.Rows.Cast<DataRow>().Select( row => row[ 0 ].ToString() )
                orderby code
                select code
                );
            return collection;
        }

        /// <summary>
        /// Returns one ClientInfo per distinct row for every non-deleted customer. beginDate is
        /// bound into the SQL, while endDate appears only in the SearchPeriod text.
        /// </summary>
        public static IEnumerable<ClientInfo> Create( DateTime beginDate, DateTime endDate )
        {
            var collection = new List<ClientInfo>();
            var sql = new StringBuilder();
            sql.AppendLine( "select distinct " );
            sql.AppendLine( "\tmk.kokyaku_code, " );
            sql.AppendLine( "\tmk.kokyaku_mei, " );
            // The left join matches item rows whose id is the PayWay item id and whose sub_id
            // equals the customer's shiharai_houhou_id. When nothing matches, the literal '現金' is
            // used.
            sql.AppendLine( "\tcoalesce( pay.value, '現金') as pay_way, " );
            sql.AppendLine( "\t-- 締日 " );
            // A closing day of 30 or null becomes '末' followed by '日締', and any other day is cast
            // to text; for example 15 gives '15日締' and 30 gives '末日締'. The payment day below uses
            // the same rule with '日払'.
            sql.AppendLine( "\tconcat( if( (mk.shime_bi = 30 or mk.shime_bi is null), '末', cast( mk.shime_bi as char ) ), '日締' ) as shime_bi, " );
            sql.AppendLine( "\t-- 支払日 " );
            sql.AppendLine( "\tconcat( if( (mk.shiharai_bi = 30 or mk.shiharai_bi is null),'末', cast( mk.shiharai_bi as char ) ), '日払' ) as shiharai_bi " );
            sql.AppendLine( "from " );
            sql.AppendLine( "\tm_kokyaku mk " );
            sql.AppendLine( "\t\tleft join item pay " );
            sql.AppendLine( "\t\t\ton mk.shiharai_houhou_id = pay.sub_id and pay.id = @pay_way " );
            // This is a left join, so customers with no invoice details submitted before
            // begin_date still get a row.
            sql.AppendLine( "\t\tleft join " );
            sql.AppendLine( "\t\t\t(select " );
            sql.AppendLine( "\t\t\t\tsum( dsd.balance ) as balance, " );
            sql.AppendLine( "\t\t\t\tds.account_code  " );
            sql.AppendLine( "\t\t\tfrom " );
            sql.AppendLine( "\t\t\t\td_seikyuu ds " );
            sql.AppendLine( "\t\t\t\tinner join d_seikyuu_detail dsd " );
            sql.AppendLine( "\t\t\t\t\ton ds.id = dsd.id and submit_date < @begin_date " );
            sql.AppendLine( "\t\t\t\tgroup by ds.account_code order by null " );
            sql.AppendLine( "\t\t\t) as dsd " );
            sql.AppendLine( "\t\ton mk.kokyaku_code = dsd.account_code " );
            sql.AppendLine( "where mk.sakujo_flg = 0; " );

            DataTable table = null;
            using ( var command = new MySqlCommand( sql.ToString() ) )
            {
                command.Parameters.AddWithValue( "@begin_date", beginDate );
                command.Parameters.AddWithValue( "@pay_way", (int) ItemDef.ItemId.PayWay );
                using ( var mf = MySqlFacade.Create( ConnectionInfo.ConnectionString ) )
                    table = mf.GetDataTable( command );
            }

            // Each row maps by column alias, so the aliases in the SQL above must keep these
            // names. SearchPeriod formats both dates as yyyy/MM/dd around '～'.
            foreach ( DataRow row in table.Rows )
            {
                var info = new ClientInfo
                {
                    CustomerCode = row[ "kokyaku_code" ].ToString(),
                    CustomerName = row[ "kokyaku_mei" ].ToString(),
                    Payway = row[ "pay_way" ].ToString(),
                    PayDay = row[ "shiharai_bi" ].ToString(),
                    CloseDay = row[ "shime_bi" ].ToString(),
                    SearchPeriod = string.Format( "{0:yyyy/MM/dd} ～ {1:yyyy/MM/dd}", beginDate, endDate )
                };
                collection.Add( info );
            }
            table?.Reset();
            return collection;
        }
    }

    /// <summary>
    /// Holds text that is ready to display; the day and payment labels are already formatted by the
    /// SQL that fills them.
    /// </summary>
    public sealed class ClientInfo
    {
        public string CustomerCode { get; set; }
        public string CustomerName { get; set; }
        public string CloseDay { get; set; }
        public string PayDay { get; set; }
        public string Payway { get; set; }
        public string SearchPeriod { get; set; }

        /// <summary>
        /// Runs the same select as ClientInfos.Create, but filtered by customer code, without
        /// distinct and without the deletion filter. When no row matches, it returns a ClientInfo
        /// whose properties are all null.
        /// </summary>
        public static ClientInfo Create( string customerCode, DateTime beginDate, DateTime endDate )
        {
            var customerInfo = new ClientInfo();
            var sql = new StringBuilder();
            sql.AppendLine( "select " );
            sql.AppendLine( "\tmk.kokyaku_code, " );
            sql.AppendLine( "\tmk.kokyaku_mei, " );
            sql.AppendLine( "\tcoalesce( pay.value, '現金') as pay_way, " );
            sql.AppendLine( "\t-- 締日 " );
            sql.AppendLine( "\tconcat( if( (mk.shime_bi = 30 or mk.shime_bi is null), '末', cast( mk.shime_bi as char ) ), '日締' ) as shime_bi, " );
            sql.AppendLine( "\t-- 支払日 " );
            sql.AppendLine( "\tconcat( if( (mk.shiharai_bi = 30 or mk.shiharai_bi is null),'末', cast( mk.shiharai_bi as char ) ), '日払' ) as shiharai_bi " );
            sql.AppendLine( "from " );
            sql.AppendLine( "\tm_kokyaku mk " );
            sql.AppendLine( "\t\tleft join item pay " );
            sql.AppendLine( "\t\t\ton mk.shiharai_houhou_id = pay.sub_id and pay.id = @pay_way " );
            sql.AppendLine( "\t\tleft join  " );
            sql.AppendLine( "\t\t\t(select " );
            sql.AppendLine( "\t\t\t\tsum( dsd.balance ) as balance, " );
            sql.AppendLine( "\t\t\t\tds.account_code  " );
            sql.AppendLine( "\t\t\tfrom " );
            sql.AppendLine( "\t\t\t\td_seikyuu ds " );
            sql.AppendLine( "\t\t\t\tinner join d_seikyuu_detail dsd " );
            sql.AppendLine( "\t\t\t\t\ton ds.id = dsd.id and submit_date < @begin_date " );
            sql.AppendLine( "\t\t\t\tgroup by ds.account_code order by null " );
            sql.AppendLine( "\t\t\t) as dsd " );
            sql.AppendLine( "\t\ton mk.kokyaku_code = dsd.account_code  " );
            sql.AppendLine( "where  " );
            sql.AppendLine( "\tmk.kokyaku_code = @kokyaku_code; " );
            DataTable table = null;
            using ( var command = new MySqlCommand( sql.ToString() ) )
            {
                command.Parameters.AddWithValue( "@kokyaku_code", customerCode );
                command.Parameters.AddWithValue( "@begin_date", beginDate );
                command.Parameters.AddWithValue( "@pay_way", (int) ItemDef.ItemId.PayWay );
                using ( var mf = MySqlFacade.Create( ConnectionInfo.ConnectionString ) )
                    table = mf.GetDataTable( command );
            }
            // Only the first row is read, even if the query returns several.
            if ( table?.Rows.Count != 0 )
            {
                var row = table?.Rows[ 0 ];
                customerInfo = new ClientInfo
                {
                    CustomerCode = row[ "kokyaku_code" ].ToString(),
                    CustomerName = row[ "kokyaku_mei" ].ToString(),
                    Payway = row[ "pay_way" ].ToString(),
                    PayDay = row[ "shiharai_bi" ].ToString(),
                    CloseDay = row[ "shime_bi" ].ToString(),
                    SearchPeriod = $"{beginDate:yyyy/MM/dd} ～ {endDate:yyyy/MM/dd}"
                };
            }
            return customerInfo;
        }
    }
}
