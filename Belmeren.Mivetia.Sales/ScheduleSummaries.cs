/*
 * Builds and runs a MySQL query that returns, per customer account, one scheduled-collection row
 * for a date range, and maps each result row to a ScheduleSummary. The first GetCollection opens
 * its own MySqlFacade and hands it to the second, which runs the command built by
 * GetCollectionScheduleSummary and copies each row into an ObservableCollection. The query text
 * varies only in which date column it filters on, chosen by SearchDateType. The range reaches it
 * through the @begin_date and @end_date parameters.
 */
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Reflection;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.dss.Business;
using Belmeren.Tools.Utilities;
using Belmeren.Database;

namespace Belmeren.Mivetia.Sales
{
    /// <summary>
    ///     回収予定一覧情報を取得するクラスです。
    /// </summary>
    public sealed class ScheduleSummaries
    {
        /// <summary>
        ///     回収予定一覧情報の一覧を取得します
        /// </summary>
        /// <param name="beginDate">開始日</param>
        /// <param name="endDate">終了日</param>
        /// <param name="searchDataType">請求書提出日or支払い予定日のコンボボックス条件</param>
        /// <returns>回収予定一覧情報 一覧</returns>
        public static ObservableCollection<ScheduleSummary> GetCollection(DateTime beginDate, DateTime endDate,
            SearchDateType searchDataType)
        {
            var collection = new ObservableCollection<ScheduleSummary>();

            // The facade is created and disposed inside this call. Callers that already hold a
            // connection can use the overload below instead.
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                collection = GetCollection(beginDate, endDate, searchDataType, db);
            }
            return collection;
        }

        /// <summary>
        ///     回収予定一覧情報の一覧を取得します
        /// </summary>
        /// <param name="beginDate">開始日</param>
        /// <param name="endDate">終了日</param>
        /// <param name="searchDataType">請求書提出日or支払い予定日のコンボボックス条件</param>
        /// <param name="db">データベース</param>
        /// <returns>回収予定一覧情報 一覧</returns>
        public static ObservableCollection<ScheduleSummary> GetCollection(DateTime beginDate, DateTime endDate,
            SearchDateType searchDataType, MySqlFacade db)
        {
            // Runs on the caller's connection and does not dispose it, so several queries can
            // share one facade. The command and the returned DataTable are disposed when the using
            // block ends.
            var collection = new ObservableCollection<ScheduleSummary>();

            using (var command = GetCollectionScheduleSummary(beginDate, endDate, searchDataType))
            using (var dt = db.GetDataTable(command))
            {
                // A null table yields an empty collection, so callers never receive null.
                if (dt == null) return collection;

                foreach (var row in dt.AsEnumerable())
                {
                    // Column names here must match the aliases in GetCollectionScheduleSummary;
                    // renaming one side needs the other changed too. PaymentPrice is the account's
                    // summed present_charge for the range, not the charge of the single bill
                    // shown.
                    collection.Add(new ScheduleSummary
                    {
                        Address = row["address"].ToString(),
                        BillCode = row["seikyuu_code"].ToString(),
                        CustomerCode = row["account_code"].ToString(),
                        CustomerKana = row["kokyaku_mei_kana"].ToString(),
                        CustomerName = row["kokyaku_mei"].ToString(),
                        PayPlanDate = row.ToDateTime("pay_plan_date"),
                        PaymentPrice = row.ToDecimal("present_charge"),
                        PaymentWay = row["shiharai_houhou"].ToString(),
                        SubmitDate = row.ToDateTime("submit_date"),
                    });
                }
                // Clears the table's rows and schema once they have been copied into
                // ScheduleSummary objects.
                dt.Reset();
            }

            return collection;
        }

        /// <summary>
        ///     回収予定一覧情報を抽出するコマンドを取得します。
        /// </summary>
        /// <param name="beginDate">開始日</param>
        /// <param name="endDate">終了日</param>
        /// <param name="searchDataType">請求書提出日or支払い予定日のコンボボックス条件</param>
        /// <returns>回収予定一覧情報 を抽出するコマンド</returns>
        private static MySqlCommand GetCollectionScheduleSummary(DateTime beginDate, DateTime endDate,
            SearchDateType searchDataType)
        {
            var buf = new StringBuilder();
            // Passes the buffer and this method's reflection info to DbModule before any SQL is
            // appended, so anything it writes comes ahead of the select.
            DbModule.SetMethodAndDatabaseName(buf, MethodBase.GetCurrentMethod());

            buf.AppendLine(" select ");
            buf.AppendLine("    ds.seikyuu_code, ");
            buf.AppendLine("    ds.account_code, ");
            buf.AppendLine("    ds.submit_date, ");
            buf.AppendLine("    ds.pay_plan_date, ");
            buf.AppendLine("    mk.kokyaku_mei, ");
            buf.AppendLine("    mk.kokyaku_mei_kana, ");
            // MySQL concat returns NULL if any part is NULL, so a customer missing juusho2 or
            // juusho3 gets an empty Address after DBNull.ToString().
            buf.AppendLine("    concat(it.value, mk.juusho2, mk.juusho3) as address, ");
            buf.AppendLine("    dsd.present_charge, ");
            // Payment method falls back to the literal '未設定' when the left join on it2 finds no
            // item row.
            buf.AppendLine("    coalesce(it2.value, '未設定') as shiharai_houhou ");
            buf.AppendLine("from");
            buf.AppendLine("    d_seikyuu ds");
            buf.AppendLine("inner join ");
            // max_pay_plan keeps, per account, the latest pay_plan_date among non-deleted bills
            // whose chosen date is on or before @end_date. @begin_date is not applied here, so
            // bills before the range also count.
            buf.AppendLine("	(select ds.account_code, max(ds.pay_plan_date) as pay_plan_date ");
            buf.AppendLine("		from d_seikyuu ds ");
            buf.AppendLine("		where ");
            // Any SearchDateType other than Submit, including values outside the enum, filters on
            // pay_plan_date. The same holds for the three switches below.
            switch (searchDataType)
            {
                case SearchDateType.Submit:
                    buf.AppendLine("   ds.submit_date <= @end_date");
                    break;
                case SearchDateType.PayPlan:
                    buf.AppendLine("   ds.pay_plan_date <= @end_date");
                    break;
                default:
                    buf.AppendLine("   ds.pay_plan_date <= @end_date");
                    break;
            }
            buf.AppendLine("		and ds.sakujo_flg = 0 ");
            // order by null stops MySQL from sorting the grouped rows, since this result is only
            // joined and its order does not matter.
            buf.AppendLine("		group by ds.account_code order by null) as max_pay_plan ");
            buf.AppendLine("	on ds.account_code = max_pay_plan.account_code ");
            buf.AppendLine("	and ds.pay_plan_date = max_pay_plan.pay_plan_date ");
            buf.AppendLine("inner join ");
            // last_bill picks the highest id per account under the same filter. Because ds must
            // match both this id and the max pay_plan_date, an account appears only when its
            // highest-id bill also carries its latest pay plan date.
            buf.AppendLine("	(select ds.account_code, max(ds.id) as seikyuu_id ");
            buf.AppendLine("		from d_seikyuu ds ");
            buf.AppendLine("		where ");
            switch (searchDataType)
            {
                case SearchDateType.Submit:
                    buf.AppendLine("   ds.submit_date <= @end_date");
                    break;
                case SearchDateType.PayPlan:
                    buf.AppendLine("   ds.pay_plan_date <= @end_date");
                    break;
                default:
                    buf.AppendLine("   ds.pay_plan_date <= @end_date");
                    break;
            }
            buf.AppendLine("		and ds.sakujo_flg = 0 ");
            buf.AppendLine("		group by ds.account_code order by null) as last_bill ");
            buf.AppendLine("	on ds.account_code = last_bill.account_code ");
            buf.AppendLine("	and ds.id = last_bill.seikyuu_id ");
            buf.AppendLine("inner join ");
            // dsd sums present_charge over all of the account's non-deleted bills whose chosen
            // date lies inside the range, joining detail rows on ds.id = dsd.id. Example: two
            // bills in range with charges 3000 and 2000 give 5000 on the account's single output
            // row.
            buf.AppendLine("	(select ds.account_code, sum(dsd.present_charge) as present_charge ");
            buf.AppendLine("		from d_seikyuu ds ");
            buf.AppendLine("			inner join d_seikyuu_detail dsd ");
            buf.AppendLine("				on ds.id = dsd.id ");
            buf.AppendLine("				-- 回収予定一覧では、合計残高ではなく指定範囲内の今月利用額合計金額を表示する ");
            switch (searchDataType)
            {
                case SearchDateType.Submit:
                    buf.AppendLine("   and ds.submit_date between @begin_date and @end_date");
                    break;
                case SearchDateType.PayPlan:
                    buf.AppendLine("   and ds.pay_plan_date between @begin_date and @end_date");
                    break;
                default:
                    buf.AppendLine("   and ds.pay_plan_date between @begin_date and @end_date");
                    break;
            }
            buf.AppendLine("				and ds.sakujo_flg = 0 ");
            buf.AppendLine("		group by ds.account_code order by null) as dsd ");
            buf.AppendLine("	on ds.account_code = dsd.account_code ");
            buf.AppendLine("inner join m_kokyaku mk on mk.kokyaku_code = ds.account_code ");
            // Inner join: a customer with no matching item row for juusho1_id is dropped from the
            // list entirely.
            buf.AppendLine("inner join item it on it.sub_id = mk.juusho1_id and it.id = 24 ");
            buf.AppendLine("left  join item it2 on it2.sub_id = mk.furikomi_id and it2.id = 30 ");
            buf.AppendLine("left  join m_kokyaku_tel mkt on mkt.kokyaku_code = ds.account_code and kokyaku_tel_id = 1 ");
            // The selected bill must itself lie inside the range, and accounts whose range total
            // sums to zero are dropped.
            buf.AppendLine("where ");
            switch (searchDataType)
            {
                case SearchDateType.Submit:
                    buf.AppendLine("   ds.submit_date between @begin_date and @end_date");
                    break;
                case SearchDateType.PayPlan:
                    buf.AppendLine("   ds.pay_plan_date between @begin_date and @end_date");
                    break;
                default:
                    buf.AppendLine("   ds.pay_plan_date between @begin_date and @end_date");
                    break;
            }
            buf.AppendLine("   and dsd.present_charge != 0 ");
            buf.AppendLine("   and ds.sakujo_flg = 0 ");
            // Rows come back ordered by account code, which becomes the order of the returned
            // collection.
            buf.AppendLine("order by ds.account_code ");

            var command = new MySqlCommand(buf.ToString());
            // begin_date is cut to midnight by .Date, while end_date is whatever the DateEnd
            // extension returns for endDate. Both bounds are inclusive under between.
            command.Parameters.AddWithValue("@begin_date", beginDate.Date);
            command.Parameters.AddWithValue("@end_date", endDate.DateEnd());
            return command;
        }
    }
}
