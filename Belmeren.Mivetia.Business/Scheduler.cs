/*
 * Holds one customer's schedule on an order (scheduled, arrival and completion times, receiver, a
 * reserve value, sex and sign type) and loads it from d_denpyou_kokyaku. Create runs the query
 * from GetCustomerSchedule and maps the first row straight into the backing fields. It returns
 * null when no row matches or a MySQL error occurs. The setters skip equal values, and all but
 * Receiver and Reserve raise a change notification. Clear resets every field to its default.
 */
using System;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using System.Reflection;
using System.Text;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities.Message;
namespace Belmeren.dss.Business
{
    /// <summary>
    ///     予定クラスです。
    /// </summary>
    public sealed class Scheduler : Livet.NotificationObject
    {
        #region filed


        private DateTime? _ArrivalDate = null;
        private DateTime? _FinishDate = null;
        private string _Receiver = string.Empty;
        private int _Reserve = 0;
        private DateTime? _ScheduledDate = null;
        private ItemDef.Sex _Sex = ItemDef.Sex.Male;
        private ItemDef.SignTypes _Sign = ItemDef.SignTypes.Seal;
        #endregion

        public Scheduler()
        {
            // These match the field initializers, so both assignments hit the equal-value check
            // and raise no notification.
            Sex = ItemDef.Sex.Male;
            Sign = ItemDef.SignTypes.Seal;
        }

        #region property
        /// <summary>
        ///     到着日時を取得、設定します。
        /// </summary>
        public DateTime? ArrivalDate
        {
            get { return _ArrivalDate; }
            set {
                if (_ArrivalDate == value) return;
                _ArrivalDate = value;
                RaisePropertyChanged("ArrivalDate");
            }
        }
        /// <summary>
        ///     完了日時を取得、設定します。
        /// </summary>
        public DateTime? FinishDate
        {
            get { return _FinishDate; }
            set {
                if (_FinishDate == value) return;
                _FinishDate = value;
                RaisePropertyChanged("FinishDate");
            }
        }
        /// <summary>
        ///     受領者を取得、設定します。
        /// </summary>
        public string Receiver
        {
            get { return _Receiver; }
            set {
                // object.Equals compares strings by value and treats two nulls as equal;
                // assignments here raise no notification, and only Clear raises one for Receiver.
                if (object.Equals(_Receiver, value)) return;
                _Receiver = value;
            }
        }
        /// <summary>
        ///     リザーブを取得、設定します。
        /// </summary>
        public int Reserve
        {
            get { return _Reserve; }
            set {
                if (_Reserve == value) return;
                _Reserve = value;
            }
        }
        /// <summary>
        ///     予定日を取得、設定します。
        /// </summary>
        public DateTime? ScheduledDate
        {
            get { return _ScheduledDate; }
            set {
                if (_ScheduledDate == value) return;
                _ScheduledDate = value;
                RaisePropertyChanged("ScheduledDate");
            }
        }
        /// <summary>
        ///     性別を取得、設定します。
        /// </summary>
        public ItemDef.Sex Sex
        {
            get { return _Sex; }
            set {
                if (_Sex == value) return;
                _Sex = value;
                RaisePropertyChanged("Sex");
            }
        }
        /// <summary>
        ///     印鑑種別を取得、設定します。
        /// </summary>
        public ItemDef.SignTypes Sign
        {
            get { return _Sign; }
            set {
                if (_Sign == value) return;
                _Sign = value;
                RaisePropertyChanged("Sign");
            }
        }

        #endregion

        #region public method

        /// <summary>
        ///     予定情報をクリアします。
        /// </summary>
        public void Clear()
        {
            // Reserve is cleared directly and raises no notification; the dates, receiver, Sex and
            // Sign notify bound views.
            ArrivalDate = null;
            FinishDate = null;
            // The receiver bypasses its setter, so its notification is raised every time, even
            // when the value was already empty.
            _Receiver = string.Empty;
            RaisePropertyChanged("Receiver");
            _Reserve =  0;
            ScheduledDate = null;
            Sex = ItemDef.Sex.Male;
            Sign = ItemDef.SignTypes.Seal;
        }
        /// <summary>
        ///     御客予定情報を取得します。
        /// </summary>
        /// <param name="orderId">伝票ID</param>
        /// <param name="customerId">客先ID</param>
        /// <param name="orderNo">伝票番号。</param>
        /// <returns></returns>
        public static Scheduler Create(int orderId, int customerId, int orderNo)
        {
            // Stays null when no row matches or a MySqlException is caught, so callers must handle
            // a null result.
            var item = default(Scheduler);

            try {
                var dt = default(System.Data.DataTable);
                using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
                    dt = db.GetDataTable( GetCustomerSchedule(orderId, customerId, orderNo) );
                }

                // The null-conditional makes a null table compare as false, the same as no rows.
                // Only the first row is used, and with no order by in the query, the database
                // decides which row comes first.
                if (dt?.Rows.Count > 0) {
                    var row = dt.Rows[ 0 ];
                    // Setting backing fields directly raises no notifications and overwrites the
                    // constructor's Male and Seal from the row. Null dates become null. sign_id
                    // and sex_id arrive as 0 when null and are cast to the enums without a range
                    // check, since a C# enum cast accepts any int.
                    item = new Scheduler {
                        _ScheduledDate = row.IsNull("yotei_date") ? default(DateTime?) : row.ToDateTime("yotei_date")
                        , _ArrivalDate = row.IsNull("arrival_date") ? default(DateTime?) : row.ToDateTime("arrival_date")
                        , _FinishDate = row.IsNull( "kanryou_date" ) ? default( DateTime? ) : row.ToDateTime( "kanryou_date" )
                        , _Receiver = row["receipt_person"]?.ToString() ?? string.Empty
                        , _Reserve = row.ToInt32("reserve_flg")
                        , _Sex = (ItemDef.Sex) row.ToInt32( "sex_id" )
                        , _Sign = (ItemDef.SignTypes) row.ToInt32( "sign_id" )
                    };
                }

                //リソースの解放
                if (dt != null) {
                    // Reset empties the table after its values have been copied into the item.
                    dt.Reset();
                }
            }
            catch (MySqlException ex) {
                // A database error is shown in a message box and not rethrown, so the method goes
                // on to return null.
                TopMostMessageBox.ShowError(string.Format(MessageText.ErrorDatabaseSelect, ex.Message),
                                            "Belmeren.Mivetia.Business.Scheduler.Create");
            }
            catch (Exception)
            {
                // Any other exception is rethrown with its original stack trace.
                throw;
            }

            return item;
        }

        /// <summary>
        ///     客先予定情報を取得するクエリを取得します。
        /// </summary>
        /// <param name="orderId"></param>
        /// <param name="customerId"></param>
        /// <param name="orderNo"></param>
        /// <returns></returns>
        private static MySqlCommand GetCustomerSchedule(int orderId, int customerId, int orderNo)
        {
            // Selects by order id, customer id and order number together; all three must match.
            var sql = new StringBuilder();
            sql.SetMethodAndDatabaseName(MethodInfo.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("	denpyou_id, ");
            sql.AppendLine("	kokyaku_id, ");
            sql.AppendLine("	order_no, ");
            sql.AppendLine("	yotei_date, ");
            sql.AppendLine("	coalesce( reserve_flg, 0 ) as reserve_flg, ");
            sql.AppendLine("	-- 2014/08/19 到着日時を追加 ");
            // When completion is recorded but arrival is not, the completion time is reported as
            // the arrival, e.g. arrival null and completion T give arrival_date T; with both null
            // it stays null.
            sql.AppendLine("	case when (kanryou_date is not null) and (arrival_date is null) then ");
            sql.AppendLine("                     kanryou_date else arrival_date end as arrival_date, ");
            sql.AppendLine("	kanryou_date, ");
            sql.AppendLine("	coalesce( receipt_person, '' ) as receipt_person, ");
            sql.AppendLine("	coalesce( sign_id, 0 ) as sign_id, ");
            sql.AppendLine("	coalesce( sex_id,  0 ) as sex_id ");
            sql.AppendLine("from ");
            sql.AppendLine("	d_denpyou_kokyaku ");
            sql.AppendLine("where denpyou_id = @denpyou_id ");
            sql.AppendLine("and   kokyaku_id = @kokyaku_id ");
            sql.AppendLine("and   order_no   = @order_no ");

            // The command is returned with all three parameters bound; Create passes it straight
            // to GetDataTable.
            var comm = new MySqlCommand( sql.ToString() );
            comm.Parameters.AddWithValue( "@denpyou_id", orderId );
            comm.Parameters.AddWithValue( "@kokyaku_id", customerId );
            comm.Parameters.AddWithValue( "@order_no", orderNo );

            return comm;
        }
        #endregion
    }
}
