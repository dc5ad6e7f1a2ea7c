/*
 * Registers a new receipt for a customer and provides the checks and lookups around it. Regist
 * runs a check that the customer has any bill, then a check for bills issued after the receipt
 * date, then a final confirmation. Only after all three does it build an OrderRegister from
 * blanked copies of the customer and save the receipt; BillWasher then recalculates bills from the
 * receipt date on the same connection before commit. RegistFirst skips the two checks, saves the
 * receipt and links it to a given bill code. GetCustomerFirstBillCode and GetNonRequested are
 * standalone lookups keyed by customer code.
 */
using System;
using System.Data;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Bill
{
    public static class ReceiptManager
    {
        /// <summary>
        /// Builds an OrderRegister whose account, client, receipt and deliver parties are all
        /// copies of one blanked customer, differing only in OrderNo. The receipt and delivery
        /// schedulers both get the order's RegistDate as scheduled and finish date.
        /// IsSetSameRegDate is set only after the parties and schedulers are in place.
        /// </summary>
        private static OrderRegister CreateRegister(Order order, Customer customer)
        {
            var empty = GetReceiptCustomer(customer, DeliveryOrderNo.Account);

            // Each party is a new Customer built from the blanked account, so setting OrderNo on
            // one leaves the others unchanged.
            var client = new Customer(empty)
            {
                OrderNo = DeliveryOrderNo.Client,
            };

            var receipt = new Customer(empty)
            {
                OrderNo = DeliveryOrderNo.Receipt,
            };

            var deliver = new Customer(empty)
            {
                OrderNo = DeliveryOrderNo.Deliver,
            };

            var register = new OrderRegister(order);

            register.SetAccount(empty);
            register.SetClient(client);
            register.SetReceipt(receipt);
            var receiptScheduler = new Scheduler()
            {
                FinishDate = order.RegistDate,
                ScheduledDate = order.RegistDate
            };
            register.ReceiptScheduler = receiptScheduler;

            register.SetDeliver(deliver);
            var deliverScheduler = new Scheduler()
            {
                FinishDate = order.RegistDate,
                ScheduledDate = order.RegistDate
            };
            register.DeliverScheduler = deliverScheduler;

            register.IsSetSameRegDate = true;

            return register;
        }

        /// <summary>
        /// Returns the seikyuu_code of the customer's lowest-id bill with sakujo_flg 0. With no
        /// such bill, min yields NULL, no row matches, and the method returns an empty string
        /// because the scalar fails DbModule.IsNotNull.
        /// </summary>
        public static string GetCustomerFirstBillCode(Customer customer)
        {
            string result = "";
            object o = null;

            using (var db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString))
            {
                using (var command = new MySqlCommand("select seikyuu_code from d_seikyuu where id = (select min(id) from d_seikyuu where account_code = @account_code and sakujo_flg = 0);"))
                {
                    command.Parameters.AddWithValue("@account_code", customer.Code);

                    o = db.ExecuteScalar(command);
                }
            }

            if (Database.DbModule.IsNotNull(o)) result = o.ToString();

            return result;
        }

        /// <summary>
        /// Copies the customer, sets the given OrderNo and clears its name, address, contact and
        /// note text. The receipt parties therefore carry only the fields not cleared here.
        /// </summary>
        private static Customer GetReceiptCustomer(Customer customer, DeliveryOrderNo orderNo)
        {
            var empty = new Customer(customer);
            empty.Address = "";
            empty.Branch = "";
            empty.Kana = "";
            empty.Name = "";
            empty.Note = "";
            empty.OrderNo = orderNo;
            empty.Person = "";
            empty.Post = "";
            empty.Telephone = "";
            empty.Telephone = "";

            return empty;
        }

        /// <summary>
        /// Counts the customer's bills with sakujo_flg 0. A nonzero count returns true at once. A
        /// zero count asks the user whether to accept an overpayment and returns true only for Yes.
        /// A null or non-numeric scalar returns false without asking.
        /// </summary>
        public static bool GetCustomerHasBilling(BaseViewModel vm, Customer customer)
        {
            bool result = false;

            var sql = new StringBuilder();

            Database.DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodInfo.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("   count(*) ");
            sql.AppendLine("from ");
            sql.AppendLine("   d_seikyuu ds ");
            sql.AppendLine("where ds.account_code = @account_code and ds.sakujo_flg = 0; ");

            object o = null;
            using (var command = new MySqlCommand(sql.ToString()))
            {
                command.Parameters.AddWithValue("@account_code", customer.Code);

                using (var db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString))
                {
                    o = db.ExecuteScalar(command);
                }
            }

            // IsNumericType keeps Convert.ToInt32 from meeting an unexpected scalar type; if the
            // check fails, the method falls through to the false result.
            if (o != null && CommonModule.IsNumericType(o.GetType()))
            {
                if (System.Convert.ToInt32(o) == 0)
                {
                    var message = new Livet.Messaging.ConfirmationMessage(
                        "この顧客には請求が存在しません。\n過入金になりますが、よろしいですか?",
                        "入金処理",
                        System.Windows.MessageBoxImage.None,
                        System.Windows.MessageBoxButton.YesNo,
                        System.Windows.MessageBoxResult.No,
                        "MessageBox");

                    vm.Messenger.Raise(message);

                    result = message.Response.HasValue && message.Response.Value;
                }
                else
                {
                    return true;
                }
            }

            return result;
        }

        /// <summary>
        /// Sums one charge type on parent slips in one status and payment method set that are not
        /// yet linked to any of this customer's bills. It returns zero when nothing matches.
        /// </summary>
        public static decimal GetNonRequested(string code)
        {
            decimal price;

            price = decimal.Zero;
            var sql = new StringBuilder();
            Database.DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodInfo.GetCurrentMethod());

            sql.AppendLine("select ddk.kokyaku_code, sum( ddr.price ) as price ");
            sql.AppendLine("from d_denpyou dd ");
            sql.AppendLine("	inner join d_denpyou_ryoukin ddr ");
            sql.AppendLine("        on dd.id = ddr.denpyou_id ");
            sql.AppendLine("            and ddr.ryoukin_kubun_id = 49 ");
            sql.AppendLine("            and dd.denpyou_status = 60 ");
            sql.AppendLine("            and dd.shiharai_houhou_id in (2, 3) ");
            // The not in subquery collects every slip already linked, through
            // d_seikyuu_to_denpyou, to one of this customer's bills with sakujo_flg 0. The sum
            // therefore covers only slips not yet tied to such a bill.
            sql.AppendLine("            and not dd.id in  ");
            sql.AppendLine("		        ( select distinct d.id ");
            sql.AppendLine("			      from d_denpyou d ");
            sql.AppendLine("			    	inner join d_seikyuu_to_denpyou dsd ");
            sql.AppendLine("			    	    on d.id = dsd.denpyou_id ");
            sql.AppendLine("			    	inner join d_seikyuu s ");
            sql.AppendLine("			    	    on s.account_code = @account_code and dsd.seikyuu_id = s.id and d.parent_id <= 0 and s.sakujo_flg = 0 ");
            sql.AppendLine("		        ) ");
            sql.AppendLine("		    and dd.sakujo_flg = 0 ");
            sql.AppendLine("		    and dd.parent_id <= 0 ");
            sql.AppendLine("	inner join d_denpyou_kokyaku ddk ");
            // The customer is matched through d_denpyou_kokyaku rows with order_no -9999, not
            // through a column of the slip itself.
            sql.AppendLine("		on ddk.denpyou_id = dd.id and ddk.kokyaku_code = @account_code and ddk.order_no = -9999 ");
            sql.AppendLine("group by ddk.kokyaku_code; ");

            DataTable dt;
            using (var command = new MySqlCommand(sql.ToString()))
            {
                command.Parameters.AddWithValue("@account_code", code);

                using (var db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString))
                {
                    dt = db.GetDataTable(command);
                }
            }

            // Grouping by one fixed customer code yields at most one row; no row means no match,
            // and the zero set above is returned.
            if (dt.Rows.Count != 0)
            {
                price = dt.Rows[0].ToDecimal("price");
            }

            return price;
        }

        /// <summary>
        /// Each check can end the method with false before any write: declining the overpayment,
        /// declining the rewash, or declining the final confirmation. The save and BillWasher share
        /// one connection and one commit. A false from RegistReceipt returns false without a
        /// commit; an exception rolls back and is rethrown.
        /// </summary>
        public static bool Regist(
            Mivetia.Windows.BaseViewModel vm, Order order,
            Customer customer, DateTime receiptDate)
        {
            var result = false;

            if (!GetCustomerHasBilling(vm, customer)) return result;

            if (!ValidateBillWash(vm, customer, receiptDate)) return result;

            var message = new Livet.Messaging.ConfirmationMessage(
                "新規入金データを登録します。\nよろしいですか?",
                "入金処理",
                System.Windows.MessageBoxImage.None,
                System.Windows.MessageBoxButton.YesNo,
                System.Windows.MessageBoxResult.No,
                "ConfirmBox");

            vm.Messenger.Raise(message);

            result = message.Response.HasValue && message.Response.Value;

            if (!result) return result;

            var register = CreateRegister(order, customer);

            using (var db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString))
            {
                try
                {
                    result = register.RegistReceipt(db, vm.OperatorInfo.OperatorId);

                    if (result)
                    {
                        // BillWasher gets the same db and receiptDate, so recalculating bills from
                        // the receipt date lands in the same commit as the receipt.
                        new BillWasher(customer, vm.OperatorInfo.OperatorId).Execute(db, receiptDate);
                        db.Commit();
                    }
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
        /// Asks only the final confirmation, then saves the receipt and links it to billCode
        /// through RegistBillOrder in one commit. The success message is raised only after the
        /// connection is disposed, and only when the save returned true.
        /// </summary>
        public static bool RegistFirst(Mivetia.Windows.BaseViewModel vm, Order order, Customer customer, string billCode)
        {
            var message = new Livet.Messaging.ConfirmationMessage(
                "新規入金データを登録します。\nよろしいですか?",
                "入金処理",
                System.Windows.MessageBoxImage.None,
                System.Windows.MessageBoxButton.YesNo,
                System.Windows.MessageBoxResult.No,
                "ConfirmBox");

            vm.Messenger.Raise(message);

            var result = message.Response.HasValue && message.Response.Value;

            if (!result) return result;

            using (var db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString))
            {
                try
                {
                    // The register is built inside the try here, unlike in Regist, so a failure
                    // while building it also leads to the rollback.
                    var register = CreateRegister(order, customer);
                    result = register.RegistReceipt(db, vm.OperatorInfo.OperatorId);

                    if (result)
                    {
                        register.RegistBillOrder(db, vm.OperatorInfo.OperatorId, billCode);

                        db.Commit();
                    }
                }
                catch (Exception)
                {
                    db.Rollback();
                    throw;
                }
            }

            if (result)
            {
                message = new Livet.Messaging.ConfirmationMessage("入金額の調整に成功しました。", "入金処理", "ConfirmBox");

                vm.Messenger.Raise(message);
            }

            return result;
        }

        /// <summary>
        /// Uses the same decision as PaymentHistory.ValidateBillWash: true when no later bill
        /// exists, otherwise true only for an explicit Yes. AfterExists runs on its own connection,
        /// which is closed before the dialog is shown, so no connection stays open while the user
        /// decides.
        /// </summary>
        public static bool ValidateBillWash(BaseViewModel vm, Customer account, DateTime receiptDate)
        {
            var result = false;

            using (var db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString))
            {
                result = new BillWasher(account, vm.OperatorInfo.OperatorId).AfterExists(db, receiptDate);
            }

            if (result == true)
            {
                var message = new Livet.Messaging.ConfirmationMessage(
                    "入金日より後に発行された請求書が存在します。\n" +
                        "洗い替え処理を実行しますが、入金日以降に発行された請求書は内容が変更されます。\n" +
                        "よろしいですか?",
                        "入金処理",
                        System.Windows.MessageBoxImage.None,
                        System.Windows.MessageBoxButton.YesNo,
                        System.Windows.MessageBoxResult.No,
                        "ConfirmBox");

                vm.Messenger.Raise(message);

                result = message.Response.HasValue && message.Response.Value;
            }
            else
            {
                result = true;
            }

            return result;
        }
    }
}
