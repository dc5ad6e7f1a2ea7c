using System;
using System.Collections.Generic;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Livet;
using Livet.Messaging;
using MySql.Data.MySqlClient;

namespace Belmeren.Tests.Bill
{
    /// <summary>
    /// What the bill part's tests share (the sales and delivery tests use its operator too): WPF's assemblies as
    /// stand-ins (WpfStandIns), the settings, a signed-in operator,
    /// customers with bills, and answers to the view models' questions.
    /// </summary>
    internal static class BillTesting
    {
        private static readonly Random s_random = new Random();
        private static OperatorInfo s_operator;

        /// <summary>
        /// Call from a test class's constructor, before any view model type is touched. Returns the
        /// signed-in operator (division 0001, admin).
        /// </summary>
        public static OperatorInfo Prepare()
        {
            if (s_operator != null)
            {
                return s_operator;
            }
            WpfStandIns.Install();
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                SystemInfo.Reset(db);
            }
            var manager = new Belmeren.Mivetia.LoginManager { Division = "0001", UserId = "admin", Password = "admin" };
            if (!manager.Authenticate())
            {
                throw new InvalidOperationException(manager.ErrorMessage);
            }
            s_operator = manager.OperatorInfo;
            return s_operator;
        }

        /// <summary>
        /// Answers the view model's questions with yes or no and keeps the texts of every message
        /// box it asks to show, questions and notices alike. The returned receiver must be kept alive.
        /// </summary>
        public static Action<InteractionMessage> Answer(ViewModel viewModel, bool yes, List<string> shown)
        {
            Action<InteractionMessage> receiver = message =>
            {
                var confirmation = message as ConfirmationMessage;
                if (confirmation != null)
                {
                    shown.Add(confirmation.Text);
                    confirmation.Response = yes;
                }
                var information = message as InformationMessage;
                if (information != null)
                {
                    shown.Add(information.Text);
                }
            };
            Messaging.Listen(viewModel.Messenger, receiver);
            return receiver;
        }

        /// <summary>
        /// A billing customer (請求先) in Tokyo, its own account; returns its code.
        /// </summary>
        public static string NewAccount(string name)
        {
            var code = "B" + NewNumber().ToString("D8");
            Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, kokyaku_mei_kana, juusho1_id, juusho2, shiten_mei, busho_mei, shime_bi, shiharai_bi, shiharai_site, shiharai_houhou_id, furikomi_id) " +
                    "values (@p0, @p1, 'テスト', 13, '千代田区丸の内1-1', '本店', '経理部', 20, 30, 1, 2, 0)", code, name);
            Execute("update m_kokyaku set account_id = id where kokyaku_code = @p0", code);
            Execute("insert into m_kokyaku_kubun (kokyaku_code, kokyaku_kubun_id) values (@p0, 5)", code);
            return code;
        }

        /// <summary>
        /// A bill of the customer for the month ending on endDate, with its charge and what is still
        /// to be paid; returns its id. Its code is "S" and the id.
        /// </summary>
        public static int NewBill(string accountCode, DateTime endDate, decimal charge, decimal balance)
        {
            Execute("insert into d_seikyuu (account_code, begin_date, end_date, submit_date, pay_plan_date, sakujo_flg) values (@p0, @p1, @p2, @p2, @p3, 0)",
                accountCode, endDate.AddMonths(-1).AddDays(1), endDate, endDate.AddMonths(1));
            var id = Convert.ToInt32(Read("select max(id) from d_seikyuu where account_code = @p0", accountCode));
            Execute("update d_seikyuu set seikyuu_code = concat('S', id) where id = @p0", id);
            Execute("insert into d_seikyuu_detail (id, previous_balance, previous_receipt, previous_adjustment, carry_over, present_charge, tax, present_balance, balance) " +
                    "values (@p0, 0, 0, 0, 0, @p1, 0, @p1, @p2)", id, charge, balance);
            return id;
        }

        /// <summary>The id of the customer (m_kokyaku) with the code.</summary>
        public static int CustomerId(string code)
        {
            return Convert.ToInt32(Read("select id from m_kokyaku where kokyaku_code = @p0", code));
        }

        /// <summary>
        /// A spot order (status 10) with the code, paid monthly and registered now, whose client and account are the
        /// customer; its client, pickup, delivery and account rows (d_denpyou_kokyaku) carry the customer's code and
        /// the name. Deleted (sakujo_flg 1) when asked. Returns its id.
        /// </summary>
        public static int NewOrder(string code, string accountCode, string accountName, DateTime accountDate, bool deleted = false)
        {
            var customerId = CustomerId(accountCode);
            Execute("insert into d_denpyou (denpyou_code, client_id, account_id, denpyou_status, denpyou_shubetsu_id, shiharai_houhou_id, sakujo_flg, touroku_date, update_date, account_date) " +
                    "values (@p0, @p1, @p1, 10, 100, 2, @p2, now(), now(), @p3)", code, customerId, deleted ? 1 : 0, accountDate);
            var id = Convert.ToInt32(Read("select id from d_denpyou where denpyou_code = @p0", code));
            Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_code, kokyaku_mei, reserve_flg) " +
                    "values (@p0, @p1, -1, @p2, @p3, 0), (@p0, @p1, 0, @p2, @p3, 0), (@p0, @p1, 19, @p2, @p3, 0), (@p0, @p1, -9999, @p2, @p3, 0)",
                    id, customerId, accountCode, accountName);
            return id;
        }

        /// <summary>What is still to be paid on the bill.</summary>
        public static decimal BillBalance(int billId)
        {
            return Convert.ToDecimal(Read("select balance from d_seikyuu_detail where id = @p0", billId));
        }

        public static void Execute(string sql, params object[] values)
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            using (var command = Command(sql, values))
            {
                db.ExecuteNonQuery(command);
            }
        }

        public static object Read(string sql, params object[] values)
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            using (var command = Command(sql, values))
            {
                return db.ExecuteScalar(command);
            }
        }

        public static System.Data.DataTable Rows(string sql, params object[] values)
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            using (var command = Command(sql, values))
            {
                return db.GetDataTable(command);
            }
        }

        private static MySqlCommand Command(string sql, object[] values)
        {
            var command = new MySqlCommand(sql);
            for (var i = 0; i < values.Length; i++)
            {
                command.Parameters.AddWithValue("@p" + i, values[i] ?? DBNull.Value);
            }
            return command;
        }

        private static int NewNumber()
        {
            lock (s_random)
            {
                return s_random.Next(1, 99999999);
            }
        }
    }
}
