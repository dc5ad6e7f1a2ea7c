/*
 * Builds per-customer sales summaries for a date range from MySQL. One of two private query
 * builders makes a command that returns one row per customer and charge pattern. GetCollection
 * turns the rows that pass the checked-pattern filter into Summary items and groups them under one
 * SalesSummary per customer. The builders and the loop share a fixed set of column aliases, which
 * the loop reads back by name. The account-based path unions slip rows with statement-linked rows,
 * then moves each customer's Total to the Sales of its SalesSummaries2 entry and shifts the gap
 * into Tax.
 */
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Sales {
    public static class SalesSummaries {
        /// <summary>
        /// Wraps the overload below in a connection made from ConnectionInfo.ConnectionString,
        /// which is disposed once the list is built. The empty list created first is replaced by
        /// the inner call's result.
        /// </summary>
        public static ObservableCollection<SalesSummary> GetCollection(DateTime beginDate, DateTime endDate, ObservableCollection<PatternInfo> patterns, bool isCash, bool isMonthly, string beginCustomerCode, string endCustomerCode, bool isAccountBase = false, bool showDepositAmountInSalesList = false) {
            var list = new ObservableCollection<SalesSummary>();
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
                list = GetCollection(beginDate, endDate, patterns, isCash, isMonthly, beginCustomerCode, endCustomerCode, db, isAccountBase, showDepositAmountInSalesList);
            }
            return list;
        }

        /// <summary>
        /// Uses the caller's db and leaves it open. Customers appear in the order in which each
        /// one's first row comes back from the query.
        /// </summary>
        public static ObservableCollection<SalesSummary> GetCollection(DateTime beginDate, DateTime endDate, ObservableCollection<PatternInfo> patterns, bool isCash, bool isMonthly, string beginCustomerCode, string endCustomerCode, MySqlFacade db, bool isAccountBase = false, bool showDepositAmountInSalesList = false) {
            var list = new ObservableCollection<SalesSummary>();
            // With neither mode set, no query is built or run and the result is an empty list.
            if (!isCash && !isMonthly) {
                return list;
            }

            MySqlCommand command;
            if (isAccountBase) {
                command = GetQueryAccountBase(beginDate, endDate, isCash, isMonthly, beginCustomerCode, endCustomerCode);
            } else {
                command = GetQuery(beginDate, endDate, isCash, isMonthly, beginCustomerCode, endCustomerCode, showDepositAmountInSalesList);
            }

            // The rate for endDate is the only rate used for the fallback tax below, whatever the
            // slip dates inside the range.
            var taxData = Tax.Create(endDate);
            var taxRate = taxData.Rate;

            // The command and the table are both disposed on leaving these blocks, also when a
            // column conversion throws.
            using (command) {
                using (var dt = db.GetDataTable(command)) {
                    var summaries = new ObservableCollection<Summary>();
                    foreach (DataRow row in dt.Rows) {
                        var patternName = row["pattern_name"].ToString();
                        // When no pattern is checked, no Summary is made at all. Every customer in
                        // the table still gets a SalesSummary below, with all sums zero and an
                        // empty Summaries list. patterns is only read once a row exists, so a null
                        // list throws only when the query returns rows.
                        if (patterns.Any(pattern => pattern.IsChecked)) {
                            // Pattern names are compared exactly, case included, against checked
                            // entries only.
                            if (patterns.Any(pattern => pattern.Name == patternName && pattern.IsChecked)) {
                                // Tax comes from the query's tax column and is recomputed from
                                // Sales at the end-date rate only when that value is zero.
                                var @s = new Summary {
                                    Advance = row.ToDecimal("advance"),
                                    BestDiscount = row.ToDecimal("bestdiscount"),
                                    Count = row.ToInt32("count"),
                                    CustomerCode = row["account_code"].ToString(),
                                    Discount = row.ToDecimal("discount"),
                                    PatternName = patternName,
                                    Receipt = row.ToDecimal("receipt"),
                                    Sales = row.ToDecimal("sales"),
                                    Tax = row.ToDecimal("tax")
                                };
                                if( @s.Tax == 0 ) {
                                    @s.Tax = Tax.Calculate(@s.Sales, taxRate);
                                }
                                // Example: advance 200, bestdiscount 0, discount -100, receipt
                                // 300, sales 1000 and tax 100 give 1200 when
                                // showDepositAmountInSalesList is false and 1500 when it is true.
                                // The query's total column is not read for these rows.
                                @s.Total = @s.Advance + @s.BestDiscount + @s.Discount + ( showDepositAmountInSalesList ? @s.Receipt : 0 ) + @s.Sales + @s.Tax;
                                summaries.Add(@s);
                            } else if (string.IsNullOrEmpty(patternName)) {
                                var @s = new Summary {
                                    Advance = 0,
                                    BestDiscount = row.ToDecimal("bestdiscount"),
                                    Count = row.ToInt32("count"),
                                    CustomerCode = row["account_code"].ToString(),
                                    Discount = row.ToDecimal("discount"),
                                    Receipt = row.ToDecimal("receipt"),
                                    Sales = row.ToDecimal("sales"),
                                    Tax = row.ToDecimal("tax"),
                                    Total = row.ToDecimal("total")
                                };
                                // When both amounts are nonzero, the receipt label set next wins.
                                // When both are zero, PatternName is left unset.
                                if (@s.BestDiscount != 0) {
                                    @s.PatternName = "出精値引";
                                }
                                if (@s.Receipt != 0) {
                                    @s.PatternName = "入金";
                                }
                                summaries.Add(@s);
                            }
                        }
                    }

                    // Groups the raw table rows, not the summaries, by code, kana and name, so a
                    // customer whose rows were all filtered out still gets an entry. Each sum
                    // rescans summaries for that code, so the work grows with customers times
                    // summaries.
                    foreach (var summary in dt.AsEnumerable().GroupBy(row => new {
                            Code = row["account_code"].ToString(),
                            Kana = row["account_kana"].ToString(),
                            Name = row["account_name"].ToString()
                        }).
                        Select(r => new SalesSummary {
                            CustomerCode = r.Key.Code,
                            CustomerKana = r.Key.Kana,
                            CustomerName = r.Key.Name,
                            Count = summaries.Where(summry => summry.CustomerCode == r.Key.Code).Sum(r1 => r1.Count),
                            Advance = summaries.Where(summry => summry.CustomerCode == r.Key.Code).Sum(r1 => r1.Advance),
                            Receipt = summaries.Where(summry => summry.CustomerCode == r.Key.Code).Sum(r1 => r1.Receipt),
                            BestDiscount = summaries.Where(summry => summry.CustomerCode == r.Key.Code).Sum(r1 => r1.BestDiscount),
                            Discount = summaries.Where(summry => summry.CustomerCode == r.Key.Code).Sum(r1 => r1.Discount),
                            Sales = summaries.Where(summry => summry.CustomerCode == r.Key.Code).Sum(r1 => r1.Sales),
                            Tax = summaries.Where(summry => summry.CustomerCode == r.Key.Code).Sum(r1 => r1.Tax),
                            Total = summaries.Where(summry => summry.CustomerCode == r.Key.Code).Sum(r1 => r1.Total),
                        })) {
                        // Attaches the customer's Summary items in the order they were added.
                        var collection = summaries.Where(s => summary.CustomerCode == s.CustomerCode);
                        summary.Summaries = new ObservableCollection<Summary>(collection);
                        list.Add(summary);
                    }
                    // Clears the table's rows and schema. Nothing reads dt after this point.
                    dt.Reset();

                    // accountBase の場合は請求をすこしいじる
                    if( isAccountBase ) {
                        // 請求データ取得
                        var seikyuu = SalesSummaries2.Create(beginDate, endDate.DateEnd());

                        // Only customers with an entry in seikyuu are changed. All others keep
                        // their summed figures.
                        foreach( var summary in list ) {
                            if( seikyuu.Any(c => c.CustomerCode == summary.CustomerCode) ) {
                                // ０円の請求: a customer whose own statement comes to zero
                                // keeps its summed totals; other customers' statements play no part.
                                if( !seikyuu.Any(c => c.CustomerCode == summary.CustomerCode && c.Sales == 0) ) {
                                    // When one customer has several entries, only the first one's
                                    // Sales is used.
                                    var cash = seikyuu.First(c => c.CustomerCode == summary.CustomerCode).Sales;
                                    if( summary.Total != cash ) {
                                        // Example: a Total of 10,500 and a statement Sales of
                                        // 10,000 lower Tax by 500 and set Total to 10,000. The
                                        // other parts stay as they are, so if Total equalled the
                                        // parts plus Tax before, it still does.
                                        summary.Tax -= ( summary.Total - cash );
                                        summary.Total = cash;
                                    }
                                }
                            }
                        }
                    }
                }
            }
            return list;
        }

        /// <summary>
        /// Selects slips with denpyou_status 60 and sakujo_flg 0 whose account date falls in the
        /// range, and groups them to one row per customer and pattern. Each charge column sums, per
        /// slip, the single d_denpyou_ryoukin price of one ryoukin_kubun_id, or 0 when the slip has
        /// none. MySQL raises an error if a slip holds two lines of the same kind, because the
        /// scalar subquery would then return more than one row.
        /// </summary>
        private static MySqlCommand GetQuery(DateTime beginDate, DateTime endDate, bool isCash, bool isMonthly, string beginCustomerCode, string endCustomerCode, bool showDepositAmountInSalesList = false) {
            var query = new StringBuilder();
            query.AppendLine("select ");
            query.AppendLine("    mk.id as account_id, ");
            // MAX only satisfies the grouping. All rows in a group share one mk.id, so each
            // customer column has a single value.
            query.AppendLine("    coalesce(MAX(mk.kokyaku_code), '') as account_code, ");
            // Joins name, branch and department with newlines. The branch line is left out when
            // the branch is empty and the department is not: name A, empty branch and department C
            // give A\nC, while A, B and C give A\nB\nC.
            query.AppendLine("    trim( concat( ");
            query.AppendLine("        coalesce(MAX(mk.kokyaku_mei), ''), '\n', ");
            query.AppendLine("        if( length( MAX(mk.shiten_mei) ) = 0 && length( MAX(mk.busho_mei) ) != 0, '', concat(coalesce( MAX(mk.shiten_mei), ''), '\n') ), ");
            query.AppendLine("        coalesce( MAX(mk.busho_mei), '') ) ) as account_name, ");
            query.AppendLine("    coalesce(MAX(mk.kokyaku_mei_kana), '') as account_kana, ");
            // limit 1 keeps the scalar subquery to one row when several master rows share a
            // pattern_id. When none matches, the result is the empty name that GetCollection
            // handles in its own branch.
            query.AppendLine("    coalesce((select pattern_name from m_ryoukin_kihon as mrk where mrk.pattern_id = DD.pattern_id limit 1), '') as pattern_name, ");
            // ddr49 yields one row per slip, so each slip is counted once in its group.
            query.AppendLine("    coalesce(count(DD.id), 0) as count, ");
            query.AppendLine("    sum(coalesce((select price from d_denpyou_ryoukin ddr where ddr.denpyou_id = DD.id and ddr.ryoukin_kubun_id = 19), 0) ) as sales, ");
            query.AppendLine("    sum(coalesce((select price from d_denpyou_ryoukin ddr where ddr.denpyou_id = DD.id and ddr.ryoukin_kubun_id = 41), 0) ) as tax, ");
            query.AppendLine("    sum(coalesce((select price from d_denpyou_ryoukin ddr where ddr.denpyou_id = DD.id and ddr.ryoukin_kubun_id = 29), 0) ) as advance, ");
            query.AppendLine("    sum(coalesce((select price from d_denpyou_ryoukin ddr where ddr.denpyou_id = DD.id and ddr.ryoukin_kubun_id = 42), 0) ) as discount, ");
            // receipt is only summed when deposits are shown and is a constant 0 otherwise. This
            // matches the caller, which adds Receipt into Total only in that case.
            if (showDepositAmountInSalesList) {
                query.AppendLine("    sum(coalesce((select price from d_denpyou_ryoukin ddr where ddr.denpyou_id = DD.id and ddr.ryoukin_kubun_id = 78), 0) ) as receipt, ");
            } else {
                query.AppendLine("    0 as receipt, ");
            }
            query.AppendLine("    sum(coalesce((select price from d_denpyou_ryoukin ddr where ddr.denpyou_id = DD.id and ddr.ryoukin_kubun_id = 81), 0) ) as bestdiscount, ");
            // ddr49 sums the nonzero charge lines 49, 78 and 81 per slip, so each slip joins
            // once.
            query.AppendLine("    sum(coalesce(ddr49.price, 0)) as total ");
            query.AppendLine();
            query.AppendLine("from d_denpyou as DD ");
            query.AppendLine("    inner join d_denpyou_kokyaku as DDK ");
            query.AppendLine("        on  DD.id = DDK.denpyou_id ");
            query.AppendLine("        and DDK.order_no = -9999 ");
            // Both bounds are inclusive. An empty bound leaves that side open, and with both empty
            // no code filter is added. The same tests decide which parameters are added below, so
            // the two places must change together.
            if (!string.IsNullOrEmpty(beginCustomerCode) && !string.IsNullOrEmpty(endCustomerCode)) {
                query.AppendLine("        and DDK.kokyaku_code between @begin_kokyaku_code and @end_kokyaku_code ");
            } else if (!string.IsNullOrEmpty(beginCustomerCode)) {
                query.AppendLine("        and DDK.kokyaku_code >= @begin_kokyaku_code ");
            } else if (!string.IsNullOrEmpty(endCustomerCode)) {
                query.AppendLine("        and DDK.kokyaku_code <= @end_kokyaku_code ");
            }
            query.AppendLine("        and DD.account_date between @begin_date and @end_date ");

            // With both modes set, no payment-method filter is added and only the slip types limit
            // the rows. Type 210 is in the monthly lists only when deposits are shown. The
            // cash-only list never has 130, 200 or 210.
            if (isCash & isMonthly) {
                if (showDepositAmountInSalesList) {
                    query.AppendLine("        and DD.denpyou_shubetsu_id in (100,110,111,120,121,130,150,200,210) ");
                } else {
                    query.AppendLine("        and DD.denpyou_shubetsu_id in (100,110,111,120,121,130,150,200) ");
                }
            } else if (isCash) {
                query.AppendLine("        and DD.denpyou_shubetsu_id in (100,110,111,120,121,150) ");
                query.AppendLine("        and DD.shiharai_houhou_id in (0,1,4) ");
            } else if (isMonthly) {
                if (showDepositAmountInSalesList) {
                    query.AppendLine("        and DD.denpyou_shubetsu_id in (100,110,111,120,121,130,150,200,210) ");
                } else {
                    query.AppendLine("        and DD.denpyou_shubetsu_id in (100,110,111,120,121,130,150,200) ");
                }
                query.AppendLine("        and DD.shiharai_houhou_id in (2,3,5,11) ");
            } else {
                query.AppendLine("			and DD.shiharai_houhou_id = -1 ");
            }
            query.AppendLine("        and DD.denpyou_status = 60 ");
            query.AppendLine("        and DD.sakujo_flg = 0 ");
            // Being an inner join, this also drops every slip that has no nonzero line of kind 49,
            // 78 or 81.
            query.AppendLine("    inner join (select denpyou_id, sum(price) as price from d_denpyou_ryoukin ");
            query.AppendLine("        where ryoukin_kubun_id in (49, 78, 81) and price != 0 group by denpyou_id) as ddr49 ");
            query.AppendLine("        on DD.id = ddr49.denpyou_id ");
            query.AppendLine("    inner join m_kokyaku as mk ");
            query.AppendLine("        on DDK.kokyaku_id = mk.id ");
            // account_id is an alias of mk.id, so rows are grouped by customer and pattern.
            query.AppendLine("group by ");
            query.AppendLine("    mk.id, account_id, DD.pattern_id");

            // The command has no connection of its own. GetCollection runs it through
            // db.GetDataTable and disposes it.
            var command = new MySqlCommand(query.ToString());
            command.Parameters.AddWithValue("@begin_date", beginDate);
            command.Parameters.AddWithValue("@end_date", endDate.DateEnd());
            if (!string.IsNullOrEmpty(beginCustomerCode)) {
                command.Parameters.AddWithValue("@begin_kokyaku_code", beginCustomerCode);
            }
            if (!string.IsNullOrEmpty(endCustomerCode)) {
                command.Parameters.AddWithValue("@end_kokyaku_code", endCustomerCode);
            }
            return command;
        }

        /// <summary>
        /// Unions two selects that must keep the same 13 columns in the same order, because union
        /// matches columns by position and the caller reads them by the first select's aliases. The
        /// first select covers slips paid by method 0, 1 or 4 that carry a nonzero kind-49 line.
        /// The second covers slips linked to undeleted statements whose end date falls in the
        /// range.
        /// </summary>
        private static MySqlCommand GetQueryAccountBase(DateTime beginDate, DateTime endDate, bool isCash, bool isMonthly, string beginCustomerCode, string endCustomerCode) {
            var query = new StringBuilder();
            query.AppendLine("select ");
            query.AppendLine("    mk.id as account_id, ");
            query.AppendLine("    coalesce(MAX(mk.kokyaku_code), '') as account_code, ");
            query.AppendLine("    trim( concat( ");
            query.AppendLine("        coalesce(MAX(mk.kokyaku_mei), ''), '\n', ");
            query.AppendLine("        if( length(MAX(mk.shiten_mei) ) = 0 && length(MAX(mk.busho_mei) ) != 0, '', concat(coalesce(MAX(mk.shiten_mei), ''), '\n') ), ");
            query.AppendLine("        coalesce(MAX(mk.busho_mei), '') ) ) as account_name, ");
            query.AppendLine("    coalesce(MAX(mk.kokyaku_mei_kana), '') as account_kana, ");
            query.AppendLine("    coalesce((select pattern_name from m_ryoukin_kihon as mrk where mrk.pattern_id = DD.pattern_id limit 1), '') as pattern_name, ");
            query.AppendLine("    coalesce(count(DD.id), 0) as count, ");
            query.AppendLine("    sum(coalesce((select price from d_denpyou_ryoukin ddr where ddr.denpyou_id = DD.id and ddr.ryoukin_kubun_id = 19), 0) ) as sales, ");
            query.AppendLine("    sum(coalesce((select price from d_denpyou_ryoukin ddr where ddr.denpyou_id = DD.id and ddr.ryoukin_kubun_id = 41), 0) ) as tax, ");
            query.AppendLine("    sum(coalesce((select price from d_denpyou_ryoukin ddr where ddr.denpyou_id = DD.id and ddr.ryoukin_kubun_id = 29), 0) ) as advance, ");
            query.AppendLine("    sum(coalesce((select price from d_denpyou_ryoukin ddr where ddr.denpyou_id = DD.id and ddr.ryoukin_kubun_id = 42), 0) ) as discount, ");
            // Receipt and best discount are fixed at 0 in this part, so these figures come only
            // from the statement part.
            query.AppendLine("    0 as receipt, ");
            query.AppendLine("    0 as bestdiscount, ");
            // total is the slip's kind-49 price. Rows with a pattern name ignore it in the caller
            // and rebuild Total from the parts.
            query.AppendLine("    sum(coalesce((select price from d_denpyou_ryoukin ddr where ddr.denpyou_id = DD.id and ddr.ryoukin_kubun_id = 49), 0) ) as total ");
            query.AppendLine();
            query.AppendLine("from d_denpyou as DD ");
            query.AppendLine("    inner join d_denpyou_kokyaku as DDK ");
            query.AppendLine("        on  DD.id = DDK.denpyou_id ");
            query.AppendLine("        and DDK.order_no = -9999 ");
            if (!string.IsNullOrEmpty(beginCustomerCode) && !string.IsNullOrEmpty(endCustomerCode)) {
                query.AppendLine("        and DDK.kokyaku_code between @begin_kokyaku_code and @end_kokyaku_code ");
            } else if (!string.IsNullOrEmpty(beginCustomerCode)) {
                query.AppendLine("        and DDK.kokyaku_code >= @begin_kokyaku_code ");
            } else if (!string.IsNullOrEmpty(endCustomerCode)) {
                query.AppendLine("        and DDK.kokyaku_code <= @end_kokyaku_code ");
            }
            query.AppendLine("       and DD.account_date between @begin_date and @end_date ");
            query.AppendLine("       and DD.denpyou_shubetsu_id in (100,110,111,120,121,130,150) ");
            query.AppendLine("       and DD.shiharai_houhou_id in (0,1,4) ");
            // When isCash is false, this -1 test is added next to the in (0,1,4) test above, so no
            // slip passes and only the statement part contributes.
            if (isCash) {
                query.AppendLine("			and DD.shiharai_houhou_id in (0,1,4) ");
            } else {
                query.AppendLine("			and DD.shiharai_houhou_id = -1 ");
            }
            query.AppendLine("        and DD.denpyou_status = 60 ");
            query.AppendLine("        and DD.sakujo_flg = 0 ");
            query.AppendLine("    inner join d_denpyou_ryoukin as ddr49 ");
            query.AppendLine("        on DD.id = ddr49.denpyou_id ");
            query.AppendLine("            and ddr49.ryoukin_kubun_id = 49 ");
            query.AppendLine("            and ddr49.price != 0 ");
            query.AppendLine("    inner join m_kokyaku as mk ");
            query.AppendLine("        on DDK.kokyaku_id = mk.id ");
            query.AppendLine("group by ");
            query.AppendLine("    account_id, DD.pattern_id");
            // union distinct drops grouped rows that are identical in every column across the two
            // parts.
            query.AppendLine("union distinct ");

            query.AppendLine("select ");
            query.AppendLine("    mk.id as account_id, ");
            query.AppendLine("    coalesce(mk.kokyaku_code, '') as account_code, ");
            query.AppendLine("    trim( concat( ");
            query.AppendLine("        coalesce(mk.kokyaku_mei, ''), '\n', ");
            query.AppendLine("        if( length(mk.shiten_mei ) = 0 && length(mk.busho_mei ) != 0, '', concat(coalesce(mk.shiten_mei, ''), '\n') ), ");
            query.AppendLine("        coalesce(mk.busho_mei, '') ) ) as account_name, ");
            query.AppendLine("    coalesce(mk.kokyaku_mei_kana, '') as account_kana, ");
            query.AppendLine("    coalesce((select pattern_name from m_ryoukin_kihon as mrk where mrk.pattern_id = DD.pattern_id limit 1), '') as pattern_name, ");
            query.AppendLine("    coalesce(count(DD.id), 0) as count, ");
            query.AppendLine("    sum(coalesce((select price from d_denpyou_ryoukin ddr where ddr.denpyou_id = DD.id and ddr.ryoukin_kubun_id = 19), 0) ) as sales, ");
            // In SQL, a comparison with null is never true, so this column always yields 0 and each
            // billed pattern's tax is worked out from its sales. A statement's tax covers all of its
            // patterns and receipts, so it can't stand for the tax of one row.
            query.AppendLine("    case when MAX(dsdetail.tax) != null then MAX(dsdetail.tax) else 0 end as tax, ");
            query.AppendLine("    sum(coalesce((select price from d_denpyou_ryoukin ddr where ddr.denpyou_id = DD.id and ddr.ryoukin_kubun_id = 29), 0) ) as advance, ");
            query.AppendLine("    sum(coalesce((select price from d_denpyou_ryoukin ddr where ddr.denpyou_id = DD.id and ddr.ryoukin_kubun_id = 42), 0) ) as discount, ");
            query.AppendLine("    sum(coalesce((select price from d_denpyou_ryoukin ddr where ddr.denpyou_id = DD.id and ddr.ryoukin_kubun_id = 78), 0) ) as receipt, ");
            query.AppendLine("    sum(coalesce((select price from d_denpyou_ryoukin ddr where ddr.denpyou_id = DD.id and ddr.ryoukin_kubun_id = 81), 0) ) as bestdiscount, ");
            // total is 0 here, so a row from this part with no pattern name ends up with Total 0
            // in the caller, which copies this column.
            query.AppendLine("    0 as total ");
            query.AppendLine();
            // Statements are chosen by end_date within the range, and no slip account date is
            // tested in this part.
            query.AppendLine("from d_seikyuu ds ");
            query.AppendLine(" 	inner join d_seikyuu_detail dsdetail ");
            query.AppendLine("		on ds.id = dsdetail.id ");
            query.AppendLine(" 	inner join d_seikyuu_to_denpyou dsd ");
            query.AppendLine("		on ds.end_date between @begin_date and @end_date and ds.id = dsd.seikyuu_id and ds.sakujo_flg = 0 ");
            query.AppendLine("	inner join d_denpyou as DD ");
            query.AppendLine("		on dsd.denpyou_id = DD.id and DD.denpyou_status = 60 ");
            // isMonthly also lets payment method 0 through here. Without it, the -1 test leaves
            // this part empty.
            if (isMonthly) {
                query.AppendLine("			and DD.shiharai_houhou_id in (0,2,3,5,11) ");
            } else {
                query.AppendLine("			and DD.shiharai_houhou_id = -1 ");
            }
            query.AppendLine("		and DD.denpyou_shubetsu_id in (100,110,111,120,121,130,150,200,210) and DD.sakujo_flg = 0 ");
            query.AppendLine("	inner join d_denpyou_kokyaku as DDK ");
            query.AppendLine("		on  DD.id = DDK.denpyou_id and DDK.order_no = -9999 ");
            if (!string.IsNullOrEmpty(beginCustomerCode) && !string.IsNullOrEmpty(endCustomerCode)) {
                query.AppendLine("        and DDK.kokyaku_code between @begin_kokyaku_code and @end_kokyaku_code ");
            } else if (!string.IsNullOrEmpty(beginCustomerCode)) {
                query.AppendLine("        and DDK.kokyaku_code >= @begin_kokyaku_code ");
            } else if (!string.IsNullOrEmpty(endCustomerCode)) {
                query.AppendLine("        and DDK.kokyaku_code <= @end_kokyaku_code ");
            }
            // Serves only as a filter: slips without a nonzero 49, 78 or 81 line drop out, and the
            // prices come from the subqueries above.
            query.AppendLine("	inner join (select denpyou_id from d_denpyou_ryoukin ");
            query.AppendLine("		where ryoukin_kubun_id in (49, 78, 81) and price != 0 group by denpyou_id) as ddr49 ");
            query.AppendLine("		on DD.id = ddr49.denpyou_id ");
            query.AppendLine("	inner join m_kokyaku as mk ");
            query.AppendLine("		on DDK.kokyaku_id = mk.id ");
            query.AppendLine("group by ");
            query.AppendLine("    account_id, DD.pattern_id ");

            // Each parameter is added once and is used by both selects of the union.
            var command = new MySqlCommand(query.ToString());
            command.Parameters.AddWithValue("@begin_date", beginDate);
            command.Parameters.AddWithValue("@end_date", endDate.DateEnd());
            if (!string.IsNullOrEmpty(beginCustomerCode)) {
                command.Parameters.AddWithValue("@begin_kokyaku_code", beginCustomerCode);
            }
            if (!string.IsNullOrEmpty(endCustomerCode)) {
                command.Parameters.AddWithValue("@end_kokyaku_code", endCustomerCode);
            }
            return command;
        }
    }
}
