using System;
using System.Collections.Generic;
using System.Linq;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Sys;
using Belmeren.Tests.Bill;
using Xunit;

namespace Belmeren.Tests.Sys
{
    /// <summary>
    /// The operator list (OperatorListWindow, menu 19091): its view model as the window binds it,
    /// on the operators (m_operator) in MariaDB, signing in as the program's start does.
    /// </summary>
    [Collection("Database")]
    public class OperatorListTests
    {
        private readonly OperatorInfo _operator;

        public OperatorListTests()
        {
            _operator = BillTesting.Prepare();
        }

        /// <summary>
        /// An operator added to the list and saved joins the editing operator's division and can
        /// sign in with the login id and password given.
        /// </summary>
        [Fact]
        public void AnOperatorAddedToTheListCanSignIn()
        {
            try
            {
                var shown = new List<string>();
                using (var vm = new OperatorListViewModel { OperatorInfo = _operator })
                {
                    var receiver = BillTesting.Answer(vm, true, shown);
                    Assert.Null(SysTesting.SignIn("list15new", "list15pass"));
                    vm.Operators.Add(new Operator { Name = "一覧追加", UserId = "list15new", Password = "list15pass" });

                    vm.UpdateCommand.Execute();

                    GC.KeepAlive(receiver);
                    Assert.Equal(new[] { "更新しますか?", "オペレーターの一覧を更新しました。" }, shown);
                }
                var signedIn = SysTesting.SignIn("list15new", "list15pass");
                Assert.NotNull(signedIn);
                Assert.Equal("一覧追加", signedIn.OperatorName);
                Assert.Equal(_operator.DivisionId, signedIn.DivisionId);
                using (var vm = new OperatorListViewModel { OperatorInfo = _operator })
                {
                    Assert.Equal(signedIn.OperatorId, vm.Operators.Single(o => o.UserId == "list15new").Id);
                }
            }
            finally
            {
                SysTesting.RemoveOperator("list15new");
            }
        }

        /// <summary>
        /// Saving writes what was changed in the list (here a password); answering no to the
        /// question writes nothing.
        /// </summary>
        [Fact]
        public void SavingWritesTheChangesOnlyWhenTheAnswerIsYes()
        {
            SysTesting.NewOperator("list15chg", "before15");
            try
            {
                foreach (var yes in new[] { false, true })
                {
                    var shown = new List<string>();
                    using (var vm = new OperatorListViewModel { OperatorInfo = _operator })
                    {
                        var receiver = BillTesting.Answer(vm, yes, shown);
                        vm.Operators.Single(o => o.UserId == "list15chg").Password = "after15";

                        vm.UpdateCommand.Execute();

                        GC.KeepAlive(receiver);
                        Assert.Equal(yes ? 2 : 1, shown.Count);
                    }
                    Assert.Equal(!yes, SysTesting.SignIn("list15chg", "before15") != null);
                    Assert.Equal(yes, SysTesting.SignIn("list15chg", "after15") != null);
                }
            }
            finally
            {
                SysTesting.RemoveOperator("list15chg");
            }
        }

        /// <summary>
        /// Emptying the name of the operator being edited is refused with a message, and the list
        /// can't be saved until the name is given again.
        /// </summary>
        [Fact]
        public void AnOperatorNameCannotBeEmptied()
        {
            var shown = new List<string>();
            using (var vm = new OperatorListViewModel { OperatorInfo = _operator })
            {
                var receiver = BillTesting.Answer(vm, true, shown);
                vm.ActiveOperator = vm.Operators.Single(o => o.Id == _operator.OperatorId);
                Assert.True(vm.UpdateCommand.CanExecute);

                vm.ActiveOperator.Name = "";

                Assert.Equal(new[] { "オペレーター名は空にできません。" }, shown);
                Assert.False(vm.UpdateCommand.CanExecute);
                vm.ActiveOperator.Name = "管理者";
                Assert.True(vm.UpdateCommand.CanExecute);
                GC.KeepAlive(receiver);
            }
        }

        /// <summary>
        /// An operator selected again in the list is checked once: emptying the name warns once.
        /// </summary>
        [Fact]
        public void AnOperatorSelectedAgainIsWarnedOnce()
        {
            var shown = new List<string>();
            using (var vm = new OperatorListViewModel { OperatorInfo = _operator })
            {
                var receiver = BillTesting.Answer(vm, true, shown);
                var self = vm.Operators.Single(o => o.Id == _operator.OperatorId);
                vm.ActiveOperator = self;
                vm.ActiveOperator = self;

                self.Name = "";

                Assert.Equal(new[] { "オペレーター名は空にできません。" }, shown);
                GC.KeepAlive(receiver);
            }
        }
    }
}
