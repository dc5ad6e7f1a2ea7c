/*
 * Loads delivery areas with their address and exclusion lists from MySQL, and deletes the ones
 * marked as checked. Create uses one connection for two queries. The first builds one DeliveryArea
 * per row of m_delivery_area. The second returns joined address and exclusion rows, which are
 * matched to those areas by name in memory. Delete opens its own connection and runs one
 * parameterized delete per checked area.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Text;

namespace Belmeren.Mivetia.Gantt.Models
{
	public static class DeliveryAreas
	{
		public static ObservableCollection<DeliveryArea> Create()
		{
			ObservableCollection<DeliveryArea> areas = new ObservableCollection<DeliveryArea>();

			using (MySqlFacade db = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString))
			{
				StringBuilder sb = new StringBuilder();
				sb.AppendLine("select area_name, area_summary from m_delivery_area;");

				using (MySql.Data.MySqlClient.MySqlCommand cmd = new MySql.Data.MySqlClient.MySqlCommand(sb.ToString()))
				{
					using (DataTable t = db.GetDataTable(cmd))
					{
						foreach (DataRow row in t.Rows)
						{
							areas.Add(new DeliveryArea() { Name = row["area_name"].ToString(), Summary = row["area_summary"].ToString() });
						}
					}
				}

				sb.Length = 0;
				sb.AppendLine("select ");
				sb.AppendLine("	mda.area_name, ");
				sb.AppendLine("	mdaa.address as address, ");
				sb.AppendLine("	mdae.address as exclusion ");
				sb.AppendLine("from m_delivery_area mda ");
				sb.AppendLine("	left join m_delivery_area_address mdaa ");
				// The != '' conditions sit inside the join, so an area with no addresses or
				// exclusions still returns one row holding nulls rather than being dropped.
				sb.AppendLine("		on mda.area_name = mdaa.area_name and mdaa.address != '' ");
				sb.AppendLine("	left join m_delivery_area_exclusion mdae ");
				sb.AppendLine("		on mda.area_name = mdae.area_name and mdae.address != '';");
				using (MySql.Data.MySqlClient.MySqlCommand cmd = new MySql.Data.MySqlClient.MySqlCommand(sb.ToString()))
				{
					using (DataTable t = db.GetDataTable(cmd))
					{
						// The two left joins multiply rows: an area with 2 addresses and 3
						// exclusions returns 6 rows, so each list is deduplicated with Distinct.
						// Nulls become "" through ToString and are removed by the Trim length
						// check.
						foreach (DeliveryArea area in areas)
						{
							area.Addresses = new ObservableCollection<string>(
									t.AsEnumerable()
										.Where(row => object.Equals(row["area_name"], area.Name) && row["address"].ToString().Trim().Length != 0)
										.Select(row => row["address"].ToString()).Distinct()
								);
							area.Exclusions = new ObservableCollection<string>(
								t.AsEnumerable()
									.Where(row => object.Equals(row["area_name"], area.Name) && row["exclusion"].ToString().Trim().Length != 0)
									.Select(row => row["exclusion"].ToString()).Distinct()
							);

						}
					}
				}
			}

			return areas;
		}

		public static void Delete(IEnumerable<DeliveryArea> areas)
		{
			using (MySqlFacade db = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString))
			{
				StringBuilder sb = new StringBuilder();
				foreach (DeliveryArea area in areas.Where(a => a.IsChecked))
				{
					// The builder is cleared after each delete, so every command carries exactly
					// one statement for one area name.
					sb.AppendLine("delete from m_delivery_area where area_name = @area_name;");
					using (MySql.Data.MySqlClient.MySqlCommand cmd = new MySql.Data.MySqlClient.MySqlCommand(sb.ToString()))
					{
						cmd.Parameters.AddWithValue("@area_name", area.Name);
						db.ExecuteNonQuery(cmd);
					}
					sb.Length = 0;
				}
			}
		}
	}
}
