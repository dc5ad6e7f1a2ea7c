/*
 * Registers a new delivery slip, or rewrites an existing one, in MySQL together with its linked
 * customers, stop-at points, charges, price options, drivers, car number, branch and agreed price.
 * Callers hand in the slip object, set the client, receipt, deliver and account customers through
 * the Set methods and may adjust the schedulers and flags before calling Regist, RegistReceipt or
 * Update with an open facade. Regist first registers missing customers, then inserts the slip and
 * reads back its id and code, which every later link query takes from the shared slip object.
 * Update overwrites the slip header, deletes its customer, charge and option links and inserts
 * them again, so that the same link-writing methods serve both paths. Some failures call Rollback
 * on the caller's facade, while others only return false and leave the decision to the caller.
 */
using MySql.Data.MySqlClient;
using System;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows;
using Belmeren.Database;

using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using ItemDef = Belmeren.Mivetia.Common.ItemDef;
using SlipStatus = Belmeren.Mivetia.Common.SlipStatus;
using SlipTypes = Belmeren.Mivetia.Common.SlipTypes;
using SystemInfo = Belmeren.dss.Forms2.SystemInfo;


namespace Belmeren.dss.Business {

    /// <summary>
    /// 指示伝票登録クラス
    /// </summary>
    /// <remarks></remarks>
    public class OrderRegister {

        /// <summary>請求先顧客</summary>
        protected Customer _account;

        /// <summary>得意先</summary>
        protected Customer _client;

        /// <summary>配達先顧客</summary>
        protected Customer _deliver;

        /// <summary>指示</summary>
        private readonly Order _order;

        /// <summary>受付先顧客</summary>
        protected Customer _receipt;

        /// <summary>
        /// Billing settings passed to the customer update query when the account customer is not
        /// fixed; when it is null, UpdateCustomers sends the account through the plain
        /// UpdateCustomer path instead.
        /// </summary>
        private Account _accountInfo;
        /// <summary>
        /// Scheduled and finish dates for the deliver customer's link row; its FinishDate also
        /// bounds the billing history that CreateBillingDetailTable reads, and RegistOrder
        /// overwrites both dates when IsSetSameRegDate is true.
        /// </summary>
        private Scheduler _deliverSchedule = new Scheduler();
        /// <summary>
        /// When true, Regist adds the slip's total charge to the account's billing detail rows
        /// after everything else is written.
        /// </summary>
        private bool _isInterrupt;

        /// <summary>
        /// When true, RegistOrder sets the scheduled and finish dates of both schedulers to the
        /// registration date stored with the newly inserted slip.
        /// </summary>
        private bool _isSetSameRegDate;

        /// <summary>
        /// When true, the header update also matches on the stored update_date, so it touches no
        /// row if the slip changed since it was loaded; UpdateOrder clears this after such a miss,
        /// so a retry on the same instance overwrites without the check.
        /// </summary>
        private bool _isUpdateFirstTry;
        /// <summary>
        /// Set when the header update matched no row and reset to false after a successful Update;
        /// callers read it through IsUpdatedOther to tell a conflict from other failures.
        /// </summary>
        private bool _isUpdatedOther;
        private Scheduler _receiptSchedule = new Scheduler();

        /// <summary>
        ///  指示伝票登録クラスの初期化を行います。
        /// </summary>
        /// <param name="order">伝票オブジェトクトのインスタンス</param>
        public OrderRegister(Order order) {
            // The slip object is shared and written back to: registration stores OrderId, Code,
            // ClientId and AccountId in it, and UpdateOrder may change its Status.
            _order = order;
        }

        #region プロパティ

        public Account AccountInfo {
            get { return _accountInfo; }
            set { _accountInfo = value; }
        }

        public Scheduler DeliverScheduler {
            get { return _deliverSchedule; }
            set { _deliverSchedule = value; }
        }

        public Scheduler ReceiptScheduler {
            get { return _receiptSchedule; }
            set { _receiptSchedule = value; }
        }

        public bool IsInterrupt {
            get { return _isInterrupt; }
            set { _isInterrupt = value; }
        }

        public bool IsUpdateFirstTry {
            get { return _isUpdateFirstTry; }
            set { _isUpdateFirstTry = value; }
        }

        public bool IsSetSameRegDate {
            get { return _isSetSameRegDate; }
            set { _isSetSameRegDate = value; }
        }

        /// <summary>
        /// Read-only for callers; only UpdateOrder and Update change the backing flag.
        /// </summary>
        public bool IsUpdatedOther {
            get { return _isUpdatedOther; }
        }

        #endregion プロパティ

        #region メソッド

        /// <summary>
        /// 請求書の作成を行います。
        /// </summary>
        /// <param name="accountCode"></param>
        /// <param name="price"></param>
        /// <returns></returns>
        private DataTable CreateBillingDetailTable(MySqlFacade db, string accountCode, decimal price) {
            // Reads the account's billing history up to the deliver finish date, then adds price
            // to the first returned row's present charge and balance and to the previous balance
            // and balance of every later row, so the slip counts in the current bill and carries
            // forward into later ones.
            DataTable dataTable = db.GetDataTable(BillSelector.GetBillingHistoryEndDate(accountCode, _deliverSchedule.FinishDate));

            for (int i = 0; i < dataTable.Rows.Count; i++) {
                DataRow dataRow = dataTable.Rows[i];
                if (i == 0) {
                    // Example: price 1000 with present_charge 5000 and present_balance 7000 gives
                    // 6000 and 8000; the result table is only changed in memory here and saved by
                    // UpdateBillingDetailTable.
                    dataRow["present_charge"] = price + Convert.ToDecimal(dataRow["present_charge"]);
                    dataRow["present_balance"] = price + Convert.ToDecimal(dataRow["present_balance"]);
                }
                else {
                    // Example: a later row with previous_balance 2000 and balance 4000 becomes
                    // 3000 and 5000 for the same price 1000.
                    dataRow["previous_balance"] = price + Convert.ToDecimal(dataRow["previous_balance"]);
                    dataRow["balance"] = price + Convert.ToDecimal(dataRow["balance"]);
                }
            }
            return dataTable;
        }

        /// <summary>
        /// Maps a stop-at grid row onto a new Customer of type StopAt; RegistStopAt later overrides
        /// OrderNo, Person and StopAtType from the same row before the link insert.
        /// </summary>
        protected Customer GetCustomerStopAt(DataRow row) {
            return new Customer() {
                Id = row.ToInt32("id"),
                AccountId = row.ToInt32("account_id"),
                Code = row["kokyaku_code"].ToString(),
                CompanyCode = row["kaisha_code"].ToString(),
                CustomerType = CustomerType.StopAt,
                Name = row["kokyaku_mei"].ToString(),
                Kana = row["kokyaku_mei_kana"].ToString(),
                Zipcode = row["yuubin_bangou"].ToString(),
                PrefectureId = row.ToInt32("juusho1_id"),
                Address = row["juusho2"].ToString(),
                SubAddress = row["juusho3"].ToString(),
                Branch = row["shiten_mei"].ToString(),
                Post = row["busho_mei"].ToString(),
                Person = row["tantousha_mei"].ToString(),
                Note = row["bikou"].ToString(),
                Telephone = row["tel"].ToString(),
                Fixed = row.ToBool("kakutei_flg"),
            };
        }

        /// <summary>
        /// Builds the schedule for one stop-at row: DBNull dates become null, and reserve_flg is
        /// read with Convert.ToInt32, which fails on DBNull.
        /// </summary>
        private Scheduler GetSchedulerStopAt(DataRow row) {
            var scheduler = new Scheduler();
            if (Convert.IsDBNull(row["yotei_date"])) {
                scheduler.ScheduledDate = null;
            }
            else {
                scheduler.ScheduledDate = row.ToDateTime("yotei_date");
            }
            if (Convert.IsDBNull(row["kanryou_date"])) {
                scheduler.FinishDate = null;
            }
            else {
                scheduler.FinishDate = row.ToDateTime("kanryou_date");
            }
            scheduler.Reserve = Convert.ToInt32(row["reserve_flg"]);
            scheduler.Receiver = row["receiver"].ToString();
            // Only this exact text gives Male; any other value, including an empty one, gives
            // Female.
            if (row["sex"].ToString() == "男") {
                scheduler.Sex = ItemDef.Sex.Male;
            }
            else {
                scheduler.Sex = ItemDef.Sex.Female;
            }
            // Only this exact text gives Sign; any other value gives Seal.
            if (row["sign_"].ToString() == "サイン") {
                scheduler.Sign = ItemDef.SignTypes.Sign;
            }
            else {
                scheduler.Sign = ItemDef.SignTypes.Seal;
            }

            return scheduler;
        }

        /// <summary>
        /// Together with HasSchedule, decides in RegistStopAt whether the row's dates are read into
        /// a scheduler or an empty one is used.
        /// </summary>
        private bool HasFinish(DataRow row) {
            return DbModule.IsNotNull(row["kanryou_date"]);
        }

        private bool HasSchedule(DataRow row) {
            return DbModule.IsNotNull(row["yotei_date"]);
        }

        #region insert

        /// <summary>
        /// Builds an INSERT ... SELECT that gives the phone number the next per-customer id:
        /// MAX(kokyaku_tel_id) + 1 when the customer already has phone rows, otherwise 1; e.g.
        /// existing ids 1 and 2 give 3.
        /// </summary>
        private MySqlCommand InsertCustomerTelphoneQuery(Customer customer) {
            var sql = new StringBuilder();
            sql.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());

            sql.AppendLine("insert into m_kokyaku_tel ( ");
            sql.AppendLine("	kokyaku_code, ");
            sql.AppendLine("	kokyaku_tel_id, ");
            sql.AppendLine("	tel ");
            sql.AppendLine(") ");
            sql.AppendLine("select ");
            sql.AppendLine("	@kokyaku_code as kokyaku_code, ");
            sql.AppendLine("	(select ");
            sql.AppendLine("	case when  ");
            sql.AppendLine("		exists ");
            sql.AppendLine("			(select kokyaku_tel_id ");
            sql.AppendLine("			 from m_kokyaku_tel  ");
            sql.AppendLine("			 where kokyaku_code = @kokyaku_code) ");
            sql.AppendLine("	THEN  ");
            sql.AppendLine("	-- 登録されていればインクリメントして登録 ");
            sql.AppendLine("		(select MAX(kokyaku_tel_id) +1 ");
            sql.AppendLine("		 from m_kokyaku_tel  ");
            sql.AppendLine("		 where kokyaku_code = @kokyaku_code) ");
            sql.AppendLine("	else ");
            sql.AppendLine("	-- 未登録なら 1 を登録 ");
            sql.AppendLine("		1 ");
            sql.AppendLine("	END) as kokyaku_tel_id, ");
            sql.AppendLine("	@tel as tel");

            var command = new MySqlCommand(sql.ToString());
            command.Parameters.Add(new MySqlParameter("@kokyaku_code", customer.Code));
            command.Parameters.Add(new MySqlParameter("@tel", customer.Telephone));
            return command;
        }

        /// <summary>
        /// 伝票の顧客紐づけを削除するクエリを取得します。
        /// </summary>
        /// <param name="order"></param>
        private MySqlCommand QueryDeleteOrderRelation(Order order) {
            // Removes the slip's customer links, its charges and its charge surcharges in one
            // command; UpdateOrder runs it only after the header update succeeded, and Update then
            // inserts them all again.
            var sql = new StringBuilder();
            sql.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());

            sql.AppendLine("delete from d_denpyou_kokyaku ");
            sql.AppendLine("where denpyou_id = @denpyou_id; ");
            sql.AppendLine();

            sql.AppendLine("delete from d_denpyou_ryoukin ");
            // Charge rows with ryoukin_kubun_id 100 are kept; every other charge row of the slip
            // is deleted and later rewritten by RegistOrderCharge.
            sql.AppendLine("where denpyou_id = @denpyou_id and ryoukin_kubun_id != 100; ");
            sql.AppendLine();

            sql.AppendLine("delete from d_denpyou_ryoukin_fuka ");
            sql.AppendLine("where denpyou_id = @denpyou_id; ");
            sql.AppendLine();

            var command = new MySqlCommand(sql.ToString());
            command.Parameters.AddWithValue("denpyou_id", order.OrderId);
            return command;
        }

        /// <summary>
        /// Builds the insert for one slip-to-customer link, always keyed on the slip id held by
        /// _order rather than on anything in the customer, and, when packing and weight are
        /// enabled, appends a packing upsert to the same command text.
        /// </summary>
        private MySqlCommand QueryInsertOrderCustomer(Customer customer, Scheduler schdule) {
            var sql = new StringBuilder();
            sql.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());

            sql.AppendLine("insert into d_denpyou_kokyaku ( ");
            sql.AppendLine("	denpyou_id, ");
            sql.AppendLine("	kokyaku_id, ");
            sql.AppendLine("	order_no, ");
            sql.AppendLine("	kokyaku_code, ");
            sql.AppendLine("	kaisha_code, ");
            sql.AppendLine("	kokyaku_mei, ");
            sql.AppendLine("	kokyaku_mei_kana, ");
            sql.AppendLine("	juusho1_id, ");
            sql.AppendLine("	juusho2, ");
            sql.AppendLine("	juusho3, ");
            sql.AppendLine("	shiten_mei, ");
            sql.AppendLine("	busho_mei, ");
            sql.AppendLine("	yuubin_bangou, ");
            sql.AppendLine("	bikou, ");
            sql.AppendLine("	tantousha_mei, ");
            sql.AppendLine("	tel, ");
            sql.AppendLine("	tachiyori_kubun_id, ");
            sql.AppendLine("	yotei_date, ");
            sql.AppendLine("	reserve_flg ");
            // The finish columns are added here and their values further down under the same
            // condition, so the column list and the select list stay the same length and order.
            if (schdule != null && schdule.HasFinish()) {
                sql.AppendLine(", ");
                sql.AppendLine("   kanryou_date, ");
                sql.AppendLine("   receipt_person, ");
                sql.AppendLine("   sign_id, ");
                sql.AppendLine("   sex_id ");
            }
            sql.AppendLine(") ");
            sql.AppendLine("select ");
            sql.AppendLine("	@denpyou_id as denpyou_id, ");
            sql.AppendLine("	@kokyaku_id as kokyaku_id, ");
            sql.AppendLine("	@order_no as order_no, ");
            sql.AppendLine("	@kokyaku_code as kokyaku_code, ");
            sql.AppendLine("	@kaisha_code as kaisha_code, ");
            sql.AppendLine("	@kokyaku_mei as kokyaku_mei, ");
            sql.AppendLine("	@kokyaku_mei_kana as kokyaku_mei_kana, ");
            sql.AppendLine("	@juusho1_id as juusho1_id, ");
            sql.AppendLine("	@juusho2 as juusho2, ");
            sql.AppendLine("	@juusho3 as juusho3, ");
            sql.AppendLine("	@shiten_mei as shiten_mei, ");
            sql.AppendLine("	@busho_mei as busho_mei, ");
            sql.AppendLine("	@yuubin_bangou as yuubin_bangou, ");
            sql.AppendLine("	@bikou as bikou, ");
            sql.AppendLine("	@tantousha_mei as tantousha_mei, ");
            sql.AppendLine("	@tel as tel, ");
            sql.AppendLine("	@tachiyori_kubun_id as tachiyori_kubun_id, ");
            // yotei_date comes from an explicit schedule when the scheduler reports one; otherwise
            // the customer's order number picks a database-side default, and any other customer
            // gets NULL.
            if (schdule != null && schdule.HasSchedule()) {
                sql.AppendLine("	@yotei_date as yotei_date,");
            }
            else if (customer.OrderNo == DeliveryOrderNo.Receipt) {
                sql.AppendLine("	date_add( ");
                sql.AppendLine("		NOW(), ");
                sql.AppendLine("		INTERVAL ");
                sql.AppendLine("		(select value ");
                sql.AppendLine("		    from m_system ");
                sql.AppendLine("		where search_key = 'DefReceiptSchduleMinuits') ");
                sql.AppendLine("		MINUTE ");
                sql.AppendLine("	) as yotei_date, ");
            }
            else if (customer.OrderNo == DeliveryOrderNo.Deliver) {
                sql.AppendLine("	date_add( ");
                sql.AppendLine("		coalesce( ");
                sql.AppendLine("		    (select yotei_date ");
                sql.AppendLine("		        from  d_denpyou_kokyaku ");
                sql.AppendLine("		        where denpyou_id = @denpyou_id ");
                // The receipt order number is written into the text as its integer value; LIMIT 1
                // keeps the subquery to one value if several receipt rows exist.
                sql.AppendLine("		              and order_no   = " + Convert.ToInt32(DeliveryOrderNo.Receipt) + " order by denpyou_id, kokyaku_id, order_no LIMIT 1), ");
                sql.AppendLine();
                sql.AppendLine("		NOW() ), ");
                sql.AppendLine("		INTERVAL ");
                sql.AppendLine("		(select value ");
                sql.AppendLine("		    from m_system ");
                sql.AppendLine("		where search_key = 'DefDeliverSchduleMinuits') ");
                sql.AppendLine("		MINUTE ");
                sql.AppendLine("	) as yotei_date, ");
            }
            else {
                sql.AppendLine("	NULL as yotei_date, ");
            }
            sql.AppendLine("	@reserve_flg as reserve_flg");
            if (schdule != null && schdule.HasFinish()) {
                sql.AppendLine(", ");
                sql.AppendLine("   @kanryou_date as kanryou_date, ");
                sql.AppendLine("   @receipt_person as receipt_person, ");
                sql.AppendLine("   @sign_id as sign_id, ");
                sql.AppendLine("   @sex_id as sex_id");
            }
            // The semicolon ends the customer insert so that the packing statement can follow in
            // the same command.
            sql.Append(";");

            // パッキング・物量
            if (SystemInfo.UsePackingAndWeight) {
                int orderNo = (int)customer.OrderNo;
                if ((orderNo >= 0 && orderNo <= 10) || customer.OrderNo == DeliveryOrderNo.Deliver) {
                    var packingSql = new StringBuilder();
                    packingSql.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
                    packingSql.AppendLine("insert into d_denpyou_kokyaku_packing ( ");
                    packingSql.AppendLine("	denpyou_id, ");
                    packingSql.AppendLine("	kokyaku_id, ");
                    packingSql.AppendLine("	order_no, ");
                    packingSql.AppendLine("	packing_id, ");
                    packingSql.AppendLine("	packing_count, ");
                    packingSql.AppendLine("	weight ");
                    packingSql.AppendLine(") values ( ");
                    packingSql.AppendLine("	@denpyou_id, ");
                    packingSql.AppendLine("	@kokyaku_id, ");
                    packingSql.AppendLine("	@order_no, ");
                    packingSql.AppendLine("	@packing_id, ");
                    packingSql.AppendLine("	@packing_count, ");
                    packingSql.AppendLine("	@weight ");
                    packingSql.AppendLine(") ");
                    packingSql.AppendLine("on duplicate key update ");
                    packingSql.AppendLine("	packing_id = @packing_id,  ");
                    packingSql.AppendLine("	packing_count = @packing_count,  ");
                    packingSql.AppendLine("	weight = @weight; ");
                    sql.AppendLine(packingSql.ToString());
                }
            }

            // Parameters are added under the same conditions as the matching placeholders in the
            // text, so any change to one condition must be mirrored in the other.
            var command = new MySqlCommand(sql.ToString());
            command.Parameters.AddWithValue("@denpyou_id", _order.OrderId);
            command.Parameters.AddWithValue("@kokyaku_id", customer.Id);
            command.Parameters.AddWithValue("@order_no", customer.OrderNo);
            command.Parameters.AddWithValue("@kokyaku_code", customer.Code);
            command.Parameters.AddWithValue("@kaisha_code", customer.CompanyCode);
            command.Parameters.AddWithValue("@kokyaku_mei", customer.Name);
            command.Parameters.AddWithValue("@kokyaku_mei_kana", customer.Kana);
            command.Parameters.AddWithValue("@juusho1_id", customer.PrefectureId);
            command.Parameters.AddWithValue("@juusho2", customer.Address);
            command.Parameters.AddWithValue("@juusho3", customer.SubAddress);
            command.Parameters.AddWithValue("@shiten_mei", customer.Branch);
            command.Parameters.AddWithValue("@busho_mei", customer.Post);
            command.Parameters.AddWithValue("@yuubin_bangou", customer.Zipcode);
            command.Parameters.AddWithValue("@bikou", customer.Note);
            command.Parameters.AddWithValue("@tantousha_mei", customer.Person);
            command.Parameters.AddWithValue("@tel", customer.Telephone);
            command.Parameters.AddWithValue("@tachiyori_kubun_id", customer.StopAtType);
            if (schdule != null && schdule.HasSchedule()) {
                // Added only when the text holds @yotei_date; the default branches compute the
                // date in SQL and need no parameter.
                command.Parameters.AddParams("@yotei_date", schdule.ScheduledDate, DbType.DateTime);
            }
            // Without a scheduler, as for client and account links, the reservation flag is stored
            // as 0.
            if (schdule == null) {
                command.Parameters.AddWithValue("@reserve_flg", 0);
            }
            else {
                command.Parameters.AddWithValue("@reserve_flg", schdule.Reserve);
            }
            if (schdule != null && schdule.HasFinish()) {
                command.Parameters.AddWithValue("@kanryou_date", schdule.FinishDate);
                command.Parameters.AddWithValue("@receipt_person", schdule.Receiver);
                // The parameter named sign_id receives Sign and sex_id receives Sex, matching
                // their column names.
                command.Parameters.AddWithValue("@sign_id", schdule.Sign);
                command.Parameters.AddWithValue("@sex_id", schdule.Sex);
            }
            // Mirrors the packing condition used when building the text, so the packing
            // placeholders always have values.
            if (SystemInfo.UsePackingAndWeight) {
                int orderNo = (int)customer.OrderNo;
                if ((orderNo >= 0 && orderNo <= 10) || customer.OrderNo == DeliveryOrderNo.Deliver) {
                    command.Parameters.AddWithValue("@packing_id", customer.PackingId);
                    command.Parameters.AddWithValue("@packing_count", customer.PackingCount);
                    command.Parameters.AddWithValue("@weight", customer.Weight);
                }
            }
            return command;
        }

        /// <summary>
        /// 見積金額を更新するクエリを取得します。
        /// </summary>
        /// <param name="orderid"></param>
        /// <param name="agreed"></param>
        /// <param name="operatorId"></param>
        /// <returns></returns>
        private static MySqlCommand QueryUpdateAgreedValue(int orderid, decimal agreed, int operatorId) {
            // Upserts the agreed price of a slip: on first insert the driver group is 0, the
            // vehicle class empty and both created and updated fields set; on a duplicate key only
            // the price, update time and update operator change.
            var sql = new StringBuilder();
            sql.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());

            sql.AppendLine("insert into d_denpyou_seeking_car( ");
            sql.AppendLine("	denpyou_id, ");
            sql.AppendLine("	target_driver_group_id, ");
            sql.AppendLine("	seeking_price, ");
            sql.AppendLine("	vehicle_class, ");
            sql.AppendLine("	created_at, ");
            sql.AppendLine("	created_operator_id, ");
            sql.AppendLine("	updated_at, ");
            sql.AppendLine("	updated_operator_id) ");
            sql.AppendLine("values( ");
            sql.AppendLine("	@denpyou_id, ");
            sql.AppendLine("	0, ");
            sql.AppendLine("	@seeking_price, ");
            sql.AppendLine("	'', ");
            sql.AppendLine("	now(), ");
            sql.AppendLine("	@operator_id, ");
            sql.AppendLine("	now(), ");
            sql.AppendLine("	@operator_id )");
            sql.AppendLine("on duplicate key update ");
            sql.AppendLine("   seeking_price = @seeking_price, ");
            sql.AppendLine("   updated_at = now(), ");
            sql.AppendLine("   updated_operator_id = @operator_id;");

            var command = new MySqlCommand(sql.ToString());
            command.Parameters.AddWithValue("@denpyou_id", orderid);
            command.Parameters.AddWithValue("@seeking_price", agreed);
            command.Parameters.AddWithValue("@operator_id", operatorId);
            return command;
        }

        /// <summary>
        /// 部門情報を登録用クエリを取得します。
        /// </summary>
        private MySqlCommand QueryUpdateBranch() {
            // Upserts the slip's branch from _order.BranchId; the slip id must already be set by
            // RegistOrder or loaded for an update.
            var sql = new StringBuilder();

            sql.AppendLine("insert into d_denpyou_branch  ");
            sql.AppendLine("	(denpyou_id, branch_id) ");
            sql.AppendLine("values ");
            sql.AppendLine("	(@denpyou_id, @branch_id) ");
            sql.AppendLine("on duplicate key update ");
            sql.AppendLine("   denpyou_id = @denpyou_id, branch_id = @branch_id;");

            var command = new MySqlCommand(sql.ToString());
            command.Parameters.AddWithValue("@denpyou_id", _order.OrderId);
            command.Parameters.AddWithValue("@branch_id", _order.BranchId);
            return command;
        }

        /// <summary>
        /// Upserts both car numbers; driver_id is 0 only when the row is first inserted, because
        /// the update clause leaves an existing driver_id untouched.
        /// </summary>
        private MySqlCommand QueryUpdateCarNumber() {
            var sql = new StringBuilder();

            sql.AppendLine("insert into d_denpyou_number  ");
            sql.AppendLine("	(denpyou_id, number, number2, driver_id) ");
            sql.AppendLine("values ");
            sql.AppendLine("	(@denpyou_id, @number, @number2, @driver_id) ");
            sql.AppendLine("on duplicate key update ");
            sql.AppendLine("   denpyou_id = @denpyou_id, number = @number, number2 = @number2;");

            var command = new MySqlCommand(sql.ToString());
            command.Parameters.AddWithValue("@denpyou_id", _order.OrderId);
            command.Parameters.AddWithValue("@number", _order.CarNumber);
            command.Parameters.AddWithValue("@number2", _order.CarNumber2);
            command.Parameters.AddWithValue("@driver_id", 0);
            return command;
        }

        /// <summary>
        /// Overwrites every header column of the slip from the order object and sets update_date to
        /// the database's current time.
        /// </summary>
        private MySqlCommand QueryUpdateOrder(Order order, int opratorId) {
            var sql = new StringBuilder();
            sql.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());

            sql.AppendLine("update d_denpyou ");
            sql.AppendLine("set ");
            sql.AppendLine("	client_id = @client_id, ");
            sql.AppendLine("	client_tantousha_mei  = @client_person, ");
            sql.AppendLine("	account_id = @account_id, ");
            sql.AppendLine("	account_tantousha_mei = @account_person, ");
            sql.AppendLine("	denpyou_status = @denpyou_status, ");
            sql.AppendLine("	denpyou_shubetsu_id = @denpyou_shubetsu_id, ");
            sql.AppendLine("	pattern_id = @pattern_id, ");
            sql.AppendLine("	seikyuu_kokyaku_kubun_id = @seikyuu_kokyaku_kubun_id, ");
            sql.AppendLine("	shiharai_houhou_id = @shiharai_houhou_id, ");
            sql.AppendLine("	cancel_flg = @cancel_flg, ");
            sql.AppendLine("	denpyou_bikou = @denpyou_bikou, ");
            sql.AppendLine("	seikyuu_bikou = @seikyuu_bikou, ");
            sql.AppendLine("	rider_tsuuchi_flg = @rider_tsuuchi_flg, ");
            sql.AppendLine("	touroku_date = @touroku_date, ");
            sql.AppendLine("	update_date = now(), ");
            sql.AppendLine("   update_operator_id = @update_operator_id, ");
            sql.AppendLine("   account_date = @account_date, ");
            sql.AppendLine("   route_config = @route_config, ");
            sql.AppendLine("   tag1 = @tag1, ");
            sql.AppendLine("   tag2 = @tag2, ");
            sql.AppendLine("   tag3 = @tag3, ");
            sql.AppendLine("   tag4 = @tag4,  ");
            sql.AppendLine("   custom_option = @custom_option ");
            sql.AppendLine("where ");
            sql.AppendLine("   id = @denpyou_id ");
            // With the first-try flag set, a header whose stored update_date differs from
            // order.UpdateDate is not updated, so ExecuteNonQuery returns 0, which UpdateOrder
            // treats as changed by another user.
            if (_isUpdateFirstTry) {
                sql.AppendLine("   and update_date = @update_date ");
            }
            sql.AppendLine();

            var command = new MySqlCommand(sql.ToString());
            command.Parameters.AddWithValue("denpyou_id", order.OrderId);
            command.Parameters.AddWithValue("client_id", order.ClientId);
            command.Parameters.AddWithValue("client_person", order.ClientPerson);
            command.Parameters.AddWithValue("account_id", order.AccountId);
            command.Parameters.AddWithValue("account_person", order.AccountPerson);
            command.Parameters.AddWithValue("denpyou_status", order.Status);
            command.Parameters.AddWithValue("denpyou_shubetsu_id", order.SlipType);
            command.Parameters.AddWithValue("pattern_id", order.PatternId);
            command.Parameters.AddWithValue("seikyuu_kokyaku_kubun_id", order.AccountType);
            command.Parameters.AddWithValue("shiharai_houhou_id", order.PaymentWay);
            command.Parameters.AddWithValue("cancel_flg", order.IsCanceled);
            command.Parameters.AddWithValue("denpyou_bikou", order.OrderNote);
            command.Parameters.AddWithValue("seikyuu_bikou", order.AccountNote);
            command.Parameters.AddWithValue("rider_tsuuchi_flg", order.DriverNoticeFlag);
            command.Parameters.AddWithValue("touroku_date", order.RegistDate);
            command.Parameters.AddWithValue("update_operator_id", opratorId);
            command.Parameters.AddWithValue("account_date", order.AccountDate);
            command.Parameters.AddWithValue("route_config", order.RouteConfig);
            // Added under the same flag as the where-clause condition, so the placeholder and its
            // value appear together.
            if (_isUpdateFirstTry) {
                command.Parameters.AddWithValue("update_date", order.UpdateDate);
            }

            command.Parameters.AddWithValue("@tag1", order.Tag1);
            command.Parameters.AddWithValue("@tag2", order.Tag2);
            command.Parameters.AddWithValue("@tag3", order.Tag3);
            command.Parameters.AddWithValue("@tag4", order.Tag4);
            // Custom options are stored as a single serialized value.
            command.Parameters.AddWithValue("@custom_option", Belmeren.Mivetia.Common.CustomOption.Serialize(order.CustomOption));
            return command;
        }

        #endregion insert

        /// <summary>
        /// 引数で指定された伝票を通常指示で登録します。
        /// </summary>
        /// <param name="operatorId">登録者ID</param>
        /// <returns></returns>
        public virtual bool Regist(MySqlFacade db, int operatorId, SlipTypes orderType = SlipTypes.Spot) {
            // Order of steps: optional customer registration, slip insert, the four customer
            // links, car number and branch, stop-ats, charges, options, drivers, and finally
            // billing for quick slips; every later step relies on the OrderId that RegistOrder
            // stored.
            var registed = false;
            // Only Spot slips register new customers beforehand; for other types a missing
            // customer is registered by RegistOrderCustomer when Customer.Exists does not find its
            // id.
            if (orderType == SlipTypes.Spot) {
                //新規顧客、グループ登録
                if (!RegistCustomers(db, operatorId)) {
                    db.Rollback();
                    return registed;
                }
            }
            // When the slip insert fails, false is returned without calling Rollback.
            if (RegistOrder(db, operatorId)) {
                // Receipt has to be linked before deliver, because the deliver link's default
                // yotei_date reads the receipt link of the same slip.
                RegistOrderCustomer(db, _client, null, operatorId);
                RegistOrderCustomer(db, _receipt, _receiptSchedule, operatorId);
                RegistOrderCustomer(db, _deliver, _deliverSchedule, operatorId);
                RegistOrderCustomer(db, _account, null, operatorId);
                UpdateCarNumber(db);
                UpdateBranch(db);
                // A failed stop-at registration undoes the whole slip through the caller's facade.
                if (!RegistStopAt(db, operatorId)) {
                    db.Rollback();
                    return registed;
                }
                RegistOrderCharge(db);
                RegistOrderOption(db);
                UpdateDriver(db);

                //Quick指示
                if (_isInterrupt) {
                    // Needs _account to be set and uses the Total charge row of _order.ChargeTable
                    // as the amount added to the billing details.
                    UpdateBillingDetailTable(db, _account.Code);
                }

                registed = true;
            }
            return registed;
        }

        /// <summary>
        /// 引数で指定された伝票を受付指示で登録します。
        /// </summary>
        /// <param name="operatorId"></param>
        /// <returns></returns>
        public virtual bool RegistReceipt(MySqlFacade db, int operatorId) {
            // Same slip insert and link order as Regist, but it skips customer pre-registration,
            // stop-ats, options, drivers, car number, branch and billing, and never rolls back.
            var registed = false;

            if (RegistOrder(db, operatorId)) {
                RegistOrderCustomer(db, _client, null, operatorId);
                RegistOrderCustomer(db, _receipt, _receiptSchedule, operatorId);
                RegistOrderCustomer(db, _deliver, _deliverSchedule, operatorId);
                RegistOrderCustomer(db, _account, null, operatorId);
                RegistOrderCharge(db);
                registed = true;
            }
            return registed;
        }

        /// <summary>
        /// 請求書を更新します。
        /// </summary>
        /// <param name="db">データベースオブジェクト</param>
        /// <param name="operatorId">オペレータID</param>
        /// <param name="billCode">請求書番号</param>
        /// <returns></returns>
        public virtual bool RegistBillOrder(MySqlFacade db, int operatorId, string billCode) {
            // Links the slip to a bill by code; it returns false without touching the database
            // when the slip has no id yet or the bill code is null or empty.
            bool result = false;
            if (_order.OrderId == 0) {
                return result;
            }
            if (string.IsNullOrEmpty(billCode)) {
                return result;
            }

            #region command

            var sql = new StringBuilder();
            sql.AppendLine("-- 請求to伝票テーブル 挿入 ");
            sql.AppendLine("insert into d_seikyuu_to_denpyou ( ");
            sql.AppendLine("	seikyuu_id, ");
            sql.AppendLine("	denpyou_id ");
            sql.AppendLine(") ");
            sql.AppendLine("values ( ");
            sql.AppendLine("	(select id from d_seikyuu where seikyuu_code = @bill_code), ");
            sql.AppendLine("	@denpyou_id ");
            sql.AppendLine("); ");
            #endregion

            #region execute

            using (var command = new MySqlCommand(sql.ToString())) {
                command.Parameters.AddWithValue("@bill_code", billCode);
                command.Parameters.AddWithValue("@denpyou_id", _order.OrderId);
                // Success means exactly one row inserted; the bill id is looked up by code inside
                // the insert itself.
                result = (db.ExecuteNonQuery(command) == 1);
            }
            #endregion
            return result;
        }

        #region 顧客情報の登録

        /// <summary>
        /// 顧客情報を登録します。
        /// </summary>
        /// <param name="db"></param>
        /// <param name="operatorId"></param>
        /// <returns></returns>
        protected bool RegistCustomers(MySqlFacade db, int operatorId) {
            // Registers missing customers in the order client, receipt, deliver, account, reusing
            // an earlier customer when BusinessEqual matches, and returns false at the first
            // failed registration so that later customers are left untouched.
            bool result;
            //得意先登録
            if (_client.Id == 0) {
                result = RegistCustomer(db, _client, operatorId);
                if (result) {
                    _order.ClientId = _client.Id;
                }
                else {
                    return result;
                }
            }

            //グループ登録（照合でNEWの項目を登録）
            RegistCustomerGroup(db, _client);

            //受付先登録
            if (_receipt.Id == 0) {
                // When the receipt matches the client, the client's data is copied onto the
                // receipt instead of a duplicate customer being created.
                if (_client.BusinessEqual(_receipt)) {
                    _client.CopyTo(_receipt);
                }
                else {
                    result = RegistCustomer(db, _receipt, operatorId);
                    if (!result) {
                        return result;
                    }
                }
            }

            //グループ登録（照合でNEWの項目を登録）
            RegistCustomerGroup(db, _receipt);

            //配達先登録
            if (_deliver.Id == 0) {
                // Deliver is matched against the client first and then the receipt, and is
                // registered only when neither matches.
                if (_client.BusinessEqual(_deliver)) {
                    _client.CopyTo(_deliver);
                }
                else if (_receipt.BusinessEqual(_deliver)) {
                    _receipt.CopyTo(_deliver);
                }
                else {
                    result = RegistCustomer(db, _deliver, operatorId);
                    if (!result) {
                        return result;
                    }
                }
            }

            //グループ登録（照合でNEWの項目を登録）
            RegistCustomerGroup(db, _deliver);

            //請求先登録
            if (_order.AccountId == 0) {
                if (_client.BusinessEqual(_account)) {
                    // Only the id and code are taken from the client, and the slip's account id
                    // points to the client.
                    _order.AccountId = _client.Id;
                    _account.Id = _client.Id;
                    _account.Code = _client.Code;
                }
                else {
                    result = RegistCustomer(db, _account, operatorId);
                    if (result) {
                        _order.AccountId = _account.Id;
                    }
                    else {
                        return result;
                    }
                }
            }
            result = true;
            return result;
        }

        /// <summary>
        /// 顧客の電話番号を登録します。
        /// </summary>
        /// <param name="customer"></param>
        private void RegistCustomerTelephone(MySqlFacade db, Customer customer) {
            // Adds the customer's phone number to its phone list when that number is not yet
            // recorded; a null or empty phone skips the query.
            if (string.IsNullOrEmpty(customer.Telephone)) {
                return;
            }

            #region command

            var sql = new StringBuilder();
            sql.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());

            sql.AppendLine("select ");
            sql.AppendLine("    COUNT(TEL.tel) ");
            sql.AppendLine("from ");
            sql.AppendLine("    m_kokyaku MK ");
            sql.AppendLine("    inner join m_kokyaku_tel TEL ");
            sql.AppendLine("        on  MK.id  = @kokyaku_id ");
            sql.AppendLine("        and MK.kokyaku_code = TEL.kokyaku_code ");
            sql.AppendLine("        and TEL.tel = @tel ");
            sql.AppendLine("        and MK.sakujo_flg = 0 ");
            #endregion

            #region execute

            using (var command = new MySqlCommand(sql.ToString())) {
                command.Parameters.AddWithValue("@kokyaku_id", customer.Id);
                command.Parameters.AddWithValue("@tel", customer.Telephone);
                object scalar = db.ExecuteScalar(command);
                // A null database result or a zero count both mean the number is missing for that
                // non-deleted customer.
                if (Convert.IsDBNull(scalar) || Convert.ToInt32(scalar) == 0) {
                    db.ExecuteNonQuery(InsertCustomerTelphoneQuery(customer));
                }
            }
            #endregion
        }

        /// <summary>
        /// 指示伝票の料金を登録します。
        /// </summary>
        /// <returns></returns>
        private void RegistOrderCharge(MySqlFacade db) {
            // Saves the slip's charge grid; a null table means there is nothing to save.
            if (_order.ChargeTable == null) {
                return;
            }

            foreach (DataRow row in _order.ChargeTable.Rows) {
                // Column 0 of each charge row must hold the slip id; it is overwritten so that
                // rows prepared before the id existed, or taken over from another slip, belong to
                // this one.
                row[0] = _order.OrderId;
            }
            // Writes the in-memory changes back through the select for this slip's charges, so
            // added, changed and deleted rows are all applied.
            db.UpdateTable(_order.ChargeTable, OrderSelector.GetOrderCharge(_order.OrderId));
        }

        /// <summary>
        /// 顧客情報を登録を行います。
        /// </summary>
        /// <param name="db"></param>
        /// <param name="customer"></param>
        /// <param name="operatorId"></param>
        /// <returns></returns>
        public bool RegistCustomer(MySqlFacade db, Customer customer, int operatorId) {
            // Returns true at once for a customer that already has an id; otherwise it either
            // adopts a matching existing customer after the user answers Yes or inserts a new one
            // with a generated id and code.
            bool result = false;
            if (customer.Id > 0) {
                result = true;
                return result;
            }
            using (DataTable dataTable = db.GetDataTable(OrderSelector.GetCustomerExists(customer))) {
                //存在顧客確認
                if ((!customer.IsEmpty) && dataTable.Rows.Count > 0) {
                    EnumUtilities.GetDescription(customer.CustomerType);
                    // Only a Yes answer adopts the first matching row's id, account id and code;
                    // any other answer marks the customer's input control as being in error and
                    // returns false.
                    if (TopMostMessageBox.ShowError("[" + EnumUtilities.GetDescription(customer.CustomerType) + "] " + customer.Name + "\r\nこの顧客情報と一致する顧客が、登録データから見つかりました。", "顧客確認") == MessageBoxResult.Yes) {
                        DataRow dataRow = dataTable.Rows[0];
                        customer.Id = dataRow.ToInt32("id");
                        customer.AccountId = dataRow.ToInt32("account_id");
                        customer.Code = dataRow["kokyaku_code"].ToString();
                        RegistCustomerTelephone(db, customer);
                        result = true;
                    }
                    else {
                        // Parent is only cast when it is set, so customers without a UI control
                        // skip the error marking.
                        if (customer.Parent != null) {
                            ((ICustomerControl)customer.Parent).SetEditState(Belmeren.dss.Forms2.EditState.Error);
                        }
                        result = false;
                    }
                }
                else {
                    // The new customer's AccountId equals its own new id, so a new customer bills
                    // to itself.
                    CustomerCodeGenerator codeGenerator = CustomerCodeGenerator.Create(db);
                    customer.Id = codeGenerator.NewId;
                    customer.AccountId = codeGenerator.NewId;
                    customer.Code = codeGenerator.NewCustomerCode;
                    // Success requires at least one inserted row; when nothing is inserted the
                    // method returns false while the customer still holds the generated id and
                    // code.
                    if (db.ExecuteNonQuery(OrderUpdater.GetInsertCustomer(customer, operatorId)) > 0) {
                        RegistCustomerTelephone(db, customer);
                        result = true;
                    }
                }
                dataTable.Reset();
            }
            return result;
        }

        /// <summary>
        /// 顧客グループを登録を行います。
        /// </summary>
        /// <remarks></remarks>
        protected bool RegistCustomerGroup(MySqlFacade db, Customer customer) {
            // Ensures a group row for the customer's code and type; true when one already exists
            // or when exactly one row was inserted.
            bool result = false;
            using (DataTable dataTable = db.GetDataTable(OrderSelector.GetCustomerGroup(customer.Code, customer.CustomerType))) {
                if (dataTable.Rows.Count == 0) {
                    result = db.ExecuteNonQuery(OrderUpdater.GetInsertCustomerGroup(customer.Code, customer.CustomerType)) == 1;
                }
                else {
                    result = true;
                }

                dataTable.Reset();
            }
            return result;
        }

        /// <summary>
        /// 指示伝票を登録を行います。
        /// </summary>
        /// <remarks></remarks>
        private bool RegistOrder(MySqlFacade db, int operatorId) {
            // Inserts the slip under a newly generated code and reads its id back by that code; it
            // succeeds only when both a nonzero id and a non-empty code result.
            bool result = false;
            //新規コード取得
            _order.Code = db.ExecuteScalar(OrderSelector.GetNewOrderCode(_order)).ToString();
            if (_order.Code.IsNotNull()) {
                db.ExecuteNonQuery(OrderUpdater.GetInsertOrder(_order, _order.Code, operatorId));
                _order.OrderId = Convert.ToInt32(db.ExecuteScalar(OrderSelector.GetOrderId(_order.Code)));
                // The registration date is read back from the database after the insert, so all
                // four schedule dates use the value actually stored.
                if (_isSetSameRegDate) {
                    var regDate = Convert.ToDateTime(db.ExecuteScalar(OrderSelector.GetOrderRegistDate(_order.OrderId)));
                    _receiptSchedule.ScheduledDate = regDate;
                    _receiptSchedule.FinishDate = regDate;
                    _deliverSchedule.ScheduledDate = regDate;
                    _deliverSchedule.FinishDate = regDate;
                }
                result = _order.OrderId != 0 && !string.IsNullOrEmpty(_order.Code);
            }
            return result;
        }

        /// <summary>
        /// 伝票に紐づく顧客情報を登録を行います。
        /// </summary>
        /// <param name="db"></param>
        /// <param name="customer"></param>
        /// <param name="schedule"></param>
        /// <param name="operatorId"></param>
        /// <remarks></remarks>
        protected void RegistOrderCustomer(MySqlFacade db, Customer customer, Scheduler schedule, int operatorId) {
            // Writes one link row for the slip; a null customer is skipped, which lets callers
            // pass unset customers.
            if (customer == null) {
                return;
            }
            // The link's tachiyori_kubun_id is chosen by customer type: Receipt stores 1, Deliver
            // stores 2, and any other type, such as client or account, stores 3.
            switch (customer.CustomerType) {
                case CustomerType.Receipt:
                    customer.StopAtType = 1;
                    break;
                case CustomerType.Deliver:
                    customer.StopAtType = 2;
                    break;
                default:
                    customer.StopAtType = 3;
                    break;
            }
            // Registration runs only when Customer.Exists misses the id; because RegistCustomer
            // returns true at once for a nonzero id, a nonzero id that is not found only gets a
            // group row. The link insert runs whether or not registration succeeded.
            if (!Customer.Exists(db, customer.Id) && RegistCustomer(db, customer, operatorId)) {
                RegistCustomerGroup(db, customer);
            }
            db.ExecuteNonQuery(QueryInsertOrderCustomer(customer, schedule));
        }

        /// <summary>
        /// 伝票料金オプションを登録を行います
        /// </summary>
        /// <remarks></remarks>
        private void RegistOrderOption(MySqlFacade db) {
            // Receipt and BestDiscount slips keep no price options.
            if (_order.SlipType == SlipTypes.Receipt) {
                return;
            }

            if (_order.SlipType == SlipTypes.BestDiscount) {
                return;
            }

            // Saves the slip's price options against the slip id stored by RegistOrder.
            PriceOptions.Update(_order.PriceOptions, db, _order.OrderId);
        }

        #endregion 顧客情報の登録

        #region private

        /// <summary>
        /// Inserts a customer link for each stop-at row of the slip, registering new stop-at
        /// customers first; it returns false on the first failed registration, after earlier rows
        /// were already inserted, and Regist and Update then roll back.
        /// </summary>
        private bool RegistStopAt(MySqlFacade db, int operatorId) {
            if (_order.SlipType == SlipTypes.Receipt) {
                return true;
            }

            if (_order.SlipType == SlipTypes.BestDiscount) {
                return true;
            }

            bool result = false;
            //追加・削除
            if (_order.StopAtTable == null) {
                result = true;
            }
            else {
                // Deleted rows are skipped, as reading the values of a deleted DataRow throws.
                var rows = from row in _order.StopAtTable.AsEnumerable()
                           where row.RowState != DataRowState.Deleted
                           select row;

                foreach (DataRow row in rows) {
                    Customer customerStopAt = GetCustomerStopAt(row);
                    if (customerStopAt.Id == 0) {
                        // A new stop-at equal to the client takes the client's data and is not
                        // registered again.
                        if (_client.BusinessEqual(customerStopAt)) {
                            _client.CopyTo(customerStopAt);
                        }
                        else {
                            //完了なら顧客情報を動かさない
                            if (_order.Status == SlipStatus.Resulted || _order.Status == SlipStatus.ApprovedGroup) {
                                // Marking the customer fixed before registering it keeps later
                                // updates from changing it while the slip is resulted or approved.
                                customerStopAt.Fixed = true;
                            }
                            result = RegistCustomer(db, customerStopAt, operatorId);
                            if (result) {
                                RegistCustomerGroup(db, customerStopAt);
                            }
                            else {
                                return result;
                            }
                        }
                    }
                    else if (_order.Status == SlipStatus.Resulted || _order.Status == SlipStatus.ApprovedGroup) {
                        UpdateCustomer(db, customerStopAt, operatorId);
                    }

                    // Order number, person and stop-at type are read from the row, so the link
                    // keeps the slip's values even when the customer data came from the client or
                    // the master.
                    customerStopAt.OrderNo = (DeliveryOrderNo)Convert.ToInt32(row["order_no"]);
                    customerStopAt.Person = row["tantousha_mei"].ToString();
                    customerStopAt.StopAtType = row.ToInt32("tachiyori_kubun_id");
                    // An empty scheduler is used when the row has neither date, so the link insert
                    // falls back to the defaults chosen by order number.
                    Scheduler scheduler = new Scheduler();
                    if (HasSchedule(row) || HasFinish(row)) {
                        scheduler = GetSchedulerStopAt(row);
                    }

                    db.ExecuteNonQuery(QueryInsertOrderCustomer(customerStopAt, scheduler));
                }
                result = true;
            }
            return result;
        }

        #endregion private

        #region 顧客セット

        /// <summary>
        /// 請求先を設定を行います。
        /// </summary>
        /// <param name="customer">請求先顧客の情報</param>
        /// <remarks></remarks>
        public void SetAccount(Customer customer) {
            // Forces the Account order number on the passed object itself, so the caller's
            // instance changes too.
            _account = customer;
            if (_account.OrderNo != DeliveryOrderNo.Account) {
                _account.OrderNo = DeliveryOrderNo.Account;
            }
        }

        /// <summary>
        /// 得意先を設定を行います。
        /// </summary>
        /// <param name="customer">得意先顧客の情報</param>
        /// <remarks></remarks>
        public void SetClient(Customer customer) {
            // Forces the Client order number on the passed object itself.
            _client = customer;
            if (_client.OrderNo != DeliveryOrderNo.Client) {
                _client.OrderNo = DeliveryOrderNo.Client;
            }
        }

        /// <summary>
        /// 配達先を設定を行います。
        /// </summary>
        /// <param name="customer">配達先顧客の情報</param>
        /// <remarks></remarks>
        public void SetDeliver(Customer customer) {
            // Forces the Deliver order number on the passed object itself, which the link insert
            // uses to pick the default yotei_date.
            _deliver = customer;
            if (_deliver.OrderNo != DeliveryOrderNo.Deliver) {
                _deliver.OrderNo = DeliveryOrderNo.Deliver;
            }
        }

        /// <summary>
        /// 受付先を設定を行います。
        /// </summary>
        /// <param name="customer">受付先顧客の情報</param>
        /// <remarks></remarks>
        public void SetReceipt(Customer customer) {
            // Forces the Receipt order number on the passed object itself, which the link insert
            // uses to pick the default yotei_date.
            _receipt = customer;
            if (_receipt.OrderNo != DeliveryOrderNo.Receipt) {
                _receipt.OrderNo = DeliveryOrderNo.Receipt;
            }
        }

        #endregion 顧客セット

        #region 伝票の更新

        /// <summary>
        /// 指示伝票を更新します。
        /// </summary>
        /// <returns></returns>
        public virtual bool Update(MySqlFacade db, int operatorId, bool isFix = true) {
            // Updates the customers first, then rewrites the slip header; only after a successful
            // header update are the links deleted and rebuilt, so a conflicting update leaves the
            // stored links untouched.
            bool result = false;
            //顧客更新
            if (!UpdateCustomers(db, operatorId)) {
                db.Rollback();
                return result;
            }
            // UpdateOrder also returns false when another user changed the slip; IsUpdatedOther
            // then holds true and nothing is rolled back here.
            if (UpdateOrder(db, operatorId, isFix)) {
                // Re-inserts the customer links that UpdateOrder just deleted, receipt before
                // deliver as in Regist.
                RegistOrderCustomer(db, _client, null, operatorId);
                RegistOrderCustomer(db, _receipt, _receiptSchedule, operatorId);
                RegistOrderCustomer(db, _deliver, _deliverSchedule, operatorId);
                RegistOrderCustomer(db, _account, null, operatorId);
                if (!RegistStopAt(db, operatorId)) {
                    db.Rollback();
                    return result;
                }
                RegistOrderCharge(db);
                RegistOrderOption(db);
                UpdateDriver(db);
                UpdateCarNumber(db);
                UpdateBranch(db);
                this.UpdateAgreedValue(db, operatorId);
                // Cleared only after success; a failed header update keeps it set for the caller.
                _isUpdatedOther = false;
                result = true;
            }
            return result;
        }

        /// <summary>
        /// Like UpdateCustomer, but passes the billing settings into the customer update; a null
        /// customer counts as success.
        /// </summary>
        private bool UpdateAccount(MySqlFacade db, Customer customer, int operatorId) {
            if (customer == null) {
                return true;
            }

            bool result = false;
            if (customer.Id > 0) {
                int value;
                // A fixed customer is not written, and the value 1 lets the phone check below
                // still run.
                if (customer.Fixed) {
                    value = 1;
                }
                else {
                    //完了なら顧客情報を動かさない
                    if (_order.Status == SlipStatus.Resulted || _order.Status == SlipStatus.ApprovedGroup) {
                        customer.Fixed = true;
                    }
                    value = db.ExecuteNonQuery(OrderUpdater.GetUpdateCustomer(customer, operatorId, _accountInfo));
                }
                if (value > 0) {
                    // After a successful update the phone number is added when missing; the result
                    // is true when it already exists or the insert wrote a row.
                    value = Convert.ToInt32(db.ExecuteScalar(OrderSelector.GetCustomerTelExists(customer)));
                    if (value == 0) {
                        value = db.ExecuteNonQuery(OrderUpdater.GetInsertCustomerTelphone(customer));
                        result = (value > 0);
                    }
                    else {
                        result = true;
                    }
                }
            }
            else {
                // An account without an id is registered and given a group row, and both steps
                // must succeed.
                result = RegistCustomer(db, customer, operatorId);
                if (result) {
                    result = RegistCustomerGroup(db, customer);
                }
            }
            return result;
        }

        /// <summary>
        /// 見積金額を更新
        /// </summary>
        /// <param name="orderId">指示ID</param>
        /// <param name="agreedValue">見積金額</param>
        /// <param name="operatorId">オペレータID</param>
        /// <remarks></remarks>
        public static void UpdateAgreedValue(int orderId, decimal agreedValue, int operatorId) {
            // Runs on its own connection created from the connection string, separate from any
            // facade a caller holds.
            using (MySqlCommand command = QueryUpdateAgreedValue(orderId, agreedValue, operatorId)) {
                using (MySqlFacade mySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
                    mySqlFacade.ExecuteNonQuery(command);
                }
            }
        }

        /// <summary>
        /// 見積金額を更新
        /// </summary>
        public void UpdateAgreedValue(MySqlFacade db, int operatorId) {
            // Only reserved slips store an agreed price; for any other status this does nothing.
            if (_order.Status != SlipStatus.Reserved)
                return;

            using (var command = QueryUpdateAgreedValue(
                _order.OrderId,
                _order.AgreedValue,
                operatorId)) {
                db.ExecuteNonQuery(command);
            }
        }

        /// <summary>
        /// 請求書データを更新を行います。
        /// </summary>
        /// <param name="db"></param>
        /// <param name="accountCode"></param>
        /// <remarks></remarks>
        private void UpdateBillingDetailTable(MySqlFacade db, string accountCode) {
            // Finds the slip's Total charge and adds it to the account's billing detail rows; an
            // empty charge table leaves the billing untouched.
            DataTable dataTable = _order.ChargeTable;
            if (dataTable.Rows.Count == 0) {
                return;
            }
            // The d format writes the enum as its integer, matching the numeric column.
            dataTable.DefaultView.RowFilter = $"ryoukin_kubun_id = {PriceTypes.Total:d}";
            decimal num = 0m;
            // Without a Total row the amount stays 0, so the billing rows are rewritten unchanged;
            // e.g. a Total price of 3000 adds 3000.
            if (dataTable.DefaultView.Count > 0) {
                num = Convert.ToDecimal(dataTable.DefaultView[0]["price"]);
            }
            dataTable = CreateBillingDetailTable(db, accountCode, num);
            // The table name is set before saving the rows through the billing detail select.
            dataTable.TableName = "d_seikyuu_detail";
            db.Update(dataTable, BillSelector.GetBillingDetail());
        }

        /// <summary>
        /// 顧客情報を更新を行います。
        /// </summary>
        /// <param name="db"></param>
        /// <param name="customer"></param>
        /// <param name="operatorId"></param>
        /// <remarks></remarks>
        private bool UpdateCustomer(MySqlFacade db, Customer customer, int operatorId) {
            // Updates an existing customer's master data and ensures its phone number; a customer
            // without an id is registered with a group row instead, and a null customer counts as
            // success.
            if (customer == null) {
                return true;
            }

            bool result = false;
            if (customer.Id > 0) {
                int value;
                if (customer.Fixed) {
                    value = 1;  // 常に成功しなければならない

                }
                else {
                    //完了なら顧客情報を動かさない
                    if (_order.Status == SlipStatus.Resulted || _order.Status == SlipStatus.ApprovedGroup) {
                        customer.Fixed = true;
                    }
                    // Unlike UpdateAccount, this update gets no billing settings.
                    value = db.ExecuteNonQuery(OrderUpdater.GetUpdateCustomer(customer, operatorId));
                }
                if (value > 0) {
                    value = Convert.ToInt32(db.ExecuteScalar(OrderSelector.GetCustomerTelExists(customer)));
                    if (value == 0) {
                        value = db.ExecuteNonQuery(OrderUpdater.GetInsertCustomerTelphone(customer));
                        result = (value > 0);
                    }
                    else {
                        result = true;
                    }
                }
            }
            else {
                result = RegistCustomer(db, customer, operatorId);
                if (result) {
                    result = RegistCustomerGroup(db, customer);
                }
            }
            return result;
        }

        /// <summary>
        /// 顧客のすべての情報を更新を行います。
        /// </summary>
        /// <param name="db"></param>
        /// <param name="operatorId"></param>
        /// <remarks></remarks>
        private bool UpdateCustomers(MySqlFacade db, int operatorId) {
            // Receipt and BestDiscount slips keep their customers unchanged; the others are
            // updated in the order client, receipt, deliver, account, stopping at the first
            // failure.
            if (_order.SlipType == SlipTypes.Receipt) {
                return true;
            }

            if (_order.SlipType == SlipTypes.BestDiscount) {
                return true;
            }

            bool result = UpdateCustomer(db, _client, operatorId);
            if (!result) {
                return result;
            }
            result = UpdateCustomer(db, _receipt, operatorId);
            if (!result) {
                return result;
            }
            result = UpdateCustomer(db, _deliver, operatorId);
            if (!result) {
                return result;
            }
            // A non-fixed account with billing settings is updated together with them, a payment
            // way of None first becoming Cash; otherwise it gets the plain customer update.
            if (!_account.Fixed && _accountInfo != null) {
                if (_accountInfo.PaymentWay == PaymentWay.None) {
                    _accountInfo.PaymentWay = PaymentWay.Cash;
                }
                result = UpdateAccount(db, _account, operatorId);
            }
            else {
                result = UpdateCustomer(db, _account, operatorId);
            }
            return result;
        }

        /// <summary>
        /// Returns true whenever the upsert runs without throwing; the affected row count is not
        /// checked.
        /// </summary>
        private bool UpdateBranch(MySqlFacade db) {
            bool result = false;
            using (var command = QueryUpdateBranch()) {
                db.ExecuteNonQuery(command);
                result = true;
            }
            return result;
        }

        /// <summary>
        /// Returns true whenever the upsert runs without throwing; the affected row count is not
        /// checked.
        /// </summary>
        private bool UpdateCarNumber(MySqlFacade db) {
            bool result = false;
            using (var command = QueryUpdateCarNumber()) {
                db.ExecuteNonQuery(command);
                result = true;
            }
            return result;
        }

        /// <summary>
        /// ドライバー情報を更新します。
        /// </summary>
        /// <param name="db">DBアクセサ</param>
        /// <returns>成功したら true</returns>
        private bool UpdateDriver(MySqlFacade db) {
            //貸切理由指定は補修対象外
            if (_order.SlipType == SlipTypes.Close) {
                return true;
            }
            // 受付再起票は対象外
            if (_order.SlipType == SlipTypes.Receipt) {
                return true;
            }
            // ベストディスカウントは対象外
            if (_order.SlipType == SlipTypes.BestDiscount) {
                return true;
            }

            // A slip without a drivers' list leaves its drivers as they are, whatever its status.
            if (_order.Drivers == null) {
                return true;
            }
            // A drivers' list built before the slip had an id takes the slip id now, so that its
            // delete and save target this slip.
            if (_order.Drivers.OrderId == 0 && _order.OrderId != 0) {
                _order.Drivers.OrderId = _order.OrderId;
            }
            // The slip's drivers are always deleted first, and this result is returned when no
            // save follows.
            bool result = _order.Drivers.Delete(db);
            // Drivers are saved again for any non-reserved slip and for reserved charter or
            // monthly charter slips; e.g. a reserved spot slip ends with no drivers, while a
            // resulted one gets its list back.
            if (_order.Status != SlipStatus.Reserved ||
                _order.SlipType == SlipTypes.Charter || _order.SlipType == SlipTypes.CharterMonthly) {
                result = _order.Drivers.Update(db);
            }

            return result;
        }

        /// <summary>
        /// Rewrites the slip header and, on success, deletes its links for Update to rebuild; a
        /// slip whose code fails IsNotNull returns false with no query.
        /// </summary>
        private bool UpdateOrder(MySqlFacade db, int operatorId, bool isFix) {
            bool result = false;
            if (_order.Code.IsNotNull()) {
                //完了なら更新対象
                if (isFix && _order.Status == SlipStatus.Resulted) {
                    _order.Status = SlipStatus.ApprovedGroup;
                }
                // Missing header ids are filled from the customers, which UpdateCustomers may have
                // just registered.
                if (_order.ClientId == 0) {
                    _order.ClientId = _client.Id;
                }
                if (_order.AccountId == 0) {
                    _order.AccountId = _account.Id;
                }
                // Zero affected rows means the header did not match, in practice a changed
                // update_date under the first-try check; the flags are set so a retry skips that
                // check and callers can tell.
                if (db.ExecuteNonQuery(QueryUpdateOrder(_order, operatorId)) == 0) {
                    _isUpdateFirstTry = false;
                    _isUpdatedOther = true;
                }
                else {
                    // The links are deleted only after the header update succeeded, so a conflict
                    // never removes them.
                    db.ExecuteNonQuery(QueryDeleteOrderRelation(_order));
                    result = true;
                }
                
            }

            return result;
        }

        #endregion 伝票の更新

        #endregion メソッド
    }
}
