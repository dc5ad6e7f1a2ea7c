using System.Collections.ObjectModel;
using System.Data;
using System.Reflection;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;

namespace Belmeren.Mivetia.Common
{
    /// <summary>
    /// 営業所 (m_branch の 1 行) です。ID 0 は営業所なしです。
    /// </summary>
    public class Branch
    {
        public Branch()
        {
            Code = "";
            Name = "";
        }

        /// <summary>営業所ID (m_branch.id)</summary>
        public int Id { get; set; }

        /// <summary>営業所番号 (m_branch.branch_code)</summary>
        public string Code { get; set; }

        /// <summary>営業所名 (m_branch.branch_name)</summary>
        public string Name { get; set; }
    }

    /// <summary>
    /// 営業所の一覧です。
    /// </summary>
    public static class Branches
    {
        /// <summary>
        /// 営業所を営業所番号の順に読みます。
        /// </summary>
        public static ObservableCollection<Branch> Create()
        {
            var query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(query, MethodBase.GetCurrentMethod());
            query.AppendLine("select id, coalesce(branch_code, '') as branch_code, coalesce(branch_name, '') as branch_name from m_branch order by branch_code, id ");
            var result = new ObservableCollection<Branch>();
            using (var command = new MySqlCommand(query.ToString()))
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                foreach (DataRow row in db.GetDataTable(command).Rows)
                {
                    result.Add(new Branch
                    {
                        Id = System.Convert.ToInt32(row["id"]),
                        Code = row["branch_code"].ToString(),
                        Name = row["branch_name"].ToString(),
                    });
                }
            }
            return result;
        }
    }
}
