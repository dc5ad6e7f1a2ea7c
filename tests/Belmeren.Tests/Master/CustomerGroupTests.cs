/*
 * Tests the customer group list and edit view models against the database. RegisterFromList
 * subscribes a receiver to the list's messenger and runs the list's new command. On the first
 * transition message, the receiver fills the edit view model that the message carries and runs its
 * register command, collecting the texts shown through BillTesting.Answer. The tests use that path
 * to register a group, to try the same code twice, and to set up a group that is then edited
 * directly.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Master;
using Belmeren.Tests.Bill;
using Livet.Messaging;
using Xunit;

namespace Belmeren.Tests.Master
{
    /// <summary>
    /// Customer groups (menu 5010/19010): the list opens the edit window for a new group, which
    /// registers it; a group is changed there; a code in use is refused.
    /// </summary>
    [Collection("Database")]
    public class CustomerGroupTests
    {
        private readonly OperatorInfo _operator = BillTesting.Prepare();
        /// <summary>
        /// Each test instance gets its own code, a G followed by eight hex characters of a new
        /// GUID.
        /// </summary>
        private readonly string _code = "G" + Guid.NewGuid().ToString("N").Substring(0, 8);

        /// <summary>Raises "new" on the list and fills the edit window it opens, then presses register.</summary>
        private List<string> RegisterFromList(CustomerGroupListViewModel list, string code, string name)
        {
            var shown = new List<string>();
            var opened = false;
            // The opened flag lets only the first transition fill the form; later transitions on
            // the list's messenger are ignored, so each call registers once.
            Action<InteractionMessage> receiver = message =>
            {
                var transition = message as TransitionMessage;
                if (transition == null || opened) return;
                opened = true;
                // The caller reads shown right after NewCommand.Execute, so the texts are there
                // only if the list raises this transition during that call.
                var edit = (CustomerGroupEditViewModel)transition.TransitionViewModel;
                var answers = BillTesting.Answer(edit, true, shown);
                Assert.True(edit.IsNewly);
                edit.Group.Code = code;
                edit.Group.Name = name;
                edit.Group.Kana = "テストグループ";
                edit.Group.Zipcode = "1000005";
                edit.Group.Address = "千代田区丸の内1-1";
                edit.Group.Telephone = "03-1111-2222";
                Assert.True(edit.RegistCommand.CanExecute);
                edit.RegistCommand.Execute();
                GC.KeepAlive(answers);
            };
            // Listen subscribes by reflection. GC.KeepAlive below keeps the receiver alive through
            // Execute, because the messenger holds it weakly.
            Messaging.Listen(list.Messenger, receiver);
            list.NewCommand.Execute();
            GC.KeepAlive(receiver);
            return shown;
        }

        [Fact]
        public void ANewGroupRegisteredFromTheListIsStoredAndListed()
        {
            var list = new CustomerGroupListViewModel { OperatorInfo = _operator };
            list.Initialize();

            var shown = RegisterFromList(list, _code, "新グループ");

            Assert.Equal(new[] { "登録します。よろしいですか?。", "顧客グループを登録しました。" }, shown);
            // Groups includes the new group without another Initialize, so registering from the
            // list refreshes it.
            var group = list.Groups.Single(g => g.Code == _code);
            Assert.Equal("新グループ", group.Name);
            Assert.Equal("03-1111-2222", BillTesting.Read("select tel from m_kaisha_code where kaisha_code = @p0 and sakujo_flg = 0", _code));
        }

        [Fact]
        public void AGroupCodeInUseIsRefused()
        {
            var list = new CustomerGroupListViewModel { OperatorInfo = _operator };
            RegisterFromList(list, _code, "先のグループ");

            // The first call stored this code, so the second call must meet the in-use refusal.
            var shown = RegisterFromList(list, _code, "後のグループ");

            Assert.Contains("指定した顧客グループコードはすでに使われています。", shown);
            // Only rows not flagged deleted (sakujo_flg = 0) count, and exactly one remains.
            Assert.Equal(1L, Convert.ToInt64(BillTesting.Read("select count(*) from m_kaisha_code where kaisha_code = @p0 and sakujo_flg = 0", _code)));
        }

        [Fact]
        public void AChangedGroupIsSaved()
        {
            RegisterFromList(new CustomerGroupListViewModel { OperatorInfo = _operator }, _code, "変更前");
            var shown = new List<string>();
            // The group is read back from the store, so the edit view model edits an existing
            // group and UpdateCommand applies.
            var edit = new CustomerGroupEditViewModel { OperatorInfo = _operator, Group = CustomerGroups.Create().Single(g => g.Code == _code) };
            var answers = BillTesting.Answer(edit, true, shown);

            edit.Group.Name = "変更後";
            edit.UpdateCommand.Execute();

            GC.KeepAlive(answers);
            // IsUpdated reports the save, and a fresh read then confirms the new name.
            Assert.True(edit.IsUpdated);
            Assert.Equal("変更後", CustomerGroups.Create().Single(g => g.Code == _code).Name);
        }
    }
}
