/*
 * Builds a list of uncollected balances per billing account. Create assembles one MySQL query as
 * text and binds its five parameters. It runs the query once through MySqlFacade into a DataTable,
 * then copies each row into an UncollectedBalanceSummary by column name. The aliases written into
 * the SQL, such as address, shiten_mei and balance, must match the names read in the mapping loop.
 * Every call opens its own connection and shares no state with other calls.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Reflection;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.Mivetia.Sales;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Sales
{
    /// <summary>
    /// 未集金残高情報の作成クラス
    /// </summary>
    public static class UncollectedBalanceSummaries
    {
        /// <summary>
        /// 未集金残高の情報を作成します。
        /// </summary>
        /// <param name="beginDate">締年月日開始日</param>
        /// <param name="endDate">締年月日終了日</param>
        /// <param name="beginCode">集金先開始コード</param>
        /// <param name="endCode">集金先終了コード</param>
        /// <param name="delay">猶予日数</param>
        /// <returns></returns>
        public static IEnumerable<UncollectedBalanceSummary> Create(DateTime beginDate, DateTime endDate, string beginCode, string endCode, int delay)
        {
            // The rows are copied into a concrete collection before returning, so the query has
            // already run when Create returns. Callers do not trigger the work later by
            // enumerating the result.
            ObservableCollection<UncollectedBalanceSummary> list = new ObservableCollection<UncollectedBalanceSummary>();
            StringBuilder command = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(command, MethodBase.GetCurrentMethod());

            // ----------------------------------------
            // SQLを作成
            // ----------------------------------------
            command.AppendLine("select ");
            command.AppendLine("   ds.account_code,");
            command.AppendLine("   ds.end_date,");
            command.AppendLine("   ds.pay_plan_date,");
            command.AppendLine("   mk.kokyaku_mei,");
            command.AppendLine("   concat(");
            command.AppendLine("       it.value,");
            command.AppendLine("       mk.juusho2,");
            command.AppendLine("       mk.juusho3");
            command.AppendLine("   ) as address,");
            command.AppendLine("   concat(");
            command.AppendLine("       mk.shiten_mei, ");
            command.AppendLine("       mk.busho_mei");
            command.AppendLine("   ) as shiten_mei,");
            command.AppendLine("   mk.tantousha_mei,");
            command.AppendLine("   mkt.tel,");
            command.AppendLine("   mk.shiharai_site,");
            command.AppendLine("   mk.shiharai_bi,");
            command.AppendLine("   tmp.balance as balance ");
            command.AppendLine("from");
            command.AppendLine("   d_seikyuu ds");
            command.AppendLine("   inner join (");
            command.AppendLine("       select");
            // The subquery groups invoices by account code. It takes the highest invoice id per
            // code and sums the positive detail balances of all matching invoices. For example,
            // for code A, ids 10 (balance 300) and 12 (balance 200) become one row with id 12 and
            // balance 500. The outer query then reads dates and customer data from invoice 12
            // only.
            command.AppendLine("           max(ds.id) as id, sum(dsd.balance) as balance");
            command.AppendLine("       from d_seikyuu ds");
            command.AppendLine("           inner join d_seikyuu_detail dsd on ds.id = dsd.id");
            command.AppendLine("       where ds.pay_plan_date between @begin_date and @end_date ");
            // The comparison uses the database server's current date. An invoice due on the 10th
            // with @delay 5 qualifies only from the 15th onward.
            command.AppendLine("       and curdate() >= date_add( ds.pay_plan_date, interval @delay day ) ");
            // Each code bound is added to the SQL only when it is non-empty, so a null or empty
            // code leaves that side of the range open. Both parameters are still bound further
            // down, whether or not the SQL refers to them.
            if (!string.IsNullOrEmpty(endCode)) { command.AppendLine("        and ds.account_code <= @end_code "); }
            if (!string.IsNullOrEmpty(beginCode)) { command.AppendLine("        and ds.account_code >= @begin_code "); }
            command.AppendLine("       and dsd.balance > 0 ");
            command.AppendLine("       and ds.sakujo_flg = 0 ");
            // In MySQL, order by null suppresses the implicit sort of group by; row order is not
            // guaranteed.
            command.AppendLine("       group by ds.account_code order by null");
            // The deletion flag is checked again on the joined invoice itself, in addition to the
            // filter inside the subquery.
            command.AppendLine("   ) tmp on ds.id = tmp.id and ds.sakujo_flg = 0 ");
            command.AppendLine("   inner join m_kokyaku mk on mk.kokyaku_code = ds.account_code ");
            command.AppendLine("   inner join d_seikyuu_detail dsd on ds.id = dsd.id ");
            command.AppendLine("   inner join item it on it.sub_id = mk.juusho1_id and it.id=24 ");
            command.AppendLine("   inner join m_kokyaku_tel mkt on mkt.kokyaku_code = ds.account_code and kokyaku_tel_id = 1 ");

            // ----------------------------------------
            // 印刷データの取得
            // ----------------------------------------
            DataTable table = null;
            using (MySqlCommand cmd = new MySqlCommand(command.ToString()))
            {
                // The begin date is bound as given, while the end date first passes through
                // DateEnd. The between test includes both bounds.
                cmd.Parameters.AddWithValue("@begin_date", beginDate);
                cmd.Parameters.AddWithValue("@end_date", endDate.DateEnd());
                cmd.Parameters.AddWithValue("@begin_code", beginCode);
                cmd.Parameters.AddWithValue("@end_code", endCode);
                cmd.Parameters.AddWithValue("@delay", delay);
                using (var sql = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    table = sql.GetDataTable(cmd);
                }
            }
            foreach (DataRow row in table?.Rows)
            {
                // DBNull.ToString() returns an empty string, so a missing text column becomes ""
                // rather than null. MySQL concat returns NULL when any argument is NULL, so a
                // single missing address or branch part empties the whole field.
                UncollectedBalanceSummary summary = new UncollectedBalanceSummary()
                {
                    CustomerAddress = row["address"].ToString(),
                    CustomerBranchPost = row["shiten_mei"].ToString(),
                    CustomerCode = row["account_code"].ToString(),
                    CustomerName = row["kokyaku_mei"].ToString(),
                    CustomerPerson = row["tantousha_mei"].ToString(),
                    CustomerTelephone = row["tel"].ToString(),
                    PaymentDate = row.ToDateTime("pay_plan_date"),
                    Site = row.ToInt32("shiharai_site"),
                    UncollectedBalance = row.ToDecimal("balance"),
                };
                list.Add(summary);
            }
            // Every value has already been copied into the summaries, so the table is reset before
            // the list is returned.
            table?.Reset();
            return list;
        }
    }
}
