/*
 * Lists receipt slips in a date range, optionally narrowed by slip-code and customer-code ranges.
 * It also lets one listed receipt be deleted, with the customer's bills recalculated afterwards.
 * PaymentHistories.Create assembles the SQL with the optional filters, binds every parameter,
 * reads the rows on a short-lived connection and maps each row to a PaymentHistory. Delete asks
 * the user nothing, so any confirmation comes from ValidateBillWash beforehand. ValidateBillWash
 * prompts only when bills issued after the receipt date exist.
 */
using System;
using System.Collections.Generic;
using System.Data;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.dss.Business;

namespace Belmeren.Mivetia.Bill
{
    public static class PaymentHistories
    {
        public static IEnumerable<PaymentHistory> Create(
            DateTime beginDate, DateTime endDate,
            string beginReceiptCode, string endReceiptCode,
            string beginCustomerCode, string endCustomerCode)
        {
            var result = new List<PaymentHistory>();
            var sql = new System.Text.StringBuilder();

            Database.DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodInfo.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("    DD.id as receipt_id, ");
            sql.AppendLine("    DD.account_date as payment_date, ");
            // coalesce gives 0 or an empty string instead of NULL, so the ToString and ToInt32
            // calls in the mapping below never meet DBNull for these columns.
            sql.AppendLine("    coalesce(MK.id, 0) as kokyaku_id,");
            sql.AppendLine("    coalesce(MK.kokyaku_code, '') as kokyaku_code,");
            sql.AppendLine("    coalesce(MK.kokyaku_mei, '') as kokyaku_mei,");
            // In MySQL, concat returns NULL when either shiten_mei or busho_mei is NULL, so one
            // missing part blanks the whole value to an empty string.
            sql.AppendLine("    coalesce(concat( ");
            sql.AppendLine("        MK.shiten_mei, ");
            sql.AppendLine("        MK.busho_mei ");
            sql.AppendLine("    ), '') as shiten_mei, ");
            sql.AppendLine("    coalesce(DD.denpyou_code, '') as denpyou_code, ");
            // Strips a fixed prefix from the item label, so the payment method is shown without
            // it.
            sql.AppendLine("    Replace(payment_way.value,'入金_','') as payment_way, ");
            sql.AppendLine("    DDR.bill_date, ");
            // Flips the sign of DDR.price, so a stored price of -5000 is reported as a payment of
            // 5000.
            sql.AppendLine("    DDR.price * -1 as payment_price, ");
            sql.AppendLine("    DDR.bill_no, ");
            sql.AppendLine("    coalesce(DD.denpyou_bikou, '') as denpyou_bikou ");
            sql.AppendLine(" from ");
            sql.AppendLine("    d_denpyou DD ");
            // parent_id <= 0 and sakujo_flg = 0 appear again in the where clause; for an inner
            // join, either place alone filters the same rows.
            sql.AppendLine("    inner join m_kokyaku MK on MK.id = DD.account_id and DD.parent_id <= 0 and DD.sakujo_flg = 0 ");
            sql.AppendLine("    inner join d_denpyou_ryoukin DDR on DDR.denpyou_id = DD.id and DDR.ryoukin_kubun_id<>78 ");
            // This join selects no column; its only effect is to drop customers whose juusho1_id
            // has no item row under id 24.
            sql.AppendLine("    inner join item Juusho1 on Juusho1.sub_id = MK.juusho1_id and Juusho1.id = 24 ");
            sql.AppendLine("    inner join item payment_way on payment_way.sub_id = DDR.ryoukin_kubun_id and payment_way.id=14 ");
            sql.AppendLine("    where ");
            // date(@begin_date) truncates the begin value to midnight, while @end_date is compared
            // as given; if account_date holds a time part, an end value at midnight excludes slips
            // later that same day.
            sql.AppendLine("        DD.account_date between date(@begin_date) and @end_date and");
            // Each optional filter ends in "and" so that the fixed clauses after it complete the
            // expression. A null or empty code leaves that bound open.
            if (!string.IsNullOrEmpty(beginReceiptCode))
                sql.AppendLine("        DD.denpyou_code >= @beginBillNo and");
            if (!string.IsNullOrEmpty(endReceiptCode))
                sql.AppendLine("        DD.denpyou_code <= @endBillNo and");
            if (!string.IsNullOrEmpty(beginCustomerCode))
                sql.AppendLine("        MK.kokyaku_code >= @beginCustomerCode and");
            if (!string.IsNullOrEmpty(endCustomerCode))
                sql.AppendLine("        MK.kokyaku_code <= @endCustomerCode and");
            // Only slips of the Receipt slip type are listed.
            sql.AppendLine("        DD.denpyou_shubetsu_id = @customer_type and");
            sql.AppendLine("        DD.parent_id <= 0 and ");
            sql.AppendLine("        DD.sakujo_flg=0");
            // Rows are grouped by customer code, with descending denpyou_code inside each customer
            // and payment_way.order_no last.
            sql.AppendLine("order by MK.kokyaku_code, DD.denpyou_code desc, payment_way.order_no;");

            DataTable dataTable;
            using (var command = new MySqlCommand(sql.ToString()))
            {
                command.Parameters.AddWithValue("@customer_type", (int)SlipTypes.Receipt);
                command.Parameters.AddWithValue("@begin_date", beginDate);
                command.Parameters.AddWithValue("@end_date", endDate);
                // All four range parameters are bound even when their clause was not appended; a
                // skipped clause simply leaves its parameter unreferenced.
                command.Parameters.AddWithValue("@beginBillNo", beginReceiptCode);
                command.Parameters.AddWithValue("@endBillNo", endReceiptCode);
                command.Parameters.AddWithValue("@beginCustomerCode", beginCustomerCode);
                command.Parameters.AddWithValue("@endCustomerCode", endCustomerCode);

                using (var db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString))
                {
                    dataTable = db.GetDataTable(command);
                }
            }

            foreach (DataRow row in dataTable.Rows)
            {
                var history = new PaymentHistory()
                    {
                        CustomerBranchPost = row["shiten_mei"].ToString(),
                        CustomerCode = row["kokyaku_code"].ToString(),
                        CustomerId = row.ToInt32("kokyaku_id"),
                        CustomerName = row["kokyaku_mei"].ToString(),
                        ReceiptCode = row["denpyou_code"].ToString(),
                        ReceiptDate = row.ToDateTime("payment_date"),
                        ReceiptId = row.ToInt32("receipt_id"),
                        ReceiptPrice = row.ToDecimal("payment_price"),
                        PaymentWay = row["payment_way"].ToString(),
                        Note = row["denpyou_bikou"].ToString()
                    };

                // A NULL bill_date gives an empty MaturityDate; any other value is stored as
                // yyyy/MM/dd text rather than as a DateTime.
                if (row.IsNull("bill_date"))
                {
                    history.MaturityDate = "";
                }
                else
                {
                    history.MaturityDate = row.ToDateTime("bill_date").ToString("yyyy/MM/dd");
                }

                result.Add(history);
            }

            return result;
        }
    }

    /// <summary>
    /// One receipt line of the list, with plain settable properties that PaymentHistories.Create
    /// fills from a query row.
    /// </summary>
    public sealed class PaymentHistory
    {
        public string CustomerBranchPost { get; set; }

        public string CustomerCode { get; set; }

        public int CustomerId { get; set; }

        public string CustomerName { get; set; }

        public string MaturityDate { get; set; }
        public string Note { get; set; }

        public string PaymentWay { get; set; }
        public string ReceiptCode { get; set; }

        public DateTime ReceiptDate { get; set; }
        public int ReceiptId { get; set; }
        public decimal ReceiptPrice { get; set; }

        /// <summary>
        /// Returns the row count from the delete order, or -1 if no count was returned. A nonzero
        /// count makes it reload the customer on the same connection and rerun BillWasher from
        /// ReceiptDate before committing, so the delete and the recalculation are committed
        /// together. A count of zero skips both steps and issues no commit. Any exception rolls
        /// back and is rethrown.
        /// </summary>
        public int Delete(int operatorId)
        {
            var result = -1;

            using (var db = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString))
            {
                try
                {
                    db.BeginTransaction();

                    result = db.ExecuteNonQuery(OrderUpdater.GetDeleteOrder(this.ReceiptId, operatorId));

                    if (result != 0)
                    {
                        // Customer.Create is given db, so it reads through the connection that
                        // holds the open transaction.
                        var customer = Customer.Create(db, this.CustomerId);
                        new Belmeren.dss.Business.BillWasher(customer, operatorId).Execute(db, this.ReceiptDate);
                        db.Commit();
                    }
                }
                catch (Exception)
                {
                    db.Rollback();
                    throw;
                }
            }

            return result;
        }

        /// <summary>
        /// Returns true at once when BillWasher finds no bill after ReceiptDate. Otherwise it
        /// raises a Yes/No confirmation through the view model's messenger and returns true only
        /// for an explicit Yes. No is the default button, and a dialog closed without a response
        /// counts as No.
        /// </summary>
        public bool ValidateBillWash(Mivetia.Windows.BaseViewModel vm)
        {
            // Unlike Delete, Customer.Create and AfterExists get no connection argument here.
            var account = Customer.Create(this.CustomerId);
            var result = false;
            var date = System.Convert.ToDateTime(this.ReceiptDate);

            result = new BillWasher(account, vm.OperatorInfo.OperatorId).AfterExists(date);

            if (result == true)
            {
                var message = new Livet.Messaging.ConfirmationMessage(
                    "入金日より後に発行された請求書が存在します。\n" +
                        "洗い替え処理を実行しますが、入金日以降に発行された請求書は内容が変更されます。\n" +
                        "よろしいですか?",
                        "入金履歴一覧",
                        System.Windows.MessageBoxImage.None,
                        System.Windows.MessageBoxButton.YesNo,
                        System.Windows.MessageBoxResult.No,
                        "ConfirmBox");

                vm.Messenger.Raise(message);

                result = message.Response.HasValue && message.Response.Value;
            }
            else
            {
                result = true;
            }

            return result;
        }
    }
}
