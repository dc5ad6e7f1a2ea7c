/*
 * Reads every driver-to-area assignment, with the driver's name and group, and deletes checked
 * assignments. Create runs one query in which names come from subqueries that fall back to "" when
 * a row is missing, then maps each row to a DriverArea. Delete matches rows on both area name and
 * driver id, one statement per checked item.
 */
using MySql.Data.MySqlClient;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Text;

namespace Belmeren.Mivetia.Gantt.Models
{
    /// <summary>
    /// ドライバーエリアを提供するクラスです。
    /// </summary>
    public sealed class DriverAreas
    {
        #region public

        /// <summary>
        /// ドライバーエリア情報を作成します。
        /// </summary>
        /// <returns>情報を格納した一覧</returns>
        public static ObservableCollection<DriverArea> Create()
        {
            ObservableCollection<DriverArea> areas = new ObservableCollection<DriverArea>();
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("select  ");
            sb.AppendLine("	mdad.area_name, ");
            sb.AppendLine("	mdad.driver_id, ");
            // coalesce turns a missing rider into driver_name "" instead of null.
            sb.AppendLine("	coalesce((select mr.rider_mei ");
            sb.AppendLine("	    from m_rider mr where mr.id = mdad.driver_id), '') as driver_name, ");
            // The group name needs both the rider row and its group row. If either is missing, the
            // subquery yields null and coalesce gives "".
            sb.AppendLine("	coalesce((select dg.group_mei ");
            sb.AppendLine("	    from m_rider mr inner join m_driver_group dg ");
            sb.AppendLine("	        on mr.group_id = dg.id where mr.id = mdad.driver_id ), '') as group_name ");
            sb.AppendLine("from m_delivery_area_driver mdad ");


            DataTable t = null;
            using (MySqlCommand cmd = new MySqlCommand(sb.ToString()))
            {
                // The connection is disposed right after the table is filled, and mapping then
                // works from the in-memory table.
                using (MySqlFacade db = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString))
                {
                    t = db.GetDataTable(cmd);
                }
            }

            foreach(DataRow row in t.AsEnumerable())
            {
                DriverArea area = new DriverArea() { AreaName = row["area_name"].ToString(), DriverId = Belmeren.Database.DataRowExtension.ToInt32(row, "driver_id"), DriverName = row["driver_name"].ToString(), GroupName = row["group_name"].ToString() };
                areas.Add(area);
            }

            t.Reset();

            return areas;
        }

        /// <summary>
        /// ドライバーエリアの情報を削除します。
        /// </summary>
        /// <param name="areas">削除する ドライバーエリアのコレクション</param>
        public static void Delete(IEnumerable<DriverArea> areas)
        {
            using (MySqlFacade db = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString))
            {
                StringBuilder sb = new StringBuilder();
                // Items whose IsChecked is false are left untouched.
                foreach (DriverArea area in areas.Where(a => a.IsChecked))
                {
                    sb.AppendLine("delete from m_delivery_area_driver where area_name = @area_name and driver_id = @driver_id;");
                    using (MySqlCommand cmd = new MySqlCommand(sb.ToString()))
                    {
                        cmd.Parameters.AddWithValue("@area_name", area.AreaName);
                        cmd.Parameters.AddWithValue("@driver_id", area.DriverId);

                        db.ExecuteNonQuery(cmd);
                    }
                    // Clearing the builder keeps one delete statement in each command.
                    sb.Length = 0;
                }
            }
        }

        #endregion
    }
}
