/*
 * Writes one account's bill into MySQL from a BillStatement (amounts, period, account) and a
 * BillSubmitter (the extraction conditions). Regist opens its own RepeatableRead transaction and,
 * once a new bill code is assigned, runs these steps in a fixed order: receipt start date,
 * discount slip, bill header, detail, bill-to-order links, submit condition, address, then
 * BillBalancer.Adjust. The header step stores the new bill id on the statement, and the later
 * steps read it from there. Update redoes the discount slip, detail and order links for a bill
 * that already exists, using the caller's transaction. ValidateUpdate compares slip rows the
 * caller holds with the database and reports slips that changed or disappeared.
 */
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
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;

namespace Belmeren.dss.Business
{
    /// <summary>
    /// 請求伝票データを生成する
    /// </summary>
    public sealed class BillRegister
    {
        /// <summary>請求書データを保持</summary>
        private readonly BillStatement _statement;


        /// <summary>
        /// Its IsRegist flag is set to true once the submit condition has been written, so a
        /// BillSubmitter instance reused across several bills has that condition written only once.
        /// </summary>
        private readonly BillSubmitter _submit;


        /// <summary>
        /// インスタンスを生成
        /// </summary>
        /// <param name="statement">請求明細印刷情報</param>
        /// <param name="submit">伝票抽出条件</param>
        public BillRegister(BillStatement statement, BillSubmitter submit)
        {
            // Both objects are kept by reference and changed later (BillId by RegistBill, IsRegist
            // by RegistBillSubmitCondition), so the caller's copies show those changes.
            this._statement = statement;
            this._submit = submit;
        }


        #region Private Methods

        /// <summary>
        /// 値引きを削除する
        /// </summary>
        /// <param name="db">データベースオブジェクト</param>
        private bool DeleteBestDiscount(MySqlFacade db)
        {
            // Collects the ids of type-200 slips for the account whose account_date falls within
            // the statement's period; BETWEEN includes both ends.
            List<int> denpyouIds = new List<int>();
            var sb = new StringBuilder();
            sb.AppendLine("select id from d_denpyou ");
            sb.AppendLine("where denpyou_shubetsu_id = 200 ");
            sb.AppendLine("  and account_id = @account_id ");
            sb.AppendLine("  and account_date between @begin_date and @end_date;");
            using (var cmd = new MySqlCommand(sb.ToString()))
            {
                cmd.Parameters.AddWithValue("@account_id", this._statement.AccountId);
                cmd.Parameters.AddWithValue("@begin_date", this._statement.BeginDate);
                cmd.Parameters.AddWithValue("@end_date", this._statement.EndDate);
                using (var reader = db.ExecuteReader(cmd))
                {
                    while (reader.Read())
                    {
                        denpyouIds.Add(reader.GetInt32(0));
                    }
                }
            }
            // No matching slips means there is nothing to delete, so it returns false; Update
            // ignores this result.
            if (denpyouIds.Count == 0)
            {
                return false;
            }
            // The ids are joined into an IN list such as "12,15", and both deletes run as one
            // command, removing the bill-to-slip link rows before the slips themselves.
            var values = string.Join(",", denpyouIds);
            var sb2 = new StringBuilder();
            sb2.AppendLine("-- d_seikyuu_to_denpyou 物理削除");
            sb2.AppendLine("delete from d_seikyuu_to_denpyou where denpyou_id in (" + values + ");");
            sb2.AppendLine("-- d_denpyou 物理削除");
            sb2.AppendLine("delete from d_denpyou where id in (" + values + ");");
            using (var cmd = new MySqlCommand(sb2.ToString()))
            {
                db.ExecuteNonQuery(cmd);
            }
            return true;
        }

        /// <summary>
        /// Builds the charge table for the discount slip with one BestDiscount row whose amount is
        /// the discount negated, so a BestDiscount of 500 is stored as -500. If getting the
        /// structure raises a MySqlException, the error is shown and null is returned as the table.
        /// </summary>
        private DataTable GetChargeTable()
        {
            DataTable tbl = null;
            try
            {
                tbl = DataUtilities.GetOrderChargeStructure();
                tbl.Rows.Add(new object[]
                {
                0,
                PriceTypes.BestDiscount,
                this._statement.DiscountRate,
                this._statement.BestDiscount * -1,
                DBNull.Value,
                DBNull.Value
                });
            }
            catch (MySqlException ex)
            {
                TopMostMessageBox.ShowError(
                    string.Format(Message.MessageText.ErrorDatabaseSelect, ex.Message),
                    "BillingRegister.GetChargeTable");
            }
            return tbl;
        }

        /// <summary>
        /// 請求開始日を取得する
        /// </summary>
        /// <param name="db"></param>
        /// <returns></returns>
        private DateTime? GetBeginReceiptDate(MySqlFacade db)
        {
            // The result is the day after the latest end_date among this account's undeleted
            // bills, cut to a date: an end_date at 23:59:59 on a month's last day gives midnight
            // on the next month's first day. The account and flag filters sit in the inner join's
            // ON clause, which filters the same way WHERE would.
            DateTime? result = null;
            var sb = new System.Text.StringBuilder();
            DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodInfo.GetCurrentMethod());
            sb.AppendLine("select ");
            sb.AppendLine("    adddate( date( max( ds.end_date ) ), interval 1 day ) as end_date ");
            sb.AppendLine("from ");
            sb.AppendLine("    d_seikyuu ds ");
            sb.AppendLine("        inner join d_seikyuu_detail dsd on ds.id = dsd.id ");
            sb.AppendLine("    and ds.account_code = @account_code ");
            sb.AppendLine("    and ds.sakujo_flg = 0; ");
            using (var cmd = new MySqlCommand(sb.ToString()))
            {
                cmd.Parameters.AddWithValue("@account_code", _statement.AccountCode);
                var obj = db.ExecuteScalar(cmd);
                // The result stays null unless IsNotNull accepts the scalar.
                if (obj.IsNotNull())
                {
                    result = Convert.ToDateTime(obj);
                }
            }
            return result;
        }

        /// <summary>
        /// Works like GetBeginReceiptDate, but counts only bills that ended before the statement's
        /// BeginDate. This leaves out the bill being updated and gives the day after the previous
        /// bill.
        /// </summary>
        private DateTime? GetBeginReceiptDate_BasedPrevireBill(MySqlFacade db)
        {
            DateTime? result = null;
            var sb = new System.Text.StringBuilder();
            DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodInfo.GetCurrentMethod());
            sb.AppendLine("select ");
            sb.AppendLine("    adddate( date( max( ds.end_date ) ), interval 1 day ) as end_date ");
            sb.AppendLine("from ");
            sb.AppendLine("    d_seikyuu ds ");
            sb.AppendLine("where ");
            sb.AppendLine("    ds.account_code = @account_code ");
            sb.AppendLine("    and ds.end_date < @begin_date ");
            sb.AppendLine("    and ds.sakujo_flg = 0; ");
            using (var cmd = new MySqlCommand(sb.ToString()))
            {
                cmd.Parameters.AddWithValue("@account_code", _statement.AccountCode);
                cmd.Parameters.AddWithValue("@begin_date", _statement.BeginDate);
                var obj = db.ExecuteScalar(cmd);
                if (obj.IsNotNull())
                {
                    result = Convert.ToDateTime(obj);
                }
            }
            return result;
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// 伝票を作成する
        /// </summary>
        /// <param name="operatorId">操作者</param>
        /// <returns></returns>
        public bool Regist(int operatorId)
        {
            // Owns the connection and the transaction. A MySqlException rolls back, shows the
            // message and returns false. Any other exception rolls back and is rethrown. When the
            // inner Regist returns false without throwing, the transaction is still committed.
            var result = false;
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                try
                {
                    db.BeginTransaction(IsolationLevel.RepeatableRead);
                    result = Regist(db, operatorId);
                    db.Commit();
                }
                catch (MySqlException e)
                {
                    db.Rollback();
                    TopMostMessageBox.ShowError(
                        "請求データの書込に失敗しました。" + "\r\n" + e.Message,
                        CommonModule.GetCurrentMethodName(MethodInfo.GetCurrentMethod()));
                }
                catch (Exception)
                {
                    db.Rollback();
                    throw;
                }
            }
            return result;
        }

        /// <summary>
        /// 請求データを生成する
        /// </summary>
        /// <param name="db"></param>
        /// <param name="operatorId">操作者</param>
        /// <returns>請求書データを正常に作成できたならtrue</returns>
        public bool Regist(MySqlFacade db, int operatorId)
        {
            var result = false;
            // Everything depends on SetNewBillCode; when it returns false no other step runs and
            // false is returned.
            if (this._statement.SetNewBillCode(db))
            {
                // Runs before RegistBill inserts the new bill, so the new bill is not counted in
                // the max(end_date).
                DateTime? beginReceiptDate = this.GetBeginReceiptDate(db);
                this.RegistBestDiscount(db, operatorId);
                // RegistBill must come before the detail, link and address steps, because it sets
                // _statement.BillId, which they all use.
                this.RegistBill(db, operatorId);
                this.RegistBillDetail(db, operatorId);
                this.RegistBillToOrder(db, beginReceiptDate);
                this.RegistBillSubmitCondition(db);
                this.RegistAddress(db);
                // The step results are ignored. The balance adjustment runs last, after all of
                // this bill's rows are written, and result becomes true as long as no step has
                // thrown.
                BillBalancer.Adjust(db, _statement.AccountId, _statement.AccountCode);

                result = true;
            }
            return result;
        }

        /// <summary>
        /// 住所を登録する
        /// </summary>
        /// <param name="db">データベースオブジェクト</param>
        /// <returns></returns>
        private bool RegistAddress(MySqlFacade db)
        {
            var result = false;
            // The address row is written only when SystemInfo.IsWithCorporation is true; otherwise
            // nothing is written and false is returned, which Regist ignores.
            if (SystemInfo.IsWithCorporation == false)
            {
                return result;
            }
            db.ExecuteNonQuery(
                BillUpdater.GetInsertBillAddress(
                this._statement.BillId,
                this._statement.Account.Zipcode,
                this._statement.FullAddress,
                this._statement.Account.Name,
                this._statement.Account.Telephone,
                this._statement.Message));
            result = true;
            return result;
        }

        /// <summary>
        /// Creates a discount slip only when BestDiscount is non-zero. A zero discount counts as
        /// success with nothing written. The account, client, deliver and receipt ids are all set
        /// to the account id, and the slip is dated at the end of the billing period.
        /// </summary>
        private bool RegistBestDiscount(MySqlFacade db, int operatorId)
        {
            bool result = false;
            if (this._statement.BestDiscount == 0)
            {
                return true;
            }
            Order order = new Order
            {
                AccountId = this._statement.AccountId,
                ClientId = this._statement.AccountId,
                DeliverId = this._statement.AccountId,
                ReceiptId = this._statement.AccountId,
                SlipType = SlipTypes.BestDiscount,
                IsDeleted = false,
                OrderNote = string.Empty,
                ChargeTable = this.GetChargeTable(),
                Status = SlipStatus.Last,
                RegistDate = this._statement.EndDate.DateEnd(),
                AccountDate = this._statement.EndDate.DateEnd(),
            };
            Customer accout = new Customer
            {
                Id = this._statement.AccountId,
                Code = this._statement.AccountCode,
                OrderNo = DeliveryOrderNo.Account
            };
            // The client, receipt and deliver parties are copies of the account customer that
            // differ only in OrderNo.
            Customer client = new Customer(accout) { OrderNo = DeliveryOrderNo.Client };
            Customer receipt = new Customer(accout) { OrderNo = DeliveryOrderNo.Receipt };
            Customer deliver = new Customer(accout) { OrderNo = DeliveryOrderNo.Deliver };
            OrderRegister orderRegister = new OrderRegister(order);
            orderRegister.SetClient(client);
            orderRegister.SetReceipt(receipt);
            orderRegister.SetDeliver(deliver);
            orderRegister.SetAccount(accout);
            orderRegister.DeliverScheduler = new Scheduler
            {
                ScheduledDate = _statement.EndDate.DateEnd(),
                FinishDate = _statement.EndDate.DateEnd(),
            };
            // Together with the scheduler above, this keeps the slip's dates on the period end
            // rather than on the time of registration.
            orderRegister.IsSetSameRegDate = true;
            if (orderRegister.Regist(db, operatorId, SlipTypes.BestDiscount))
            {
                // The new order id is looked up by order.Code after a successful registration.
                // Success needs both a non-zero id and a non-empty code.
                order.OrderId = Convert.ToInt32(db.ExecuteScalar(OrderSelector.GetOrderId(order.Code)));
                result = (order.OrderId != 0 && string.IsNullOrEmpty(order.Code) == false);
            }
            return result;
        }


        /// <summary>
        /// Inserts the bill header, then stores on the statement the id returned by a lookup by
        /// account code. The later steps use that id, and a zero id makes this method return false.
        /// </summary>
        private bool RegistBill(MySqlFacade db, int operatorId)
        {
            db.ExecuteNonQuery(BillUpdater.GetInsertBill(
                this._statement.BillCode,
                this._statement.AccountCode,
                this._statement.BeginDate,
                this._statement.EndDate,
                this._statement.SubmitDate,
                this._statement.PaymentDate,
                operatorId));
            this._statement.BillId =
                Convert.ToInt32(db.ExecuteScalar(BillSelector.GetBillId(this._statement.AccountCode)));
            return (this._statement.BillId != 0);
        }

        /// <summary>
        /// Writes the balance, receipt, adjustment, carry-over, charge and tax amounts against
        /// _statement.BillId, so RegistBill or an existing BillId must come first. It always
        /// returns true.
        /// </summary>
        private bool RegistBillDetail(MySqlFacade db, int operatorId)
        {
            db.ExecuteNonQuery(BillUpdater.GetInsertBillDetail(
                this._statement.BillId,
                this._statement.PreviousBalance,
                this._statement.PreviousReceipt,
                this._statement.PreviousAdjustment,
                this._statement.CarryOver,
                this._statement.PresentCharge,
                this._statement.PresentBalance,
                this._statement.Tax,
                operatorId));
            return true;
        }

        /// <summary>
        /// Writes the submit conditions only the first time for this BillSubmitter instance, with
        /// the period normalised through Date() and DateEnd(), then sets IsRegist so later bills
        /// skip the write.
        /// </summary>
        private bool RegistBillSubmitCondition(MySqlFacade db)
        {
            if (!this._submit.IsRegist)
            {
                db.ExecuteNonQuery(BillUpdater.GetInsertBillSubmitInfo(
                    this._submit.BeginDate.Date(),
                    this._submit.EndDate.DateEnd(),
                    this._submit.CutoffDay,
                    this._submit.NoBalance,
                    this._submit.HasBalance));
                this._submit.IsRegist = true;
            }
            return true;
        }

        /// <summary>
        /// Links the account's orders in the statement period to _statement.BillId.
        /// beginReceiptDate is passed through unchanged, including null when a caller omits it.
        /// </summary>
        private bool RegistBillToOrder(MySqlFacade db, DateTime? beginReceiptDate = null)
        {
            db.ExecuteNonQuery(BillUpdater.GetInsertBillToOrder(
                this._statement.BillId,
                this._statement.BeginDate,
                this._statement.EndDate,
                this._statement.AccountCode,
                beginReceiptDate
                ));
            return true;
        }

        /// <summary>
        /// 請求データを更新する
        /// </summary>
        /// <param name="db">データベースオブジェクト</param>
        /// <param name="operatorId">操作者</param>
        public bool Update(MySqlFacade db, int operatorId)
        {
            // Opens no transaction of its own: the Rollback in the catch acts on whatever
            // transaction the caller began on db. Any exception is caught, shown in a message box
            // and turned into false. A null db returns false without doing anything.
            var result = false;
            if (db == null)
            {
                return result;
            }
            try
            {
                // Taken before the slips are deleted and registered again, using the previous bill
                // because this bill already exists in d_seikyuu.
                DateTime? beginReceiptDate = this.GetBeginReceiptDate_BasedPrevireBill(db);
                // 値引きとして追加したデータをいったん物理削除する
                this.DeleteBestDiscount(db);
                // うけとった情報から登録し直しする
                this.RegistBestDiscount(db, operatorId);
                // No header insert and no SetNewBillCode here, so _statement.BillId must already
                // hold the existing bill's id for the detail and link steps.
                this.RegistBillDetail(db, operatorId);
                this.RegistBillToOrder(db, beginReceiptDate);
                BillBalancer.Adjust(db, _statement.AccountId, _statement.AccountCode);
                result = true;
            }
            catch (Exception ex)
            {
                db.Rollback();
                TopMostMessageBox.ShowError(
                        "請求データの書き込みに失敗しました。" + "\r\n" + ex.Message,
                        "登録エラー");
            }
            return result;
        }

        /// <summary>
        /// 登録済みデータから変化がないか確認する
        /// </summary>
        /// <param name="db"></param>
        /// <param name="rows"></param>
        /// <returns></returns>
        public List<string> ValidateUpdate(MySqlFacade db, IEnumerable<DataRow> rows)
        {
            // Returns one message for each slip found changed or gone, and an empty list when rows
            // is empty. ids is a deferred query, so it is evaluated again wherever it is used
            // below.
            var result = new List<string>();
            if (rows.Any() == false)
            {
                return result;
            }
            var ids = rows.Select(row => row.ToInt32("denpyou_id"));
            string values = string.Join(",", ids);
            var sb = new StringBuilder();
            {
                // Selects the undeleted slips among the given ids that have a charge row of type
                // 49 or 78. UNION DISTINCT lists a slip that has both types only once.
                DbModule.SetMethodAndDatabaseName(sb, MethodInfo.GetCurrentMethod());
                sb.AppendLine("select  ");
                sb.AppendLine("    dd.id as denpyou_id, ");
                sb.AppendLine("    dd.denpyou_code, ");
                sb.AppendLine("    dd.update_date ");
                sb.AppendLine("from d_denpyou dd ");
                sb.AppendLine("    inner join d_denpyou_ryoukin ddr ");
                sb.AppendLine("        on dd.id in (" + values + ") " +
                              "and dd.id = ddr.denpyou_id and ddr.ryoukin_kubun_id = 49 " +
                              "and dd.sakujo_flg = 0 ");
                sb.AppendLine("union distinct ");
                sb.AppendLine("select  ");
                sb.AppendLine("    dd.id as denpyou_id, ");
                sb.AppendLine("    dd.denpyou_code, ");
                sb.AppendLine("    dd.update_date ");
                sb.AppendLine("from d_denpyou dd ");
                sb.AppendLine("    inner join d_denpyou_ryoukin ddr ");
                sb.AppendLine("        on dd.id in (" + values + ") " +
                              "and dd.id = ddr.denpyou_id and ddr.ryoukin_kubun_id = 78 " +
                              "and dd.sakujo_flg = 0; ");
            }
            using (var cmd = new MySqlCommand(sb.ToString()))
            {
                using (var table = db.GetDataTable(cmd))
                {
                    // Equal counts are taken to mean no slip is missing, so only update_date
                    // values are compared. Every returned id comes from the caller's ids, so First
                    // always finds a match.
                    if (rows.Count() == table.Rows.Count)
                    {
                        foreach (DataRow target in table.Rows)
                        {
                            DataRow row = rows.First(r => r.ToInt32("denpyou_id") == target.ToInt32("denpyou_id"));
                            if (row.ToDateTime("update_date") != target.ToDateTime("update_date"))
                            {
                                result.Add(string.Format("更新された伝票 = {0}", row["denpyou_code"]));
                            }
                        }
                    }
                    else
                    {
                        // When the counts differ, only missing slips are reported and update_date
                        // is not checked. For example, if rows hold ids 5, 7 and 9 and the query
                        // returns 5 and 9, id 7 is reported as deleted under its denpyou_code from
                        // rows.
                        var ids2 = table.AsEnumerable().Select(r => r.ToInt32("denpyou_id"));
                        var ids3 = ids.Except(ids2);
                        foreach (DataRow row in rows.Where(r => ids3.Contains(r.ToInt32("denpyou_id"))))
                        {
                            result.Add(string.Format("削除された伝票 = {0}", row["denpyou_code"]));
                        }
                    }
                }
            }
            return result;
        }


        #endregion
    }
}
