/*
 * Reads imported delivery rows for one receiving client within a received-date range, soft-deletes
 * the rows a user has checked, and turns checked rows into spot orders. Each public operation has
 * two overloads: one opens and disposes its own connection, and one runs on a MySqlFacade the
 * caller supplies. RegistToOrder groups rows by their trimmed order number, and SetOrder fills one
 * SpotOrder per group. SetOrder gets its charges from MelbefenPriceCalculator and its client,
 * receipt and account customers from the prefix party whose code starts the order number. After
 * RegisterSpot succeeds, each row in the group is linked to the new order id, and the whole batch
 * is committed or rolled back together.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

using System.Data;
using System.Windows;

using Belmeren.Database;
using Belmeren.Tools.Utilities;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Order;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using MySql.Data.MySqlClient;

namespace Belmeren.Mivetia.Telterio
{
	public static class MelbefenDeliveryItems
	{
		/// <summary>
		/// The connection is disposed only after the inner overload has read every row into the
		/// collection, so the returned items do not depend on it.
		/// </summary>
		public static System.Collections.ObjectModel.ObservableCollection<MelbefenDeliveryItem> Create(
			DateTime beginDate, DateTime endDate)
		{
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				return Create(db, beginDate, endDate);
			}
		}

		public static System.Collections.ObjectModel.ObservableCollection<MelbefenDeliveryItem> Create(
			MySqlFacade db, DateTime beginDate, DateTime endDate)
		{
			var items = new System.Collections.ObjectModel.ObservableCollection<MelbefenDeliveryItem>();

			var sql = new StringBuilder();
			sql.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod());
			sql.AppendLine("select ");
			sql.AppendLine("	ddi.id, ");
			// The slip-side columns are coalesced because the left joins keep import rows that
			// have no live slip; such rows read as id 0, empty code, not cancelled and status 0.
			sql.AppendLine("	coalesce(dd.id, 0) as denpyou_id, ");
			sql.AppendLine("	coalesce(dd.denpyou_code, '') as denpyou_code, ");
			sql.AppendLine("	coalesce(ddr.rider_id, 0) as driver_id, ");
			sql.AppendLine("	coalesce(dd.cancel_flg, 0) as is_caceled, ");
			sql.AppendLine("	coalesce(dd.denpyou_status, 0) as denpyou_status, ");
			sql.AppendLine("	ddi.order_number, ");
			sql.AppendLine("	ddi.received_id, ");
			sql.AppendLine("	ddi.received_date, ");
			// This is NULL when there is no slip or no matching item row, and the mapping below
			// then falls back to a fixed status label.
			sql.AppendLine("	item.value as order_status, ");
			sql.AppendLine("	ddi.delivery_date, ");
			sql.AppendLine("	ddi.delivery_time_slot, ");
			sql.AppendLine("	ddi.line_no, ");
			sql.AppendLine("	ddi.customer_name, ");
			sql.AppendLine("	ddi.customer_prefecture_id, ");
			sql.AppendLine("	ddi.customer_address, ");
			sql.AppendLine("	ddi.customer_phone, ");
			sql.AppendLine("	ddi.product_code, ");
			sql.AppendLine("	ddi.product_name, ");
			sql.AppendLine("	ddi.product_count, ");
			sql.AppendLine("	ddi.total_size, ");
			sql.AppendLine("	ddi.weight, ");
			sql.AppendLine("	ddi.delivery_style, ");
			sql.AppendLine("	ddi.assembly_minutes, ");
			sql.AppendLine("	ddi.cbm, ");
			sql.AppendLine("	ddi.note, ");
			sql.AppendLine("	dd.update_date ");

			sql.AppendLine("from d_delivery_items ddi ");
			sql.AppendLine("	left join d_denpyou dd ");
			// A slip counts as linked only while dd.sakujo_flg = 0; otherwise every dd column is
			// NULL and falls to the coalesced defaults.
			sql.AppendLine("		on ddi.denpyou_id = dd.id and dd.sakujo_flg = 0 ");
			sql.AppendLine("	left join d_denpyou_kokyaku ddk ");
			sql.AppendLine("		on ddk.denpyou_id = dd.id and ddk.order_no = 19 ");
			sql.AppendLine("	left join d_denpyou_rider ddr ");
			// Only the rider with rider_order_no = 1 supplies driver_id, so each slip contributes
			// at most that one rider.
			sql.AppendLine("		on ddr.denpyou_id = dd.id and ddr.rider_order_no = 1 ");
			sql.AppendLine("	left join item ");
			sql.AppendLine("		on dd.denpyou_status = item.sub_id and item.id = 3 ");
			// The between is inclusive at both ends, and the end value comes from
			// endDate.DateEnd(). Rows are limited to the configured client and to rows not
			// soft-deleted.
			sql.AppendLine("where ddi.received_date between @begin_date and @end_date and ddi.received_id = @received_id and ddi.is_deleted = 0; ");

			using (MySqlCommand cmd = new MySqlCommand(sql.ToString()))
			{
				cmd.Parameters.AddWithValue("@begin_date", beginDate);
				cmd.Parameters.AddWithValue("@end_date", endDate.DateEnd());
				cmd.Parameters.AddWithValue("@received_id", SystemInfo.MelbefenClient);
				using (var dt = db.GetDataTable(cmd))
				{
					foreach (var row in dt.AsEnumerable())
					{
						var item = new MelbefenDeliveryItem
						{
							Id = row.ToInt32("id"),
							OrderId = row.ToInt32("denpyou_id"),
							DriverId = row.ToInt32("driver_id"),
							IsCanceld = row.ToBool("is_caceled"),
							SlipStatus = (SlipStatus)row.ToInt32("denpyou_status"),
							OrderCode = row.Field<string>("denpyou_code") ?? string.Empty,
							OrderNumber = row.Field<string>("order_number") ?? string.Empty,
							ReceivedId = row.ToInt32("received_id"),
							ReceivedDate = row.Field<DateTime?>("received_date"),
							Status = row.Field<string>("order_status") ?? "日程調整中",
							OriginDeliveryDate = row.Field<DateTime?>("delivery_date"),
							OriginDeliveryTimeSlot = row.Field<string>("delivery_time_slot") ?? string.Empty,
							CustomerName = row.Field<string>("customer_name") ?? string.Empty,
							CustomerPrefectureId = row.ToInt32("customer_prefecture_id"),
							CustomerAddress = row.Field<string>("customer_address") ?? string.Empty,
							CustomerPhone = row.Field<string>("customer_phone") ?? string.Empty,
							ProductCode = row.Field<string>("product_code") ?? string.Empty,
							ProductName = row.Field<string>("product_name") ?? string.Empty,
							ProductCount = row.ToInt32("product_count"),
							TotalSize = row.ToDecimal("total_size"),
							Weight = row.ToDecimal("weight"),
							DeliveryStyle = row.Field<string>("delivery_style") ?? string.Empty,
							AssemblyMinutes = row.Field<string>("assembly_minutes") ?? string.Empty,
							Cbm = row.Field<string>("cbm") ?? string.Empty,
							Note = row.Field<string>("note") ?? string.Empty,
							OrderUpdateDate = row.Field<DateTime?>("update_date"),
						};
						// Rows without a live slip carry the empty code from the coalesce, so they
						// come out as not linked.
						item.IsLinkedToOrder = !string.IsNullOrEmpty(item.OrderCode);

						items.Add(item);
					}
				}
			}

			return items;
		}

		/// <summary>
		/// チェック行を論理削除（is_deleted=1）する。
		/// </summary>
		public static int Delete(IEnumerable<MelbefenDeliveryItem> items, int operatorId)
		{
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				return Delete(db, items, operatorId);
			}
		}

		/// <summary>
		/// Only checked rows are updated. One command is reused, with its parameters cleared for
		/// each row, and the result is the sum of affected-row counts. If nothing is checked or
		/// items is null, it returns 0 without touching the database.
		/// </summary>
		public static int Delete(MySqlFacade db, IEnumerable<MelbefenDeliveryItem> items, int operatorId)
		{
			if(items == null || items.Any(item => item.IsChecked) == false)
				return 0;

			var sql = new StringBuilder();
			sql.SetMethodAndDatabaseName(System.Reflection.MethodBase.GetCurrentMethod());
			sql.AppendLine("update d_delivery_items ddi ");
			sql.AppendLine("	set ddi.is_deleted = 1, ");
			sql.AppendLine("		ddi.updated_at = now(), ");
			sql.AppendLine("		ddi.updated_operator_id = @updated_operator_id ");
			sql.AppendLine("where ddi.id = @id; ");

			var ret = 0;
			using (MySqlCommand cmd = new MySqlCommand(sql.ToString()))
			{
				foreach(var item in items)
				{
					if(item.IsChecked == false)
						continue;

					cmd.Parameters.Clear();
					cmd.Parameters.AddWithValue("@id", item.Id);
					cmd.Parameters.AddWithValue("@updated_operator_id", operatorId);
					ret += db.ExecuteNonQuery(cmd);
				}
			}

			return ret;
		}

		public static IEnumerable<MelbefenDeliveryItem> RegistToOrder(
			IEnumerable<MelbefenDeliveryItem> items, int operatorId)
		{
			if(items == null)
				return Enumerable.Empty<MelbefenDeliveryItem>();

			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				return RegistToOrder(db, items, operatorId);
			}
		}

		/// <summary>
		/// Returns the same items sequence it was given, not a filtered one. The rows that were
		/// registered have been updated in place through item.Update, and null input gives an empty
		/// sequence.
		/// </summary>
		public static IEnumerable<MelbefenDeliveryItem> RegistToOrder(
			MySqlFacade db, IEnumerable<MelbefenDeliveryItem> items, int operatorId)
		{
			if(items == null)
				return Enumerable.Empty<MelbefenDeliveryItem>();

			// A row qualifies only if it has a non-empty order number, is checked and has a
			// DeliveryDate. All other rows pass through untouched.
			var targets = items.Where(i => string.IsNullOrEmpty(i.OrderNumber) == false
				&& i.IsChecked == true
				&& i.DeliveryDate.HasValue == true).ToList();

			// 対象の注文番号がなければなにもしない
			if(targets.Any() == false)
				return items;

			// All groups share one transaction. A group that SetOrder rejects is skipped without
			// aborting the rest, but any exception rolls back every group and is rethrown.
			db.BeginTransaction();
			try
			{
				// 注文番号ごとに伝票を作成する
				foreach(var targetItems in targets.GroupBy(i => i.OrderNumber.Trim()))
				{
					// 送り先名簿 (delivery_No=19)、料金、時間指定、時間帯をセットする
					SpotOrder order = new SpotOrder();
					// SetOrder returns false only when no prefix party matches, after showing an
					// error box. Only that order-number group is skipped.
					if(!SetOrder(db, order, targetItems))
						continue;

					// 備考を設定する
					order.OrderNote = string.Join(System.Environment.NewLine,
						targetItems.Select(it => it.ToOrderNoteLine()));

					// 運送屋伝票番号に注文番号を設定する
					order.CarNumber2 = targetItems.Key;

					// 伝票登録
					if(order.RegisterSpot(operatorId) == true)
					{
						// 伝票登録が成功したら、取込データ（MelbefenDeliveryItems）に伝票IDを設定する
						foreach(var item in targetItems)
							item.Update(db, order.OrderId, operatorId);
					}
				}

				db.Commit();
			}
			catch
			{
				db.Rollback();
				throw;
			}

			return items;
		}

		/// <summary>
		/// The first row of the group supplies the tax date, prefecture, address, customer and
		/// schedule. Each row supplies its own size, weight, delivery style and assembly minutes
		/// for the fee lines.
		/// </summary>
		static bool SetOrder(MySqlFacade db, SpotOrder order, IEnumerable<MelbefenDeliveryItem> items)
		{
			var target = items.First();

			Charge ch = new Charge();
			ch.SetTaxRate(target.DeliveryDate, db);
			ch.SetRateManager(SystemInfo.MelbefenPatternInfo, db);
			// This provisional count survives only if the fee loop throws; on success it is
			// replaced by the number of delivery-fee lines.
			ch.BaseCount = target.ProductCount;

			try
			{
				int lineCount = 0;
				int simultaneusCollectionCount = 0;
				int unpackingCount = 0;
				decimal pfee = 0m;
				decimal scfee = 0m;
				decimal ufee = 0m;
				decimal afee = 0m;
				int totalWaitMinutes = 0;
				foreach(var item in items)
				{
					// Sizes and weights are rounded up and default to 1 when missing, so 12.3
					// becomes 13. A zero or negative value makes the calculator throw, and the
					// catch then abandons every remaining fee.
					int total_size = item.TotalSize.HasValue ? (int)Math.Ceiling(item.TotalSize.Value) : 1;
					int weight = item.Weight.HasValue ? (int)Math.Ceiling(item.Weight.Value) : 1;

					// 配達料
					var prefId = target.CustomerPrefectureId;
					var targetDate = target.DeliveryDate.GetValueOrDefault(DateTime.Today);
					// Only for prefecture 8 is the address passed as municipality, so the price
					// lookup can match a municipality row by prefix. For other prefectures it
					// passes null.
					var municipality = (target.CustomerPrefectureId == 8)
						? (string.IsNullOrWhiteSpace(target.CustomerAddress) ? null : target.CustomerAddress)
						: null;
					var price = MelbefenPriceCalculator.TryCalculateDeliveryFee(
						db, prefId, municipality, total_size, weight, targetDate);
					// A zero price means no table row matched. That line is left out of both the
					// sum and the count.
					if(price != 0m)
					{
						pfee += price;
						lineCount++;
					}

					// 同時集荷金
					price = MelbefenPriceCalculator.TryCalculateSimultaneousCollection(
						db, total_size, weight, item.DeliveryStyle, targetDate);
					if(price != 0m)
					{
						scfee += price;
						simultaneusCollectionCount++;
					}

					// 開梱作業費
					price = MelbefenPriceCalculator.TryCalculateUnpackingFee(
						db, total_size, weight, item.DeliveryStyle, targetDate);
					if(price != 0m)
					{
						ufee += price;
						unpackingCount++;
					}

					// 組み立て費
					int assemblyMinutes;
					price = MelbefenPriceCalculator.TryCalculateAssemblyFee(
						item.DeliveryStyle, item.AssemblyMinutes, out assemblyMinutes);
					if(price != 0m)
					{
						afee += price;
						totalWaitMinutes += assemblyMinutes;
					}
				}

				// Counts and sums are copied into the charge only when every row was priced
				// without an exception.
				ch.BaseCount = lineCount;         // 配達料の行数
				ch.PriceBase = pfee;              // 配達料

				ch.StopAtCount = simultaneusCollectionCount; // 同時集荷の行数
				ch.PriceStopAt = scfee;                      // 同時集荷金

				ch.HandCount = unpackingCount;    // 開梱作業の行数
				ch.PriceHand = ufee;              // 開梱作業費

				ch.WaitMinutes = totalWaitMinutes; // 組立時間（分）
				ch.PriceWait = afee;               // 組み立て料
			}
			catch(ArgumentOutOfRangeException)
			{
				// A non-positive prefecture, size or weight leaves the base price at 0, and
				// registration still proceeds.
				ch.PriceBase = 0m;
			}
			catch(Exception ex)
			{
				// 配達料金テーブルから価格が求められない場合
				// は 0 円として登録処理を継続する。
				System.Diagnostics.Debug.WriteLine(ex.StackTrace);
				ch.PriceBase = 0m;
			}

			// 伝票登録
			order.AccountDate = target.DeliveryDate;
			order.AccountType = AccountStatus.Account;
			order.ChargeTable = ch.GetTable();
			order.PaymentWay = PaymentWay.MonthlyCollect;
			order.PatternId = SystemInfo.MelbefenPatternInfo;
			order.Status = SlipStatus.Reserve;

			PrefixParty spot = null;

			// The match uses the first row's untrimmed order number, and the first matching prefix
			// party in the returned order wins.
			var items2 = PrefixParties.Create(db).Where(p => target.OrderNumber.StartsWith(p.PrefixCode));
			if (!items2.Any())
			{
				System.Windows.MessageBox.Show(
					  "注文番号 " + target.OrderNumber + " に対応する接頭辞コードが見つかりません。伝票登録を中止します。",
					  "伝票登録エラー",
					  System.Windows.MessageBoxButton.OK,
					  System.Windows.MessageBoxImage.Error);
				return false;
			}
			spot = items2.FirstOrDefault();

			order.Client = Customer.Create(db, spot.ClientId);
			order.Client.CustomerType = CustomerType.Client;
			order.Client.OrderNo = DeliveryOrderNo.Client;
			order.Receipt = Customer.Create(db, spot.ReceiptId);
			order.Receipt.CustomerType = CustomerType.Receipt;
			order.Receipt.OrderNo = DeliveryOrderNo.Receipt;
			order.Account = Customer.Create(db, spot.AccountId);
			order.Account.CustomerType = CustomerType.Account;
			order.Account.OrderNo = DeliveryOrderNo.Account;

			// 送り先名簿は「19」を使う、取込データの顧客情報から都度作る
			var deliver = new Customer();
			deliver.CustomerType = CustomerType.Deliver;
			deliver.IsDeliver = true;
			deliver.Name = target.CustomerName;
			deliver.OrderNo = DeliveryOrderNo.Deliver;
			deliver.Telephone = target.CustomerPhone;
			deliver.PrefectureId = target.CustomerPrefectureId;
			deliver.SubAddress = target.CustomerAddress;
			deliver.Zipcode = target.CustomerZip;
			deliver.Fixed = true;
			order.Deliver = deliver;

			// 配達時指定
			int? hour = target.GetDeliveryTimeSlotHour();
			// A missing time-slot sub id becomes 0.
			int sub_id = target.GetDeliveryTimeSlotSubId().GetValueOrDefault();

			DateTime? reserve_date_time = target.DeliveryDate;
			if (reserve_date_time.HasValue && hour.HasValue)
			{
				// The hour is clamped to 0–23, so a slot hour of 25 schedules 23:00 on the
				// delivery date. Without an hour, the delivery date is used unchanged.
				int safe_hour = Math.Min(Math.Max(hour.Value, 0), 23);
				reserve_date_time = reserve_date_time.Value.Date.AddHours(safe_hour);
			}

			order.DeliverScheduler = new Scheduler
			{
				ScheduledDate = reserve_date_time,
				Reserve = sub_id
			};
			// The receipt schedule takes the first row's delivery date as is, without the
			// time-slot hour.
			order.ReceiptScheduler = new Scheduler() { ScheduledDate=target.DeliveryDate };
			return true;
		}
	}
}
