/*
 * Drives the branch master through `BranchListViewModel`. `Edit` listens on the list's messenger
 * and calls `Newly` or `Detail`. It catches the first `TransitionMessage` and sets up
 * `BillTesting.Answer` on the `BranchEditViewModel` it carries. It then runs the test's action
 * right there, inside the callback. Text the edit window shows is collected into the list `Edit`
 * returns. Each test registers a branch under its own code and checks the list and the `m_branch`
 * table.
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
    /// Branches (menu 19025): the list opens the edit window for a new branch or the selected one,
    /// where it is registered, changed or deleted; a branch number in use or left empty is refused.
    /// </summary>
    [Collection("Database")]
    public class BranchTests
    {
        /// <summary>
        /// xUnit builds a new instance per test, so each test gets its own operator and an
        /// eight-hex-digit code no other test shares.
        /// </summary>
        private readonly OperatorInfo _operator = BillTesting.Prepare();
        private readonly string _code = "B" + Guid.NewGuid().ToString("N").Substring(0, 8);

        /// <summary>Opens the edit window from the list (new, or the selected branch) and lets the test act in it.</summary>
        private List<string> Edit(BranchListViewModel list, bool newly, Action<BranchEditViewModel> act)
        {
            var shown = new List<string>();
            // Only the first transition is handled, so any later transition message during the
            // same call is ignored.
            var opened = false;
            Action<InteractionMessage> receiver = message =>
            {
                var transition = message as TransitionMessage;
                if (transition == null || opened) return;
                opened = true;
                var edit = (BranchEditViewModel)transition.TransitionViewModel;
                // This answers Yes to the edit window's confirmations and records the texts it
                // shows into `shown`. Keeping the result reachable until the action ends keeps
                // that answering in place.
                var answers = BillTesting.Answer(edit, true, shown);
                act(edit);
                GC.KeepAlive(answers);
            };
            Messaging.Listen(list.Messenger, receiver);
            // The action runs inside the messenger callback during this call, so `shown` is
            // already filled when `Edit` returns.
            if (newly) list.Newly(); else list.Detail();
            // Keeps the receiver reachable until `Newly` or `Detail` has returned.
            GC.KeepAlive(receiver);
            return shown;
        }

        private static void Register(BranchEditViewModel edit, string code, string name)
        {
            edit.Branch.Code = code;
            edit.Branch.Name = name;
            Assert.True(edit.RegistCommand.CanExecute);
            edit.RegistCommand.Execute();
        }

        [Fact]
        public void ANewBranchIsRegisteredChangedAndDeletedFromTheList()
        {
            var list = new BranchListViewModel { OperatorInfo = _operator };

            var shown = Edit(list, true, edit => Register(edit, _code, "新営業所" + _code));

            // Registering shows the confirmation first and then the completion message.
            Assert.Equal(new[] { "登録します。よろしいですか?。", "営業所を登録しました。" }, shown);
            // `Detail` opens the selected branch, so the branch has to be selected again after
            // each change.
            list.SelectedBranch = list.Branches.Single(b => b.Code == _code);

            Edit(list, false, edit =>
            {
                edit.Branch.Name = "名前変更" + _code;
                edit.UpdateCommand.Execute();
            });
            Assert.Equal("名前変更" + _code, BillTesting.Read("select branch_name from m_branch where branch_code = @p0", _code));

            list.SelectedBranch = list.Branches.Single(b => b.Code == _code);
            Edit(list, false, edit => edit.DeleteCommand.Execute());
            Assert.DoesNotContain(list.Branches, b => b.Code == _code);
            Assert.Null(BillTesting.Read("select id from m_branch where branch_code = @p0", _code));
        }

        [Fact]
        public void ABranchNumberInUseOrEmptyIsRefused()
        {
            var list = new BranchListViewModel { OperatorInfo = _operator };
            Edit(list, true, edit => Register(edit, _code, "先の営業所" + _code));

            Edit(list, true, edit =>
            {
                edit.Branch.Name = "後の営業所" + _code;
                // The name is set before the code here; the last test sets them in the opposite
                // order.
                edit.Branch.Code = _code;
                Assert.Equal("編集した営業所番号は他で使用中です。", edit.Error);
                Assert.False(edit.RegistCommand.CanExecute);
                edit.Branch.Code = "";
                Assert.Equal("営業所番号は空にできません。", edit.Error);
                Assert.False(edit.RegistCommand.CanExecute);
            });

            // Neither refused registration added a row, so only the first branch has this code.
            Assert.Equal(1L, Convert.ToInt64(BillTesting.Read("select count(*) from m_branch where branch_code = @p0", _code)));
        }

        [Fact]
        public void ABranchNumberInUseStaysRefusedWhenTheNameIsEditedAfterIt()
        {
            var list = new BranchListViewModel { OperatorInfo = _operator };
            Edit(list, true, edit => Register(edit, _code, "先の営業所" + _code));

            Edit(list, true, edit =>
            {
                edit.Branch.Code = _code;
                // Editing the name after the duplicate code must not clear the duplicate error.
                edit.Branch.Name = "後の営業所" + _code;
                Assert.Equal("編集した営業所番号は他で使用中です。", edit.Error);
                Assert.False(edit.RegistCommand.CanExecute);
            });
        }
    }
}
