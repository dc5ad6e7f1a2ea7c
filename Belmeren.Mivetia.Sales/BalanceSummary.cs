/*
 * Builds one MySQL query that gives one row per account: the account's highest-id non-deleted
 * invoice ending on or before a cutoff, that invoice's detail amounts, the customer's names, and a
 * sum of receipt slips not yet attached to such an invoice. It then copies each row into a
 * BalanceSummary. GetCollection asks GetBalanceSummaryQuery for the command, runs it through
 * MySqlFacade and reads the columns by alias, so the aliases in the SQL and the keys read in
 * GetCollection must stay in step. BalanceSummary only holds the copied values.
 */
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Text;
using Livet;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Sales
{
    public static class BalanceSummaries
    {
        /// <summary>
        /// Returns an empty collection when the table is null or has no rows. The outer select has
        /// no order by, so items come in whatever order the server returns the rows.
        /// </summary>
        public static ObservableCollection<BalanceSummary> GetCollection( DateTime endDate )
        {
            var collection = new ObservableCollection<BalanceSummary>();

            DataTable table = null;
            // Both using blocks end after this single statement, so the command and the facade are
            // disposed as soon as the table is filled; the loop below works only on the returned
            // table.
            using ( var command = GetBalanceSummaryQuery( endDate ) )
            using ( var mf = MySqlFacade.Create( ConnectionInfo.ConnectionString ) )
                table = mf.GetDataTable( command );

            if ( table != null )
                foreach ( DataRow row in table.Rows )
                {
                    var data = new BalanceSummary 
                    { 
                        CustomerCode = row[ "kokyaku_code" ].ToString() ,
                        CustomerName = row[ "kokyaku_mei" ].ToString() ,
                        CustomerKana = row[ "kokyaku_mei_kana" ].ToString() ,
                        AccountCode = row[ "account_code" ].ToString(), 
                        AccountDate = row.ToDateTime( "account_date" ),
                        Balance = row.ToDecimal( "balance" ),
                        PresentBalance = row.ToDecimal( "present_balance" ),
                        PresentCharge = row.ToDecimal( "present_charge" ),
                        Receipt = row.ToDecimal( "receipt" )
                    };
                    collection.Add( data );
                }
            // Runs only after every row has been copied into an object, and ?. skips it when no
            // table came back.
            table?.Reset();
            return collection;
        }
        /// <summary>
        /// Returns a command with no connection attached; the caller owns it and must dispose it.
        /// The single end_date parameter is referenced four times in the SQL.
        /// </summary>
        public static MySqlCommand GetBalanceSummaryQuery( DateTime endDate )
        {
            var sql = new StringBuilder();
            sql.SetMethodAndDatabaseName( MethodBase.GetCurrentMethod() );
            sql.AppendLine( "select " );
            sql.AppendLine( "\tmk.kokyaku_code as kokyaku_code, " );
            sql.AppendLine( "\tmk.kokyaku_mei as kokyaku_mei, " );
            sql.AppendLine( "\tmk.kokyaku_mei_kana as kokyaku_mei_kana, " );
            sql.AppendLine( "\tds.end_date as account_date, " );
            sql.AppendLine( "\tds.seikyuu_code as account_code, " );
            // dsd is an inner join, but its amount columns can still be null, so coalesce turns
            // them into 0. The receipts side is a left join, so an account with no receipts also
            // gets 0.
            sql.AppendLine( "\tcoalesce(dsd.present_balance, 0) as present_balance, " );
            sql.AppendLine( "\tcoalesce(dsd.present_charge, 0) as present_charge, " );
            sql.AppendLine( "\tcoalesce(receipts.receipt, 0) as receipt, " );
            sql.AppendLine( "\tcoalesce(dsd.present_balance, 0) - coalesce(receipts.receipt, 0) as balance " );
            sql.AppendLine( "from d_seikyuu ds " );
            sql.AppendLine( "\tinner join  " );
            // For each account_code, this subquery keeps the highest id among non-deleted invoices
            // ending on or before the cutoff. Joining on max_id leaves exactly one invoice per
            // account; for example, ids 10, 14 and 17 keep only 17.
            sql.AppendLine( "\t\t(select " );
            sql.AppendLine( "\t\t\t max(ds1.id) as max_id, " );
            sql.AppendLine( "\t\t\t ds1.account_code " );
            sql.AppendLine( "\t\t from d_seikyuu ds1 " );
            sql.AppendLine( "\t\t where " );
            sql.AppendLine( "\t\t\t ds1.end_date <= @end_date and ds1.sakujo_flg = 0 " );
            sql.AppendLine( "\t\t group By ds1.account_code) as work " );
            sql.AppendLine( "\t\t\ton work.max_id = ds.id " );
            sql.AppendLine( "\tinner join d_seikyuu_detail dsd " );
            // Repeats the cutoff and deletion filters on ds, which the max_id row already meets,
            // so this join only pairs the invoice with its detail row of the same id.
            sql.AppendLine( "\t\ton ds.id = dsd.id and ds.end_date <= @end_date and ds.sakujo_flg = 0 " );
            sql.AppendLine( "\tinner join m_kokyaku mk " );
            // An invoice whose account_code has no matching customer row drops out here because of
            // the inner join.
            sql.AppendLine( "\t\ton mk.kokyaku_code = ds.account_code " );
            sql.AppendLine( "\tleft join  " );
            // Sums receipts per customer code over non-deleted slips of type id 210 dated on or
            // before the cutoff. It counts only fee lines with kind id 78 and only customer rows
            // with order_no -9999.
            sql.AppendLine( "\t\t(select " );
            sql.AppendLine( "\t\t\tddk.kokyaku_code as account_code, " );
            // Each price is negated before summing, so lines of -5000 and -3000 give a receipt of
            // 8000.
            sql.AppendLine( "\t\t\tsum(coalesce(ddr.price * -1, 0)) as receipt " );
            sql.AppendLine( "\t\tfrom " );
            sql.AppendLine( "\t\t\td_denpyou dd " );
            sql.AppendLine( "\t\t\tinner join d_denpyou_ryoukin ddr " );
            sql.AppendLine( "\t\t\t\ton dd.id = ddr.denpyou_id and ddr.ryoukin_kubun_id = 78 " );
            sql.AppendLine( "\t\t\tinner join d_denpyou_kokyaku ddk " );
            sql.AppendLine( "\t\t\t\ton ddk.denpyou_id = dd.id and ddk.order_no = -9999 " );
            sql.AppendLine( "\t\twhere " );
            sql.AppendLine( "\t\t\tdd.denpyou_shubetsu_id = 210 " );
            // Leaves out any slip already linked through d_seikyuu_to_denpyou to an invoice ending
            // on or before the cutoff. Inside this subquery the alias ds means the inner
            // d_seikyuu, not the outer one.
            sql.AppendLine( "\t\t\tand not exists ( ");
            sql.AppendLine( "\t\t\t    select ds2d.denpyou_id " );
            sql.AppendLine( "\t\t\t    from d_seikyuu_to_denpyou ds2d " );
            sql.AppendLine( "\t\t\t\t\tinner join d_seikyuu ds ");
            sql.AppendLine( "\t\t\t\t\t\ton ds.id = ds2d.seikyuu_id and ds.end_date <= @end_date " );
            sql.AppendLine( "\t\t\t\twhere ds2d.denpyou_id = dd.id " );
            sql.AppendLine( "\t\t\t) ");
            sql.AppendLine( "\t\t\tand dd.account_date <= @end_date " );
            sql.AppendLine( "\t\t\tand dd.sakujo_flg = 0 " );
            // order by null tells MySQL not to sort the grouped rows; the join needs no order.
            sql.AppendLine( "\t\tgroup by ddk.kokyaku_code order by null) as receipts " );
            sql.AppendLine( "\t\t\ton receipts.account_code = ds.account_code " );

            var command = new MySqlCommand( sql.ToString() );
            // The name is given without @, and the value is endDate passed through DateEnd(), not
            // the raw argument.
            command.Parameters.AddWithValue( "end_date", endDate.DateEnd() );
            return command;
        }
    }

    /// <summary>
    /// Plain holder for one query row. Each setter returns early when the new value equals the
    /// stored one and otherwise just stores it; a set has no other effect.
    /// </summary>
    public sealed class BalanceSummary
    {
        private string _CustomerCode;
        private string _CustomerKana;
        private string _CustomerName;
        private string _AccountCode;
        private DateTime _AccountDate;
        private decimal _Balance;
        private decimal _PresentBalance;
        private decimal _PresentCharge;
        private decimal _Receipt;
        public string CustomerCode
        {
            get
            {
                return _CustomerCode;
            }
            set
            {
                // object.Equals treats two nulls as equal, so setting null over null does nothing.
                if ( object.Equals( _CustomerCode, value ) )
                    return;
                _CustomerCode = value;
            }
        }
        public string CustomerKana
        {
            get
            {
                return _CustomerKana;
            }
            set
            {
                if ( object.Equals( _CustomerKana, value ) )
                    return;
                _CustomerKana = value;
            }
        }
        public string CustomerName
        {
            get
            {
                return _CustomerName;
            }
            set
            {
                if ( object.Equals( _CustomerName, value ) )
                    return;
                _CustomerName = value;
            }
        }
        public string AccountCode
        {
            get
            {
                return _AccountCode;
            }
            set
            {
                if ( object.Equals( _AccountCode, value ) )
                    return;
                _AccountCode = value;
            }
        }
        public DateTime AccountDate
        {
            get
            {
                return _AccountDate;
            }
            set
            {
                if ( _AccountDate == value )
                    return;
                _AccountDate = value;
            }
        }
        public decimal Balance
        {
            get
            {
                return _Balance;
            }
            set
            {
                if ( _Balance == value )
                    return;
                _Balance = value;
            }
        }
        public decimal PresentBalance
        {
            get
            {
                return _PresentBalance;
            }
            set
            {
                if ( _PresentBalance == value )
                    return;
                _PresentBalance = value;
            }
        }
        public decimal PresentCharge
        {
            get
            {
                return _PresentCharge;
            }
            set
            {
                if ( _PresentCharge == value )
                    return;
                _PresentCharge = value;
            }
        }
        public decimal Receipt
        {
            get
            {
                return _Receipt;
            }
            set
            {
                if ( _Receipt == value )
                    return;
                _Receipt = value;
            }
        }
    }
}
