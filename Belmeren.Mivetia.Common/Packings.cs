using System.Collections.ObjectModel;
using System.Data;
using System.Reflection;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;

namespace Belmeren.Mivetia.Common
{
    /// <summary>
    /// 荷姿の一覧を作ります。
    /// </summary>
    public static class Packings
    {
        /// <summary>
        /// 削除されていない荷姿を ID の順に返します。
        /// </summary>
        public static ObservableCollection<Packing> Create()
        {
            var sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("select packing_id, coalesce(packing_name, '') as packing_name ");
            sql.AppendLine("from m_packing ");
            sql.AppendLine("where sakujo_flg = 0 ");
            sql.AppendLine("order by packing_id; ");

            var result = new ObservableCollection<Packing>();
            using (var command = new MySqlCommand(sql.ToString()))
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            using (var table = db.GetDataTable(command))
            {
                foreach (DataRow row in table.Rows)
                {
                    result.Add(new Packing(row["packing_name"].ToString()) { Id = System.Convert.ToInt32(row["packing_id"]) });
                }
            }
            return result;
        }
    }
}
