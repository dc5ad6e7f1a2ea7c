/*
 * Rebuilds one customer's bills from a given fix date onward, for use after the customer's closing
 * day changes. Execute first pulls the earliest bill's begin date back to the fix date when
 * needed. It then loads the customer's non-deleted bills ending on or after that date and deletes
 * their detail and bill-to-slip link rows. For each bill, in end-date order, it recomputes
 * previous balance, receipts, sales, tax and discount from the slip tables and hands a
 * BillStatement to BillRegister; when no such bill exists it calls BillBalancer.Adjust instead.
 * Overloads taking a MySqlFacade run on the caller's connection, while the others open and dispose
 * their own.
 */
#region Using Directives

using System;
using System.Linq;
using System.Text;
using System.Reflection;
using System.Data;

using MySql.Data.MySqlClient;

using Belmeren.Database;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Utilities;

#endregion

namespace Belmeren.dss.Business {
    #region BillWasher

    /// <summary>
    /// BillWasher。
    /// 締め日変更前の請求データを削除して、再請求、残高調整を行う。
    /// </summary>
    public sealed class BillWasher {

        #region Member

        /// <summary>現得意先</summary>
        private readonly Customer _account;

        /// <summary>操作者ＩＤ</summary>
        private readonly int _operatorId;

        #endregion

        #region Constructor

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="account">現得意先</param>
        /// <param name="operatorId">操作者ＩＤ</param>
        public BillWasher(Customer account, int operatorId) {
            // Every query in this class takes its account code from this customer, and Execute
            // also reads its Id. Nothing checks for null here, so a null customer only surfaces as
            // a NullReferenceException at the first query.
            this._account = account;
            // Used only when Execute passes it to BillRegister.Update for the rebuilt bills.
            this._operatorId = operatorId;
        }

        #endregion

        #region Method

        /// <summary>
        /// 日付以降の請求データがあるか
        /// </summary>
        /// <param name="fixDate">確定日</param>
        public Boolean AfterExists(DateTime fixDate) {
            var isExists = false;

            // The connection is opened for this one check and disposed on leaving the block.
            // Callers already holding a connection, such as around Execute, use the overload that
            // takes the facade instead.
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
                isExists = this.AfterExists(db, fixDate);
            }

            return isExists;
        }

        /// <summary>
        /// 日付以降の請求データがあるか
        /// </summary>
        /// <param name="db">Belmeren.Database.IDb</param>
        /// <param name="fixDate">確定日</param>
        public Boolean AfterExists(MySqlFacade db, DateTime fixDate) {
            var isExists = false;

            // Uses the same filter as Execute, so true here means Execute will take its
            // delete-and-rebuild path for this date rather than the balance-adjust path.
            using (var dt = this.GetBillTable(db, fixDate)) {
                isExists = (dt.Rows.Count > 0);
                // The table's rows and schema are cleared before the using block disposes it; the
                // count has already been read.
                dt.Reset();
            }

            return isExists;
        }

        /// <summary>
        /// 締日の変更後の指定した日付が対象範囲の初日よりも前であればtrue
        /// </summary>
        /// <param name="date">指定日</param>
        public Boolean BeforeFirstBeginDate(DateTime date) {
            var isBefore = false;

            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
                isBefore = this.BeforeFirstBeginDate(db, date);
            }

            return isBefore;
        }

        /// <summary>
        /// 締日の変更後の指定した日付が対象範囲の初日よりも前であればtrue
        /// </summary>
        /// <param name="db">Belmeren.Database.IDb</param>
        /// <param name="date">指定日</param>
        private Boolean BeforeFirstBeginDate(MySqlFacade db, DateTime date) {
            var isBefore = false;

            var sb = new StringBuilder();
            // Called before the SQL text is appended, so whatever it writes into the builder
            // precedes the query; every query in this class starts this way.
            DbModule.SetMethodAndDatabaseName(sb, MethodBase.GetCurrentMethod());
            sb.AppendLine("select min( ds.begin_date ) ");
            sb.AppendLine("from d_seikyuu ds ");
            // Only non-deleted bills of this customer count. With no such bill the minimum is SQL
            // NULL.
            sb.AppendLine("where ds.account_code = @account_code and ds.sakujo_flg = 0; ");

            using (var command = new MySqlCommand(sb.ToString())) {
                command.Parameters.AddWithValue("account_code", this._account.Code);
                var minBeginDate = db.ExecuteScalar(command);

                // A NULL minimum does not come back as a DateTime, so a customer with no bills
                // yields false, and Execute then skips UpdateFirstBeginDate.
                if (minBeginDate is DateTime) {
                    // Strictly earlier only: a date equal to the earliest begin date gives false.
                    // If the earliest begin date is five days after the date passed in, the result
                    // is true.
                    isBefore = (date.CompareTo(minBeginDate) < 0);
                }
            }

            return isBefore;
        }

        /// <summary>
        /// 指定したオーダーIDが対象のオーダーで、且つ紐づくすべての伝票が一つの請求であればtrue
        /// </summary>
        /// <param name="orderId">オーダーID</param>
        public Boolean BilingInOnlyOrder(Int32 orderId) {
            // Becomes true only when the scalar count below is exactly 1.
            var isThisInSeikyuu = false;

            StringBuilder sb = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sb, MethodBase.GetCurrentMethod());
            // The inner derived table finds this customer's bills that are linked to the given id.
            // The outer joins then count every slip linked to those bills, skipping slip types 200
            // and 210, slips with a positive parent_id and deleted slips. If the id is linked to
            // no bill of this customer, the count is 0 and the result is false. If it is linked to
            // two bills that each hold only it, the count is 2 and the result is also false.
            sb.AppendLine("select ");
            sb.AppendLine("   count(DS2D.denpyou_id) ");
            sb.AppendLine("from ");
            sb.AppendLine("   (select ");
            sb.AppendLine("       DS.id ");
            sb.AppendLine("   from ");
            sb.AppendLine("       d_seikyuu DS ");
            sb.AppendLine("       inner join d_seikyuu_to_denpyou DS2D ");
            sb.AppendLine("           on  DS.id = DS2D.seikyuu_id ");
            sb.AppendLine("           and DS.account_code = @account_code ");
            sb.AppendLine("       inner join d_denpyou DD ");
            sb.AppendLine("           on  DD.id = @denpyou_id ");
            sb.AppendLine("           and DD.id = DS2D.denpyou_id ");
            sb.AppendLine("\t\t) as DSD ");
            sb.AppendLine("\tinner join d_seikyuu_to_denpyou DS2D ");
            sb.AppendLine("       on DSD.id = DS2D.seikyuu_id ");
            sb.AppendLine("\tinner join d_denpyou DD ");
            sb.AppendLine("\t\ton  DD.id = DS2D.denpyou_id ");
            sb.AppendLine("\t\tand DD.denpyou_shubetsu_id not in ( 200, 210 ) ");
            sb.AppendLine("\t    and DD.parent_id <= 0 ");
            sb.AppendLine("\t\tand DD.sakujo_flg = 0; ");

            using (var command = new MySqlCommand(sb.ToString())) {
                command.Parameters.AddWithValue("@denpyou_id", orderId);
                command.Parameters.AddWithValue("@account_code", this._account.Code);

                // Unlike the other checks, this one has no overload taking a facade and always
                // opens its own connection.
                using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
                    isThisInSeikyuu = (Convert.ToInt32(db.ExecuteScalar(command)) == 1);
                }
            }

            return isThisInSeikyuu;
        }


        /// <summary>
        /// 締日以降の請求明細テーブル、請求伝票テーブルの対象のレコードを削除する
        /// </summary>
        /// <param name="db">Belmeren.Database.IDb</param>
        /// <param name="accountCode">得意先コード</param>
        /// <param name="targetDate">締日</param>
        public void DeleteDetailAndBillToOrder(MySqlFacade db, String accountCode, DateTime targetDate) {
            // This is one multi-table delete, so detail rows and link rows go together in one
            // statement. The derived table selects this customer's non-deleted bills whose end
            // date is on or after the target date, comparing date parts only. Because the three
            // sources are joined, rows are removed only for bills that have both a detail row and
            // at least one link row. The d_seikyuu header rows themselves stay, and Execute later
            // re-registers against their ids.
            var sb = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sb, MethodBase.GetCurrentMethod());
            sb.AppendLine("delete dsd, dstd ");
            sb.AppendLine("from ");
            sb.AppendLine("\td_seikyuu_detail as dsd, ");
            sb.AppendLine("\td_seikyuu_to_denpyou as dstd, ");
            sb.AppendLine("\t( select id from d_seikyuu ");
            sb.AppendLine("\t\twhere account_code = @account_code and date(@target_date) <= date(end_date) and sakujo_flg = 0 ) as ds ");
            sb.AppendLine("where dsd.id = ds.id and dstd.seikyuu_id = ds.id; ");

            using (var command = new MySqlCommand(sb.ToString())) {
                command.Parameters.AddWithValue("account_code", accountCode);
                command.Parameters.AddWithValue("target_date", targetDate);
                db.ExecuteNonQuery(command);
            }
        }

        /// <summary>
        /// 締日変更後の正しい日付で請求データを作りなおす。同時に残高調整も行う。
        /// </summary>
        /// <param name="db">Belmeren.Database.IDb</param>
        /// <param name="fixDate">確定日</param>
        public void Execute(MySqlFacade db, DateTime fixDate) {
            // ある得意先における請求情報の初日を締日変更後の日付に更新
            if (this.BeforeFirstBeginDate(db, fixDate)) {
                // This runs before GetBillTable, so the bills loaded next already carry the moved
                // begin date.
                this.UpdateFirstBeginDate(db, fixDate);
            }

            // ある日付以降の締日を持つ得意先の請求情報テーブル情報（明細部分は除外する）を取得
            using (var dt = this.GetBillTable(db, fixDate)) {
                // This is a deferred query over dt. Both Any() and the foreach enumerate the table
                // again, so both must stay inside the using block that owns dt.
                var bills = dt.AsEnumerable().Select(row => new {
                    Id = row.ToInt32("id"),
                    Code = row["seikyuu_code"].ToString(),
                    Submit = row.ToDateTime("submit_date"),
                    Begin = row.ToDateTime("begin_date"),
                    End = row.ToDateTime("end_date"),
                    PayPlan = row.ToDateTime("pay_plan_date"),
                });

                // 請求情報テーブルから得意先情報、明細情報を抽出
                if (bills.Any()) {
                    // The deletion runs once, before the loop, with the same customer and date
                    // filter that GetBillTable used. Every bill handled in the loop therefore
                    // starts without its detail and link rows.
                    this.DeleteDetailAndBillToOrder(db, this._account.Code, fixDate);

                    // 請求の数だけループ
                    foreach (var bill in bills) {

                        // 割引設定の取得
                        var best = new BestDiscount(db, this._account.Code, bill.Begin, bill.End);

                        // 前回請求の締日翌日を入金の抽出開始日として取得する
                        var beginDate = this.GetBeginReceiptDate_BasedPrevireBill(db, this._account.Code, bill.Begin);
                        using (var command = this.GetStatementsInfoQuery(this._account.Code, bill.Begin, bill.End, beginDate)) {

                            // 得意先毎の請求情報（前回請求、間入金、各種設定を元に作られた合計情報）を取得する
                            using (var dtInfo = db.GetDataTable(command)) {
                                // The statement query inner joins the customer to its qualifying
                                // slips. A bill period with no such slip therefore yields no row,
                                // and nothing is registered for that bill.
                                if (dtInfo.AsEnumerable().Any()) {
                                    // The query groups by customer code and filters every slip by
                                    // this one account code, so there is at most one row.
                                    var row = dtInfo.AsEnumerable().First();
                                    var lastInvoice = row.ToDecimal("previous_balance");
                                    var lastView = row.ToDecimal("previous_receipt");
                                    // Receipts are stored negative and the query negates their
                                    // sum, so previous_receipt arrives positive. Example: a prior
                                    // balance of 10000 with 3000 received gives lastView 3000
                                    // and lastInvoiceBalance 7000.
                                    var lastInvoiceBalance = lastInvoice - lastView;
                                    var sales = row.ToDecimal("sum_sales");

                                    // 消費税取得
                                    var tax = 0M;

                                    // Tax is added here only under the Outside tax type. It
                                    // uses the rate in force on the period end date. Under other
                                    // tax types tax stays 0.
                                    if (SystemInfo.TaxType == TaxType.Outside) {
                                        // Tax is computed on the sales sum alone; advance and
                                        // discount amounts are not taxed here.
                                        tax = Tax.Calculate(sales, Tax.Create(bill.End).Rate);
                                    }

                                    // The discount sum is added as stored, so its sign comes from
                                    // the data. Example: sales 50000, tax 5000, advance 1000 and
                                    // discount 0 give 56000.
                                    var salesTotal = sales + tax + row.ToDecimal("sum_advance") + row.ToDecimal("sum_discount");

                                    // A new submitter is created for each bill and handed to
                                    // BillRegister with the statement.
                                    var billSubmitter = new BillSubmitter();

                                    // 集計データをセット
                                    var statement = new BillStatement() {
                                        BeginDate = bill.Begin,
                                        EndDate = bill.End,
                                        BillId = bill.Id,
                                        AccountCode = this._account.Code,
                                        AccountId = this._account.Id,
                                    };

                                    // 値引きの計算
                                    if (best.Rate == 0) {
                                        salesTotal -= best.Price;

                                    } else {
                                        switch (SystemInfo.TaxRoundType) {
                                            case RoundType.Floor:
                                                best.Price = CommonModule.GetNumericFloor(salesTotal, best.Rate);
                                                break;
                                            case RoundType.Ceil:
                                                best.Price = CommonModule.GetNumericCeiling(salesTotal, best.Rate);
                                                break;
                                            case RoundType.Round:
                                                best.Price = CommonModule.GetNumericRound(salesTotal, best.Rate);
                                                break;
                                            default:
                                                best.Price = CommonModule.GetNumericFloor(salesTotal, best.Rate);
                                                break;
                                        }

                                        salesTotal -= best.Price;
                                    }

                                    // Example: lastInvoiceBalance 7000, and salesTotal 56000 less
                                    // a 1000 discount leaves 55000, giving 62000.
                                    var currentInvoiceBalance = lastInvoiceBalance + salesTotal;

                                    statement.BestDiscount = best.Price;
                                    statement.DiscountRate = best.Rate;
                                    statement.SetOrderData(fixDate, true);
                                    statement.Tax = tax;

                                    statement.SetHistoryData(bill.Id, bill.Code, this._account.Code, bill.Submit, bill.Begin,
                                                             bill.End, bill.PayPlan, lastInvoice, lastView, 0, lastInvoiceBalance,
                                                             salesTotal, currentInvoiceBalance, best.Price, best.Rate);

                                    // Writes the rebuilt bill under the bill's existing id and
                                    // records the operator id given at construction.
                                    var register = new BillRegister(statement, billSubmitter);
                                    register.Update(db, this._operatorId);
                                }

                                // The table is cleared before disposal, the same as dt below.
                                dtInfo.Reset();
                            }
                        }
                    }

                } else {
                    // No bill ends on or after the fix date, so nothing is deleted or rebuilt.
                    // Only the customer's balance adjustment runs, keyed by both id and code.
                    BillBalancer.Adjust(db, this._account.Id, this._account.Code);
                }

                dt.Reset();
            }
        }

        /// <summary>
        /// ある日付以降の締日を持つ得意先の請求情報テーブル情報（明細部分は除外する）を取得します。
        /// </summary>
        /// <param name="db">Belmeren.Database.IDb</param>
        /// <param name="date">DateTime</param>
        public DataTable GetBillTable(MySqlFacade db, DateTime date) {
            // The caller owns the returned table and must dispose it; both callers do so in a
            // using block. A bill whose end date falls on the given day is included, because only
            // date parts are compared.
            DataTable dt = null;

            var strSql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(strSql, MethodBase.GetCurrentMethod());
            strSql.AppendLine("select ");
            strSql.AppendLine("\tDS.id, ");
            strSql.AppendLine("\tDS.seikyuu_code, ");
            strSql.AppendLine("\tDS.account_code, ");
            strSql.AppendLine("\tDS.submit_date, ");
            strSql.AppendLine("\tDS.begin_date, ");
            strSql.AppendLine("\tDS.end_date, ");
            strSql.AppendLine("\tDS.pay_plan_date, ");
            strSql.AppendLine("\tDS.regist_date, ");
            strSql.AppendLine("\tDS.regist_operator_id, ");
            strSql.AppendLine("\tDS.update_date, ");
            strSql.AppendLine("\tDS.update_operator_id ");
            strSql.AppendLine("from d_seikyuu DS ");
            strSql.AppendLine("where ");
            strSql.AppendLine("\tDS.account_code = @account_code ");
            strSql.AppendLine("\tand date(DS.end_date) >= date(@date) ");
            strSql.AppendLine("\tand DS.sakujo_flg = 0 ");
            strSql.AppendLine("order by DS.end_date ");

            using (var command = new MySqlCommand(strSql.ToString())) {
                command.Parameters.AddWithValue("@account_code", this._account.Code);
                command.Parameters.AddWithValue("@date", date);
                dt = db.GetDataTable(command);
            }

            return dt;
        }

        /// <summary>
        /// 前回締日の翌日を取得
        /// </summary>
        private DateTime? GetBeginReceiptDate_BasedPrevireBill(MySqlFacade db, string accountCode, DateTime beginDate) {
            // Returns null when the customer has no earlier bill; only a non-null scalar is
            // converted.
            DateTime? retValue = null;
            var sb = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sb, MethodBase.GetCurrentMethod());
            sb.AppendLine("select ");
            // The latest end date is cut to its date and moved one day ahead. For example, an end
            // on the 20th gives the 21st.
            sb.AppendLine("\tadddate( date( max( ds.end_date ) ), interval 1 day ) as end_date ");
            sb.AppendLine("from ");
            sb.AppendLine("\td_seikyuu ds ");
            sb.AppendLine("where ");
            sb.AppendLine("\tds.account_code = @account_code ");
            // This is a strict comparison on full values, so a bill ending exactly at the begin
            // date value is not treated as earlier.
            sb.AppendLine("\tand ds.end_date < @begin_date ");
            sb.AppendLine("\tand ds.sakujo_flg = 0; ");

            using (var command = new MySqlCommand(sb.ToString())) {
                command.Parameters.AddWithValue("@account_code", accountCode);
                command.Parameters.AddWithValue("@begin_date", beginDate);
                var s = db.ExecuteScalar(command);

                if (s.IsNotNull()) {
                    retValue = Convert.ToDateTime(s);
                }
            }

            return retValue;
        }

        /// <summary>
        /// 顧客・伝票から前回請求日・今回請求情報とデータ取得用sqlを作成します。
        /// </summary>
        /// <param name="accountCode">得意先コード</param>
        /// <param name="beginDate">請求期間＝対象の期間の開始日</param>
        /// <param name="endDate">請求期間＝対象の期間の終了日</param>
        /// <param name="beginReceiptDate">取引明細の抽出開始日。あればbeginDateではなくこちらを適用する。</param>
        public MySqlCommand GetStatementsInfoQuery(String accountCode, DateTime beginDate, DateTime endDate, DateTime? beginReceiptDate) {
            // Without an earlier bill, receipts are counted from the bill's own begin date.
            if (beginReceiptDate.HasValue == false) beginReceiptDate = beginDate;

            StringBuilder sb = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sb, MethodBase.GetCurrentMethod());
            sb.AppendLine("select ");
            // Every figure is aggregated per customer code. The MAX columns pick the single value
            // carried by the joined customer, receipt and previous-bill rows, while the SUM
            // columns add up per-slip amounts across the period.
            sb.AppendLine("    MAX(mk.id)                                      AS kokyaku_id, ");
            sb.AppendLine("    mk.kokyaku_code, ");
            sb.AppendLine("    MAX(COALESCE(mk.kokyaku_mei, ''))               AS kokyaku_mei, ");
            sb.AppendLine("    MAX(COALESCE(mk.shiten_mei, ''))                AS shiten_mei, ");
            sb.AppendLine("    MAX(COALESCE(mk.busho_mei, ''))                 AS busho_mei, ");
            sb.AppendLine("    MAX(COALESCE(mk.tantousha_mei, ''))             AS tantousha_mei, ");
            sb.AppendLine("    MAX(COALESCE(mk.eigyou_tantou_mei, ''))         AS eigyou_tantou_mei, ");
            sb.AppendLine("    MAX(mk.shime_bi)                                AS shime_bi, ");
            sb.AppendLine("    MAX(mk.shiharai_bi)                             AS shiharai_bi, ");
            sb.AppendLine("    MAX(mk.shiharai_site)                           AS shiharai_site, ");
            sb.AppendLine("    MAX(WK.shiharai_houhou_id)                      AS shiharai_houhou_id, ");
            sb.AppendLine("    MAX(COALESCE(IM.value, ''))                     AS shiharai_houhou, ");
            sb.AppendLine("    MAX(COALESCE(DS.previous_balance, 0))           AS previous_balance, ");
            sb.AppendLine("    -- previous_receipt は「支払=入金」を負数で持ちたい意図に合わせて符号反転 ");
            sb.AppendLine("    MAX(COALESCE(DDR.previous_receipt, 0)) * -1     AS previous_receipt, ");
            sb.AppendLine("    SUM(COALESCE(WK.sales,    0))                   AS sum_sales, ");
            sb.AppendLine("    SUM(COALESCE(WK.advance,  0))                   AS sum_advance, ");
            sb.AppendLine("    SUM(COALESCE(WK.discount, 0))                   AS sum_discount ");
            sb.AppendLine();

            sb.AppendLine("-- 顧客マスタ ");
            sb.AppendLine("from ");
            sb.AppendLine("   m_kokyaku as mk ");
            sb.AppendLine("   inner join ");

            // Selects this account's slips whose account date lies within the bill period, both
            // ends included, filtered by status, slip type, payment method, parent id and delete
            // flag. The slip-to-customer link used is the d_denpyou_kokyaku row with order_no
            // -9999.
            sb.AppendLine("\t\t(select ");
            sb.AppendLine("\t\t\tdd.id,  ");
            sb.AppendLine("\t\t\tdd.denpyou_code,  ");
            sb.AppendLine("\t\t\tdd.account_id, ");
            sb.AppendLine("\t\t\tdd.shiharai_houhou_id, ");
            sb.AppendLine("\t\t\tddk.kokyaku_code, ");
            sb.AppendLine("\t\t\tddr19.price as sales, ");
            sb.AppendLine("\t\t\tddr29.price as advance, ");
            sb.AppendLine("\t\t\tddr42.price as discount ");
            sb.AppendLine("\t\t-- 伝票 ");
            sb.AppendLine("\t\tfrom d_denpyou dd ");
            sb.AppendLine("\t\t\tinner join d_denpyou_kokyaku ddk ");
            sb.AppendLine("\t\t\t\ton dd.id = ddk.denpyou_id  ");
            sb.AppendLine("\t\t\t        and ddk.order_no = -9999  ");
            sb.AppendLine("\t\t\t        and ddk.kokyaku_code = @account_code ");
            sb.AppendLine("\t\t\t        and dd.account_date between @begin_date and @end_date ");
            sb.AppendLine("\t\t\t        and dd.denpyou_status = 60 ");
            sb.AppendLine("\t\t\t        and dd.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 150) ");
            sb.AppendLine("\t\t\t        and dd.shiharai_houhou_id in (2, 3) ");
            sb.AppendLine("\t                and dd.parent_id <= 0 ");
            sb.AppendLine("\t\t\t        and dd.sakujo_flg = 0 ");
            sb.AppendLine("\t\t-- 伝票料金 ");
            // The inner join keeps only slips that have a charge row of class 49. The left joins
            // take the class 19, 29 and 42 prices as sales, advance and discount, and a missing
            // one becomes NULL, which the outer COALESCE turns into 0.
            sb.AppendLine("\t\tinner join d_denpyou_ryoukin as ddr on dd.id = ddr.denpyou_id and ddr.ryoukin_kubun_id = 49 ");
            sb.AppendLine("\t\tleft join d_denpyou_ryoukin as ddr19 on dd.id = ddr19.denpyou_id and ddr19.ryoukin_kubun_id = 19 ");
            sb.AppendLine("\t\tleft join d_denpyou_ryoukin as ddr29 on dd.id = ddr29.denpyou_id and ddr29.ryoukin_kubun_id = 29 ");
            sb.AppendLine("\t\tleft join d_denpyou_ryoukin as ddr42 on dd.id = ddr42.denpyou_id and ddr42.ryoukin_kubun_id = 42 ");
            sb.AppendLine("   ) as WK ");
            sb.AppendLine("\t    on mk.kokyaku_code = WK.kokyaku_code ");
            // A left join, so a payment method with no matching item row still yields a row, and
            // its label becomes an empty string.
            sb.AppendLine("   left join item as IM ");
            sb.AppendLine("\t    on IM.id = 17 ");
            sb.AppendLine("\t    and WK.shiharai_houhou_id = IM.sub_id ");
            sb.AppendLine();

            sb.AppendLine("   -- 入金 (前回請求・終了期間日の翌日から検索) ");
            sb.AppendLine("   left join ");
            // Receipts are matched through d_denpyou.account_id to the customer master, not
            // through the slip-customer link used for sales. They are summed over charge class 78
            // on slip type 210, from the receipt start date to the bill end date.
            sb.AppendLine("\t    (select  ");
            sb.AppendLine("\t\t    MK.kokyaku_code, ");
            sb.AppendLine("\t\t    SUM( price ) as previous_receipt ");
            sb.AppendLine("\t    from  ");
            sb.AppendLine("\t\t    d_denpyou DD ");
            sb.AppendLine("\t\t    inner join m_kokyaku MK ");
            sb.AppendLine("\t        \ton DD.account_id = MK.id ");
            sb.AppendLine("\t        \tand MK.kokyaku_code = @account_code ");
            sb.AppendLine("\t\t    inner join d_denpyou_ryoukin DDR ");
            sb.AppendLine("\t        \ton  DD.ID = DDR.denpyou_id ");
            sb.AppendLine("\t        \tand DDR.ryoukin_kubun_id = 78 ");
            sb.AppendLine("\t        \tand DD.denpyou_shubetsu_id = 210 ");
            sb.AppendLine("\t        \t-- 開始期間が @begin_receipt_date になっているのに注意 ");
            sb.AppendLine("\t        \t-- 入金の漏れがあると請求残高に反映されず二重請求になってしまうのでチェックする ");
            sb.AppendLine("\t        \tand DD.account_date between @begin_receipt_date and @end_date ");
            sb.AppendLine("\t            and DD.parent_id <= 0 ");
            sb.AppendLine("\t        \tand DD.sakujo_flg = 0 ");
            sb.AppendLine("\t    group by MK.kokyaku_code order by null");
            sb.AppendLine("   ) as DDR ");
            sb.AppendLine("\t    on DDR.kokyaku_code = WK.kokyaku_code ");
            sb.AppendLine();

            sb.AppendLine("   -- 前回請求 ");
            sb.AppendLine("   left join ");
            // Takes present_balance from the detail of the single most recent non-deleted bill
            // ending before this bill's begin date. Because this is a left join, a customer's
            // first bill gets a previous balance of 0.
            sb.AppendLine("\t    (select ");
            sb.AppendLine("\t\t    DS.account_code, ");
            sb.AppendLine("\t\t    DSD.present_balance as previous_balance, ");
            sb.AppendLine("\t\t    DSD.balance ");
            sb.AppendLine("\t    from  ");
            sb.AppendLine("\t\t    d_seikyuu DS  ");
            sb.AppendLine("\t\t\tinner join d_seikyuu_detail DSD  ");
            sb.AppendLine("\t\t\t\t    on DS.id = DSD.id  ");
            sb.AppendLine("                   and DS.account_code = @account_code ");
            sb.AppendLine("\t\t\t\t    and DS.end_date < @begin_date ");
            sb.AppendLine("\t\t\t\t    and DS.sakujo_flg = 0 ");
            sb.AppendLine("\t    order by DS.end_date DESC LIMIT 1 ");
            sb.AppendLine("   ) as DS ");
            sb.AppendLine("\t    on DS.account_code = mk.kokyaku_code ");
            sb.AppendLine();

            sb.AppendLine("group by mk.kokyaku_code ");

            // The command is returned undisposed with its four parameters bound; Execute disposes
            // it through a using block.
            MySqlCommand command = new MySqlCommand(sb.ToString());
            command.Parameters.AddWithValue("@account_code", accountCode);
            command.Parameters.AddWithValue("@begin_date", beginDate);
            command.Parameters.AddWithValue("@end_date", endDate);
            command.Parameters.AddWithValue("@begin_receipt_date", beginReceiptDate);

            return command;
        }

        /// <summary>
        /// 得意先ごとの最初の請求情報が、日付が指定の締日より後であれば更新
        /// </summary>
        /// <param name="db">Belmeren.Database.IDb</param>
        /// <param name="beginDate">DateTime</param>
        private void UpdateFirstBeginDate(MySqlFacade db, DateTime beginDate) {
            // The minimum is taken through a derived table, which MySQL materializes before the
            // update runs, so the table being updated can be read in the same statement. Every
            // non-deleted bill of the customer whose begin date, compared by date part, equals
            // that minimum gets the new date with its time dropped, so several bills sharing the
            // first date all move.
            var strSql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(strSql, MethodBase.GetCurrentMethod());
            strSql.AppendLine("update d_seikyuu DS, ");
            strSql.AppendLine("\t( select ");
            strSql.AppendLine("\t\tMIN( DS.begin_date ) as first_date ");
            strSql.AppendLine("\tfrom ");
            strSql.AppendLine("\t\td_seikyuu DS ");
            strSql.AppendLine("\twhere ");
            strSql.AppendLine("\t\tDS.account_code = @account_code ");
            strSql.AppendLine("\tand DS.sakujo_flg = 0 ");
            strSql.AppendLine("\t) as DS1 ");
            strSql.AppendLine("set ");
            strSql.AppendLine("\tDS.begin_date = DATE( @begin_date ) ");
            strSql.AppendLine("where ");
            strSql.AppendLine("\tDS.account_code = @account_code ");
            strSql.AppendLine("\tand DATE(DS.begin_date) =  DATE(DS1.first_date) ");
            strSql.AppendLine("\tand DS.sakujo_flg = 0 ");

            using (var command = new MySqlCommand(strSql.ToString())) {
                command.Parameters.AddWithValue("account_code", this._account.Code);
                command.Parameters.AddWithValue("begin_date", beginDate);
                db.ExecuteNonQuery(command);
            }
        }

        #endregion

    }

    #endregion

}
