using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Bill;
using Livet.Messaging;
using Xunit;

namespace Belmeren.Tests.Bill
{
    /// <summary>
    /// The billers (BillerSearchWindow and the BillerEditWindow it opens): their view models as the
    /// windows bind them, on the billers (m_seikyuu_info) in MariaDB.
    /// </summary>
    [Collection("Database")]
    public class BillerTests
    {
        private readonly OperatorInfo _operator;

        public BillerTests()
        {
            _operator = BillTesting.Prepare();
        }

        private static int NewBiller(string name)
        {
            BillTesting.Execute("insert into m_seikyuu_info (name, zip_code, prefecture_id, address2, address3, tel_no, fax_no, bank_account_area1, information_area1, invoice_number) " +
                                "values (@p0, '1000005', 13, '千代田区丸の内1-1', '', '03-1111-2222', '', '東西銀行 本店 普通 7654321', '', '')", name);
            return Convert.ToInt32(BillTesting.Read("select max(id) from m_seikyuu_info where name = @p0", name));
        }

        /// <summary>
        /// The billers a test adds go again: the bill screens choose among all the billers.
        /// </summary>
        private static void RemoveBiller(int id)
        {
            BillTesting.Execute("delete from m_seikyuu_info where id = @p0", id);
        }

        /// <summary>
        /// The list opens with the stored billers; "edit" opens the edit window on a copy of the
        /// selected one, and saving it writes the change and shows it in the list.
        /// </summary>
        [Fact]
        public void ABillerEditedFromTheListIsSavedAndShown()
        {
            var id = NewBiller("編集前請求元");
            try
            {
                var shown = new List<string>();
                using (var vm = new BillerSearchViewModel { OperatorInfo = _operator })
                {
                    vm.Biller = vm.Billers.Single(b => b.Id == id);
                    BillerEditViewModel edit = null;
                    Action<InteractionMessage> receiver = message =>
                    {
                        var transition = message as TransitionMessage;
                        if (transition == null || transition.MessageKey != "EditCommand")
                        {
                            return;
                        }
                        edit = (BillerEditViewModel)transition.TransitionViewModel;
                        var answers = BillTesting.Answer(edit, true, shown);
                        Assert.NotSame(vm.Biller, edit.Biller);
                        Assert.True(edit.IsUpdate);
                        edit.Biller.Name = "編集後請求元";
                        edit.Biller.Telephone = "03-3333-4444";
                        edit.UpdateCommand.Execute();
                        GC.KeepAlive(answers);
                    };
                    Messaging.Listen(vm.Messenger, receiver);

                    vm.EditCommand.Execute();

                    GC.KeepAlive(receiver);
                    Assert.NotNull(edit);
                    Assert.Equal(new[] { "この内容で更新してよろしいですか?", "請求元情報を更新しました。" }, shown);
                    Assert.Equal("編集後請求元", vm.Biller.Name);
                    var stored = Billers.Create().Single(b => b.Id == id);
                    Assert.Equal("編集後請求元", stored.Name);
                    Assert.Equal("03-3333-4444", stored.Telephone);
                }
            }
            finally
            {
                RemoveBiller(id);
            }
        }

        /// <summary>
        /// A biller can be saved only with its name, postal code, address, telephone and bank
        /// account filled in.
        /// </summary>
        [Fact]
        public void ABillerNeedsItsRequiredFields()
        {
            Func<Biller> complete = () => new Biller { Name = "必須項目請求元", Zipcode = "1000005", Address = "千代田区丸の内1-1", Telephone = "03-1111-2222", BankAccount = "東西銀行 本店 普通 7654321" };
            using (var edit = new BillerEditViewModel(complete()))
            {
                Assert.True(edit.UpdateCommand.CanExecute);
                foreach (var clear in new Action<Biller>[] { b => b.Name = "", b => b.Zipcode = "", b => b.Address = "", b => b.Telephone = "", b => b.BankAccount = "" })
                {
                    edit.Biller = complete();
                    clear(edit.Biller);
                    Assert.False(edit.UpdateCommand.CanExecute);
                }
            }
        }

        /// <summary>
        /// Deleting asks first, removes the biller and reads the list again; the last biller
        /// cannot be deleted.
        /// </summary>
        [Fact]
        public void DeletingABillerAsksAndReadsTheListAgain()
        {
            var kept = NewBiller("残す請求元");
            var id = NewBiller("削除請求元");
            try
            {
                var shown = new List<string>();
                using (var vm = new BillerSearchViewModel { OperatorInfo = _operator })
                {
                    var receiver = BillTesting.Answer(vm, true, shown);
                    vm.Biller = vm.Billers.Single(b => b.Id == id);
                    Assert.True(vm.DeleteCommand.CanExecute);

                    vm.DeleteCommand.Execute();

                    GC.KeepAlive(receiver);
                    Assert.Equal(new[] { "選択中の請求元を削除してよろしいですか?", "選択した請求元を削除しました。" }, shown);
                    Assert.DoesNotContain(vm.Billers, b => b.Id == id);
                    Assert.DoesNotContain(Billers.Create(), b => b.Id == id);

                    vm.Billers = new ObservableCollection<Biller>(vm.Billers.Where(b => b.Id == kept));
                    vm.Biller = vm.Billers[0];
                    Assert.False(vm.DeleteCommand.CanExecute);
                }
            }
            finally
            {
                RemoveBiller(kept);
                RemoveBiller(id);
            }
        }
    }
}
