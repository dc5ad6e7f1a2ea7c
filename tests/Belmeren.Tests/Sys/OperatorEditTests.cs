/*
 * Tests the screen where a signed-in operator edits their own name, kana, password and sender,
 * driving its view model as the window would and then checking m_operator, m_operator_sender and
 * sign-in. Each test creates its own operator through SysTesting and removes it in a finally
 * block, so a failed assertion does not leave the account behind for the next run. Update is the
 * shared path: it listens on the view model's messenger, answers yes to any confirmation, runs the
 * update command and waits for the information notice, whose text it returns. The
 * unreachable-service test points the operator select URL in m_system at a dead port and reloads
 * SystemInfo inside a KeepSettings scope.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Sys;
using Belmeren.Tests.Bill;
using Livet.Messaging;
using Xunit;

namespace Belmeren.Tests.Sys
{
    /// <summary>
    /// The signed-in operator's own details (OperatorEditWindow, menu 19030): its view model as the
    /// window binds it, through the operator service (the stand-in server, on m_operator).
    /// </summary>
    [Collection("Database")]
    public class OperatorEditTests
    {
        public OperatorEditTests()
        {
            BillTesting.Prepare();
        }

        /// <summary>
        /// Saves in the background and answers with a notice; returns the notice's text.
        /// </summary>
        private static string Update(OperatorEditViewModel vm)
        {
            // The command returns before the save is done, so the notice is awaited through this
            // source; TrySetResult keeps the first notice and ignores any later one.
            var notice = new TaskCompletionSource<string>();
            Action<InteractionMessage> receiver = message =>
            {
                var confirmation = message as ConfirmationMessage;
                if (confirmation != null)
                {
                    // Any confirmation the save asks is answered yes, so the update goes ahead.
                    confirmation.Response = true;
                }
                var information = message as InformationMessage;
                if (information != null)
                {
                    notice.TrySetResult(information.Text);
                }
            };
            Messaging.Listen(vm.Messenger, receiver);
            vm.UpdateCommand.Execute();
            // After 30,000 ms with no notice the test fails with "no notice" instead of hanging.
            Assert.True(notice.Task.Wait(30000), "no notice");
            // Keeps the receiver reachable until the notice has come, so it can't be collected
            // while the command runs.
            GC.KeepAlive(receiver);
            return notice.Task.Result;
        }

        /// <summary>
        /// The operator changes their name, kana, password and sender; the operator service writes
        /// them, and the new password signs in.
        /// </summary>
        [Fact]
        public void AnOperatorChangesTheirOwnDetails()
        {
            var id = SysTesting.NewOperator("self15", "before15");
            try
            {
                var info = SysTesting.SignIn("self15", "before15");
                var vm = new OperatorEditViewModel { OperatorInfo = info };
                // Nothing has been changed yet, so the command can't run.
                Assert.False(vm.UpdateCommand.CanExecute);
                vm.OperatorName = "変更後の名前";
                vm.OperatorKana = "ヘンコウゴ";
                vm.Password = "after2024";
                vm.Sender = "端末A";
                Assert.True(vm.UpdateCommand.CanExecute);

                Assert.Equal("オペレータ情報を更新しました。", Update(vm));

                var row = BillTesting.Rows("select operator_mei, operator_mei_kana from m_operator where id = @p0", id).Rows[0];
                Assert.Equal("変更後の名前", row["operator_mei"]);
                Assert.Equal("ヘンコウゴ", row["operator_mei_kana"]);
                Assert.Equal("端末A", BillTesting.Read("select info from m_operator_sender where operator_id = @p0", id));
                // SignIn gives null for the old password once the new one is saved.
                Assert.Null(SysTesting.SignIn("self15", "before15"));
                Assert.Equal("変更後の名前", SysTesting.SignIn("self15", "after2024").OperatorName);
                // The sender on the signed-in info changes after the notice, so it is polled for
                // up to 10 seconds.
                Assert.True(SpinWait.SpinUntil(() => info.Sender == "端末A", 10000));
                Assert.False(vm.UpdateCommand.CanExecute);
            }
            finally
            {
                SysTesting.RemoveOperator("self15");
            }
        }

        /// <summary>
        /// A password is eight or more letters and digits, with at least one of each; another can't
        /// be saved.
        /// </summary>
        [Fact]
        public void APasswordNeedsEightLettersAndDigits()
        {
            // Worked cases: "Abc1234" is seven characters, "abcdefgh" has no digit, "12345678" no
            // letter, "abcd-1234" a hyphen.
            Assert.True(OperatorEditViewModel.CheckPassword("Abcd1234"));
            Assert.False(OperatorEditViewModel.CheckPassword("Abc1234"));
            Assert.False(OperatorEditViewModel.CheckPassword("abcdefgh"));
            Assert.False(OperatorEditViewModel.CheckPassword("12345678"));
            Assert.False(OperatorEditViewModel.CheckPassword("abcd-1234"));
            Assert.False(OperatorEditViewModel.CheckPassword(null));

            SysTesting.NewOperator("self15rule", "before15");
            try
            {
                var vm = new OperatorEditViewModel { OperatorInfo = SysTesting.SignIn("self15rule", "before15") };
                vm.OperatorName = "名前だけ変更";
                // "short1" has letters and digits but only six characters, so the name change
                // alone can't be saved with it.
                vm.Password = "short1";
                Assert.False(vm.UpdateCommand.CanExecute);
                vm.Password = "longer2024";
                Assert.True(vm.UpdateCommand.CanExecute);
            }
            finally
            {
                SysTesting.RemoveOperator("self15rule");
            }
        }

        /// <summary>
        /// When the operator service can't be reached the operator is told so, and nothing is written.
        /// </summary>
        [Fact]
        public void AnUnreachableOperatorServiceIsReported()
        {
            SysTesting.NewOperator("self15down", "before15");
            using (SysTesting.KeepSettings())
            {
                try
                {
                    // Nothing is expected to listen on port 1 of the loopback address, so the
                    // service call fails.
                    BillTesting.Execute("update m_system set value = 'http://127.0.0.1:1/sys/m_operator_select.php' where search_key = 'OperatorSelectUrl'");
                    using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                    {
                        // Reloading the system settings is what makes the changed URL take effect
                        // before the view model is built.
                        SystemInfo.Reset(db);
                    }
                    var vm = new OperatorEditViewModel { OperatorInfo = SysTesting.SignIn("self15down", "before15") };
                    vm.Password = "after2024";

                    // The message starts with this text and goes on with the failure's details.
                    Assert.StartsWith("リモートへの接続に失敗しました。", Update(vm));

                    // The old password still signs in: nothing was written.
                    Assert.NotNull(SysTesting.SignIn("self15down", "before15"));
                }
                finally
                {
                    SysTesting.RemoveOperator("self15down");
                }
            }
        }
    }
}
