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
        /// The list opens with the stored billers; "edit" opens the edit window on a copy of the
        /// selected one, and saving it writes the change and shows it in the list.
        /// </summary>
        [Fact]
        public void ABillerEditedFromTheListIsSavedAndShown()
        {
            var id = NewBiller("編集前請求元");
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

        /// <summary>
        /// A biller can be saved only with its name, postal code, address, telephone and bank
        /// account filled in.
        /// </summary>
        [Fact]
        public void ABillerNeedsItsRequiredFields()
        {
            var id = NewBiller("必須項目請求元");
            var biller = Billers.Create().Single(b => b.Id == id);
            using (var edit = new BillerEditViewModel(biller))
            {
                Assert.True(edit.UpdateCommand.CanExecute);
                foreach (var clear in new Action<Biller>[] { b => b.Name = "", b => b.Zipcode = "", b => b.Address = "", b => b.Telephone = "", b => b.BankAccount = "" })
                {
                    edit.Biller = Billers.Create().Single(b => b.Id == biller.Id);
                    clear(edit.Biller);
                    Assert.False(edit.UpdateCommand.CanExecute);
                }
                edit.Biller.Telephone = "03-0000-0000";
                edit.Biller.Fax = "";
                edit.Biller.BankAccount = "口座";
                Assert.True(edit.UpdateCommand.CanExecute);
            }
        }

        /// <summary>
        /// Deleting asks first, removes the biller and reads the list again; the last biller
        /// cannot be deleted.
        /// </summary>
        [Fact]
        public void DeletingABillerAsksAndReadsTheListAgain()
        {
            var id = NewBiller("削除請求元");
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

                vm.Billers = new System.Collections.ObjectModel.ObservableCollection<Biller>(vm.Billers.Take(1));
                vm.Biller = vm.Billers[0];
                Assert.False(vm.DeleteCommand.CanExecute);
            }
        }
    }
}
