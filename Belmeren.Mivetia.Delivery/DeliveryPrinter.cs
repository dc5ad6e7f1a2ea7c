/*
 * Prints driver instruction sheets for SpotDelivery requests. CreateReport copies the delivery's
 * fields into a DelivererReport. Each Print variant then loads the order's charges and its
 * customer stop rows from MySQL, SetPrices maps the charges onto report fields, and the stop rows
 * become the report's data source. The single-delivery Print opens a preview window, while the
 * list overload sends each report straight to ReportWindow.Print with one database connection per
 * delivery. GetDetailQuery builds the stop query and can put the order's client row first.
 */
using System.Collections.Generic;
using System.Data;
using System.Reflection;
using System.Text;

using Belmeren.dss;
using Belmeren.dss.Forms2;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Reports;
using MySql.Data.MySqlClient;

namespace Belmeren.Mivetia.Delivery
{
	/// <summary>
	/// 配車指示書の印刷機能を提供します。
	/// </summary>
	public sealed class DeliveryPrinter
	{
		/// <summary>
		/// 配車指示書のレポートを作成します。
		/// </summary>
		/// <param name="delivery">単発の配送依頼</param>
		/// <returns>レポートオブジェクト</returns>
		private static DelivererReport CreateReport(SpotDelivery delivery)
		{
			// The visibility flags are read from SystemInfo when the report is built, so each
			// report follows the settings current at that moment.
			return new DelivererReport
			{
				// レポートパラメータの登録
				VisibleAgreed = SystemInfo.IsVisibleAgreedOfInstruction,
				VisiblePrice = SystemInfo.IsVisiblePriceOfInstruction,
				Agreed = delivery.Agreed,
				DriverName = delivery.DriverName,
				DriverTelephone = delivery.DriverTel,
				DriverFax = delivery.DriverFax,
				OrderCode = delivery.OrderCode,
				OrderNote = delivery.Note,
				PatternName = delivery.PatternName,
				PayType = delivery.PayTypeName,
				RouteName = delivery.OrderTypeName
			};
		}

		/// <summary>
		/// 配車指示書を印刷プレビューします。
		/// </summary>
		/// <param name="delivery">単発の配送依頼</param>
		/// <param name="info">操作者情報</param>
		public static void Print(SpotDelivery delivery, OperatorInfo info)
		{
			// レポートオブジェクトを作成
			DelivererReport report = CreateReport(delivery);

			// 代金の検索
			DataTable price, area;
			using (MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				// Both queries share one connection: the charge query comes from OrderSelector,
				// and the stop rows come from GetDetailQuery.
				price = db.GetDataTable(OrderSelector.GetOrderCharge(delivery.OrderId));
				// GetDetailQuery returns an undisposed command, so this using owns and disposes
				// it.
				using (MySqlCommand command = DeliveryPrinter.GetDetailQuery(delivery.OrderId))
					area = db.GetDataTable(command);
			}
			// SetPrices runs after the connection is closed, since it only reads the in-memory
			// table.
			SetPrices(price, report);

			// データソースをセット
			report.DataSource = area;
			report.InstructAddress = info.Sender;

			// プレビュー
			ReportWindow.PrintPreview(report, "配車指示書印刷", info, false);
		}

		/// <summary>
		/// 配送依頼リストから、複数の配車指示書を印刷します。
		/// </summary>
		/// <param name="deliveries">配送依頼</param>
		/// <param name="info">操作者情報</param>
		public static void Print(IEnumerable<SpotDelivery> deliveries, OperatorInfo info)
		{
			// An empty sequence prints nothing. Each delivery gets its own report and its own
			// connection, and is printed without a preview.
			foreach (SpotDelivery delivery in deliveries)
			{
				// レポートオブジェクトを作成
				DelivererReport report = CreateReport(delivery);

				// 代金の検索
				DataTable price, area;
				using (MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
				{
					price = db.GetDataTable(OrderSelector.GetOrderCharge(delivery.OrderId));
					using (MySqlCommand command = DeliveryPrinter.GetDetailQuery(delivery.OrderId))
						area = db.GetDataTable(command);
				}
				SetPrices(price, report);

				// データソースをセット
				report.InstructAddress = info.Sender;
				report.DataSource = area;

				// 指示書の印刷
				ReportWindow.Print(report);
			}
		}

		/// <summary>
		/// 指示書印刷用クエリーを生成します。
		/// </summary>
		/// <param name="orderId">伝票ID</param>
		/// <returns>指示書の印刷用クエリー</returns>
		private static MySqlCommand GetDetailQuery(int orderId)
		{
			StringBuilder query = new StringBuilder();
			query.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());

			// When the client setting is on, a client row with order_no -1 is added. Both selects
			// return the same columns in the same order, as the UNION requires, and the final
			// order by puts this -1 row first.
			if (SystemInfo.IsVisibleClientOfInstruction)
			{
				query.AppendLine("select ");
				query.AppendLine("	-1 as order_no,  ");
				query.AppendLine("'依頼主' as customer_type, ");
				query.AppendLine("	CONCAT( coalesce( DDK.kokyaku_mei, '' ) ,  ' ',  ");
				query.AppendLine("		coalesce( DDK.shiten_mei, '' ) , ' ',  ");
				query.AppendLine("		coalesce( DDK.busho_mei, '' ) ) as customer_name, ");
				query.AppendLine("	coalesce( DDK.tantousha_mei, '' ) as person_name,  ");
				query.AppendLine("	coalesce( DDK.tel, '' ) as customer_tel, ");
				query.AppendLine("	CONCAT( coalesce( KEN.value ), ");
				query.AppendLine("		coalesce( DDK.juusho2, '' ) , ' ',  ");
				query.AppendLine("		coalesce( DDK.juusho3, '' ) ) as customer_address, ");
				query.AppendLine("		'' as yotei_date, ");
				query.AppendLine("	coalesce( DDK.bikou, '' ) as customer_note ");
				query.AppendLine();
				query.AppendLine("from ");
				query.AppendLine("	d_denpyou DD ");
				query.AppendLine("	inner join d_denpyou_kokyaku DDK ");
				query.AppendLine("		on DD.id = DDK.denpyou_id ");
				query.AppendLine("		and DDK.order_no = -1 ");
				query.AppendLine("		and DD.id = @denpyou_id ");
				// The inner join with item id 24 drops the client row when juusho1_id has no
				// matching item, and the sheet then has no client row.
				query.AppendLine("	inner join item KEN ");
				query.AppendLine("		on KEN.sub_id = DDK.juusho1_id ");
				query.AppendLine("		and KEN.id = 24 ");
				query.AppendLine();
				// UNION without ALL also removes rows that are identical across the two parts.
				query.AppendLine("UNION ");
				query.AppendLine();
			}

			query.AppendLine("select ");
			query.AppendLine("	DDK.order_no as order_no,  ");
			// Labels exist only for order_no 0 to 10 and 19; any other order_no gets a NULL
			// customer_type.
			query.AppendLine("	CASE	 DDK.order_no  ");
			query.AppendLine("		when  0 THEN '荷受先' ");
			query.AppendLine("		when  1 THEN '立寄先１' ");
			query.AppendLine("		when  2 THEN '立寄先２' ");
			query.AppendLine("		when  3 THEN '立寄先３' ");
			query.AppendLine("		when  4 THEN '立寄先４' ");
			query.AppendLine("		when  5 THEN '立寄先５' ");
			query.AppendLine("		when  6 THEN '立寄先６' ");
			query.AppendLine("		when  7 THEN '立寄先７' ");
			query.AppendLine("		when  8 THEN '立寄先８' ");
			query.AppendLine("		when  9 THEN '立寄先９' ");
			query.AppendLine("		when 10 THEN '立寄先10' ");
			query.AppendLine("		when 19 THEN '荷届先' ");
			query.AppendLine("			END as customer_type, ");
			query.AppendLine("	CONCAT( coalesce( DDK.kokyaku_mei, '' ) ,  ' ',  ");
			query.AppendLine("		coalesce( DDK.shiten_mei, '' ) , ' ',  ");
			query.AppendLine("		coalesce( DDK.busho_mei, '' ) ) as customer_name, ");
			query.AppendLine("	coalesce( DDK.tantousha_mei, '' ) as person_name,  ");
			query.AppendLine("	coalesce( DDK.tel, '' ) as customer_tel, ");
			query.AppendLine("	CONCAT( coalesce( KEN.value ), ");
			query.AppendLine("		coalesce( DDK.juusho2, '' ) , ' ',  ");
			query.AppendLine("		coalesce( DDK.juusho3, '' ) ) as customer_address, ");
			// A set yotei_date is formatted as year, month, day, hour and minute, followed by the
			// value of the item with id 40 whose sub_id equals reserve_flg. A reserve_flg of 0, or
			// one with no matching item, adds nothing, and a NULL yotei_date gives an empty
			// string.
			query.AppendLine("	case when (DDK.yotei_date is not null) then ");
			query.AppendLine("		concat( ");
			query.AppendLine("			date_format(DDK.yotei_date, '%Y年 %m月 %d日  %k時 %i分 '), ");
			query.AppendLine("			coalesce( (select value from item where id = 40 and sub_id = DDK.reserve_flg and sub_id != 0), '' ) ");
			query.AppendLine("		) ");
			query.AppendLine("	else ");
			query.AppendLine("		'' ");
			query.AppendLine("	end as yotei_date, ");
			query.AppendLine("	coalesce( DDK.bikou, '' ) as customer_note ");
			query.AppendLine();
			query.AppendLine("from ");
			query.AppendLine("	d_denpyou DD ");
			query.AppendLine("	inner join d_denpyou_kokyaku DDK ");
			query.AppendLine("		on DD.id = DDK.denpyou_id ");
			// order_no >= 0 keeps the -1 client row out of this part, so that row appears only
			// through the optional part above.
			query.AppendLine("		and DDK.order_no >= 0 ");
			query.AppendLine("		and DD.id = @denpyou_id ");
			query.AppendLine("	inner join item KEN ");
			query.AppendLine("		on KEN.sub_id = DDK.juusho1_id ");
			query.AppendLine("		and KEN.id = 24 ");
			query.AppendLine();
			query.AppendLine("order by order_no ");

			// The caller owns the returned command and must dispose it.
			MySqlCommand command = new MySqlCommand(query.ToString());
			command.Parameters.AddWithValue("@denpyou_id", orderId);

			return command;
		}

		/// <summary>
		/// レポートに代金を設定します。
		/// </summary>
		/// <param name="dt">代金リスト</param>
		/// <param name="report">レポートオブジェクト</param>
		private static void SetPrices(DataTable dt, DelivererReport report)
		{
			// 代金リストを取得
			foreach (DataRow row in dt.Rows)
			{
				// Each charge row is read by its ryoukin_kubun_id. Types other than the six
				// handled below are ignored, and if two rows share a type the later one wins.
				PriceTypes priceType = (PriceTypes)row.ToInt32("ryoukin_kubun_id");
				switch (priceType)
				{
					// 基本料 = 売上
					case PriceTypes.SalesSubtotalTF:
						report.Sales = row.ToDecimal("price");
						break;
					// 高速代
					case PriceTypes.SalesTollway:
						report.Tallway = row.ToDecimal("price");
						break;
					// 立替経費
					case PriceTypes.AdvanceSubtotalTF:
						report.Advance = row.ToDecimal("price");
						break;
					// 消費税
					case PriceTypes.SalesTax:
						report.Tax = row.ToDecimal("price");
						break;
					// 割引額
					case PriceTypes.Discount:
						// The stored discount's sign is flipped, so -500 in the table shows as 500
						// on the report.
						report.Discount = row.ToDecimal("price") * -1;
						break;
					// 合計
					case PriceTypes.Total:
						report.Total = row.ToDecimal("price");
						break;
				}
			}
		}
	}
}
