/*
 * Saves one driver bill within a single transaction. Regist inserts the bill row from the
 * DriverBill given to the constructor and reads the new ID back onto that object. It then replaces
 * the bill's links to the rows of the period detail query and writes the bill ID and price onto
 * each allowance row. The later steps read the BillId set by the first, so this order must hold.
 * Any exception rolls everything back and shows an error dialog instead of propagating.
 */
namespace Belmeren.Mivetia.Drivers2 {
    using MySql.Data.MySqlClient;

    using Newtonsoft.Json;

    using System;
    using System.Data;
    using System.Data.Common;
    using System.Linq;
    using System.Reflection;
    using System.Text;
    using System.Windows.Forms;

    using Belmeren.Database;
    using Belmeren.dss.Business;
    using Belmeren.Tools.Utilities;

    /// <summary>
    /// 下払請求の登録機能を提供するクラスです。
    /// </summary>
#pragma warning disable CA1001 // MySql由来のハンドルの開放を行う。
    public sealed class DriverBillRegister {
#pragma warning restore CA1001 // MySql由来のハンドルの開放を行う。
        /// <summary>
        /// 登録する内容を保持します。
        /// </summary>
        private readonly DriverBill _driverBill;

        /// <summary>
        /// <see cref="DriverBillRegister"/>の新しいインスタンスを構築します。
        /// </summary>
        /// <param name="driverBill"> 対象の下払請求データ。 </param>
        public DriverBillRegister(DriverBill driverBill) {
            // The reference is kept, so the BillId that Regist assigns is visible to the caller on
            // the same instance.
            _driverBill = driverBill;
        }

        /// <summary>
        /// 下払請求を登録するSQLを取得します。
        /// </summary>
        /// <returns>
        /// 下払請求の登録コマンド。
        /// </returns>
        private MySqlCommand GetInsertDriverBill(int opratorId) {
            StringBuilder sqlBuilder = new();
            sqlBuilder.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());

            sqlBuilder.AppendLine("insert into d_seikyuu_rider ( ");
            sqlBuilder.AppendLine("	rider_id, ");
            sqlBuilder.AppendLine("	submit_date, ");
            sqlBuilder.AppendLine("	begin_date, ");
            sqlBuilder.AppendLine("	end_date, ");
            sqlBuilder.AppendLine("	contract_base, ");
            sqlBuilder.AppendLine("	agreed_discount_rate, ");
            sqlBuilder.AppendLine("	agreed_discount, ");
            sqlBuilder.AppendLine("	allowance1, ");
            sqlBuilder.AppendLine("	allowance2, ");
            sqlBuilder.AppendLine("	discount1, ");
            sqlBuilder.AppendLine("	discount2, ");
            sqlBuilder.AppendLine("	discount3, ");
            sqlBuilder.AppendLine("	discount4, ");
            sqlBuilder.AppendLine("	deduction, ");
            sqlBuilder.AppendLine("	adjustment, ");
            sqlBuilder.AppendLine("	tax_rate, ");
            sqlBuilder.AppendLine("	memo, ");
            sqlBuilder.AppendLine("	pay_memo, ");
            sqlBuilder.AppendLine("	sakujo_flg, ");
            sqlBuilder.AppendLine("	regist_date, ");
            sqlBuilder.AppendLine("	regist_operator_id, ");
            sqlBuilder.AppendLine("	update_date, ");
            sqlBuilder.AppendLine("    update_operator_id, ");
            sqlBuilder.AppendLine("    driver_type ");
            sqlBuilder.AppendLine(") ");
            sqlBuilder.AppendLine("values ( ");
            sqlBuilder.AppendLine("	@rider_id,  ");
            sqlBuilder.AppendLine("	@submit_date, ");
            sqlBuilder.AppendLine("	@begin_date, ");
            sqlBuilder.AppendLine("	@end_date,  ");
            sqlBuilder.AppendLine("	@contract_base, ");
            sqlBuilder.AppendLine("	@agreed_discount_rate, ");
            sqlBuilder.AppendLine("	@agreed_discount, ");
            sqlBuilder.AppendLine("	@allowance1, ");
            sqlBuilder.AppendLine("	@allowance2, ");
            sqlBuilder.AppendLine("	@discount1, ");
            sqlBuilder.AppendLine("	@discount2, ");
            sqlBuilder.AppendLine("	@discount3, ");
            sqlBuilder.AppendLine("	@discount4, ");
            sqlBuilder.AppendLine("	@deduction, ");
            sqlBuilder.AppendLine("	@adjustment, ");
            sqlBuilder.AppendLine("	@tax_rate, ");
            sqlBuilder.AppendLine("	@memo, ");
            sqlBuilder.AppendLine("	@pay_memo, ");
            sqlBuilder.AppendLine("	0, ");
            // Both timestamps come from the database clock via now(), not from the client.
            sqlBuilder.AppendLine("	now(), ");
            sqlBuilder.AppendLine("	@operator_id, ");
            sqlBuilder.AppendLine("	now(), ");
            sqlBuilder.AppendLine("	@operator_id, ");
            sqlBuilder.AppendLine("	@driver_type ");
            sqlBuilder.AppendLine(") ");

            MySqlCommand insertCmd = new(sqlBuilder.ToString());

            // rider_id is filled from DriverId; the bill's own ID does not exist until after this
            // insert and is read back separately.
            insertCmd.Parameters.AddWithValue("@rider_id", _driverBill.DriverId);
            insertCmd.Parameters.AddWithValue("@submit_date", _driverBill.SubmitDate);
            insertCmd.Parameters.AddWithValue("@begin_date", _driverBill.BeginDate);
            insertCmd.Parameters.AddWithValue("@end_date", _driverBill.EndDate);
            insertCmd.Parameters.AddWithValue("@contract_base", _driverBill.ContractBase);
            insertCmd.Parameters.AddWithValue("@agreed_discount_rate", _driverBill.AgreedPercent);
            // The sign is flipped before storage: an AgreedDiscount of 1500 is written as -1500,
            // while AgreedPercent is stored unchanged.
            insertCmd.Parameters.AddWithValue("@agreed_discount", _driverBill.AgreedDiscount * -1);
            insertCmd.Parameters.AddWithValue("@allowance1", _driverBill.Allowance1);
            insertCmd.Parameters.AddWithValue("@allowance2", _driverBill.Allowance2);
            insertCmd.Parameters.AddWithValue("@discount1", _driverBill.Discount1);
            insertCmd.Parameters.AddWithValue("@discount2", _driverBill.Discount2);
            insertCmd.Parameters.AddWithValue("@discount3", _driverBill.Discount3);
            insertCmd.Parameters.AddWithValue("@discount4", _driverBill.Discount4);
            insertCmd.Parameters.AddWithValue("@deduction", _driverBill.Deduction);
            insertCmd.Parameters.AddWithValue("@adjustment", _driverBill.Adjustment);
            insertCmd.Parameters.AddWithValue("@tax_rate", _driverBill.TaxRate);
            insertCmd.Parameters.AddWithValue("@memo", _driverBill.Memo);
            insertCmd.Parameters.AddWithValue("@pay_memo", _driverBill.PayMemo);
            insertCmd.Parameters.AddWithValue("@operator_id", opratorId);
            insertCmd.Parameters.AddWithValue("@driver_type", _driverBill.DriverType);

            return insertCmd;
        }

        /// <summary>
        /// 下払請求と伝票を関連付ける登録文を取得します。
        /// </summary>
        /// <param name="driverBill"> 下払請求の情報。 </param>
        /// <returns>
        /// 下払請求と伝票を関連づける登録文。
        /// </returns>
        private MySqlCommand GetInsertDriverBillToOrder(DriverBill driverBill) {
            StringBuilder sqlBuilder = new();
            sqlBuilder.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());

            sqlBuilder.AppendLine("delete from d_seikyuu_rider_to_denpyou ");
            sqlBuilder.AppendLine("	where rider_seikyuu_id = @rider_seikyuu_id; ");
            sqlBuilder.AppendLine();

            sqlBuilder.AppendLine("insert into d_seikyuu_rider_to_denpyou ( ");
            sqlBuilder.AppendLine("	rider_seikyuu_id, ");
            sqlBuilder.AppendLine("	denpyou_id ");
            sqlBuilder.AppendLine(") ");
            sqlBuilder.AppendLine("select ");
            sqlBuilder.AppendLine("	@rider_seikyuu_id, ");
            sqlBuilder.AppendLine("	WK.id as denpyou_id ");
            sqlBuilder.AppendLine("from ( ");

            // The selector's command object is reused: its text becomes derived table WK and its
            // parameters stay attached, so the inner query must return a column named id.
            MySqlCommand command = DriverBillSelector.GetDriverBillDetail(driverBill.BeginDate, driverBill.EndDate, driverBill.DriverId);
            sqlBuilder.AppendLine(command.CommandText);

            sqlBuilder.AppendLine(") as WK; ");
            command.CommandText = sqlBuilder.ToString();

            command.Parameters.AddWithValue("@rider_seikyuu_id", driverBill.BillId);

            return command;
        }

        /// <summary>
        /// 下払請求を登録します。
        /// </summary>
        /// <returns>
        /// 登録が成功したなら <see langword="true" /> ，それ以外は <see langword="false" />。
        /// </returns>
        public bool Regist(int operatorId) {
            bool status = false;

            using MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString);

            try {
                db.BeginTransaction(IsolationLevel.RepeatableRead);

                if (RegistDriverBill(db, operatorId)) {
                    // RegistDriverBillToOrder returns true whenever it does not throw, so
                    // UpdateAllowance runs after every successful link step.
                    if (RegistDriverBillToOrder(db)) {
                        UpdateAllowance(db);
                    }

                    // When no ID comes back, this block is skipped, nothing is committed and
                    // status stays false.
                    db.Commit();
                    status = true;
                }
            }
            catch (Exception ex) {
                db.Rollback();

                // A temporary topmost form owns the dialog so the message shows above other
                // windows; it is disposed once the dialog closes.
                using (var owner = new Form() { TopMost = true })
                    MessageBox.Show(owner,
                                    "下払請求データの書き込みに失敗しました。" + "\n" + ex.Message,
                                    CommonModule.GetCurrentMethodName(MethodBase.GetCurrentMethod()),
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Error);
            }

            return status;
        }

        /// <summary>
        /// 下払請求の登録処理を実施します。
        /// </summary>
        /// <param name="db"><see cref="MySqlFacade"/>のインスタンス</param>
        /// <returns>処理に成功したか</returns>
        private bool RegistDriverBill(MySqlFacade db, int operatorId) {
            // 下払請求の登録処理を実施します。（削除フラグはｇ版として0で登録する）
            db.ExecuteNonQuery(GetInsertDriverBill(operatorId));

            // 登録した下払請求の IDを取得
            _driverBill.BillId = Convert.ToInt32(db.ExecuteScalar(DriverBillSelector.GetDriverBillId(_driverBill.DriverId)));

            // A null scalar converts to 0, so this reports failure when the query yields no value;
            // BillId is kept on _driverBill for the link and allowance steps.
            return _driverBill.BillId != 0;
        }

        /// <summary>
        /// Database errors surface as exceptions caught in Regist, so the result is fixed at true.
        /// </summary>
        private bool RegistDriverBillToOrder(MySqlFacade db) {
            // 下払請求と配送状況を紐付けます。
            db.ExecuteNonQuery(GetInsertDriverBillToOrder(_driverBill));

            return true;
        }

        private void UpdateAllowance(MySqlFacade db) {
            StringBuilder sqlBuilder = new();

            sqlBuilder.AppendLine("update d_seikyuu_driver_allowance ");
            sqlBuilder.AppendLine("	set seikyuu_id = @seikyuu_id, ");
            sqlBuilder.AppendLine("	    price = @price ");
            sqlBuilder.AppendLine("where id = @id; ");

            using MySqlCommand sqlCommand = new(sqlBuilder.ToString());
            // Union yields items that are equal under BillAllowance's default equality only once,
            // so an allowance in both lists is updated once. Each update points the row at the new
            // bill with the allowance's current price.
            foreach (BillAllowance allowance in _driverBill.AdvanceAllowances.Union(_driverBill.SalesAllowances)) {
                sqlCommand.Parameters.AddWithValue("@seikyuu_id", _driverBill.BillId);
                sqlCommand.Parameters.AddWithValue("@price", allowance.Price);
                sqlCommand.Parameters.AddWithValue("@id", allowance.Id);

                db.ExecuteNonQuery(sqlCommand);

                // Clearing keeps the reused command at the three parameters of the current
                // allowance; otherwise the next pass would add second copies of the same names.
                sqlCommand.Parameters.Clear();
            }
        }
    }
}
