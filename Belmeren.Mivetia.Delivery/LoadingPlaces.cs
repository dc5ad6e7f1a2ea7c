/*
 * Represents loading places as change-notifying objects for binding and keeps the m_loading_place
 * table in step with such a list. Create reads every row into a LoadingPlace. Update replaces the
 * table's whole content by deleting all rows and inserting the given places inside one
 * transaction. IsChecked lives only in memory: neither Create nor Update reads or writes it.
 */
using Livet;
using MySql.Data.MySqlClient;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Text;
using Belmeren.Database;

namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// Each setter returns early when the new value equals the old one, so PropertyChanged fires
    /// only on a real change; setting the same Name twice raises one notification.
    /// </summary>
    public class LoadingPlace : NotificationObject
    {
        #region Backing Filed

        private string _Address;

        private int _Id;

        /// <summary>
        /// Not mapped to any column; a selection state for the UI that is lost when the list is
        /// reloaded.
        /// </summary>
        private bool _IsChecked;

        private string _Name;

        private int _Priority;

        #endregion Backing Filed

        #region Properties

        public string Address
        {
            get => _Address;
            set
            {
                if (_Address == value)
                {
                    return;
                }

                _Address = value;
                RaisePropertyChanged("Address");
            }
        }

        public int Id
        {
            get => _Id;
            set
            {
                if (_Id == value)
                {
                    return;
                }

                _Id = value;
                RaisePropertyChanged("Id");
            }
        }

        public bool IsChecked
        {
            get => _IsChecked;
            set
            {
                if (_IsChecked == value)
                {
                    return;
                }

                _IsChecked = value;
                RaisePropertyChanged("IsChecked");
            }
        }

        public string Name
        {
            get => _Name;
            set
            {
                if (_Name == value)
                {
                    return;
                }

                _Name = value;
                RaisePropertyChanged("Name");
            }
        }

        public int Priority
        {
            get => _Priority;
            set
            {
                if (_Priority == value)
                {
                    return;
                }

                _Priority = value;
                RaisePropertyChanged("Priority");
            }
        }

        #endregion Properties
    }

    public static class LoadingPlaces
    {
        /// <summary>
        /// Maps id, place_address, place_name and priority and ignores any other column returned by
        /// select *. The query has no order by, so rows keep the server's order; Priority is
        /// carried along but not used for sorting here.
        /// </summary>
        public static ObservableCollection<LoadingPlace> Create()
        {
            var loadingPlaces = new ObservableCollection<LoadingPlace>();

            var sql = new StringBuilder();

            sql.AppendLine("select * from m_loading_place");

            using (var command = new MySqlCommand(sql.ToString()))
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            using (var table = db.GetDataTable(command))
            {
                foreach (var row in table.AsEnumerable())
                {
                    loadingPlaces.Add(new LoadingPlace
                    {
                        Id = row.ToInt32("id"),
                        Address = row["place_address"].ToString(),
                        Name = row["place_name"].ToString(),
                        Priority = row.ToInt32("priority"),
                    });
                }
            }

            return loadingPlaces;
        }

        /// <summary>
        /// Replace-all semantics: places missing from the argument are removed from the table, and
        /// an empty sequence leaves the table empty. It returns true once the commit has run; an
        /// exception from any step propagates out instead of returning a value.
        /// </summary>
        public static bool Update(IEnumerable<LoadingPlace> places)
        {
            bool success = false;

            var sql = new StringBuilder();
            sql.AppendLine("delete from m_loading_place;");

            using (var command = new MySqlCommand(sql.ToString()))
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                // The delete and every insert run in the same transaction, so they are committed
                // together.
                db.BeginTransaction(IsolationLevel.RepeatableRead);

                db.ExecuteNonQuery(command);

                sql.Clear();
                // Id is not part of the insert, so the ids of the stored rows do not come from the
                // LoadingPlace objects; a later Create can return different ids.
                sql.AppendLine("insert into m_loading_place (place_address, place_name, priority) values (@place_address, @place_name, @priority);");
                // The command that ran the delete is reused for the inserts by swapping its text;
                // parameters are then cleared per place so each insert carries only its own three
                // values.
                command.CommandText = sql.ToString();

                foreach (var place in places)
                {
                    command.Parameters.Clear();
                    command.Parameters.AddWithValue("@place_address", place.Address);
                    command.Parameters.AddWithValue("@place_name", place.Name);
                    command.Parameters.AddWithValue("@priority", place.Priority);

                    db.ExecuteNonQuery(command);
                }

                db.Commit();

                success = true;
            }
            return success;
        }
    }
}
