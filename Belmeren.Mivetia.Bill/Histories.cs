/*
 * Loads one account's dated charge and outstanding-balance rows and wraps each one as a read-only
 * value object. BillHistories.Create builds a parameterised query joining d_seikyuu to
 * d_seikyuu_detail and runs it on a short-lived connection. It then maps each returned row, in
 * end_date order, to a BillHistory.
 */
using System.Collections.Generic;
using System.Data;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.dss.Business;

namespace Belmeren.Mivetia.Bill
{
    public static class BillHistories
    {
        public static IEnumerable<BillHistory> Create(string accountCode)
        {
            var result = new List<BillHistory>();
            var sql = new System.Text.StringBuilder();

            // DbModule receives the builder and the current method before any query text is
            // appended, so whatever it writes comes ahead of the select.
            Database.DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodInfo.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("   ds.end_date, ");
            sql.AppendLine("   dsd.present_charge, ");
            sql.AppendLine("   dsd.balance ");
            sql.AppendLine("from d_seikyuu ds ");
            sql.AppendLine("	inner join d_seikyuu_detail dsd ");
            sql.AppendLine("		on  ds.id = dsd.id  ");
            // The account filter and the two row filters sit in the on clause; for an inner join
            // this filters exactly as a where clause would, so only rows with sakujo_flg 0 and a
            // detail balance above zero come back.
            sql.AppendLine("		and ds.account_code = @account_code ");
            sql.AppendLine("		and dsd.balance > 0 ");
            sql.AppendLine("		and ds.sakujo_flg = 0 ");
            sql.AppendLine("order by ds.end_date; ");

            DataTable dataTable;
            // The connection is disposed before the rows are mapped; the DataTable keeps the
            // results in memory.
            using (var command = new MySqlCommand(sql.ToString()))
            {
                command.Parameters.AddWithValue("@account_code", accountCode);

                using (var db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString))
                {
                    dataTable = db.GetDataTable(command);
                }
            }

            // An account with no matching rows yields an empty list, not null.
            foreach (DataRow row in dataTable.Rows)
            {
                var history = new BillHistory(
                    row.ToDateTime("end_date"),
                    row.ToDecimal("present_charge"),
                    row.ToDecimal("balance"));

                result.Add(history);
            }

            return result;
        }
    }

    /// <summary>
    /// All setters are private, so values come only from the three-argument constructor; the
    /// parameterless one leaves both amounts at zero and EndDate at DateTime.MinValue.
    /// </summary>
    public sealed class BillHistory
    {
        private decimal _Balance;
        private System.DateTime _EndDate;
        private decimal _PresentCharge;

        public BillHistory()
        {
        }

        public BillHistory(System.DateTime endDate, decimal presentCharge, decimal balance)
        {
            this.Balance = balance;
            this.EndDate = endDate;
            this.PresentCharge = presentCharge;
        }

        public decimal Balance
        {
            get { return _Balance; }
            private set
            {
                // The equality check only skips a redundant write; there is no change notification
                // here.
                if (_Balance == value) return;
                _Balance = value;
            }
        }

        public System.DateTime EndDate
        {
            get { return _EndDate; }
            private set
            {
                if (_EndDate == value) return;
                _EndDate = value;
            }
        }

        public decimal PresentCharge
        {
            get { return _PresentCharge; }
            private set
            {
                if (_PresentCharge == value) return;
                _PresentCharge = value;
            }
        }
    }
}
