using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;

namespace Belmeren.dss.Business
{
    /// <summary>
    /// 一件の伝票の配車 (ドライバーの割り当て)、状態の変更、取消、削除と配車メールを扱います。割り当てた
    /// ドライバーの状態 (d_denpyou_rider.rider_status) は伝票の状態に合わせます。
    /// 伝票は読み込んだときの更新日時 (UpdateDate) で照合し、その後ほかの操作者が更新していれば
    /// 何も書かずに false を返します。
    /// </summary>
    public sealed class DeliverManager
    {
        private readonly OperatorInfo _info;
        private readonly int _orderId;
        private readonly SlipStatus _status;
        private readonly string _driverInput;
        private int _driverId;

        /// <summary>
        /// 割り当て済みのドライバー (ID) の伝票を扱います。
        /// </summary>
        public DeliverManager(OperatorInfo info, int orderId, SlipStatus status, int driverId, DateTime updateDate)
        {
            _info = info;
            _orderId = orderId;
            _status = status;
            _driverId = driverId;
            UpdateDate = updateDate;
        }

        /// <summary>
        /// 入力されたドライバーコードのドライバーに配車する伝票を扱います。
        /// </summary>
        public DeliverManager(OperatorInfo info, int orderId, SlipStatus status, string driverInput, DateTime updateDate)
            : this(info, orderId, status, 0, updateDate)
        {
            _driverInput = driverInput;
        }

        /// <summary>
        /// 入力されたドライバーコードのドライバーに、荷受・荷届の住所を書いたメールで配車する伝票を扱います。
        /// </summary>
        public DeliverManager(OperatorInfo info, int orderId, SlipStatus status, string driverInput, string startAddress, string endAddress, DateTime updateDate)
            : this(info, orderId, status, driverInput, updateDate)
        {
            StartAddress = startAddress;
            EndAddress = endAddress;
        }

        /// <summary>
        /// 配車メールに書く荷受の住所
        /// </summary>
        public string StartAddress { get; set; } = "";

        /// <summary>
        /// 配車メールに書く荷届の住所
        /// </summary>
        public string EndAddress { get; set; } = "";

        /// <summary>
        /// 伝票を読み込んだときの更新日時
        /// </summary>
        public DateTime UpdateDate { get; set; }

        /// <summary>
        /// ドライバーへの支払額 (0 は変更しない)
        /// </summary>
        public decimal Payment { get; set; }

        /// <summary>
        /// 伝票の状態を、このオブジェクトの状態に変更します。
        /// </summary>
        /// <returns>変更した場合に true、伝票がほかで更新されていた場合は false</returns>
        public bool UpdateOrderStatus()
        {
            return InTransaction(UpdateOrderStatus);
        }

        /// <summary>
        /// 呼び出し側の接続 (トランザクション) で伝票の状態を変更します。
        /// </summary>
        public bool UpdateOrderStatus(MySqlFacade db)
        {
            if (!UpdateOrder(db, "denpyou_status = @status", _status))
            {
                return false;
            }
            using (var command = CreateCommand(
                "update d_denpyou_rider set rider_status = @status, denpyou_status_begin_date = now() where denpyou_id = @denpyou_id; "))
            {
                command.Parameters.AddWithValue("@status", (int)_status);
                db.ExecuteNonQuery(command);
            }
            return true;
        }

        /// <summary>
        /// 伝票を取り消し、キャンセル料を料金に書きます (状態は取消)。
        /// </summary>
        /// <param name="price">キャンセル料</param>
        /// <param name="tax">キャンセル料の消費税</param>
        /// <param name="total">キャンセル料の合計</param>
        public bool CancelOrder(decimal price, decimal tax, decimal total)
        {
            return InTransaction(db =>
            {
                if (!UpdateOrder(db, "denpyou_status = @status, cancel_flg = 1", SlipStatus.Cancel))
                {
                    return false;
                }
                StampCompletion(db);
                SetPrice(db, 11, price);
                SetPrice(db, 19, price);
                SetPrice(db, 41, tax);
                SetPrice(db, 49, total);
                return true;
            });
        }

        /// <summary>
        /// 取消のキャンセル料を消し、取消の印を外します。
        /// </summary>
        public void ResetCancelCharge()
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                db.BeginTransaction(IsolationLevel.RepeatableRead);
                db.ExecuteNonQuery(CreateCommand(
                    "delete from d_denpyou_ryoukin where denpyou_id = @denpyou_id and ryoukin_kubun_id = 11; "));
                db.ExecuteNonQuery(CreateCommand("update d_denpyou set cancel_flg = 0 where id = @denpyou_id; "));
                db.Commit();
            }
        }

        /// <summary>
        /// 伝票を削除します (削除の印を付け、ドライバーの割り当てを外します)。
        /// </summary>
        public bool DeleteOrder()
        {
            return InTransaction(db =>
            {
                if (!UpdateOrder(db, "sakujo_flg = 1", _status))
                {
                    return false;
                }
                db.ExecuteNonQuery(DeliveryUpdater.GetDeleteDeliver(_orderId));
                return true;
            });
        }

        /// <summary>
        /// 待機の依頼を終了します (状態は完了)。
        /// </summary>
        public bool TerminateOrder()
        {
            return InTransaction(db =>
            {
                if (!UpdateOrder(db, "denpyou_status = @status", SlipStatus.Finish))
                {
                    return false;
                }
                using (var command = CreateCommand(
                    "update d_denpyou_rider set rider_status = @status, denpyou_status_begin_date = now(), delivery_date = now() where denpyou_id = @denpyou_id; "))
                {
                    command.Parameters.AddWithValue("@status", (int)SlipStatus.Finish);
                    db.ExecuteNonQuery(command);
                }
                StampCompletion(db);
                return true;
            });
        }

        /// <summary>
        /// 単発の伝票を入力されたドライバーに配車し、状態を status にします。
        /// </summary>
        /// <param name="status">配車後の状態</param>
        /// <param name="isSendMail">メールを使うドライバーに配車メールを送るか</param>
        public bool DeliverSpot(SlipStatus status, bool isSendMail)
        {
            if (!Deliver(status))
            {
                return false;
            }
            if (isSendMail)
            {
                SendMail();
            }
            return true;
        }

        /// <summary>
        /// 常駐の伝票を入力されたドライバーに配車し、業務開始にします。
        /// </summary>
        public bool DeliverCharter()
        {
            return Deliver(SlipStatus.Start);
        }

        /// <summary>
        /// ドライバーに配車メールを送ります。メールを使わないドライバー、アドレスのないドライバーには送りません。
        /// </summary>
        /// <returns>送った場合に true</returns>
        public bool SendMail()
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                var driver = FindDriver(db);
                if (driver == null || !driver.UseMail || string.IsNullOrEmpty(driver.CellularMail))
                {
                    return false;
                }
                var code = db.ExecuteScalar(CreateCommand("select denpyou_code from d_denpyou where id = @denpyou_id; "));
                var sender = new Sender(_info.DivisionId, driver.Id, driver.CellularMail);
                return sender.SendDeliveryMail(db, _orderId, Convert.ToString(code), 1, StartAddress ?? "", EndAddress ?? "");
            }
        }

        /// <summary>
        /// 求車メールを送ります。
        /// </summary>
        /// <param name="ids">送る求車 (d_denpyou_seeking_car.id)</param>
        public bool SendSeekingMail(IEnumerable<int> ids)
        {
            if (ids == null || !ids.Any())
            {
                return false;
            }
            return new Sender(_info.DivisionId, _driverId).SendSeekingCarMail(ids);
        }

        /// <summary>
        /// 伝票の求車を、求車先のドライバーグループ、車番、車格 (number2)、下払、高速料金と備考で書き換えます。
        /// 選ばれなかったグループの求車は削除の印を付けます。選ばれたグループの求車は、生きていればメールを送ったかを
        /// そのまま持ち、削除されていた (または新しい) ものはまだ送っていない求車になります。
        /// </summary>
        public static void UpdateSeekingCar(MySqlFacade db, int orderId, IEnumerable<int> groups, string number, string number2,
            decimal price, bool isTollway, decimal tollwayPrice, string note, int operatorId)
        {
            var query = new StringBuilder();
            var groupIds = groups.ToList();
            foreach (var group in groupIds)
            {
                query.Clear();
                DbModule.SetMethodAndDatabaseName(query, MethodBase.GetCurrentMethod());
                query.AppendLine("insert into d_denpyou_seeking_car ");
                query.AppendLine("	(denpyou_id, target_driver_group_id, seeking_price, vehicle_class, is_tollway, tollway_price, note, ");
                query.AppendLine("	 is_deleted, is_sendmail, created_at, created_operator_id, updated_at, updated_operator_id) ");
                query.AppendLine("values (@denpyou_id, @group_id, @price, @vehicle_class, @is_tollway, @tollway_price, @note, ");
                query.AppendLine("	 0, 0, now(), @operator_id, now(), @operator_id) ");
                query.AppendLine("on duplicate key update ");
                query.AppendLine("	seeking_price = @price, vehicle_class = @vehicle_class, is_tollway = @is_tollway, ");
                query.AppendLine("	tollway_price = @tollway_price, note = @note, ");
                query.AppendLine("	is_sendmail = if(is_deleted = 0, is_sendmail, 0), is_deleted = 0, ");
                query.AppendLine("	updated_at = now(), updated_operator_id = @operator_id; ");
                using (var command = new MySqlCommand(query.ToString()))
                {
                    command.Parameters.AddWithValue("@denpyou_id", orderId);
                    command.Parameters.AddWithValue("@group_id", group);
                    command.Parameters.AddWithValue("@price", price);
                    command.Parameters.AddWithValue("@vehicle_class", number2 ?? "");
                    command.Parameters.AddWithValue("@is_tollway", isTollway);
                    command.Parameters.AddWithValue("@tollway_price", tollwayPrice);
                    command.Parameters.AddWithValue("@note", note ?? "");
                    command.Parameters.AddWithValue("@operator_id", operatorId);
                    db.ExecuteNonQuery(command);
                }
            }

            query.Clear();
            DbModule.SetMethodAndDatabaseName(query, MethodBase.GetCurrentMethod());
            query.AppendLine("update d_denpyou_seeking_car ");
            query.AppendLine("set is_deleted = 1, updated_at = now(), updated_operator_id = @operator_id ");
            query.AppendLine("where denpyou_id = @denpyou_id and is_deleted = 0");
            if (groupIds.Any())
            {
                query.AppendLine("	and target_driver_group_id not in (" + string.Join(", ", groupIds.Select((g, i) => "@group" + i)) + ")");
            }
            query.AppendLine("; ");
            using (var command = new MySqlCommand(query.ToString()))
            {
                command.Parameters.AddWithValue("@denpyou_id", orderId);
                command.Parameters.AddWithValue("@operator_id", operatorId);
                for (var i = 0; i < groupIds.Count; i++)
                {
                    command.Parameters.AddWithValue("@group" + i, groupIds[i]);
                }
                db.ExecuteNonQuery(command);
            }

            query.Clear();
            DbModule.SetMethodAndDatabaseName(query, MethodBase.GetCurrentMethod());
            query.AppendLine("insert into d_denpyou_number (denpyou_id, number, number2) values (@denpyou_id, @number, '') ");
            query.AppendLine("on duplicate key update number = @number; ");
            using (var command = new MySqlCommand(query.ToString()))
            {
                command.Parameters.AddWithValue("@denpyou_id", orderId);
                command.Parameters.AddWithValue("@number", number ?? "");
                db.ExecuteNonQuery(command);
            }
        }

        /// <summary>
        /// 入力されたドライバーを伝票に割り当て (1 人目)、状態を status にします。
        /// </summary>
        private bool Deliver(SlipStatus status)
        {
            return InTransaction(db =>
            {
                var driver = FindDriver(db);
                if (driver == null)
                {
                    return false;
                }
                _driverId = driver.Id;
                if (!UpdateOrder(db, "denpyou_status = @status", status))
                {
                    return false;
                }

                var query = new StringBuilder();
                DbModule.SetMethodAndDatabaseName(query, MethodBase.GetCurrentMethod());
                query.AppendLine("insert into d_denpyou_rider ");
                query.AppendLine("	(denpyou_id, rider_id, rider_order_no, agreed_value, rider_status, denpyou_status_begin_date, delivery_status_begin_date) ");
                query.AppendLine("values (@denpyou_id, @rider_id, 1, @agreed_value, @status, now(), now()) ");
                query.AppendLine("on duplicate key update ");
                query.AppendLine("	rider_id = @rider_id, rider_status = @status, ");
                query.AppendLine("	agreed_value = if(@agreed_value = 0, agreed_value, @agreed_value), ");
                query.AppendLine("	denpyou_status_begin_date = now(), delivery_status_begin_date = now(); ");
                using (var command = CreateCommand(query.ToString()))
                {
                    command.Parameters.AddWithValue("@rider_id", _driverId);
                    command.Parameters.AddWithValue("@agreed_value", Payment);
                    command.Parameters.AddWithValue("@status", (int)status);
                    db.ExecuteNonQuery(command);
                }
                return true;
            });
        }

        /// <summary>
        /// ドライバー (入力されたコード、なければ ID) を読みます。いなければ null です。
        /// </summary>
        private DriverRow FindDriver(MySqlFacade db)
        {
            var query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(query, MethodBase.GetCurrentMethod());
            query.AppendLine("select id, coalesce(cellular_mail, '') as cellular_mail, use_mail from m_rider ");
            query.AppendLine(string.IsNullOrEmpty(_driverInput)
                ? "where id = @rider_id and sakujo_flg = 0; "
                : "where rider_code = @rider_code and sakujo_flg = 0 and taishoku_flg = 0; ");
            using (var command = new MySqlCommand(query.ToString()))
            {
                command.Parameters.AddWithValue("@rider_id", _driverId);
                command.Parameters.AddWithValue("@rider_code", _driverInput ?? "");
                var table = db.GetDataTable(command);
                if (table.Rows.Count == 0)
                {
                    return null;
                }
                var row = table.Rows[0];
                return new DriverRow
                {
                    Id = Convert.ToInt32(row["id"]),
                    CellularMail = row["cellular_mail"].ToString(),
                    UseMail = Convert.ToInt32(row["use_mail"]) != 0
                };
            }
        }

        /// <summary>
        /// 配車するドライバーの ID とメールの設定
        /// </summary>
        private sealed class DriverRow
        {
            public int Id;
            public string CellularMail;
            public bool UseMail;
        }

        /// <summary>
        /// 伝票を読み込んだときの更新日時のままであれば、set の内容と更新日時・更新者を書きます。
        /// </summary>
        private bool UpdateOrder(MySqlFacade db, string set, SlipStatus status)
        {
            var query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(query, MethodBase.GetCurrentMethod());
            query.AppendLine("update d_denpyou ");
            query.AppendLine("set " + set + ", update_date = now(), update_operator_id = @operator_id ");
            query.AppendLine("where id = @denpyou_id and (update_date is null or update_date = @update_date); ");
            using (var command = CreateCommand(query.ToString()))
            {
                command.Parameters.AddWithValue("@status", (int)status);
                command.Parameters.AddWithValue("@operator_id", _info == null ? 0 : _info.OperatorId);
                command.Parameters.AddWithValue("@update_date", UpdateDate);
                return db.ExecuteNonQuery(command) == 1;
            }
        }

        /// <summary>
        /// 荷届先の完了日時がまだなければ、今を完了日時にします (取消・終了した伝票はその日の完了分に並びます)。
        /// </summary>
        private void StampCompletion(MySqlFacade db)
        {
            db.ExecuteNonQuery(CreateCommand(
                "update d_denpyou_kokyaku set kanryou_date = coalesce(kanryou_date, now()) where denpyou_id = @denpyou_id and order_no = 19; "));
        }

        /// <summary>
        /// 伝票の料金 (種別 kind) を書きます。
        /// </summary>
        private void SetPrice(MySqlFacade db, int kind, decimal price)
        {
            using (var command = CreateCommand(
                "insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, price) values (@denpyou_id, @kind, @price) " +
                "on duplicate key update price = @price; "))
            {
                command.Parameters.AddWithValue("@kind", kind);
                command.Parameters.AddWithValue("@price", price);
                db.ExecuteNonQuery(command);
            }
        }

        /// <summary>
        /// この伝票の ID を引数に持つコマンドを作ります。
        /// </summary>
        private MySqlCommand CreateCommand(string sql)
        {
            var command = new MySqlCommand(sql);
            command.Parameters.AddWithValue("@denpyou_id", _orderId);
            return command;
        }

        /// <summary>
        /// 一つのトランザクションで work を行い、true のときだけ確定します。
        /// </summary>
        private static bool InTransaction(Func<MySqlFacade, bool> work)
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                db.BeginTransaction(IsolationLevel.RepeatableRead);
                try
                {
                    if (!work(db))
                    {
                        db.Rollback();
                        return false;
                    }
                    db.Commit();
                    return true;
                }
                catch
                {
                    db.Rollback();
                    throw;
                }
            }
        }
    }
}
