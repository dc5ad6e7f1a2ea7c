/*
 * Holds one delivery area for the view: a name, a summary, and lists of included and excluded
 * addresses. It writes them to m_delivery_area and its two address tables. Setters raise change
 * notifications only when the value differs. Regist inserts a new area with its lists, Update
 * renames the area and replaces both lists, and Delete removes the area row; all of them look the
 * area up by Name, so Name must hold the stored name when they are called. A duplicate-name error
 * from Regist or Update is shown in a message box instead of being thrown.
 */
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;
using System.Windows;

using Livet;
using MySql.Data.MySqlClient;

using Belmeren.Database;

namespace Belmeren.Mivetia.Gantt.Models{
    public sealed class DeliveryArea : NotificationObject{
        /// <summary>
        /// Starts as an empty string rather than null.
        /// </summary>
        private string _Summary = "";

        /// <summary>
        /// Both lists start empty, so HasAddresses is false and the insert helpers write nothing
        /// until addresses are added.
        /// </summary>
        public DeliveryArea(){
            this._Addresses  = new ObservableCollection<string>();
            this._Exclusions = new ObservableCollection<string>();
        }

        private ObservableCollection<string> _Addresses;
        public ObservableCollection<string> Addresses{
            get { return _Addresses; }
            set{
                if( _Addresses == value ){ return; }
                _Addresses = value;
                RaisePropertyChanged();
            }
        }

        private ObservableCollection<string> _Exclusions;
        public ObservableCollection<string> Exclusions{
            get { return _Exclusions; }
            set{
                if( _Exclusions == value ){ return; }
                _Exclusions = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// Computed from Addresses and raises no change notification of its own.
        /// </summary>
        public bool HasAddresses{
            get{ return Addresses != null && Addresses.Any(); }
        }

        private bool _IsChecked;
        public bool IsChecked{
            get { return _IsChecked; }
            set{
                if( _IsChecked == value ){ return; }
                _IsChecked = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// Set only by Delete, after the delete statement has run.
        /// </summary>
        private bool _IsDeleted;
        public bool IsDeleted{
            get { return _IsDeleted; }
            private set{
                if( _IsDeleted == value ){ return; }
                _IsDeleted = value;
                RaisePropertyChanged();
            }
        }

        private string _Name;
        public string Name{
            get { return _Name; }
            set{
                if( _Name == value ){ return; }
                _Name = value;
                RaisePropertyChanged();
            }
        }

        public string Summary{
            get { return _Summary; }
            set{
                if( _Summary == value ){ return; }
                if( _Summary == null ){ _Summary = ""; }
                _Summary = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// Deletes the m_delivery_area rows whose area_name equals Name; the address and exclusion
        /// tables are not touched here.
        /// </summary>
        public void Delete(){
            using( var db = MySqlFacade.Create( ConnectionInfo.ConnectionString ) ){
                using( var cmd = new MySqlCommand( "delete from m_delivery_area where area_name = @area_name;" ) ){
                    cmd.Parameters.AddWithValue( "@area_name", Name );
                    db.ExecuteNonQuery( cmd );
                }
                IsDeleted = true;
            }
        }

        /// <summary>
        /// Inserts the area row first, then the address and exclusion rows under the same name,
        /// then commits; a MySqlException at any step rolls back.
        /// </summary>
        public void Regist(){
            var cmdText = new StringBuilder();
            cmdText.AppendLine( "insert into m_delivery_area " );
            cmdText.AppendLine( "	(area_name, area_summary) " );
            cmdText.AppendLine( "	values (@new_name, @new_summary); " );
            using( var db = MySqlFacade.Create( ConnectionInfo.ConnectionString ) ){
                try{
                    using( var cmd = new MySqlCommand( cmdText.ToString() ) ){
                        cmd.Parameters.AddWithValue( "@new_name", this.Name );
                        cmd.Parameters.AddWithValue( "@new_summary", this.Summary );
                        db.ExecuteNonQuery( cmd );
                    }

                    RegistAddresses( db, this.Name );
                    RegistExclusions( db, this.Name );

                    db.Commit();
                }
                catch( MySqlException ex ){
                    db.Rollback();
                    // A duplicate-key message is shown to the user and the method returns
                    // normally; any other database error is rethrown.
                    if( ex.Message.Contains( "Duplicate entry" ) ){
                        MessageBox.Show( "その名前のエリアはすでに登録されてます。", "配送エリア登録" );
                    } else {
                        throw;
                    }
                }
            }
        }

        /// <summary>
        /// Inserts one row per address, each with a new command; a null or empty list inserts
        /// nothing.
        /// </summary>
        private void RegistAddresses( MySqlFacade db, string areaName ){
            if( Addresses == null || !Addresses.Any() ){ return; }

            var cmdText = new StringBuilder();
            cmdText.AppendLine( "insert into m_delivery_area_address " );
            cmdText.AppendLine( "    (area_name, address) values (@area_name, @address);" );
            foreach( var address in Addresses ){
                using( var cmd = new MySqlCommand( cmdText.ToString() ) ){
                    cmd.Parameters.AddWithValue( "@area_name", areaName );
                    cmd.Parameters.AddWithValue( "@address", address );
                    db.ExecuteNonQuery( cmd );
                }
            }
        }

        /// <summary>
        /// Works like RegistAddresses, but writes to m_delivery_area_exclusion.
        /// </summary>
        private void RegistExclusions( MySqlFacade db, string areaName ){
            if( Exclusions == null || !Exclusions.Any() ){ return; }

            var cmdText = new StringBuilder();
            cmdText.AppendLine( "insert into m_delivery_area_exclusion " );
            cmdText.AppendLine( "    (area_name, address) values (@area_name, @address);" );
            foreach( var address in Exclusions ){
                using( var cmd = new MySqlCommand( cmdText.ToString() ) ){
                    cmd.Parameters.AddWithValue( "@area_name", areaName );
                    cmd.Parameters.AddWithValue( "@address", address );
                    db.ExecuteNonQuery( cmd );
                }
            }
        }

        /// <summary>
        /// Renames the row stored under the current Name to newName, stores Summary, and replaces
        /// both stored lists under newName with the current collections; this method does not
        /// assign newName to Name.
        /// </summary>
        public void Update( string newName ){
            using( var db = MySqlFacade.Create( ConnectionInfo.ConnectionString ) ){
                try{
                    var cmdText = new StringBuilder();
                    cmdText.AppendLine( "update m_delivery_area " );
                    cmdText.AppendLine( "	set area_name = @new_name, " );
                    cmdText.AppendLine( "		area_summary = @new_summary " );
                    cmdText.AppendLine( "where area_name = @old_name; " );
                    using( var cmd = new MySqlCommand( cmdText.ToString() ) ){
                        cmd.Parameters.AddWithValue( "@new_name", newName );
                        cmd.Parameters.AddWithValue( "@new_summary", this.Summary );
                        cmd.Parameters.AddWithValue( "@old_name", this.Name );
                        db.ExecuteNonQuery( cmd );
                    }

                    // Setting Length to 0 empties the builder so it can hold the next statement.
                    cmdText.Length = 0;
                    // The rename has already run, so deleting by newName clears the list stored
                    // under the area's new name before the current addresses are inserted.
                    cmdText.AppendLine( "delete from m_delivery_area_address where area_name = @area_name;" );
                    using( var cmd = new MySqlCommand( cmdText.ToString() ) ){
                        cmd.Parameters.AddWithValue( "@area_name", newName );
                        db.ExecuteNonQuery( cmd );
                    }
                    RegistAddresses( db, newName );

                    cmdText.Length = 0;
                    cmdText.AppendLine( "delete from m_delivery_area_exclusion where area_name = @area_name;" );
                    using( var cmd = new MySqlCommand( cmdText.ToString() ) ){
                        cmd.Parameters.AddWithValue( "@area_name", newName );
                        db.ExecuteNonQuery( cmd );
                    }
                    RegistExclusions(db, newName);

                    db.Commit();
                }
                catch( MySqlException ex ){
                    db.Rollback();
                    // A duplicate key here means newName already belongs to another area; the
                    // message is shown and the method returns without rethrowing.
                    if( ex.Message.Contains( "Duplicate entry" ) ){
                        MessageBox.Show( "変更された名前は他で使用されています。", "配送エリア登録" );
                    } else {
                        throw;
                    }
                }
                catch( System.Exception ){
                    throw;
                }
            }
        }
    }
}
