using System;
using System.Data;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia;
using Belmeren.Tests.Bill;

namespace Belmeren.Tests.Sys
{
    /// <summary>
    /// What the system part's tests share: operators of division 0001 made and removed by login id,
    /// signing in, and the settings (m_system) put back as they were.
    /// </summary>
    internal static class SysTesting
    {
        /// <summary>
        /// An operator of division 0001 with no authorities; returns its id.
        /// </summary>
        public static int NewOperator(string loginId, string password)
        {
            BillTesting.Execute("insert into m_operator (division_id, operator_code, operator_mei, operator_mei_kana, login_id, password) " +
                                "values (1, @p0, @p1, 'テスト', @p0, @p2)", loginId, "試験" + loginId, password);
            return Convert.ToInt32(BillTesting.Read("select id from m_operator where division_id = 1 and login_id = @p0", loginId));
        }

        public static void RemoveOperator(string loginId)
        {
            BillTesting.Execute("delete from m_operator_sender where operator_id in (select id from m_operator where division_id = 1 and login_id = @p0)", loginId);
            BillTesting.Execute("delete from m_operator where division_id = 1 and login_id = @p0", loginId);
        }

        /// <summary>
        /// Signs in at division 0001 as the program's start does; the operator, or null when refused.
        /// </summary>
        public static OperatorInfo SignIn(string loginId, string password)
        {
            var manager = new LoginManager { Division = "0001", UserId = loginId, Password = password };
            return manager.Authenticate() ? manager.OperatorInfo : null;
        }

        /// <summary>
        /// Keeps the settings' values; disposing writes them back and reads the settings again.
        /// </summary>
        public static IDisposable KeepSettings()
        {
            return new Settings(BillTesting.Rows("select id, value from m_system"));
        }

        private sealed class Settings : IDisposable
        {
            private readonly DataTable _values;

            public Settings(DataTable values)
            {
                _values = values;
            }

            public void Dispose()
            {
                foreach (DataRow row in _values.Rows)
                {
                    BillTesting.Execute("update m_system set value = @p1 where id = @p0", row["id"], row["value"]);
                }
                using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    SystemInfo.Reset(db);
                }
            }
        }
    }
}
