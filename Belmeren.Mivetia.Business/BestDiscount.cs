using MySql.Data.MySqlClient;
using System;
using System.Text;
using Belmeren.Database;

namespace Belmeren.dss.Business
{
	public sealed class BestDiscount
	{
		private readonly string _accountCode;
		private readonly DateTime _beginDate;
		private readonly DateTime _endDate;
		private int _orderId = 0;
		private decimal _price = 0;
		private decimal _rate = 0;

		public int OrderId => _orderId;

		public decimal Price { get => _price; set => _price = value; }

		public decimal Rate => _rate;

		/// <summary>
		/// 基幹から取得する場合
		/// </summary>
		/// <param name="db">データーベース</param>
		/// <param name="acountCode">顧客コード</param>
		/// <param name="beginDate">開始日</param>
		/// <param name="endDate">終了日</param>
		public BestDiscount(MySqlFacade db, string acountCode, DateTime beginDate, DateTime endDate)
		{
			_accountCode = acountCode;
			_beginDate = beginDate;
			_endDate = endDate;

			GetData(db);
		}

		private void GetData(MySqlFacade db)
		{
			StringBuilder sb = new StringBuilder();

			sb.SetMethodAndDatabaseName(System.Reflection.MethodInfo.GetCurrentMethod());

			sb.AppendLine("select ");
			sb.AppendLine("	dd.id, ");
			sb.AppendLine("	ddr.unit_size as size, ");
			// Amounts are stored negative, so they are negated to give a positive discount.
			sb.AppendLine("	ddr.price * -1 As price ");
			sb.AppendLine("from ");
			sb.AppendLine("	d_denpyou dd ");
			sb.AppendLine("	inner join m_kokyaku MK ");
			sb.AppendLine("		on  dd.account_id = MK.id ");
			sb.AppendLine("		and MK.kokyaku_code = @account_code ");
			sb.AppendLine("		and dd.denpyou_shubetsu_id = 200 ");
			sb.AppendLine("		and dd.account_date between @begin_date and @end_date ");
			sb.AppendLine("		and dd.parent_id <= 0 ");
			sb.AppendLine("		and dd.sakujo_flg = 0 ");
			sb.AppendLine("	inner join d_denpyou_ryoukin ddr ");
			sb.AppendLine("		on  dd.id = ddr.denpyou_id ");
			sb.AppendLine("		and ddr.ryoukin_kubun_id = 81 ");
			// The largest discount (most negative stored amount) comes first; ties are broken by id.
			sb.AppendLine("order by ");
			sb.AppendLine("	ddr.price, ");
			sb.AppendLine("	dd.id ");

			using (var cm = new MySqlCommand(sb.ToString()))
			{

				cm.Parameters.AddWithValue("@account_code", _accountCode);
				cm.Parameters.AddWithValue("@begin_date", _beginDate);
				cm.Parameters.AddWithValue("@end_date", _endDate);

				using (var dt = db.GetDataTable(cm))
				{
					// Only the first matching row is used; the query orders by the largest discount
					// first, so with several matches the best one is used.
					if (dt.Rows.Count > 0)
					{
						var row = dt.Rows[0];

						_orderId = row.ToInt32("id");
						_price = row.ToDecimal("price");
						// Rate is filled from unit_size as a whole number.
						_rate = row.ToInt32("size");
					};

					dt.Reset();
				}
			}
		}
	}
}
