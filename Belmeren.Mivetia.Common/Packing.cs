/*
 * Binds rows of m_packing to a list through change notifications, and writes them back with one
 * statement and one connection per call. Packings.Create reads the rows not marked deleted. Items
 * built by Create start unedited, and changing a name raises IsEdited. Regist inserts a row by
 * name only. Update rewrites the name by Id. Delete only sets sakujo_flg, so the row stays in the
 * table but Create stops returning it.
 */
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;

namespace Belmeren.Mivetia.Common
{
    /// <summary>
    /// 荷姿 (m_packing の一行) です。名前を変えると IsEdited になります。
    /// </summary>
    public sealed class Packing : INotifyPropertyChanged
    {
        private int _Id;
        private bool _IsChecked;
        private bool _IsEdited;
        private string _Name = "";

        public Packing()
        {
        }

        /// <summary>
        /// 名前を付けて作ります (まだ保存されていない荷姿は Id が 0 です)。
        /// </summary>
        public Packing(string name)
        {
            // Writes the field, not the property, so a packing built with a name starts with
            // IsEdited false.
            _Name = name;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// 荷姿 ID (packing_id)
        /// </summary>
        public int Id
        {
            get { return _Id; }
            // Changing Id raises only its own notification and does not mark the item edited.
            set { if (_Id != value) { _Id = value; OnPropertyChanged(); } }
        }

        /// <summary>
        /// 荷姿名。変えると IsEdited が true になります。
        /// </summary>
        public string Name
        {
            get { return _Name; }
            set
            {
                // Assigning the same text does nothing, so IsEdited is not raised by a no-op edit.
                if (_Name == value) return;
                _Name = value;
                OnPropertyChanged();
                // Name's notification is raised before IsEdited's. Nothing in this class sets
                // IsEdited back to false, and neither Update nor Regist clears it.
                IsEdited = true;
            }
        }

        /// <summary>
        /// 一覧でチェックされているかどうか
        /// </summary>
        public bool IsChecked
        {
            get { return _IsChecked; }
            set { if (_IsChecked != value) { _IsChecked = value; OnPropertyChanged(); } }
        }

        /// <summary>
        /// 読み込んでから編集されたかどうか
        /// </summary>
        public bool IsEdited
        {
            get { return _IsEdited; }
            set { if (_IsEdited != value) { _IsEdited = value; OnPropertyChanged(); } }
        }

        /// <summary>
        /// 荷姿を削除済みにします。
        /// </summary>
        public static void Delete(int id)
        {
            // The row is kept with the flag set, and Create filters on sakujo_flg = 0. An id with
            // no row simply updates nothing.
            using (var command = new MySqlCommand(GetQuery("update m_packing set sakujo_flg = 1 where packing_id = @packing_id; ")))
            {
                command.Parameters.AddWithValue("@packing_id", id);
                Execute(command);
            }
        }

        /// <summary>
        /// 新しい荷姿を登録します。
        /// </summary>
        public static void Regist(Packing packing)
        {
            // packing_id is not supplied and the passed object's Id is left unchanged, so it stays
            // 0 until the list is read again.
            using (var command = new MySqlCommand(GetQuery("insert into m_packing (packing_name) values (@packing_name); ")))
            {
                command.Parameters.AddWithValue("@packing_name", packing.Name);
                Execute(command);
            }
        }

        /// <summary>
        /// 荷姿の名前を更新します。
        /// </summary>
        public static void Update(Packing packing)
        {
            // The row is matched by Id, so a packing never saved (Id 0) changes no row unless one
            // has packing_id 0.
            using (var command = new MySqlCommand(GetQuery("update m_packing set packing_name = @packing_name where packing_id = @packing_id; ")))
            {
                command.Parameters.AddWithValue("@packing_name", packing.Name);
                command.Parameters.AddWithValue("@packing_id", packing.Id);
                Execute(command);
            }
        }

        private static string GetQuery(string statement)
        {
            // DbModule writes its part into the builder first, and the statement follows on its
            // own line.
            var sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine(statement);
            return sql.ToString();
        }

        private static void Execute(MySqlCommand command)
        {
            // Each call opens and disposes its own connection, so separate writes share no
            // transaction.
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                db.ExecuteNonQuery(command);
            }
        }

        /// <summary>
        /// CallerMemberName fills in the name of the setter that calls this method.
        /// </summary>
        private void OnPropertyChanged([CallerMemberName] string propertyName = "")
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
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
                    // Each row's name goes through the constructor and its Id through the
                    // initializer, so loaded items have IsEdited false. The Id notification fires
                    // before any handler is attached.
                    result.Add(new Packing(row["packing_name"].ToString()) { Id = System.Convert.ToInt32(row["packing_id"]) });
                }
            }
            return result;
        }
    }
}
