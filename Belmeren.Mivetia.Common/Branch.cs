/*
 * Holds one branch row with change notification for binding and saves it over a connection opened
 * per call. Regist and Update first run HasCode on the current Code and Id, store the answer in
 * ExistsCode and stop on a clash before writing; Delete removes by Id. Command turns its argument
 * list into the positional @p0, @p1, ... parameters that every statement here uses, and
 * Branches.Create loads all rows into a new collection.
 */
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Reflection;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;

namespace Belmeren.Mivetia.Common
{
    /// <summary>
    /// 営業所 (m_branch の 1 行) です。ID 0 は営業所なしです。営業所マスターの画面で編集、登録、更新、削除します。
    /// </summary>
    public class Branch : INotifyPropertyChanged
    {
        private string _code;
        private string _name;
        private bool _isChecked;

        public Branch()
        {
            Code = "";
            Name = "";
        }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>営業所ID (m_branch.id)</summary>
        public int Id { get; set; }

        /// <summary>営業所番号 (m_branch.branch_code)</summary>
        public string Code
        {
            get { return _code; }
            set { SetValue(ref _code, value, nameof(Code)); }
        }

        /// <summary>営業所名 (m_branch.branch_name)</summary>
        public string Name
        {
            get { return _name; }
            set { SetValue(ref _name, value, nameof(Name)); }
        }

        /// <summary>一覧でチェックされているか</summary>
        public bool IsChecked
        {
            get { return _isChecked; }
            set
            {
                if (_isChecked == value) return;
                _isChecked = value;
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(IsChecked)));
            }
        }

        /// <summary>最後の登録・更新で営業所番号が他の営業所に使われていたか</summary>
        public bool ExistsCode { get; private set; }

        /// <summary>入力の誤り (営業所番号か営業所名が空)。誤りがなければ空文字列です。</summary>
        public string Error
        {
            get
            {
                // Code is checked first, so when both are empty only the code message comes back.
                if (string.IsNullOrEmpty(Code)) return "営業所番号は空にできません。";
                if (string.IsNullOrEmpty(Name)) return "営業所名は空にできません。";
                return "";
            }
        }

        /// <summary>新しい営業所として入力し直せるように、ID と番号・名を消します。</summary>
        public void Clear()
        {
            // With Id back at 0 the next Regist treats this as a new row; ExistsCode keeps its
            // last value until the next Regist or Update.
            Id = 0;
            Code = "";
            Name = "";
        }

        /// <summary>営業所を登録します。営業所番号が使われていれば登録せず false (ExistsCode が true) です。</summary>
        public bool Regist(int operatorId)
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                ExistsCode = HasCode(db);
                if (ExistsCode) return false;
                // The three values become @p0, @p1 and @p2, and @p2 fills both operator columns.
                db.ExecuteNonQuery(Command("insert into m_branch (branch_code, branch_name, regist_date, regist_operator_id, update_date, update_operator_id) values (@p0, @p1, now(), @p2, now(), @p2)", Code, Name, operatorId));
                // MySQL keeps last_insert_id per connection, so it is read on the same db right
                // after the insert to give this object the new row's id.
                Id = System.Convert.ToInt32(db.ExecuteScalar("select last_insert_id()"));
                return true;
            }
        }

        /// <summary>営業所を更新します。営業所番号が他で使われているか、営業所が消えていれば false です。</summary>
        public bool Update(int operatorId)
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                ExistsCode = HasCode(db);
                if (ExistsCode) return false;
                // Id is the fourth value, @p3, for the where clause; if no row has that Id nothing
                // changes and the result is false.
                return db.ExecuteNonQuery(Command("update m_branch set branch_code = @p0, branch_name = @p1, update_date = now(), update_operator_id = @p2 where id = @p3", Code, Name, operatorId, Id)) > 0;
            }
        }

        /// <summary>営業所を削除します。</summary>
        public bool Delete(int operatorId)
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                return db.ExecuteNonQuery(Command("delete from m_branch where id = @p0", Id)) > 0;
            }
        }

        private bool HasCode(MySqlFacade db)
        {
            // Rows with this object's own Id are left out, so keeping an unchanged code is no
            // clash; for example, this row id 3 and another row id 5 with the same code give a
            // count of 1, so the result is true.
            return System.Convert.ToInt32(db.ExecuteScalar(Command("select count(*) from m_branch where branch_code = @p0 and id <> @p1", Code, Id))) > 0;
        }

        private static MySqlCommand Command(string sql, params object[] values)
        {
            var command = new MySqlCommand(sql);
            // Names follow argument positions, so the values must be passed in the order of the @p
            // numbers in the SQL.
            for (var i = 0; i < values.Length; i++)
            {
                command.Parameters.AddWithValue("@p" + i, values[i]);
            }
            return command;
        }

        private void SetValue(ref string field, string value, string name)
        {
            // String == compares content, so assigning an equal string raises no event.
            if (field == value) return;
            field = value;
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }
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
            // coalesce turns a null code or name into '', and id as the second sort key fixes the
            // order of rows sharing a code.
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
