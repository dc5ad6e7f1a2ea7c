/*
 * Loads the rows of the m_system table into SystemItem objects and writes changed values back.
 * Create reads every row into a new ObservableCollection, and Update sends one UPDATE per item
 * through a single MySqlFacade, then calls Commit, or Rollback if an exception occurs. Each method
 * creates its own MySqlFacade from ConnectionInfo.ConnectionString.
 */
namespace Belmeren.Mivetia.Sys.Models {
	using System.Collections.ObjectModel;
	using Belmeren.Database;
	
	
	public static class SystemItems {
		
		public static ObservableCollection<SystemItem> Create() {
            //@formatter:off
            ObservableCollection<SystemItem> retv = new ObservableCollection<SystemItem>();
            System.Data.DataTable dt = null;
            using (var cmd = new MySql.Data.MySqlClient.MySqlCommand("select id, search_key, value, system_comment from m_system;")) {
                using (var dba = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
                    dt = dba.GetDataTable(cmd);
                }
            }
            foreach (System.Data.DataRow r in dt?.Rows) { //@formatter:on
                var item = new SystemItem { Comment = r["system_comment"].ToString(), Id = r.ToInt32("id"), Name = r["search_key"].ToString(), Value = r["value"].ToString() };
                retv.Add(item);
            }
            // The items already hold copies of the column values as strings, so the table can be
            // cleared before returning.
            if (dt != null)
                dt.Reset();
            return retv;
        }

        public static int Update(System.Collections.Generic.IEnumerable<SystemItem> items) {
            var retv = 0;
            // The value != @value condition makes unchanged rows match nothing, so the total
            // counts only real changes: three items with one edited value add up to 1.
            using (var cmd = new MySql.Data.MySqlClient.MySqlCommand("update m_system set value = @value where id = @id and value != @value;")) { //@formatter:off
                using (var dba = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
                    try {
                        foreach (var i in items) {
                            // The same command is reused for every item, so the previous item's
                            // parameters must be removed first.
                            cmd.Parameters.Clear();
                            cmd.Parameters.AddWithValue("@id", i.Id);
                            cmd.Parameters.AddWithValue("@value", i.Value);
                            retv += dba.ExecuteNonQuery(cmd);
                        }
                        dba.Commit();
                    } catch (MySql.Data.MySqlClient.MySqlException exc) {
                        dba.Rollback();
                        System.Windows.MessageBox.Show("MySQLサーバーで例外発生のため更新に失敗しました。確認ください。\n\n" + exc.Message, "システム更新", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation);
                    } catch {
                        dba.Rollback();
                        throw;
                    }
                }
                return retv;
            } //@formatter:on
        }
	}
}
