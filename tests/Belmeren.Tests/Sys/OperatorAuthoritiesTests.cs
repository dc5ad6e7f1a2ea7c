using System;
using System.Collections.Generic;
using System.Linq;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Navigator;
using Belmeren.Mivetia.Sys;
using Belmeren.Tests.Bill;
using Xunit;

namespace Belmeren.Tests.Sys
{
    /// <summary>
    /// The operators' authorities (OperatorAuthoritiesWindow, menu 19092): its view model as the
    /// window binds it, on m_operator, and the navigator's menu the saved authorities give.
    /// </summary>
    [Collection("Database")]
    public class OperatorAuthoritiesTests
    {
        private readonly OperatorInfo _operator;

        public OperatorAuthoritiesTests()
        {
            _operator = BillTesting.Prepare();
        }

        /// <summary>
        /// An authority given to an operator and saved is theirs at the next sign-in, and the
        /// navigator's first menu then shows its entry.
        /// </summary>
        [Fact]
        public void SavedAuthoritiesDecideTheOperatorsMenu()
        {
            SysTesting.NewOperator("auth15", "auth15pass");
            try
            {
                Assert.Empty(MenuElements.Create(1, SysTesting.SignIn("auth15", "auth15pass").Authorities));
                var shown = new List<string>();
                using (var vm = new OperatorAuthoritiesViewModel { OperatorInfo = _operator })
                {
                    var receiver = BillTesting.Answer(vm, true, shown);
                    vm.Operators.Single(o => o.UserId == "auth15").UseBill = true;

                    vm.UpdateCommand.Execute();

                    GC.KeepAlive(receiver);
                    Assert.Equal(new[] { "更新しますか?", "オペレーターの権限を更新しました。" }, shown);
                }
                var signedIn = SysTesting.SignIn("auth15", "auth15pass");
                Assert.Equal(AuthorityType.Bill, signedIn.Authorities);
                Assert.Equal(new[] { 13000, 14000, 10000 }, MenuElements.Create(signedIn.MenuId, signedIn.Authorities).Select(e => e.Id));
            }
            finally
            {
                SysTesting.RemoveOperator("auth15");
            }
        }

        /// <summary>
        /// The administrators, who hold every authority, are not among the operators listed.
        /// </summary>
        [Fact]
        public void TheAdministratorsAreNotListed()
        {
            SysTesting.NewOperator("auth15list", "auth15pass");
            try
            {
                using (var vm = new OperatorAuthoritiesViewModel { OperatorInfo = _operator })
                {
                    Assert.Contains(vm.Operators, o => o.UserId == "auth15list");
                    Assert.DoesNotContain(vm.Operators, o => o.Id == _operator.OperatorId);
                    Assert.All(vm.Operators, o => Assert.False(o.IsAdmin));
                }
            }
            finally
            {
                SysTesting.RemoveOperator("auth15list");
            }
        }
    }
}
