/*
 * Builds the billing summary for one customer. It queries charge totals by price category, either
 * for open slips in a date range or for slips linked to an existing bill, and loads them into
 * private fields. It then recomputes the billed total, the screen row count and two line-aligned
 * footer strings. Each SetData overload clears state, reads the first result row and then runs
 * Calculate, which produces every derived value; setting BestDiscount reruns Calculate. The tax
 * rate is fixed by the date given to the constructor, and the query builders can also be called on
 * their own to get a parameterized MySQL command.
 */
using System;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Text;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Utilities;

namespace Belmeren.dss.Business
{
    /// <summary>
    /// 請求集計クラス
    /// </summary>
    public sealed class BillStatementSum
    {
        #region パブリック変数

        /// <summary>
        /// 最小画面行数
        /// </summary>
        public readonly int MinRowCount = 2;

        #endregion

        #region プライベート変数

        /// <summary>
        /// 値引金額
        /// </summary>
        private decimal m_discountTotal;

        /// <summary>
        /// 時間・距離超過金額
        /// </summary>
        private decimal m_extraTotal;

        /// <summary>
        /// 消費税率
        /// </summary>
        private readonly decimal _taxRate;

        #endregion

        #region プロパティ変数

        /// <summary>
        /// 割引金額
        /// </summary>
        private decimal _BestDiscount;

        /// <summary>
        /// 請求金額
        /// </summary>
        private decimal _PresentCharge;

        /// <summary>
        /// 請求用元金額
        /// </summary>
        private decimal _PresentChargeOriginal;

        /// <summary>
        /// 画面行数
        /// </summary>
        private int _RowCount;
        /// <summary>
        /// 立替金額
        /// </summary>
        private decimal _PriceAdvance;
        /// <summary>
        /// 売上金額
        /// </summary>
        private decimal _SalesTotal;
        /// <summary>
        /// 消費税
        /// </summary>
        private decimal _TaxTotal;
        /// <summary>
        /// ご請求金額
        /// </summary>
        private decimal _PresentSum;
        /// <summary>
        /// 表示文字列
        /// </summary>
        private string _SumPriceTypeString = string.Empty;
        /// <summary>
        /// 表示金額
        /// </summary>
        private string _SumPricesString = string.Empty;

        #endregion

        #region コンストラクタ

        /// <summary>
        /// The tax rate looked up here is kept for the life of the instance and is used both to
        /// compute outside tax in SetData and to label the tax footer line, so summaries for
        /// another date need a new instance.
        /// </summary>
        public BillStatementSum(DateTime date)
        {
            // 指定日付の消費税率を設定
            Tax tax = Tax.Create(date);
            _taxRate = tax.Rate;
        }
        #endregion

        #region プロパティ

        /// <summary>
        /// 割引金額
        /// </summary>
        public decimal BestDiscount
        {
            get { return _BestDiscount; }
            set
            {
                _BestDiscount = value;
                // Recomputing at once keeps PresentCharge, RowCount and both footer strings in
                // step with the new adjustment; PresentChargeOriginal is not touched, so it keeps
                // the value recorded by the last SetData.
                Calculate();
            }
        }
        /// <summary>
        /// 請求金額
        /// </summary>
        public decimal PresentCharge
        {
            get { return _PresentCharge; }
        }
        /// <summary>
        /// 請求用金額
        /// </summary>
        public decimal PresentChargeOriginal
        {
            // After either SetData this holds PresentCharge as it stood at load time, so a later
            // change to BestDiscount moves PresentCharge away from it.
            get { return _PresentChargeOriginal; }
        }

        /// <summary>
        /// 画面行数
        /// </summary>
        public int RowCount
        {
            // Holds MinRowCount after Clear; Calculate rebuilds it starting from 2, so after any
            // load it is at least 3.
            get { return _RowCount; }
        }
        /// <summary>
        /// 立替金額
        /// </summary>
        public decimal PriceAdvance
        {
            get { return _PriceAdvance; }
        }
        /// <summary>
        /// 売上金額
        /// </summary>
        public decimal PriceSales
        {
            get { return _SalesTotal; }
        }
        /// <summary>
        /// 消費税金額
        /// </summary>
        public decimal PriceTax
        {
            get { return _TaxTotal; }
        }
        /// <summary>
        /// 請求金額
        /// </summary>
        public decimal PriceTotal
        {
            get { return _PresentSum; }
        }
        /// <summary>
        /// 表示文字列
        /// </summary>
        public string SumPriceTypeString
        {
            get { return _SumPriceTypeString; }
        }
        /// <summary>
        /// 表示金額
        /// </summary>
        public string SumPricesString
        {
            get { return _SumPricesString; }
        }
        #endregion

        #region プライベートメソッド

        /// <summary>
        /// 集計します。
        /// </summary>
        private void Calculate()
        {
            // 行数の初期化
            _RowCount = 2;
            // ご請求高
            _PresentSum = _SalesTotal;
            // The sales row is always counted, so with the starting value of 2 every calculation
            // yields at least 3 rows; each optional row below adds one more.
            _RowCount++;

            // 超過料金
            if (m_extraTotal != 0M)
            {
                // The time and distance excess adds a row here but is not added to the running
                // sum.
                _RowCount++;
            }
            // 消費税
            _PresentSum += _TaxTotal;
            // Tax is added to the sum even when zero; only the row count depends on it being
            // non-zero.
            if (_TaxTotal != 0M)
            {
                _RowCount++;
            }
            // 立替小計
            _PresentSum += _PriceAdvance;
            if (_PriceAdvance != 0M)
            {
                _RowCount++;
            }
            // 値引(保持値はマイナス値なので足す)
            _PresentSum += m_discountTotal;
            // Example: sales 10,000, tax 1,000, no advance, no excess and a discount stored as
            // -500 give a sum of 10,500 and 5 rows.
            if (m_discountTotal != 0M)
            {
                _RowCount++;
            }
            // 請求金額(ネットの請求高に割増割引を加味した請求高)
            _PresentCharge = _PresentSum;
            // 割り増し割引を加味します(割引マイナス等)
            _PresentCharge -= _BestDiscount;
            // BestDiscount is subtracted, so a positive value lowers the charge and a negative one
            // raises it; the bill-based SetData stores its argument negated, so an argument of 300
            // becomes -300 here and the charge ends 300 above the sum.
            if (_BestDiscount != 0M)
            {
                _RowCount++;
            }
            // フッター文字列
            _SumPriceTypeString = SetFooterPriceTypeString();
            // フッター金額
            _SumPricesString = SetFooterPricesString();

        }
        #endregion

        #region パブリックメソッド

        /// <summary>
        /// 初期化します
        /// </summary>
        public void Clear()
        {
            // プロパティ変数
            _SalesTotal = 0;
            m_extraTotal = 0;
            _TaxTotal = 0;
            _PriceAdvance = 0;
            m_discountTotal = 0;
            // The backing field is set directly rather than through the BestDiscount property, so
            // Clear never runs Calculate and RowCount stays at MinRowCount until the next load.
            _BestDiscount = 0;
            _PresentSum = 0;
            _PresentCharge = 0;
            _PresentChargeOriginal = 0;
            _RowCount = this.MinRowCount;
            _SumPriceTypeString = string.Empty;
            _SumPricesString = string.Empty;
        }
        /// <summary>
        /// 集計します。
        /// </summary>
        public MySql.Data.MySqlClient.MySqlCommand GetDetailSumQuery(DateTime beginDate, DateTime endDate, string accountCode, bool update)
        {
            // Builds but does not run the open-period summary query for one customer code; the
            // returned command has no connection attached and the caller disposes it.
            StringBuilder sql = new StringBuilder();

            // メソッド名とデータベース名
            Belmeren.Database.DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());

            sql.AppendLine("select ");
            sql.AppendLine("	ddk.kokyaku_code as account_code, ");
            // COALESCE turns a missing charge category into 0, so every column is a number even
            // when no slip has a charge row of that kind.
            sql.AppendLine("	coalesce(SUM(DDR19.price), 0) as sales_total, ");
            sql.AppendLine("	coalesce(SUM(DDR15.price), 0) + coalesce(SUM(DDR16.price), 0) as extra_total, ");
            sql.AppendLine("	coalesce(SUM(DDR29.price), 0) as advance_total, ");
            sql.AppendLine("	coalesce(SUM(DDR41.price), 0) as tax_total, ");
            sql.AppendLine("	coalesce(SUM(DDR42.price), 0) as discount_total ");
            sql.AppendLine("");
            sql.AppendLine("from d_denpyou_kokyaku as ddk ");
            sql.AppendLine("-- 伝票");
            sql.AppendLine("inner join d_denpyou as DD ");
            // Only slips of the listed kinds within the account date range, with one of the listed
            // payment methods, in the fixed status, with a parent id of 0 or less and not deleted
            // are summed.
            sql.AppendLine("	on  DD.denpyou_shubetsu_id in ");
            sql.AppendLine("	    (100, 110, 111, 120, 121, 130, 150) ");
            sql.AppendLine("	and DD.id = ddk.denpyou_id ");
            sql.AppendLine("	and ddk.order_no = -9999 ");
            sql.AppendLine("	and DD.account_date between @begin_date and @end_date");
            sql.AppendLine("	and DD.shiharai_houhou_id in (2, 3) ");
            sql.AppendLine("	and DD.denpyou_status = @fixed ");
            sql.AppendLine("	and DD.parent_id <= 0 ");
            sql.AppendLine("	and DD.sakujo_flg = 0 ");
            sql.AppendLine("-- 伝票料金 [19]売上小計(非課税)");
            sql.AppendLine("left join d_denpyou_ryoukin as DDR19 ");
            sql.AppendLine("	on DD.id = DDR19.denpyou_id ");
            sql.AppendLine("	and DDR19.ryoukin_kubun_id = @sales_total ");
            sql.AppendLine("-- 伝票料金 [15]常駐便超過料金(時間)");
            sql.AppendLine("left join d_denpyou_ryoukin as DDR15 ");
            sql.AppendLine("	on DD.id = DDR15.denpyou_id ");
            sql.AppendLine("	and DDR15.ryoukin_kubun_id = @extra_time ");
            sql.AppendLine("-- 伝票料金 [16]常駐便超過料金(距離)");
            sql.AppendLine("left join d_denpyou_ryoukin as DDR16 ");
            sql.AppendLine("	on DD.id = DDR16.denpyou_id ");
            sql.AppendLine("	and DDR16.ryoukin_kubun_id = @extra_distance ");
            sql.AppendLine("-- 伝票料金 [29]立替小計(非課税)");
            sql.AppendLine("left join d_denpyou_ryoukin as DDR29 ");
            sql.AppendLine("	on DD.id = DDR29.denpyou_id ");
            sql.AppendLine("	and DDR29.ryoukin_kubun_id = @advance_subtotal ");
            sql.AppendLine("-- 伝票料金 [41]消費税");
            sql.AppendLine("left join d_denpyou_ryoukin as DDR41 ");
            sql.AppendLine("	on DD.id = DDR41.denpyou_id ");
            sql.AppendLine("	and DDR41.ryoukin_kubun_id = @sales_tax ");
            sql.AppendLine("-- 伝票料金 [42]値引");
            sql.AppendLine("left join d_denpyou_ryoukin as DDR42 ");
            sql.AppendLine("	on DD.id = DDR42.denpyou_id ");
            sql.AppendLine("	and DDR42.ryoukin_kubun_id = @discount ");
            sql.AppendLine("-- 荷届先");
            sql.AppendLine("-- 顧客コード");
            sql.AppendLine("-- 請求データなし");
            // The customer filter together with the GROUP BY gives at most one row, which is all
            // SetData reads.
            sql.AppendLine("where ddk.kokyaku_code = @client_code ");
            // When update is false, slips already linked to a bill that is not deleted are left
            // out, so only unbilled slips are summed; when true, those slips count as well.
            if (!update)
            {
                sql.AppendLine("and not exists ( ");
                sql.AppendLine("	select * from ");
                sql.AppendLine("		d_seikyuu_to_denpyou as DSD ");
                sql.AppendLine("		inner join d_seikyuu as DS ");
                sql.AppendLine("			on DSD.seikyuu_id = DS.id ");
                sql.AppendLine("			and DS.sakujo_flg = 0 ");
                sql.AppendLine("	where DD.id = DSD.denpyou_id ");
                sql.AppendLine(") ");
            }
            sql.AppendLine("group by ddk.kokyaku_code ");

            // Every placeholder above is bound below, so the customer code and dates never enter
            // the SQL text.
            MySql.Data.MySqlClient.MySqlCommand cmd = new MySql.Data.MySqlClient.MySqlCommand(sql.ToString());

            cmd.Parameters.AddWithValue("@fixed", (int)Mivetia.Common.SlipStatus.Fixed);
            cmd.Parameters.AddWithValue("@sales_total", ((int)PriceTypes.SalesSubtotalTF));
            cmd.Parameters.AddWithValue("@extra_time", ((int)PriceTypes.CharterExtraTime));
            cmd.Parameters.AddWithValue("@extra_distance", (int)PriceTypes.CharterExtraDistance);
            cmd.Parameters.AddWithValue("@advance_subtotal", ((int)PriceTypes.AdvanceSubtotalTF));
            cmd.Parameters.AddWithValue("@sales_tax", (int)PriceTypes.SalesTax);
            cmd.Parameters.AddWithValue("@discount", ((int)PriceTypes.Discount));
            cmd.Parameters.AddWithValue("@begin_date", beginDate);
            cmd.Parameters.AddWithValue("@end_date", Belmeren.Tools.Utilities.DateTimeExtension.DateEnd(endDate));
            cmd.Parameters.AddWithValue("@client_code", accountCode);

            return cmd;
        }

        /// <summary>
        /// 集計します。
        /// </summary>
        public MySql.Data.MySqlClient.MySqlCommand GetHistoryDetailSumQuery(int billId)
        {
            // Builds the summary query for an existing bill: slips are picked by their link to the
            // bill id rather than by date, status, payment method or deletion flag, and the
            // customer comes from the bill itself.
            StringBuilder sql = new StringBuilder();

            // メソッド名とデータベース名
            Belmeren.Database.DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());

            sql.AppendLine("select ");
            sql.AppendLine("	MK.kokyaku_code as account_code, ");
            sql.AppendLine("	coalesce(sum(DDR19.price), 0) as sales_total, ");
            sql.AppendLine("	coalesce(sum(DDR15.price), 0) + coalesce(SUM(DDR16.price), 0) as extra_total, ");
            sql.AppendLine("	coalesce(sum(DDR29.price), 0) as advance_total, ");
            // Tax prefers the value stored in the joined bill detail row and falls back to summing
            // the slips' tax charges, then to 0, only when that is null.
            sql.AppendLine("	coalesce(dsd.tax, sum(DDR41.price), 0) as tax_total, ");
            sql.AppendLine("	coalesce(sum(DDR42.price), 0) as discount_total ");
            sql.AppendLine("");
            sql.AppendLine("from m_kokyaku as MK ");
            sql.AppendLine("-- 請求");
            // The bill's account code must match a customer row; otherwise the inner join yields
            // no rows and SetData falls back to zeros.
            sql.AppendLine("inner join d_seikyuu as DS ");
            sql.AppendLine("	on DS.id = @seikyuu_id ");
            sql.AppendLine("	    and MK.kokyaku_code = DS.account_code ");
            sql.AppendLine("-- 請求to伝票");
            sql.AppendLine("inner join d_seikyuu_to_denpyou as DSTD ");
            sql.AppendLine("	on DS.id = DSTD.seikyuu_id ");
            sql.AppendLine("-- 請求明細");
            sql.AppendLine("left join d_seikyuu_detail as dsd ");
            sql.AppendLine("	on DS.id = dsd.id ");
            sql.AppendLine("-- 伝票");
            sql.AppendLine("inner join d_denpyou as DD ");
            sql.AppendLine("	on DSTD.denpyou_id = DD.id ");
            sql.AppendLine("	    and DD.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 130, 150) ");
            sql.AppendLine("	    and DD.parent_id <= 0 ");
            sql.AppendLine("-- 伝票料金 [19]売上小計(非課税)");
            sql.AppendLine("left join d_denpyou_ryoukin as DDR19 ");
            sql.AppendLine("	on DD.id = DDR19.denpyou_id ");
            sql.AppendLine("	    and DDR19.ryoukin_kubun_id = @sales_total ");
            sql.AppendLine("-- 伝票料金 [15]常駐便超過料金(時間)");
            sql.AppendLine("left join d_denpyou_ryoukin as DDR15 ");
            sql.AppendLine("	on DD.id = DDR15.denpyou_id ");
            sql.AppendLine("	    and DDR15.ryoukin_kubun_id = @extra_time ");
            sql.AppendLine("-- 伝票料金 [16]常駐便超過料金(距離)");
            sql.AppendLine("left join d_denpyou_ryoukin as DDR16 ");
            sql.AppendLine("	on DD.id = DDR16.denpyou_id ");
            sql.AppendLine("	    and DDR16.ryoukin_kubun_id = @extra_distance ");
            sql.AppendLine("-- 伝票料金 [29]立替小計(非課税)");
            sql.AppendLine("left join d_denpyou_ryoukin as DDR29 ");
            sql.AppendLine("	on DD.id = DDR29.denpyou_id ");
            sql.AppendLine("	    and DDR29.ryoukin_kubun_id = @advance_subtotal ");
            sql.AppendLine("-- 伝票料金 [41]消費税");
            sql.AppendLine("left join d_denpyou_ryoukin as DDR41 ");
            sql.AppendLine("	on DD.id = DDR41.denpyou_id ");
            sql.AppendLine("	    and DDR41.ryoukin_kubun_id = @sales_tax ");
            sql.AppendLine("-- 伝票料金 [42]値引");
            sql.AppendLine("left join d_denpyou_ryoukin as DDR42 ");
            sql.AppendLine("	on DD.id = DDR42.denpyou_id ");
            sql.AppendLine("	    and DDR42.ryoukin_kubun_id = @discount ");
            // Grouping by customer code yields one row for the bill, since the join pins DS to a
            // single id.
            sql.AppendLine("group by ");
            sql.AppendLine("	MK.kokyaku_code; ");

            MySql.Data.MySqlClient.MySqlCommand cmd = new MySql.Data.MySqlClient.MySqlCommand(sql.ToString());

            cmd.Parameters.AddWithValue("@sales_total", ((int)PriceTypes.SalesSubtotalTF));
            cmd.Parameters.AddWithValue("@extra_time", ((int)PriceTypes.CharterExtraTime));
            cmd.Parameters.AddWithValue("@extra_distance", (int)PriceTypes.CharterExtraDistance);
            cmd.Parameters.AddWithValue("@advance_subtotal", ((int)PriceTypes.AdvanceSubtotalTF));
            cmd.Parameters.AddWithValue("@sales_tax", (int)PriceTypes.SalesTax);
            cmd.Parameters.AddWithValue("@discount", ((int)PriceTypes.Discount));
            // Apart from the bill id, the same category ids are bound as in the open-period query,
            // so both return the same column names and the SetData overloads read them alike.
            cmd.Parameters.AddWithValue("@seikyuu_id", billId);

            return cmd;
        }

        /// <summary>
        /// 集計情報を取得します。
        /// </summary>
        /// <returns>集計情報を返します。</returns>
        private System.Data.DataTable GetTotalTable(string accountCode, DateTime beginDate, DateTime endDate, bool update)
        {
            System.Data.DataTable dtResult = null;

            // The command and the facade on the shared connection string are both disposed before
            // returning; the caller owns the returned table, which SetData disposes.
            using (MySql.Data.MySqlClient.MySqlCommand cmd = this.GetDetailSumQuery(beginDate.Date, endDate.DateEnd(), accountCode, update))
            {     // クエリを生成
                using (MySqlFacade mysql = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString))
                {                    // ファサードを生成
                    dtResult = mysql.GetDataTable(cmd);// 結果を取得
                }
            }

            return dtResult;
        }

        /// <summary>
        /// 集計情報を取得します。
        /// </summary>
        /// <returns>集計情報を返します。</returns>
        private System.Data.DataTable GetTotalTable(int billId)
        {
            System.Data.DataTable dtResult = null;

            // Both the command and the facade are disposed before returning; SetData treats a null
            // or empty table as all zeros.
            using (MySql.Data.MySqlClient.MySqlCommand cmd = this.GetHistoryDetailSumQuery(billId))
            using (MySqlFacade mysql = MySqlFacade.Create(global::Belmeren.Database.ConnectionInfo.ConnectionString))
            {   // ファサードを生成
                // 結果を取得
                dtResult = mysql.GetDataTable(cmd);
            }

            return dtResult;
        }

        /// <summary>
        /// 集計データを設定します。
        /// </summary>
        public void SetData(string accountCode, DateTime beginDate, DateTime endDate, bool update)
        {
            // Clear runs first so nothing from an earlier load survives, including BestDiscount,
            // which this overload never sets.
            this.Clear();

            using (System.Data.DataTable tdResult = GetTotalTable(accountCode, beginDate, endDate, update))
            {
                // A null or empty result is treated as all zeros, so Calculate still runs and
                // yields a three-row summary.
                if (tdResult != null && tdResult.Rows.Count > 0)
                {

                    DataRow dr = tdResult.Rows[0];

                    // 売上金額
                    _SalesTotal = dr.ToDecimal("sales_total");

                    // This value is only provisional; it is overwritten with PresentCharge once
                    // Calculate has run at the end.
                    _PresentChargeOriginal = dr.ToDecimal("sales_total");

                    // Calculate restarts the sum from sales anyway, so this assignment does not
                    // change the result.
                    _PresentSum = dr.ToDecimal("sales_total");

                    // 超過料金
                    m_extraTotal = dr.ToDecimal("extra_total");

                    // 立替
                    _PriceAdvance = dr.ToDecimal("advance_total");

                    // 消費税(消費税計算)
                    if (SystemInfo.TaxType == TaxType.Outside)
                    {
                        // Tax is computed from sales only in outside-tax mode; in other modes it
                        // stays 0 from Clear, so no tax row or footer line appears, and the
                        // query's tax_total column is not read by this overload.
                        _TaxTotal = Tax.Calculate(_SalesTotal, _taxRate);
                    }

                    // 値引
                    m_discountTotal = dr.ToDecimal("discount_total");
                }
                else
                {
                    // 売上金額
                    _SalesTotal = 0M;

                    _PresentChargeOriginal = 0M;

                    _PresentSum = 0M;

                    // 超過料金
                    m_extraTotal = 0M;

                    // 立替
                    _PriceAdvance = 0M;

                    // 消費税
                    _TaxTotal = 0M;

                    // 値引
                    m_discountTotal = 0M;
                }
            }
            // 計算
            Calculate();

            // Recorded after Calculate so it includes tax, advance and discount; with BestDiscount
            // reset by Clear it equals PresentSum.
            _PresentChargeOriginal = _PresentCharge;
        }

        /// <summary>
        /// 集計データを設定します。
        /// </summary>
        public void SetData(int billId, decimal bestDiscount)
        {
            // Clear first; unlike the open-period overload, this one takes tax as stored with the
            // bill and applies a caller-supplied adjustment.
            this.Clear();

            using (System.Data.DataTable tdResult = GetTotalTable(billId))
            {
                if (tdResult != null && tdResult.Rows.Count > 0)
                {
                    DataRow dr = tdResult.Rows[0];

                    // 売上金額
                    _SalesTotal = dr.ToDecimal("sales_total");

                    // Also provisional; it is replaced with PresentCharge after Calculate.
                    _PresentChargeOriginal = dr.ToDecimal("sales_total");

                    // 超過料金
                    m_extraTotal = dr.ToDecimal("extra_total");

                    // 立替
                    _PriceAdvance = dr.ToDecimal("advance_total");

                    // 消費税(請求消費税)
                    _TaxTotal = dr.ToDecimal("tax_total");

                    // 値引
                    m_discountTotal = dr.ToDecimal("discount_total");

                    // 値引:印刷用は常にマイナス
                    _BestDiscount = bestDiscount * (-1M);
                }
                else
                {
                    // 売上金額
                    _SalesTotal = 0M;

                    _PresentChargeOriginal = 0M;

                    // 超過料金
                    m_extraTotal = 0M;

                    // 立替
                    _PriceAdvance = 0M;

                    // 消費税
                    _TaxTotal = 0M;

                    // 値引
                    m_discountTotal = 0M;

                    // 割引
                    _BestDiscount = 0M;
                }
            }
            // 計算
            Calculate();

            // BestDiscount is already set here, so the recorded original includes the adjustment:
            // a sum of 10,500 with an argument of 300 records 10,800.
            _PresentChargeOriginal = _PresentCharge;
        }

        /// <summary>
        /// 値引等を考慮してフッタの文字列を設定します
        /// </summary>
        /// <returns>フッタの文字列を返します</returns>
        private string SetFooterPriceTypeString()
        {
            // フッター文字
            string sumPriceType = "【売 上 合 計】";

            // 合計消費税
            if (SystemInfo.IsVisibleTotalTaxOnFooter && _TaxTotal != 0M)
            {
                // The tax label is emitted under the same condition as the tax amount in
                // SetFooterPricesString, which keeps the two strings line-aligned; the rate is
                // formatted with no decimal places.
                sumPriceType += Environment.NewLine + string.Format("【消費税({0:0}％)】", _taxRate);
            }
            // 立替
            if (_PriceAdvance != 0M)
            {
                sumPriceType += Environment.NewLine + "【立 替 合 計】";
            }
            // 値引
            if (m_discountTotal != 0M)
            {
                sumPriceType += Environment.NewLine + "【値\u3000 \u3000\u3000引】";
            }
            // The total label always appears; its line pairs with PresentSum in the price string
            // and with the line where SetFooterTaxInclusivTotal places its text.
            sumPriceType += Environment.NewLine + "【合\u3000 \u3000\u3000計】";
            // The sign of BestDiscount picks the label: negative gives the adjustment label,
            // positive the discount label and zero no line, matching the single non-zero check on
            // the price side.
            if (_BestDiscount < 0M)
            {
                sumPriceType += Environment.NewLine + "【調  整  額】";
            }
            else if (_BestDiscount > 0M)
            {
                sumPriceType += Environment.NewLine + "【出 精 値 引】";
            }
            // 請求書出力以外
            if (!SystemInfo.IsWithCorporation)
            {
                // When IsWithCorporation is false, a final billed-amount line is added and pairs
                // with PresentCharge in the price string.
                sumPriceType += Environment.NewLine + "【請  求  高】";
            }



            return sumPriceType;
        }

        /// <summary>
        /// 内税計算の場合の合計項目名表示行を取得します
        /// </summary>
        /// <param name="strTax">内税表示文字列</param>
        /// <returns>合計欄に表示する文字列</returns>
        public string SetFooterTaxInclusivTotal(string strTax)
        {
            // フッター文字
            string sumPriceType = string.Empty;                                    // 合計消費税

            // Emits only line breaks under the same conditions as the label string, so strTax
            // lands on the total line; with tax shown and an advance present, the result is three
            // breaks then strTax, the fourth line, like the total label.
            if (SystemInfo.IsVisibleTotalTaxOnFooter && _TaxTotal != 0M)
            {
                sumPriceType += Environment.NewLine;
            }
            // 立替
            if (_PriceAdvance != 0M)
            {
                sumPriceType += Environment.NewLine;
            }
            // 値引
            if (m_discountTotal != 0M)
            {
                sumPriceType += Environment.NewLine;
            }
            sumPriceType += Environment.NewLine + strTax;

            return sumPriceType;
        }

        /// <summary>
        /// 値引等を考慮してフッタの文字列を設定します
        /// </summary>
        /// <returns>フッタの文字列を返します</returns>
        private string SetFooterPricesString()
        {
            // フッター文字
            string sumPrices = _SalesTotal.ToString("C");

            // 内税計算の場合消費税はここに表示しない
            if (SystemInfo.IsVisibleTotalTaxOnFooter && _TaxTotal != 0M)
            {
                // Amounts use the current culture's currency format, and each line appears under
                // exactly the condition of its label in SetFooterPriceTypeString.
                sumPrices += Environment.NewLine + _TaxTotal.ToString("C");
            }
            if (_PriceAdvance != 0M)
            {
                sumPrices += Environment.NewLine + _PriceAdvance.ToString("C");
            }
            if (m_discountTotal != 0M)
            {
                sumPrices += Environment.NewLine + m_discountTotal.ToString("C");
            }
            sumPrices += Environment.NewLine + _PresentSum.ToString("C");
            if (_BestDiscount != 0M)
            {
                // The adjustment is printed with its sign flipped: a stored -300 prints as 300 on
                // the adjustment-label line.
                sumPrices += Environment.NewLine + (_BestDiscount * (-1M)).ToString("C");
            }
            // 請求書出力以外
            if (!SystemInfo.IsWithCorporation)
            {
                // Pairs with the billed-amount label; it shows PresentCharge, which differs from
                // the total above only by the adjustment.
                sumPrices += Environment.NewLine + _PresentCharge.ToString("C");
            }

            return sumPrices;
        }
        #endregion
    }
}
