/*
 * Models the editable rows of the standby place registration screen and loads and saves them.
 * StandbyPlace raises change notifications for binding and remembers the name and priority it was
 * built with, so IsModifiedPlaceName and IsModifiedPriority follow whether the current value
 * differs from that baseline. Equality goes by Id, and an Id of 0 marks a row not yet saved.
 * StandbyPlaces.Create reads the non-deleted rows into that type. Update takes the list as loaded
 * plus the edited list: rows missing from the edit are soft deleted, rows with Id 0 are inserted
 * and every other row is updated, all through one facade that commits at the end or rolls back
 * when a statement throws.
 */
using System;

using Livet;

using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;

using MySql.Data.MySqlClient;

using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;

namespace  Belmeren.Mivetia.Master
{
    /// <summary>
    /// 待機場所登録で使用する、待機場所を表すクラスです
    /// </summary>
    public sealed class StandbyPlace : NotificationObject, IEquatable<StandbyPlace> {

        #region Declares
        /// <summary>
        /// _OriginPlaceName and _OriginPriority are the baseline, set only by the two-argument
        /// constructor. The parameterless constructor leaves them null and 0, so any non-null name
        /// set later counts as modified.
        /// </summary>
        private String _OriginPlaceName;

        private Int32 _OriginPriority;

        
        /// <summary>
        /// Id stays 0 unless it is set; Equals, GetHashCode and Update all treat 0 as an unsaved
        /// row.
        /// </summary>
        private Int32 _Id;

        private Boolean _IsChecked;

        private Boolean _IsModifiedPlaceName;

        private Boolean _IsModifiedPriority;

        private String _PlaceName;

        private Int32 _Priority;
        #endregion

        /// <summary>
        /// <see cref="T:Belmeren.Mivetia.Master.StandbyPlace"/> クラスの新しいインスタンスを初期化します。
        /// </summary>
        public StandbyPlace() {
        }

        /// <summary>
        /// <see cref="T:Belmeren.Mivetia.Master.StandbyPlace"/> クラスの新しいインスタンスを初期化します。
        /// </summary>
        /// <param name="name">名称。</param>
        /// <param name="priority">優先度。</param>
        public StandbyPlace( String name, Int32 priority, Boolean isNewly = false ) {
            // Assignment runs right to left, so the baseline is stored before the PlaceName setter
            // compares against it, and the flag comes out false: for name "A" the setter sees "A"
            // != "A" as false. A null name or a priority of 0 equals the field's default, so the
            // setter returns early and raises no notification.
            PlaceName = _OriginPlaceName = name;
            Priority = _OriginPriority = priority;

            // isNewly forces both flags true even though the values equal the baseline. A flag
            // changes only when its setter accepts a different value and redoes the comparison, so
            // editing a new row away from its starting name and back again clears
            // IsModifiedPlaceName.
            if ( isNewly ) {
                IsModifiedPlaceName = true;
                IsModifiedPriority = true;
            }
        }

        #region プロパティ
        /// <summary>
        /// ID を取得または設定します。
        /// </summary>
        /// <value>The identifier.</value>
        public Int32 Id {
            get {
                return _Id;
            }
            set {
                // Equal values return before the notification is raised. Id has no baseline, so
                // changing it never sets a modified flag.
                if ( _Id == value ) {
                    return;
                }
                _Id = value;
                RaisePropertyChanged( "Id" );
            }
        }

        /// <summary>
        /// チェックフラグを取得または設定します。
        /// </summary>
        /// <value>チェックフラグ。</value>
        public Boolean IsChecked {
            get {
                return _IsChecked;
            }

            set {
                if ( _IsChecked == value ) {
                    return;
                }
                _IsChecked = value;
                RaisePropertyChanged( "IsChecked" );
            }
        }

        /// <summary>
        /// 変更済みフラグを取得または設定します。
        /// </summary>
        /// <value>変更済みフラグ。</value>
        public Boolean IsModifiedPlaceName {
            get {
                return _IsModifiedPlaceName;
            }

            // Private, so only the constructor and the PlaceName setter can change this flag.
            private set {
                if ( _IsModifiedPlaceName == value ) {
                    return;
                }
                _IsModifiedPlaceName = value;
                RaisePropertyChanged( "IsModifiedPlaceName" );
            }
        }

        /// <summary>
        /// 変更済みフラグを取得または設定します。
        /// </summary>
        /// <value>変更済みフラグ。</value>
        public Boolean IsModifiedPriority {
            get {
                return _IsModifiedPriority;
            }

            // Private, so only the constructor and the Priority setter can change this flag.
            private set {
                if ( _IsModifiedPriority == value ) {
                    return;
                }
                _IsModifiedPriority = value;
                RaisePropertyChanged( "IsModifiedPriority" );
            }
        }

        /// <summary>
        /// 名称を取得または設定します。
        /// </summary>
        /// <value>名称。</value>
        public String PlaceName {
            get {
                return _PlaceName;
            }
            set {
                // An equal value returns before the flag is recomputed, so assigning the current
                // name again leaves the flag exactly as it was.
                if ( _PlaceName == value ) {
                    return;
                }
                _PlaceName = value;
                RaisePropertyChanged( "PlaceName" );

                // 変更済みフラグを更新します。
                IsModifiedPlaceName = (_PlaceName != _OriginPlaceName);
            }
        }

        /// <summary>
        /// 優先度を取得または設定します。
        /// </summary>
        /// <value>優先度。</value>
        public Int32 Priority {
            get {
                return _Priority;
            }
            set {
                if ( _Priority == value ) {
                    return;
                }
                // The comparison below is against the baseline, not the previous value: with a
                // baseline of 3, setting 5 sets IsModifiedPriority, and setting 3 again clears it.
                _Priority = value;
                RaisePropertyChanged( "Priority" );

                // 変更済みフラグを更新します。
                IsModifiedPriority = (_Priority != _OriginPriority) ? true : false;
            }
        }
        #endregion

        #region Equals
        
        /// <summary>
        /// An instance with Id 0, meaning not yet saved, equals only itself. Except
        /// and other set operations therefore always keep such rows as distinct.
        /// </summary>
        public Boolean Equals(StandbyPlace other) {
            // The reference check is what lets an unsaved row match itself, since the Id test
            // below only runs for a non-zero Id.
            if ( ReferenceEquals( this, other ) ) {
                return true;
            }

            // A saved row equals any StandbyPlace with the same Id, even when name or priority
            // differ, which lets Update pair an edited row with its loaded copy; a null other
            // gives a null Id and the result false.
            if ( Id != 0 ) {
                return (Id == other?.Id);
            }

            return false;
        }

        public override Boolean Equals(Object other) {
            // Any object that is not a StandbyPlace becomes null through the as cast and compares
            // unequal.
            return Equals( other as StandbyPlace );
        }

        /// <summary>
        /// All unsaved rows hash to 0 and collide. Equality still separates them because Equals
        /// returns false for distinct instances with Id 0.
        /// </summary>
        public override Int32 GetHashCode() {
            return Id.GetHashCode();
        }
        #endregion
    }

    /// <summary>
    /// 待機場所登録で使用する、待機場所を操作する静的メソッドを持つクラスです
    /// </summary>
    public static class StandbyPlaces {
        /// <summary>
        /// 一覧にバインする待機場所の一覧を作成します。
        /// </summary>
        /// <returns>待機場所の一覧。</returns>
        public static System.Collections.ObjectModel.ObservableCollection<StandbyPlace> Create() {
            System.Collections.ObjectModel.ObservableCollection<StandbyPlace> result = new System.Collections.ObjectModel.ObservableCollection<StandbyPlace>();

            #region SELECT文
            StringBuilder sql = new StringBuilder();
            sql.AppendLine( "select " );
            sql.AppendLine( "    mrs.id, " );
            // A null standby_locate comes back as 0, so the place name then reads "0"; a null
            // order_no becomes priority 0.
            sql.AppendLine( "    coalesce(mrs.standby_locate, 0) as standby_locate, " );
            sql.AppendLine( "    coalesce(mrs.order_no, 0) as order_no " );
            sql.AppendLine( "from m_rider_standby mrs " );
            sql.AppendLine( "where mrs.sakujo_flg = 0 " );
            // Rows are sorted by order_no and then by name, and the collection is filled in that
            // order.
            sql.AppendLine( "order by mrs.order_no, mrs.standby_locate; " );
            #endregion

            DataTable selectedTable = null;
            using ( MySqlCommand command = new MySqlCommand( sql.ToString() ) ) {
                using ( MySqlFacade db = MySqlFacade.Create( ConnectionInfo.ConnectionString ) ) {
                    selectedTable = db.GetDataTable( command );
                }
            }

            foreach ( DataRow item in selectedTable?.Rows ) {
                // Passing false for isNewly leaves both modified flags off, so a freshly loaded
                // list reports no changes; Id is set afterwards in the initializer and takes no
                // part in that tracking.
                StandbyPlace place = new StandbyPlace( item["standby_locate"].ToString(), item.ToInt32( "order_no" ), false ) {
                    Id = item.ToInt32( "id" )
                };
                result.Add( place );
            }

            if ( selectedTable != null ) {
                // Every row has been copied into a StandbyPlace, so the table is cleared before
                // the collection is returned.
                selectedTable.Reset();
            }

            return result;
        }

        /// <summary>
        /// 指定された情報に基づき、待機場所を更新します。
        /// </summary>
        /// <param name="origin">待機場所の変更前の情報を持つ <see cref="Collection" />。</param>
        /// <param name="source">待機場所の更新情報を持つ <see cref="Collection" />。</param>
        /// <param name="opereterId">操作者ID。</param>
        /// <returns>成功したかどうか。</returns>
        public static Boolean Update( IEnumerable<StandbyPlace> origin, IEnumerable<StandbyPlace> source, Int32 opereterId ) {
            Boolean result = false;

            // Rows to delete are those in origin with no saved match in source, matched by Id
            // through Equals. Unsaved rows from origin are always included because Id 0 equals
            // no other row. That gives them Id 0 in the delete list, which matches no row.
            IEnumerable<StandbyPlace> deleteList = origin.Except( source.Where( place => place.Id != 0 ) );

            String deleteIdArray = "";
            // The deferred Except query is evaluated here and again in Select below. The Ids are
            // joined with commas, so Ids 4 and 9 give "4,9" for the in list.
            if ( deleteList.Any() ) {
                deleteIdArray = String.Join( ",", deleteList.Select( p => p.Id ) );
            }

            // One facade carries the delete, every insert and update, and the final commit or
            // rollback.
            using ( MySqlFacade db = MySqlFacade.Create( ConnectionInfo.ConnectionString ) ) {
                try {
                    StringBuilder sql = new StringBuilder();

                    // An empty string means there is nothing to delete, and the delete statement
                    // is skipped.
                    if ( deleteIdArray != "" ) {
                        // 削除処理
                        sql.AppendLine( "update m_rider_standby mrs " );
                        sql.AppendLine( "set " );
                        sql.AppendLine( "	mrs.sakujo_flg = 1, " );
                        sql.AppendLine( "	mrs.update_date = now(), " );
                        sql.AppendLine( "	mrs.update_operator_id = @operator_id " );
                        sql.AppendLine( "where " );
                        sql.AppendLine( "	mrs.id in (" + deleteIdArray + "); " );

                        using ( MySqlCommand command = new MySqlCommand( sql.ToString() ) ) {
                            command.Parameters.AddWithValue( "@operator_id", opereterId );
                            // ExecuteScalar runs the update statement here; its return value is
                            // not used.
                            db.ExecuteScalar( command );
                        }
                    }

                    // Each row in source is written regardless of its modified flags. Rows with Id
                    // 0 are inserted and all others are updated by Id, with PlaceName and Priority
                    // taken as they stand.
                    foreach ( StandbyPlace place in source ) {
                        if ( place.Id == 0 ) {
                            // The builder is shared with the delete above and with earlier
                            // iterations, so it is emptied before each statement is built.
                            sql.Length = 0;

                            // 新規登録処理
                            sql.AppendLine( "insert into m_rider_standby ( " );
                            sql.AppendLine( "	standby_locate, " );
                            sql.AppendLine( "	order_no, " );
                            sql.AppendLine( "	regist_date, " );
                            sql.AppendLine( "	regist_operator_id, " );
                            sql.AppendLine( "	update_date, " );
                            sql.AppendLine( "	update_operator_id " );
                            sql.AppendLine( ") values ( " );
                            sql.AppendLine( "	@place_name, " );
                            sql.AppendLine( "	@priority, " );
                            sql.AppendLine( "	now(), " );
                            sql.AppendLine( "	@operator_id, " );
                            sql.AppendLine( "	now(), " );
                            sql.AppendLine( "	@operator_id " );
                            sql.AppendLine( ");  " );

                            using ( MySqlCommand command = new MySqlCommand( sql.ToString() ) ) {
                                command.Parameters.AddWithValue( "@place_name", place.PlaceName );
                                command.Parameters.AddWithValue( "@priority", place.Priority );
                                command.Parameters.AddWithValue( "@operator_id", opereterId );
                                command.Parameters.AddWithValue( "@id", place.Id );
                                db.ExecuteScalar( command );
                            }

                        } else {
                            sql.Length = 0;

                            // 更新処理
                            sql.AppendLine( "update m_rider_standby mrs " );
                            sql.AppendLine( "set " );
                            sql.AppendLine( "	mrs.standby_locate = @place_name, " );
                            sql.AppendLine( "	mrs.order_no = @priority, " );
                            sql.AppendLine( "	mrs.update_date = now(), " );
                            sql.AppendLine( "	mrs.update_operator_id = @operator_id " );
                            sql.AppendLine( "where " );
                            sql.AppendLine( "	mrs.id = @id; " );

                            using ( MySqlCommand command = new MySqlCommand( sql.ToString() ) ) {
                                command.Parameters.AddWithValue( "@place_name", place.PlaceName );
                                command.Parameters.AddWithValue( "@priority", place.Priority );
                                command.Parameters.AddWithValue( "@operator_id", opereterId );
                                command.Parameters.AddWithValue( "@id", place.Id );
                                db.ExecuteScalar( command );
                            }
                        }
                    }

                    // Commit is reached only after every statement ran without throwing, and
                    // result turns true only after that.
                    db.Commit();

                    result = true;
                } catch ( Exception ) {
                    // Any failure rolls back and is rethrown, so the caller gets the exception
                    // rather than a false result.
                    db.Rollback();
                    throw;
                }

                return result;
            }
        }
    }
}
