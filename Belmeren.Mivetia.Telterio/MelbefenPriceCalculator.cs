/*
 * Looks up three kinds of fee in m_delivery_price by price_type: 0 for delivery, 1 for
 * simultaneous collection and 2 for unpacking. It also computes an assembly fee from fixed minute
 * tiers. Each table lookup returns the price of one best-ranked row valid on the target date, or 0
 * when no row fits. The parameterless overloads open their own connection and delegate to the
 * overload that takes a facade.
 */
using System;
using System.Text.RegularExpressions;
using Belmeren.Database;
using MySql.Data.MySqlClient;

namespace Belmeren.Mivetia.Telterio
{
	public static class MelbefenPriceCalculator
	{
		public static decimal TryCalculateDeliveryFee(int prefId, string municipality, int size, decimal weight, DateTime targetDate)
		{
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				return TryCalculateDeliveryFee(db, prefId, municipality, size, weight, targetDate);
			}
		}

		public static decimal TryCalculateDeliveryFee(MySqlFacade db, int prefId, string municipality, int size, decimal weight, DateTime targetDate)
		{
			// Non-positive inputs throw before any query runs. SetOrder catches this and prices
			// the order at 0.
			if(prefId <= 0)
			{
				throw new ArgumentOutOfRangeException("prefId");
			}

			if(size <= 0)
			{
				throw new ArgumentOutOfRangeException("size");
			}

			if(weight <= 0)
			{
				throw new ArgumentOutOfRangeException("weight");
			}

			// With null or blank input the municipality becomes empty, so only rows whose
			// municipality is '' can match.
			var municipalityNorm = (municipality ?? string.Empty).Trim();   // ★ trimしておく

			// Validity is half-open, from valid_from up to but not including valid_to. Ranking
			// puts the 300/80 row first for heavy items. Next come an exact municipality match,
			// then a prefix match (prefecture 8 only), then generic rows. Ties go to the smallest
			// size, then the smallest weight, then the latest valid_from.
			string sql = @"
SELECT price
FROM m_delivery_price
WHERE prefecture_id = @prefecture_id
AND price_type    = @price_type
AND size_max      >= @size
AND weight_max    >= @weight
AND (
    municipality = @municipality
    OR municipality = ''
    OR ( @is_ibaraki = 1 AND municipality <> '' AND @municipality LIKE CONCAT(municipality, '%') )
)
AND valid_from <= @target_date
AND (valid_to IS NULL OR @target_date < valid_to)
ORDER BY
    /* weight が 80 以上の検索時に限り 300/80 を最優先 */
    (@weight >= 80 AND weight_max = 80 AND size_max = 300) DESC,
    (municipality = @municipality) DESC,
    ( @is_ibaraki = 1 AND municipality <> '' AND @municipality LIKE CONCAT(municipality, '%') ) DESC,
    size_max ASC,
    weight_max ASC,
    valid_from DESC
LIMIT 1;";

			using (var cmd = new MySqlCommand(sql))
			{
				cmd.Parameters.AddWithValue("@prefecture_id", prefId);
				cmd.Parameters.AddWithValue("@municipality", municipalityNorm);
				cmd.Parameters.AddWithValue("@size", size);
				// Weight is capped at 80, so 95 is sent as 80. That lets the weight_max = 80 tier
				// qualify, and the SQL then ranks the size 300 / weight 80 row first.
				cmd.Parameters.AddWithValue("@weight", weight >= 80m ? 80m : weight);
				cmd.Parameters.AddWithValue("@price_type", 0);
				cmd.Parameters.AddWithValue("@target_date", targetDate.Date);
				cmd.Parameters.AddWithValue("@is_ibaraki", prefId == 8 ? 1 : 0);

				var result = db.ExecuteScalar(cmd);
				// No matching row yields 0, which callers read as "no charge".
				if (result == null || result == DBNull.Value)
				{
					return 0m;
				}

				return Convert.ToDecimal(result);
			}
		}

		public static decimal TryCalculateSimultaneousCollection(int size, decimal weight, string deliveryStyle, DateTime targetDate)
		{
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				return TryCalculateSimultaneousCollection(db, size, weight, deliveryStyle, targetDate);
			}
		}

		public static decimal TryCalculateSimultaneousCollection(MySqlFacade db, int size, decimal weight, string deliveryStyle, DateTime targetDate)
		{
			// 配送内容に「回収」が含まれているかで判断。
			// null や empty の場合は料金発生しない
			if(string.IsNullOrEmpty(deliveryStyle) || deliveryStyle.Contains("回収") == false)
				return 0m;

			if(size <= 0)
				throw new ArgumentOutOfRangeException("size");

			if(weight <= 0m)
				throw new ArgumentOutOfRangeException("weight");

			int total_size = size;
			decimal total_weight = weight;

			// For weight 80 or more, the lookup becomes size 300 and weight 80 when size is up to
			// 300. A size of 350 is kept, with weight 80.
			if(weight >= 80m)
			{
				// ・重量が80以上の場合は、サイズが300以下なら 300 にして、
				// 重量を表引き時の上限 80 に書き換える
				if(size <= 300)
				{
					total_size = 300;
				}

				total_weight = 80;
			}

			// This lookup has no prefecture or municipality filter, so one national row per size
			// and weight tier applies.
			string sql = @"
SELECT price
FROM m_delivery_price
WHERE price_type = @price_type
    AND size_max   >= @size
    AND weight_max >= @weight
    AND valid_from <= @target_date
    AND (valid_to IS NULL OR @target_date < valid_to)
ORDER BY
    (@weight >= 80 AND weight_max = 80 AND size_max = 300) DESC,
    size_max ASC,
    weight_max ASC,
    valid_from DESC
LIMIT 1;";

			using (var cmd = new MySqlCommand(sql))
			{
				cmd.Parameters.AddWithValue("@price_type", 1);
				cmd.Parameters.AddWithValue("@size", total_size);
				cmd.Parameters.AddWithValue("@weight", total_weight);
				cmd.Parameters.AddWithValue("@target_date", targetDate.Date);
				var result = db.ExecuteScalar(cmd);
				if (result == null || result == DBNull.Value)
				{
					return 0m;
				}

				return Convert.ToDecimal(result);
			}
		}

		public static decimal TryCalculateUnpackingFee(int size, decimal weight, string deliveryStyle, DateTime targetDate)
		{
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				return TryCalculateUnpackingFee(db, size, weight, deliveryStyle, targetDate);
			}
		}

		public static decimal TryCalculateUnpackingFee(MySqlFacade db, int size, decimal weight, string deliveryStyle, DateTime targetDate)
		{
			// 配送内容に「開梱」が含まれているかで判断。
			// null や empty の場合は料金発生しない
			if(string.IsNullOrEmpty(deliveryStyle) || deliveryStyle.Contains("開梱") == false)
				return 0m;

			if(size <= 0)
				throw new ArgumentOutOfRangeException("size");

			if(weight <= 0m)
				throw new ArgumentOutOfRangeException("weight");

			int total_size = size;
			decimal total_weight = weight;

			if(weight >= 80m)
			{
				// ・重量が80以上の場合は、サイズが300以下なら 300 にして、
				// 重量を表引き時の上限 80 に書き換える
				if(size <= 300)
				{
					total_size = 300;
				}

				total_weight = 80;
			}

			// Unlike the collection lookup, the 300/80 priority is not active here, so the
			// smallest fitting size_max and then weight_max wins.
			string sql = @"
SELECT price
FROM m_delivery_price
WHERE price_type = @price_type
    AND size_max   >= @size
    AND weight_max >= @weight
    AND valid_from <= @target_date
    AND (valid_to IS NULL OR @target_date < valid_to)
ORDER BY
    /* weight >= 80 の検索時に限り size_max=300 && weight_max=80 を最優先 */
    -- (@weight >= 80 AND weight_max = 80 AND size_max = 300) DESC,
    size_max ASC,
    weight_max ASC,
    valid_from DESC
LIMIT 1;";

			using (var cmd = new MySqlCommand(sql))
			{
				cmd.Parameters.AddWithValue("@price_type", 2);
				cmd.Parameters.AddWithValue("@size", total_size);
				cmd.Parameters.AddWithValue("@weight", total_weight);
				cmd.Parameters.AddWithValue("@target_date", targetDate.Date);
				var result = db.ExecuteScalar(cmd);
				if (result == null || result == DBNull.Value)
				{
					return 0m;
				}

				return Convert.ToDecimal(result);
			}
		}

		// 組み立て関連
		static readonly Regex AssemblyRegex = new Regex("(組み立て|組立て|組立)", RegexOptions.Compiled);

		/// <summary>
		/// Sets minutes to 0 on every zero-fee path. It does not use the database.
		/// </summary>
		public static decimal TryCalculateAssemblyFee(string deliveryStyle, string assemblyMinutes, out int minutes)
		{
			minutes = 0;

			// 配送内容に「組み立て」「組立」系が含まれているかで判断。
			// null や empty の場合は料金発生しない
			if(string.IsNullOrEmpty(deliveryStyle) || AssemblyRegex.IsMatch(deliveryStyle) == false)
				return 0m;

			// null や empty の場合は料金発生しない
			if (string.IsNullOrEmpty(assemblyMinutes))
				return 0m;

			// Only the first run of digits counts, so "90 min" gives 90 and "1h30" gives 1.
			var match = Regex.Match(assemblyMinutes, @"\d+");
			if(match.Success == false)
				return 0m;

			// A digit run too large for int fails to parse and gives no fee.
			if (!int.TryParse(match.Value, out minutes))
			{
				minutes = 0;
				return 0m;
			}

			if (minutes <= 0)
			{
				minutes = 0;
				return 0m;
			}

			// Fees rise in tiers: 2,500 per started 15 minutes up to an hour, then 10,000 per
			// started hour up to 300 minutes.
			if (minutes <= 15)
			{
				return 2500m;
			}

			if (minutes <= 30)
			{
				return 5000m;
			}

			if (minutes <= 45)
			{
				return 7500m;
			}

			if (minutes <= 60)
			{
				return 10000m;
			}

			if (minutes <= 120)
			{
				return 20000m;
			}

			if (minutes <= 180)
			{
				return 30000m;
			}

			if (minutes <= 240)
			{
				return 40000m;
			}

			if (minutes <= 300)
			{
				return 50000m;
			}

			// Beyond 300 minutes the fee continues at 10,000 per started hour past 180. For 301
			// minutes, (301 − 180 + 59) / 60 = 3, giving 60,000; for 361 minutes it is 4, giving
			// 70,000.
			int extra = (minutes - 180 + 59) / 60;

			return 30000m + 10000m * extra;
		}
	}
}
