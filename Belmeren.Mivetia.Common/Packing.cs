using System.Collections.ObjectModel;
using System.Data;
using System.Reflection;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;

namespace Belmeren.Mivetia.Common
{
    /// <summary>
    /// 荷姿 (m_packing の 1 行) です。ID 0 は荷姿なしです。
    /// </summary>
    public class Packing
    {
        public Packing()
        {
            Name = "";
        }

        public Packing(string name)
        {
            Name = name;
        }

        /// <summary>荷姿ID (m_packing.packing_id)</summary>
        public int Id { get; set; }

        /// <summary>荷姿名 (m_packing.packing_name)</summary>
        public string Name { get; set; }
    }

    /// <summary>
    /// 荷姿の一覧です。
    /// </summary>
    public static class Packings
    {
        /// <summary>
        /// 削除されていない荷姿を ID 順に読みます。
        /// </summary>
        public static ObservableCollection<Packing> Create()
        {
            var query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(query, MethodBase.GetCurrentMethod());
            query.AppendLine("select packing_id, packing_name from m_packing where sakujo_flg = 0 order by packing_id ");
            var result = new ObservableCollection<Packing>();
            using (var command = new MySqlCommand(query.ToString()))
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                foreach (DataRow row in db.GetDataTable(command).Rows)
                {
                    result.Add(new Packing(row["packing_name"].ToString()) { Id = System.Convert.ToInt32(row["packing_id"]) });
                }
            }
            return result;
        }
    }
}
