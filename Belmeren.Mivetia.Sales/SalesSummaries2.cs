/*
 * Builds a per-customer sales summary for a date range by running four MySQL queries (carried-over
 * balance, sales, cash and receipts) on one connection and merging the results in memory. Each of
 * these queries groups by customer ID, so each list holds at most one entry per customer, and the
 * LINQ joins in Create pair entries one to one. Full outer joins are emulated by left-joining in
 * both directions and taking the union, first for sales against receipts and then for that result
 * against balances. The month overload of Create only builds the month's range and hands it to the
 * range overload.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.Mivetia.Common;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Sales
{
	/// <summary>
	/// 売上集計を取得します。
	/// </summary>
	public static class SalesSummaries2
	{
		#region Methods（Public）

		/// <summary>
		/// 指定された月の売上集計を作成して返します。
		/// </summary>
		/// <param name="target">対象月</param>
		public static ObservableCollection<SalesSummary2> Create(DateTime target)
		{
			// The range runs from day 1 of the target's month to its last day; DaysInMonth handles
			// month length, e.g. a target in February of a leap year gives day 29.
			var startDate = new DateTime(target.Year, target.Month, 1);
			// SQL between is inclusive at both ends, so the upper bound is the last day itself,
			// adjusted by DateEnd, rather than the next month's first day.
			var endDate = new DateTime(target.Year, target.Month, DateTime.DaysInMonth(target.Year, target.Month)).DateEnd();

			// Delegating means both entry points share the same queries and the same merging.
			return Create(startDate, endDate);
		}

		/// <summary>
		/// 指定された期間の売上集計を作成して返します。
		/// </summary>
		public static ObservableCollection<SalesSummary2> Create(DateTime beginDate, DateTime endDate)
		{
			// 現金（キャッシュ）を取得
			Collection<Cash> cashes;

			// 請求残高売上データを取得
			Collection<Balance> balances;

			// 入金および入金メモを取得
			Collection<Receipt> receipts;

			// 請求計算分売上データを取得
			Collection<Sales> salesList;

			// All four queries share this one connection, which is disposed before any merging;
			// the LINQ steps below only read the four in-memory collections and need no
			// connection.
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				// The four queries do not depend on each other, so their order here does not
				// change the result.
				cashes = GetCashes(beginDate, endDate, db);
				// Only beginDate is passed, because the balance query reads the state before the
				// range starts, not activity inside it.
				balances = GetBillBalances(beginDate, db);
				receipts = GetReceipts(beginDate, endDate, db);
				// A customer reaches the summary only if present in at least one of sales,
				// receipts or balances.
				salesList = GetBillSaleses(beginDate, endDate, db);
			}

			// 売上合計
			var salesCashes = salesList.GroupJoin(
				cashes,
				sales => sales.CustomerId,
				cash => cash.CustomerId,
				(sales, scJoin) => new { sales, scJoin }
				).SelectMany(
					c => c.scJoin.DefaultIfEmpty(),
					(c, cj) => new { c.sales.CustomerId, c.sales.CustomerCode, c.sales.CustomerName, c.sales.CustomerBranch, c.sales.CustomerPost, c.sales.Price, Cash = cj == null ? Decimal.Zero : cj.Price }
					);

			// 売上のある得意先（入金があれば付加）
			var receiptCustomers = salesCashes.GroupJoin(
				receipts,
				current => current.CustomerId,
				receipt => receipt.CustomerId,
				(current, temp) => new { current, temp }
				).SelectMany(
					c => c.temp.DefaultIfEmpty(),
					(c, rep) => new SalesSummary2 { CustomerId = c.current.CustomerId, CustomerCode = c.current.CustomerCode, CustomerName = c.current.CustomerName, CustomerBranch = c.current.CustomerBranch, CustomerPost = c.current.CustomerPost, Sales = c.current.Price, Cash = c.current.Cash, Receipt = rep == null ? Decimal.Zero : rep.Price, Fee = rep == null ? Decimal.Zero : rep.Fee, Offset = rep == null ? Decimal.Zero : rep.Offset }
					);

			// 入金のある得意先（売上があれば付加）
			var receiptOnly = receipts.GroupJoin(
				salesCashes,
				receipt => receipt.CustomerId,
				current => current.CustomerId,
				(receipt, temp) => new { receipt, temp }
				).SelectMany(
					c => c.temp.DefaultIfEmpty(),
					(c, cr) => new SalesSummary2 { CustomerId = c.receipt.CustomerId, CustomerCode = c.receipt.CustomerCode, CustomerName = c.receipt.CustomerName, CustomerBranch = c.receipt.CustomerBranch, CustomerPost = c.receipt.CustomerPost, Sales = cr == null ? Decimal.Zero : cr.Price, Cash = cr == null ? Decimal.Zero : cr.Cash, Receipt = c.receipt.Price, Fee = c.receipt.Fee, Offset = c.receipt.Offset }
					);

			// The joins above are left outer joins written as GroupJoin plus SelectMany over
			// DefaultIfEmpty, with missing amounts set to zero. Sales first take their cash, then
			// sales and receipts are each left-joined to the other. A customer with both sales and
			// receipts appears in both sides with the same amounts, and the union with
			// SalesSummaryComparar keeps one entry of each pair that comparer treats as equal.
			// Cash reaches a row only through a matching sales entry.
			var union = receiptCustomers.Union(receiptOnly, new SalesSummaryComparar()).Distinct();

			// 売上残高が存在する得意先
			var summariesCurrents = balances.GroupJoin(
				union,
				balance => balance.CustomerId,
				current => current.CustomerId,
				(balance, temp) => new { balance, temp }
				).SelectMany(
					c => c.temp.DefaultIfEmpty(),
					(c, current) => new SalesSummary2 { Balance = c.balance.Price, CustomerId = c.balance.CustomerId, CustomerCode = c.balance.CustomerCode, CustomerName = c.balance.CustomerName, CustomerBranch = c.balance.CustomerBranch, CustomerPost = c.balance.CustomerPost, Sales = current is null ? Decimal.Zero : current.Sales, Cash = current is null ? Decimal.Zero : current.Cash, Receipt = current is null ? Decimal.Zero : current.Receipt, Fee = current is null ? Decimal.Zero : current.Fee, Offset = current is null ? Decimal.Zero : current.Offset }
					);

			// 売上または入金が存在する得意先（売上残高があれば付加）
			var summariesReceipts = union.GroupJoin(
				balances,
				current => current.CustomerId,
				balance => balance.CustomerId,
				(current, temp) => new { current, temp }
				).SelectMany(
					c => c.temp.DefaultIfEmpty(),
					(c, balance) => new SalesSummary2 { Balance = balance == null ? Decimal.Zero : balance.Price, CustomerId = c.current.CustomerId, CustomerCode = c.current.CustomerCode, CustomerName = c.current.CustomerName, CustomerBranch = c.current.CustomerBranch, CustomerPost = c.current.CustomerPost, Sales = c.current.Sales, Cash = c.current.Cash, Receipt = c.current.Receipt, Fee = c.current.Fee, Offset = c.current.Offset }
					);

			// The same two-way left join is repeated against balances: customers with only a
			// carried-over balance get zero activity, and customers with only activity get Balance
			// zero. A customer with both, e.g. balance 20,000 and sales 50,000, gets the same
			// values on both sides, and the union keeps one when the comparer treats them as
			// equal. Sorting is by the code string, so codes order as text, not as numbers.
			var result = summariesCurrents
				.Union(summariesReceipts, new SalesSummaryComparar())
				.Distinct()
				.OrderBy(sales => sales.CustomerCode);

			// The deferred LINQ chain is enumerated here once and copied into a new collection, so
			// later changes to the returned collection do not touch the query lists.
			return new ObservableCollection<SalesSummary2>(result);
		}

		#endregion

		#region Methods（Private）

		/// <summary>
		/// 売掛残高を取得して返します。
		/// </summary>
		/// <param name="beginDate">対象開始日</param>
		private static Collection<Balance> GetBillBalances(DateTime beginDate, MySqlFacade db)
		{
			// Collects one Balance per customer whose carried-over amount is not zero.
			var list = new Collection<Balance>();

			var sb = new StringBuilder();
			sb.AppendLine("select ");
			sb.AppendLine("	mk.id as kokyaku_id, ");
			// Name columns use max only to satisfy the grouping by customer ID; each ID has one
			// customer record, so max returns that record's value.
			sb.AppendLine("	max(mk.kokyaku_code) as kokyaku_code, ");
			sb.AppendLine("	max(mk.kokyaku_mei) as kokyaku_mei, ");
			sb.AppendLine("	max(mk.shiten_mei) as shiten_mei, ");
			sb.AppendLine("	max(mk.busho_mei) as busho_mei, ");
			// The carried-over balance is the remaining balance on the last bill before the range
			// plus receipt-slip amounts dated after that bill's end date and before beginDate. For
			// example, a last bill ending on the 20th with 50,000 remaining and a receipt line of
			// -30,000 on the 25th gives 20,000 for a range starting on the 1st. wk is summed per
			// customer before the join, so several matching slips do not multiply
			// present_balance.
			sb.AppendLine("	sum(coalesce(dsd.present_balance, 0)) + coalesce(max(wk.price), 0) as price ");
			// The query starts from bills, so a customer without any bill ending before beginDate
			// has no row, even if receipt slips exist.
			sb.AppendLine("from d_seikyuu ds ");
			sb.AppendLine("	inner join d_seikyuu_detail dsd ");
			// Detail lines with a zero present_balance are excluded in the join, so a customer
			// whose last bill has no remaining balance gets no row, whatever wk holds.
			sb.AppendLine("		on ds.id = dsd.id and dsd.present_balance != 0 and ds.sakujo_flg = 0 ");
			sb.AppendLine("	inner join m_kokyaku mk ");
			// Bills are tied to customers by code, not by ID, and deleted bills and customers are
			// left out.
			sb.AppendLine("		on ds.account_code = mk.kokyaku_code and mk.sakujo_flg = 0 ");
			// wk is a left join, so a customer without qualifying slips keeps the bill balance
			// alone, with coalesce turning the missing sum into 0.
			sb.AppendLine("	left join ");
			sb.AppendLine("		(select ");
			sb.AppendLine("			ddk.kokyaku_id, ");
			sb.AppendLine("			sum(ddr.price) as price ");
			sb.AppendLine("		from d_denpyou dd ");
			sb.AppendLine("			inner join d_denpyou_kokyaku ddk ");
			// Only slips of type 210 whose customer link row has order_no -9999 are counted, and
			// deleted slips are skipped.
			sb.AppendLine("				on dd.id = ddk.denpyou_id and dd.denpyou_shubetsu_id = 210 and ddk.order_no = -9999 and dd.sakujo_flg = 0 ");
			sb.AppendLine("			inner join d_denpyou_ryoukin ddr ");
			// Only amount lines of kind 78 with a non-zero price are summed.
			sb.AppendLine("				on dd.id = ddr.denpyou_id and ddr.ryoukin_kubun_id = 78 and ddr.price != 0 ");
			sb.AppendLine("			inner join m_kokyaku mk_wk ");
			sb.AppendLine("				on mk_wk.id = ddk.kokyaku_id ");
			// The lower bound is the end date of the customer's last bill before beginDate; if
			// there is no such bill, max yields null, the comparison is not true and no slips
			// count.
			sb.AppendLine("		where dd.account_date < @beginDate and dd.account_date > ");
			sb.AppendLine("			(select max(ds_wk.end_date) from d_seikyuu ds_wk ");
			sb.AppendLine("				where ds_wk.account_code = mk_wk.kokyaku_code and ds_wk.end_date < @beginDate and ds_wk.sakujo_flg = 0) ");
			sb.AppendLine("		group by ddk.kokyaku_id) as wk ");
			sb.AppendLine("		on wk.kokyaku_id = mk.id ");
			sb.AppendLine("				 ");
			// Keeps only bills whose end date is the latest one before beginDate for that customer
			// code, so older bills do not add to the balance; bills sharing that latest end date
			// all pass and are summed.
			sb.AppendLine("where ds.end_date = ");
			sb.AppendLine("	(select max(ds_max.end_date) from d_seikyuu ds_max ");
			sb.AppendLine("		where ds.account_code = ds_max.account_code and ds_max.end_date < @beginDate and ds_max.sakujo_flg = 0 ) ");
			// Grouping by customer ID gives one row per customer.
			sb.AppendLine("group by mk.id ");
			sb.AppendLine("order by kokyaku_code; ");

			// The single @beginDate parameter serves all three places the text uses it: the slip
			// date, the wk bill subquery and the latest-bill subquery.
			using (var command = new MySqlCommand(sb.ToString()))
			{
				command.Parameters.AddWithValue("@beginDate", beginDate);

				using (var table = db.GetDataTable(command))
				{
					foreach (var row in table.Rows.Cast<System.Data.DataRow>())
					{
						// The price column cannot be null here, since both terms of the sum pass
						// through coalesce.
						var price = row.ToDecimal("price");

						// Zero balances are dropped, e.g. a remaining 50,000 settled by a -50,000
						// receipt line leaves the customer out of the balance list.
						if (price != Decimal.Zero)
						{
							list.Add(new Balance { CustomerBranch = row["shiten_mei"].ToString(), CustomerCode = row["kokyaku_code"].ToString(), CustomerId = row.ToInt32("kokyaku_id"), CustomerName = row["kokyaku_mei"].ToString(), CustomerPost = row["busho_mei"].ToString(), Price = price });
						}
					}
				}
			}

			// An empty list means no customer carries a balance; Create then builds rows only from
			// sales and receipts.
			return list;
		}

		/// <summary>
		/// 売上を取得して返します。
		/// </summary>
		/// <param name="beginDate">対象開始日</param>
		/// <param name="endDate">対象終了日</param>
		private static Collection<Sales> GetBillSaleses(DateTime beginDate, DateTime endDate, MySqlFacade db)
		{
			// Builds one Sales per customer from two sources added together: bills ending in the
			// range and cash slips dated in the range.
			var list = new Collection<Sales>();

			var sb = new StringBuilder();
			sb.AppendLine("select ");
			sb.AppendLine("	kokyaku_id, ");
			sb.AppendLine("	max(kokyaku_code) as kokyaku_code, ");
			sb.AppendLine("	max(kokyaku_mei) as kokyaku_mei, ");
			sb.AppendLine("	max(shiten_mei) as shiten_mei, ");
			sb.AppendLine("	max(busho_mei) as busho_mei, ");
			sb.AppendLine("	max(tantousha_mei) as tantousha_mei, ");
			sb.AppendLine("	sum(price) as price ");
			// The inner query stacks both sources with union all, which keeps duplicate rows;
			// plain union would merge two identical customer-and-amount rows and lose one amount.
			sb.AppendLine("from ( ");
			sb.AppendLine("	/* 請求書 */ ");
			sb.AppendLine("	select  ");
			sb.AppendLine("		mk.id as kokyaku_id,  ");
			sb.AppendLine("		mk.kokyaku_code, ");
			sb.AppendLine("		mk.kokyaku_mei, ");
			sb.AppendLine("		mk.shiten_mei, ");
			sb.AppendLine("		mk.busho_mei, ");
			sb.AppendLine("		mk.tantousha_mei, ");
			sb.AppendLine("		coalesce(dsd.present_charge, 0) as price ");
			sb.AppendLine("		from d_seikyuu ds ");
			sb.AppendLine("			inner join d_seikyuu_detail dsd ");
			sb.AppendLine("				on ds.id = dsd.id  ");
			// A bill counts when its end date falls inside the range, and detail lines with a zero
			// charge are skipped.
			sb.AppendLine("					and ds.end_date between @beginDate and @endDate ");
			sb.AppendLine("					and dsd.present_charge != 0 and ds.sakujo_flg = 0 ");
			sb.AppendLine("			inner join m_kokyaku mk ");
			sb.AppendLine("				on ds.account_code = mk.kokyaku_code and mk.sakujo_flg = 0 ");
			sb.AppendLine("	union all ");
			sb.AppendLine("	/* 現金伝票 */ ");
			sb.AppendLine("	select  ");
			sb.AppendLine("		mk.id as kokyaku_id, ");
			sb.AppendLine("		mk.kokyaku_code, ");
			sb.AppendLine("		mk.kokyaku_mei, ");
			sb.AppendLine("		mk.shiten_mei, ");
			sb.AppendLine("		mk.busho_mei, ");
			sb.AppendLine("		mk.tantousha_mei, ");
			sb.AppendLine("		coalesce(ddr.price, 0) as price ");
			sb.AppendLine("	from m_kokyaku mk ");
			sb.AppendLine("		inner join d_denpyou_kokyaku ddk  ");
			// Cash slips link to the customer through the link row with order_no -9999; deleted
			// customers are left out.
			sb.AppendLine("			on mk.id = ddk.kokyaku_id and ddk.order_no = -9999 and mk.sakujo_flg = 0 ");
			sb.AppendLine("		inner join d_denpyou dd ");
			sb.AppendLine("			on dd.id = ddk.denpyou_id  ");
			sb.AppendLine("			and dd.account_date between @beginDate and @endDate ");
			// Only slips of types 100, 110 and 120 with status 60 and payment method 1 are taken.
			sb.AppendLine("			and dd.denpyou_shubetsu_id in (100, 110, 120) and dd.denpyou_status = 60");
			sb.AppendLine("			and dd.shiharai_houhou_id = 1 and dd.sakujo_flg = 0 ");
			sb.AppendLine("		inner join d_denpyou_ryoukin ddr ");
			// Kind 49 amount lines supply the price; this branch has no non-zero filter, and zero
			// lines add nothing to the sum.
			sb.AppendLine("			on ddr.denpyou_id = dd.id and ddr.ryoukin_kubun_id = 49) as wk ");
			// The outer grouping adds both sources per customer, e.g. a bill charge of 80,000 and
			// cash slips of 12,000 give Price 92,000.
			sb.AppendLine("group by kokyaku_id ");
			sb.AppendLine("order by kokyaku_code ");

			using (var command = new MySqlCommand(sb.ToString()))
			{
				// Each parameter is set once and read by both branches of the union.
				command.Parameters.AddWithValue("@beginDate", beginDate);
				command.Parameters.AddWithValue("@endDate", endDate);

				using (var table = db.GetDataTable(command))
				{
					foreach (var row in table.Rows.Cast<System.Data.DataRow>())
					{
						// No zero filter here: a customer whose amounts cancel to 0 still gets a
						// Sales entry with Price 0, and therefore a summary row.
						list.Add(
							new Sales { CustomerBranch = row["shiten_mei"].ToString(), CustomerCode = row["kokyaku_code"].ToString(), CustomerId = row.ToInt32("kokyaku_id"), CustomerName = row["kokyaku_mei"].ToString(), CustomerPost = row["busho_mei"].ToString(), Price = row.ToDecimal("price") }
							);
					}
				}
			}

			return list;
		}

		/// <summary>
		/// 現金を取得して返します。
		/// </summary>
		/// <param name="beginDate">対象開始日</param>
		/// <param name="endDate">対象終了日</param>
		private static Collection<Cash> GetCashes(DateTime beginDate, DateTime endDate, MySqlFacade db)
		{
			// Only customer ID and total are read; names in the summary come from the matching
			// sales entry in Create.
			var list = new Collection<Cash>();

			var sb = new StringBuilder();
			sb.AppendLine("select ");
			sb.AppendLine("    ddka.kokyaku_id as kokyaku_id, ");
			sb.AppendLine("    sum( coalesce(ddr.price, 0) ) as price ");
			sb.AppendLine("from d_denpyou dd ");
			sb.AppendLine("    /* 現金伝票 */ ");
			sb.AppendLine("    inner join d_denpyou_kokyaku ddka ");
			sb.AppendLine("        on dd.id = ddka.denpyou_id ");
			sb.AppendLine("			and dd.account_date between @beginDate and @endDate ");
			sb.AppendLine("			and dd.denpyou_shubetsu_id in (100, 110, 120) and dd.denpyou_status = 60");
			// The slip filters match the cash branch of the sales query except that payment method
			// is compared with <= 1 instead of = 1.
			sb.AppendLine("			and ddka.order_no = -9999 and dd.shiharai_houhou_id <= 1 and dd.sakujo_flg = 0 ");
			sb.AppendLine("	inner join d_denpyou_ryoukin ddr ");
			// Zero-price amount lines are excluded before summing.
			sb.AppendLine("		on ddr.denpyou_id = dd.id and ddr.ryoukin_kubun_id = 49 and ddr.price != 0 ");
			// Grouping by customer ID keeps at most one Cash per customer, so the join in Create
			// never multiplies sales rows.
			sb.AppendLine("group by ddka.kokyaku_id ");

			using (var command = new MySqlCommand(sb.ToString()))
			{
				command.Parameters.AddWithValue("@beginDate", beginDate);
				command.Parameters.AddWithValue("@endDate", endDate);

				using (var table = db.GetDataTable(command))
				{
					foreach (var row in table.Rows.Cast<System.Data.DataRow>())
					{
						// No zero filter; an entry with 0 joins like any other and leaves the
						// row's Cash at 0.
						list.Add(
							new Cash { CustomerId = row.ToInt32("kokyaku_id"), Price = row.ToDecimal("price") }
							);
					}
				}
			}

			return list;
		}

		/// <summary>
		/// Sums, per customer, amount lines of kinds 49, 78 and 81 on slips with status 60 and
		/// payment method above 1 dated before the first day of target's month, and drops customers
		/// whose sum is zero.
		/// </summary>
		private static Collection<Balance> GetOrderBalances(DateTime target, MySqlFacade db)
		{
			var list = new Collection<Balance>();

			var sb = new StringBuilder();
			sb.AppendLine("select ");
			sb.AppendLine("	mk.id as kokyaku_id, ");
			sb.AppendLine("	mk.kokyaku_code, ");
			sb.AppendLine("	mk.kokyaku_mei, ");
			sb.AppendLine("	mk.shiten_mei, ");
			sb.AppendLine("	mk.busho_mei,  ");
			sb.AppendLine("	sum( coalesce(ddr.price, 0) ) as price ");
			sb.AppendLine("from m_kokyaku mk ");
			sb.AppendLine("	/* 伝票ベースの残高 */ ");
			sb.AppendLine("	inner join d_denpyou_kokyaku ddk ");
			sb.AppendLine("		on mk.id = ddk.kokyaku_id and ddk.order_no = -9999 and mk.sakujo_flg = 0 ");
			sb.AppendLine("	inner join d_denpyou dd ");
			// Its place among the appends does not matter, since the value only reaches the query
			// as the @startDate parameter.
			DateTime startDate = new DateTime(target.Year, target.Month, 1);
			sb.AppendLine("		on dd.id = ddk.denpyou_id and dd.account_date < @startDate and dd.shiharai_houhou_id > 1 and dd.denpyou_status = 60  ");
			// The text after -- is a MySQL comment, so the slip type list on this line is not
			// applied; the line break from AppendLine ends the comment before the next join.
			sb.AppendLine("			and dd.sakujo_flg = 0 -- and dd.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 150, 210) ");
			sb.AppendLine("	inner join d_denpyou_ryoukin ddr ");
			sb.AppendLine("		on dd.id = ddr.denpyou_id and ddr.ryoukin_kubun_id in (49, 78, 81) and ddr.price != 0 ");
			sb.AppendLine("group by mk.id ");

			using (var command = new MySqlCommand(sb.ToString()))
			{
				command.Parameters.AddWithValue("@startDate", startDate);

				using (var table = db.GetDataTable(command))
				{
					foreach (var row in table.Rows.Cast<System.Data.DataRow>())
					{
						var price = row.ToDecimal("price");

						// As in GetBillBalances, customers with a zero sum are left out.
						if (price != Decimal.Zero)
						{
							list.Add(new Balance { CustomerBranch = row["shiten_mei"].ToString(), CustomerCode = row["kokyaku_code"].ToString(), CustomerId = row.ToInt32("kokyaku_id"), CustomerName = row["kokyaku_mei"].ToString(), CustomerPost = row["busho_mei"].ToString(), Price = price });
						}
					}
				}
			}

			return list;
		}

		/// <summary>
		/// Sums, per customer, kind 49 amount lines on slips of the listed types dated within
		/// target's month, linked through the row with order_no -9999.
		/// </summary>
		private static Collection<Sales> GetOrderSaleses(DateTime target, MySqlFacade db)
		{
			var list = new Collection<Sales>();

			var sb = new StringBuilder();
			sb.AppendLine("select  ");
			sb.AppendLine("	mk.id as kokyaku_id,  ");
			sb.AppendLine("	mk.kokyaku_code, ");
			sb.AppendLine("	mk.kokyaku_mei, ");
			sb.AppendLine("	mk.shiten_mei, ");
			sb.AppendLine("	mk.busho_mei,  ");
			sb.AppendLine("	sum( coalesce(ddr.price, 0) ) as price ");
			sb.AppendLine("from m_kokyaku mk ");
			sb.AppendLine("	/* 通常伝票および締め伝・出精値引 */ ");
			sb.AppendLine("	inner join d_denpyou_kokyaku ddka  ");
			sb.AppendLine("		on mk.id = ddka.kokyaku_id and mk.sakujo_flg = 0 ");
			sb.AppendLine("	inner join d_denpyou dd ");
			sb.AppendLine("		on dd.id = ddka.denpyou_id  ");
			DateTime startDate = new DateTime(target.Year, target.Month, 1);
			// The month bounds are built the same way as in the month overload of Create, so both
			// cover the same days.
			var endDate = new DateTime(target.Year, target.Month, DateTime.DaysInMonth(target.Year, target.Month)).DateEnd();
			sb.AppendLine("			and dd.account_date between @startDate and @endDate ");
			sb.AppendLine("			and dd.denpyou_shubetsu_id in (100, 110, 111, 120, 121, 150, 200)  ");
			sb.AppendLine("			and ddka.order_no = -9999 and dd.sakujo_flg = 0 ");
			sb.AppendLine("	inner join d_denpyou_ryoukin ddr ");
			sb.AppendLine("		on ddr.denpyou_id = dd.id and ddr.ryoukin_kubun_id = 49 and ddr.price != 0 ");
			sb.AppendLine("group by mk.id ");

			using (var command = new MySqlCommand(sb.ToString()))
			{
				command.Parameters.AddWithValue("@startDate", startDate);
				command.Parameters.AddWithValue("@endDate", endDate);

				using (var table = db.GetDataTable(command))
				{
					foreach (var row in table.Rows.Cast<System.Data.DataRow>())
					{
						// No zero filter is applied to these sums.
						list.Add(
							new Sales { CustomerBranch = row["shiten_mei"].ToString(), CustomerCode = row["kokyaku_code"].ToString(), CustomerId = row.ToInt32("kokyaku_id"), CustomerName = row["kokyaku_mei"].ToString(), CustomerPost = row["busho_mei"].ToString(), Price = row.ToDecimal("price") }
							);
					}
				}
			}

			return list;
		}

		/// <summary>
		/// 入金を取得して返します。
		/// </summary>
		/// <param name="beginDate">対象開始日</param>
		/// <param name="endDate">対象終了日</param>
		private static Collection<Receipt> GetReceipts(DateTime beginDate, DateTime endDate, MySqlFacade db)
		{
			// Builds one Receipt per customer from type 210 slips dated in the range, split into
			// receipt, fee and offset amounts by amount-line kind.
			var list = new Collection<Receipt>();

			var sb = new StringBuilder();
			sb.AppendLine("select ");
			sb.AppendLine("	ddka.kokyaku_id as kokyaku_id, ");
			sb.AppendLine("	mk.kokyaku_code, ");
			sb.AppendLine("	mk.kokyaku_mei, ");
			sb.AppendLine("	mk.shiten_mei, ");
			sb.AppendLine("	mk.busho_mei,  ");
			// Each sum is negated, e.g. a slip whose receipt-kind lines total -30,000 reports a
			// receipt of 30,000.
			sb.AppendLine("	sum( coalesce(ddr_recept.price, 0) ) * -1 as receipt, ");
			sb.AppendLine("	sum( coalesce(ddr_fee.price, 0) ) * -1 as fee, ");
			// offset is quoted with backticks because OFFSET is a MySQL keyword.
			sb.AppendLine("	sum( coalesce(ddr_offset.price, 0) ) * -1 as `offset` ");
			sb.AppendLine("from m_kokyaku mk ");
			sb.AppendLine("	/* 入金伝票 */ ");
			sb.AppendLine("	inner join d_denpyou_kokyaku ddka ");
			sb.AppendLine("		on mk.id = ddka.kokyaku_id and mk.sakujo_flg = 0 ");
			sb.AppendLine("	inner join d_denpyou dd ");
			sb.AppendLine("		on dd.id = ddka.denpyou_id  ");
			sb.AppendLine("			and dd.account_date between @beginDate and @endDate ");
			// Slips are taken through inner joins and amounts through left joins, so a slip
			// without any of the listed kinds still counts and adds 0 to each sum.
			sb.AppendLine("			and dd.denpyou_shubetsu_id = 210 ");
			sb.AppendLine("			and ddka.order_no = -9999 and dd.sakujo_flg = 0 ");
			// Each of the three left joins is summed per slip before joining, so every join
			// matches at most one row per slip and no sum repeats.
			sb.AppendLine("	left join (select denpyou_id, sum(price) as price from d_denpyou_ryoukin ");
			// Kinds 71, 73 and 75 together make up the receipt amount.
			sb.AppendLine("		where ryoukin_kubun_id in (71, 73, 75) group by denpyou_id) ddr_recept ");
			sb.AppendLine("		on ddr_recept.denpyou_id = dd.id ");
			sb.AppendLine("	left join (select denpyou_id, sum(price) as price from d_denpyou_ryoukin ");
			// Kinds 72 and 77 together make up the fee.
			sb.AppendLine("		where ryoukin_kubun_id in (72, 77) group by denpyou_id) ddr_fee ");
			sb.AppendLine("		on ddr_fee.denpyou_id = dd.id ");
			sb.AppendLine("	left join (select denpyou_id, sum(price) as price from d_denpyou_ryoukin ");
			// Kind 76 alone makes up the offset.
			sb.AppendLine("		where ryoukin_kubun_id = 76 group by denpyou_id) ddr_offset ");
			sb.AppendLine("		on ddr_offset.denpyou_id = dd.id ");
			// Grouping by customer gives at most one Receipt per customer, which keeps the joins
			// in Create one to one.
			sb.AppendLine("group by ddka.kokyaku_id ");

			using (var command = new MySqlCommand(sb.ToString()))
			{
				command.Parameters.AddWithValue("@beginDate", beginDate);
				command.Parameters.AddWithValue("@endDate", endDate);

				using (var table = db.GetDataTable(command))
				{
					foreach (var row in table.Rows.Cast<System.Data.DataRow>())
					{
						// Price takes the receipt column, and fee and offset go to their own
						// fields, all with signs already flipped by the query.
						list.Add(
							new Receipt { CustomerBranch = row["shiten_mei"].ToString(), CustomerCode = row["kokyaku_code"].ToString(), CustomerId = row.ToInt32("kokyaku_id"), CustomerName = row["kokyaku_mei"].ToString(), CustomerPost = row["busho_mei"].ToString(), Price = row.ToDecimal("receipt"), Fee = row.ToDecimal("fee"), Offset = row.ToDecimal("offset") }
							);
					}
				}
			}

			// A customer whose receipts net to zero still gets an entry, and so a summary row with
			// Receipt 0.
			return list;
		}

		#endregion

		#region CLasses（Private）

		/// <summary>
		/// 売掛残高の情報を保持するクラスです。
		/// </summary>
		private class Balance
		{
			/// <summary>
			/// 得意先IDを取得または設定します。
			/// </summary>
			public int CustomerId { get; set; }

			/// <summary>
			/// 得意先コードを取得または設定します。
			/// </summary>
			public string CustomerCode { get; set; }

			/// <summary>
			/// 得意先名を取得または設定します。
			/// </summary>
			public string CustomerName { get; set; }

			/// <summary>
			/// 支店名を取得または設定します。
			/// </summary>
			public string CustomerBranch { get; set; }

			/// <summary>
			/// 部署名を取得または設定します。
			/// </summary>
			public string CustomerPost { get; set; }

			/// <summary>
			/// 売掛残高を取得または設定します。
			/// </summary>
			public decimal Price { get; set; }
		}

		/// <summary>
		/// 現金の情報を保持するクラスです。
		/// </summary>
		private class Cash
		{
			/// <summary>
			/// 得意先IDを取得または設定します。
			/// </summary>
			public int CustomerId { get; set; }

			/// <summary>
			/// 現金の金額を取得または設定します。
			/// </summary>
			public decimal Price { get; set; }
		}

		/// <summary>
		/// 入金（入金メモを含む）の情報を保持するクラスです。
		/// </summary>
		private class Receipt
		{
			/// <summary>
			/// 得意先IDを取得または設定します。
			/// </summary>
			public int CustomerId { get; set; }

			/// <summary>
			/// 得意先コードを取得または設定します。
			/// </summary>
			public string CustomerCode { get; set; }

			/// <summary>
			/// 得意先名を取得または設定します。
			/// </summary>
			public string CustomerName { get; set; }

			/// <summary>
			/// 支店名を取得または設定します。
			/// </summary>
			public string CustomerBranch { get; set; }

			/// <summary>
			/// 部署名を取得または設定します。
			/// </summary>
			public string CustomerPost { get; set; }

			/// <summary>
			/// 入金額を取得または設定します。
			/// </summary>
			public decimal Price { get; set; }

			/// <summary>
			/// 手数料を取得または設定します。
			/// </summary>
			public decimal Fee { get; set; }

			/// <summary>
			/// 相殺額を取得または設定します。
			/// </summary>
			public decimal Offset { get; set; }
		}

		/// <summary>
		/// 売上（請求計算分）の情報を保持するクラスです。
		/// </summary>
		private class Sales
		{
			/// <summary>
			/// 得意先IDを取得または設定します。
			/// </summary>
			public int CustomerId { get; set; }

			/// <summary>
			/// 得意先コードを取得または設定します。
			/// </summary>
			public string CustomerCode { get; set; }

			/// <summary>
			/// 得意先名を取得または設定します。
			/// </summary>
			public string CustomerName { get; set; }

			/// <summary>
			/// 支店名を取得または設定します。
			/// </summary>
			public string CustomerBranch { get; set; }

			/// <summary>
			/// 部署名を取得または設定します。
			/// </summary>
			public string CustomerPost { get; set; }

			/// <summary>
			/// 売上額を取得または設定します。
			/// </summary>
			public decimal Price { get; set; }
		}

		#endregion
	}
}
