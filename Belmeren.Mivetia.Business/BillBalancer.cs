/*
 * Recomputes the balance of every billing-detail row of one account by applying the account's
 * total receipts to the charges, oldest first. Adjust loads the rows with the command from
 * GetBillDetailBalance, resets each balance to its present_charge, subtracts the total from
 * GetReceiptTotal row by row in end_date order, and writes the rows back with UpdateTable. It
 * returns true only when there were rows to update.
 */
using MySql.Data.MySqlClient;
using System;
using System.Linq;
using System.Text;
using System.Data;
using Belmeren.Database;

namespace Belmeren.dss.Business
{
	public sealed class BillBalancer
	{
		private BillBalancer() { }

		public static bool Adjust(MySqlFacade db,int accountId,string accountCode)
		{
			var result = false;

			// マスター/トランザクションを更新
			using (var cm = GetBillDetailBalance(accountCode))
			{

				using (var dt = db.GetDataTable(cm))
				{
					if (dt != null && dt.Rows.Count > 0)
					{
						dt.TableName = "d_seikyuu_detail";
						// Keying the rows by id gives UpdateTable a row identity for the
						// write-back.
						dt.PrimaryKey = new DataColumn[] { dt.Columns["id"] };
						foreach (DataRow row in dt.Rows)
						{
							row["balance"] = row["present_charge"];
						}

						using (var cmd = GetReceiptTotal(accountId))
						{
							var rTotal = Convert.ToDecimal(db.ExecuteScalar(cmd));
							DataRow row;
							decimal temp1;
							// Example: charges of 100, 50 and 80 with receipts of 120 give
							// balances 0, 30 and 80; the first charge is covered fully, the second
							// partly, and the loop stops once the total reaches 0.
							for (int i = 0; i < dt.Rows.Count; ++i)
							{
								if (rTotal == 0) break;
								row = dt.Rows[i];
								temp1 = Convert.ToDecimal(row["present_charge"]);
								if (rTotal >= temp1)
								{
									rTotal -= temp1;
									row["balance"] = 0m;
								}
								else
								{
									row["balance"] = temp1 - rTotal;
									rTotal = 0;
								}
							}
						}
						db.UpdateTable(dt, BillSelector.GetBillingDetail());

						dt.Reset();
						result = true;
					}
				}
			}
			return result;
		}


		/// <summary>
		/// The caller owns the returned command and must dispose it; Adjust does so with a using
		/// block.
		/// </summary>
		public static MySqlCommand GetBillDetailBalance(string accountCode)
		{
			var sb = new StringBuilder();

			sb.SetMethodAndDatabaseName(System.Reflection.MethodInfo.GetCurrentMethod());

			sb.AppendLine("select ");
			sb.AppendLine("	dsd.* ");
			sb.AppendLine("from ");
			sb.AppendLine("	d_seikyuu_detail dsd ");
			sb.AppendLine("	inner join d_seikyuu DS ");
			sb.AppendLine("		on  DS.account_code = @account_code ");
			sb.AppendLine("		and DS.id = dsd.id ");
			sb.AppendLine("		and DS.sakujo_flg = 0 ");
			sb.AppendLine("order by DS.end_date; ");

			var cm = new MySqlCommand(sb.ToString());

			cm.Parameters.AddWithValue("account_code", accountCode);

			return cm;
		}

		public static MySqlCommand GetReceiptTotal(int accountId)
		{
			var sb = new StringBuilder();

			sb.SetMethodAndDatabaseName(System.Reflection.MethodInfo.GetCurrentMethod());

			sb.AppendLine("select ");
			// The summed price is negated, so stored amounts -70 and -50 give 120; with no rows
			// the sum is NULL and coalesce gives 0, so ExecuteScalar returns a number either way.
			sb.AppendLine("	coalesce(sum( ddr.price ) * -1, 0) as receipt_total ");
			sb.AppendLine("from ");
			sb.AppendLine("	d_denpyou dd ");
			sb.AppendLine("	inner join d_denpyou_ryoukin ddr ");
			sb.AppendLine("		on  dd.account_id = @account_id ");
			sb.AppendLine("		and dd.id = ddr.denpyou_id  ");
			sb.AppendLine("		and ddr.ryoukin_kubun_id = 78 ");
			sb.AppendLine("		 and dd.parent_id <= 0 ");
			sb.AppendLine("		and dd.sakujo_flg = 0; ");
			

			var cm = new MySqlCommand(sb.ToString());

			cm.Parameters.AddWithValue("@account_id", accountId);

			return cm;
		}
	}
}
