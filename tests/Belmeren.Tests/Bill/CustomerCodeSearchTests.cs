using System;
using System.Collections.Generic;
using System.Linq;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Bill;
using Livet.Messaging;
using Xunit;

namespace Belmeren.Tests.Bill
{
    /// <summary>
    /// The customer code search the receipt and payment history screens open
    /// (CustomerCodeSearchDialog over CustomerCodeSearchViewModel).
    /// </summary>
    [Collection("Database")]
    public class CustomerCodeSearchTests
    {
        private readonly OperatorInfo _operator;

        public CustomerCodeSearchTests()
        {
            _operator = BillTesting.Prepare();
        }

        /// <summary>
        /// The receipt screen's search lists only customers with bills; the one chosen becomes the
        /// screen's customer, with its bills shown.
        /// </summary>
        [Fact]
        public void TheCustomerChosenInTheSearchIsLoadedOnTheReceiptScreen()
        {
            var token = Guid.NewGuid().ToString("N").Substring(0, 8);
            var billed = BillTesting.NewAccount("検索" + token + "請求あり");
            BillTesting.NewAccount("検索" + token + "請求なし");
            BillTesting.NewBill(billed, DateTime.Today.AddDays(-3), 4200m, 4200m);
            using (var vm = new ReceiptMoneyViewModel { OperatorInfo = _operator })
            {
                List<string> found = null;
                Action<InteractionMessage> receiver = message =>
                {
                    var search = (CustomerCodeSearchViewModel)((TransitionMessage)message).TransitionViewModel;
                    Assert.Equal("CodeSearchCommand", message.MessageKey);
                    Assert.True(search.IsBilled);
                    search.SearchValue = "検索" + token;
                    search.SearchCommand.Execute();
                    found = search.Customers.Select(c => c.Code).ToList();
                    search.SelectedCustomer = search.Customers.Single();
                    search.SelectCommand.Execute();
                };
                Messaging.Listen(vm.Messenger, receiver);

                vm.CodeSearchCommand.Execute();

                GC.KeepAlive(receiver);
                Assert.Equal(new[] { billed }, found);
                Assert.Equal(billed, vm.CustomerCode);
                Assert.Equal(4200m, vm.Balance);
            }
        }

        /// <summary>
        /// Searching by code matches any part of the code, and a search value given on opening is
        /// searched at once; closing without choosing returns no customer.
        /// </summary>
        [Fact]
        public void TheCodeSearchMatchesPartOfTheCode()
        {
            var code = BillTesting.NewAccount("コード検索商事");
            using (var search = new CustomerCodeSearchViewModel { IsCode = true, SearchValue = code.Substring(2) })
            {
                search.Initialize();

                Assert.Equal(code, Assert.Single(search.Customers).Code);
                Assert.Null(search.Customer);
            }
        }
    }
}
