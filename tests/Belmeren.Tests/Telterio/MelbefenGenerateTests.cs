using System;
using System.Linq;
using Belmeren.Mivetia.Telterio;
using Xunit;
using static Belmeren.Tests.Delivery.DeliveryTesting;
using static Belmeren.Tests.Telterio.TelterioTesting;

namespace Belmeren.Tests.Telterio
{
    /// <summary>
    /// The partner's delivery file window (menu 11058) as it drives its view model: Import reads the file the open
    /// file dialog chooses, Generate stores the checked lines, Search lists the stored lines of the period, and
    /// Regist makes one order per order number, for the customers of the number's prefix set, priced from the
    /// partner's fee table. Questions are answered yes.
    /// </summary>
    [Collection("Database")]
    public class MelbefenGenerateTests : IDisposable
    {
        public MelbefenGenerateTests()
        {
            TelterioTesting.Prepare();
        }

        public void Dispose()
        {
            WpfStandIns.FileToOpen = null;
        }

        /// <summary>A window's view model with the file imported, as the import button does.</summary>
        private static MelbefenGenerateViewModel Import()
        {
            var viewModel = new MelbefenGenerateViewModel { OperatorInfo = SignedIn };
            WpfStandIns.FileToOpen = File("melbefen_20240610.xlsx");
            Assert.True(viewModel.ImportCommand.CanExecute);
            viewModel.ImportCommand.Execute();
            WaitWhileWorking(viewModel);
            return viewModel;
        }

        /// <summary>Stores the checked lines (generate button) and lists the stored lines of June 2024 (search button).</summary>
        private static void GenerateAndSearch(MelbefenGenerateViewModel viewModel)
        {
            Assert.True(viewModel.GenerateCommand.CanExecute);
            viewModel.GenerateCommand.Execute();
            WaitWhileWorking(viewModel);
            viewModel.BeginDate = new DateTime(2024, 6, 1);
            viewModel.EndDate = new DateTime(2024, 6, 30);
            viewModel.SearchCommand.Execute();
        }

        /// <summary>Registers the checked lines with a date (register button).</summary>
        private static void Regist(MelbefenGenerateViewModel viewModel)
        {
            Assert.True(viewModel.RegistCommand.CanExecute);
            viewModel.RegistCommand.Execute();
            WaitWhileWorking(viewModel);
        }

        /// <summary>The file imported, stored and registered, each order on 2024/06/20; the line of TLT-1002 selected.</summary>
        private static MelbefenGenerateViewModel Registered()
        {
            var viewModel = Import();
            GenerateAndSearch(viewModel);
            foreach (var item in viewModel.DeliveryItems)
            {
                item.IsChecked = true;
                item.DeliveryDate = new DateTime(2024, 6, 20);
            }
            Regist(viewModel);
            viewModel.SelectedDeliveryItem = viewModel.DeliveryItems.Single(item => item.OrderNumber == "TLT-1002");
            return viewModel;
        }

        private static long Status(int orderId)
        {
            return Convert.ToInt64(Scalar("select denpyou_status from d_denpyou where id = @p0", orderId));
        }

        /// <summary>What the line of TLT-1002 holds in the table: its order and delivery date.</summary>
        private static Tuple<long, object> Line()
        {
            var table = Bill.BillTesting.Rows("select denpyou_id, delivery_date from d_delivery_items where order_number = 'TLT-1002'");
            return Tuple.Create(Convert.ToInt64(table.Rows[0][0]), table.Rows[0][1]);
        }

        private static decimal Price(int orderId, int type)
        {
            return Convert.ToDecimal(Scalar("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = @p1", orderId, type));
        }

        [Fact]
        public void TheFileIsImportedStoredAndRegisteredAsOneOrderPerNumberPricedFromTheFeeTable()
        {
            var viewModel = Import();

            // Three lines (the blank row skipped), the address without its prefecture, received on the name's date.
            Assert.Equal(3, viewModel.DeliveryItems.Count);
            Assert.All(viewModel.DeliveryItems, item => Assert.True(item.IsChecked));
            Assert.All(viewModel.DeliveryItems, item => Assert.Equal(new DateTime(2024, 6, 10), item.ReceivedDate));
            var rack = viewModel.DeliveryItems.Single(item => item.ProductCode == "P002");
            Assert.Equal("TLT-1001", rack.OrderNumber);
            Assert.Equal(13, rack.CustomerPrefectureId);
            Assert.Equal("江東区豊洲1-2-3", rack.CustomerAddress);
            Assert.Equal(2, rack.ProductCount);
            Assert.Equal(120.2m, rack.TotalSize);
            Assert.Equal("約30分", rack.AssemblyMinutes);
            Assert.Equal(8, viewModel.DeliveryItems.Single(item => item.OrderNumber == "TLT-1002").CustomerPrefectureId);
            Assert.True(viewModel.IsGenerate);

            GenerateAndSearch(viewModel);
            Assert.Equal(3L, Convert.ToInt64(Scalar("select count(*) from d_delivery_items where order_number like 'TLT-%' and received_id = @p0 and received_date = '2024-06-10'", ClientId)));
            Assert.False(viewModel.IsGenerate);
            Assert.Equal(3, viewModel.DeliveryItems.Count);
            Assert.All(viewModel.DeliveryItems, item => Assert.Equal("日程調整中", item.Status));
            Assert.False(viewModel.RegistCommand.CanExecute);

            // The date and slot chosen on one line go to the other line of its order number.
            var sofa = viewModel.DeliveryItems.Single(item => item.ProductCode == "P001");
            sofa.IsChecked = true;
            sofa.DeliveryDate = new DateTime(2024, 6, 20);
            sofa.DeliveryTimeSlot = "14-16";
            rack = viewModel.DeliveryItems.Single(item => item.ProductCode == "P002");
            Assert.True(rack.IsChecked);
            Assert.Equal(new DateTime(2024, 6, 20), rack.DeliveryDate);
            Assert.Equal("14-16", rack.DeliveryTimeSlot);
            var fridge = viewModel.DeliveryItems.Single(item => item.OrderNumber == "TLT-1002");
            fridge.IsChecked = true;
            fridge.DeliveryDate = new DateTime(2024, 6, 21);

            Regist(viewModel);

            // One order per number, shown as reserved, its lines linked.
            Assert.Equal(3, viewModel.DeliveryItems.Count);
            Assert.All(viewModel.DeliveryItems, item => Assert.True(item.IsLinkedToOrder));
            Assert.All(viewModel.DeliveryItems, item => Assert.Equal("予約", item.Status));
            var first = viewModel.DeliveryItems.Where(item => item.OrderNumber == "TLT-1001").Select(item => item.OrderId).Distinct().Single();
            var second = viewModel.DeliveryItems.Single(item => item.OrderNumber == "TLT-1002").OrderId;
            Assert.NotEqual(first, second);
            Assert.Contains(WpfStandIns.Shown, text => text.Contains("3 件中 3 件の集荷を伝票に登録しました。"));

            // The prefix set's customers, the delivery place from the line, the number as the car number 2.
            Assert.Equal((long)ClientId, Convert.ToInt64(Scalar("select kokyaku_id from d_denpyou_kokyaku where denpyou_id = @p0 and order_no = -1", first)));
            Assert.Equal((long)ReceiptId, Convert.ToInt64(Scalar("select kokyaku_id from d_denpyou_kokyaku where denpyou_id = @p0 and order_no = 0", first)));
            Assert.Equal("山田太郎", Scalar("select kokyaku_mei from d_denpyou_kokyaku where denpyou_id = @p0 and order_no = 19", first));
            Assert.Equal(new DateTime(2024, 6, 20, 14, 0, 0), Convert.ToDateTime(Scalar("select yotei_date from d_denpyou_kokyaku where denpyou_id = @p0 and order_no = 19", first)));
            Assert.Equal("TLT-1001", Scalar("select number2 from d_denpyou_number where denpyou_id = @p0", first));
            Assert.Equal(25L, Convert.ToInt64(Scalar("select denpyou_status from d_denpyou where id = @p0", first)));
            Assert.Equal((long)PatternId, Convert.ToInt64(Scalar("select pattern_id from d_denpyou where id = @p0", first)));

            // TLT-1001: two delivery fees from the 2024/06/20 Tokyo rows (3000 each), unpacking the sofa (1500),
            // assembling the rack for 30 minutes (5000).
            Assert.Equal(6000m, Price(first, 1));
            Assert.Equal(1500m, Price(first, 5));
            Assert.Equal(5000m, Price(first, 3));
            // TLT-1002 in Mito, 80 kg: the Mito fee (6500) and the collection at 300/80 (2000).
            Assert.Equal(8L, Convert.ToInt64(Scalar("select juusho1_id from d_denpyou_kokyaku where denpyou_id = @p0 and order_no = 19", second)));
            Assert.Equal(6500m, Price(second, 1));
            Assert.Equal(2000m, Price(second, 7));
        }

        /// <summary>A line with an empty phone cell is read with the others, its phone empty.</summary>
        [Fact]
        public void ALineWithAnEmptyPhoneCellIsImportedWithTheOthers()
        {
            var book = Infragistics.Documents.Excel.Workbook.Load(File("melbefen_20240610.xlsx"));
            book.Worksheets.First().Rows[4].Cells[7].Value = null;
            var folder = System.IO.Directory.CreateDirectory(System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N")));
            WpfStandIns.FileToOpen = System.IO.Path.Combine(folder.FullName, "melbefen_20240610.xlsx");
            book.Save(WpfStandIns.FileToOpen);
            var viewModel = new MelbefenGenerateViewModel { OperatorInfo = SignedIn };

            viewModel.ImportCommand.Execute();
            WaitWhileWorking(viewModel);
            folder.Delete(true);

            Assert.Equal(3, viewModel.DeliveryItems.Count);
            Assert.Equal("", viewModel.DeliveryItems.Single(item => item.OrderNumber == "TLT-1002").CustomerPhone);
        }

        /// <summary>An order number that no prefix set names is not registered: the window says so and goes on.</summary>
        [Fact]
        public void AnOrderNumberWithoutAPrefixSetIsNotRegistered()
        {
            Execute("update m_prefix_party set prefix_code = 'TLX-' where prefix_code = 'TLT-'");
            try
            {
                Registered();
            }
            finally
            {
                Execute("update m_prefix_party set prefix_code = 'TLT-' where prefix_code = 'TLX-'");
            }

            Assert.Contains(WpfStandIns.Shown, text => text.EndsWith("に対応する接頭辞コードが見つかりません。伝票登録を中止します。"));
            Assert.Equal(0L, Line().Item1);
        }

        /// <summary>
        /// An order number already stored (and not deleted) comes unchecked, with a warning; a deleted one is read again.
        /// </summary>
        [Fact]
        public void AnOrderNumberAlreadyStoredComesUncheckedWithAWarning()
        {
            Execute("insert into d_delivery_items (order_number, received_id, received_date, is_deleted) values ('TLT-1002', 0, '2023-01-01', 0), ('TLT-1001', 0, '2023-01-01', 1)");

            var viewModel = Import();

            Assert.All(viewModel.DeliveryItems.Where(item => item.OrderNumber == "TLT-1001"), item => Assert.True(item.IsChecked));
            Assert.False(viewModel.DeliveryItems.Single(item => item.OrderNumber == "TLT-1002").IsChecked);
            Assert.Contains(WpfStandIns.Shown, text => text.StartsWith("登録済みの注文番号: "));
        }

        /// <summary>
        /// The status buttons change the selected line's order; back to not arranged, its lines lose the order and
        /// their date (to be registered again).
        /// </summary>
        [Fact]
        public void AStatusButtonChangesTheOrderAndNotArrangedUnlinksItsLines()
        {
            var viewModel = Registered();
            var orderId = viewModel.SelectedDeliveryItem.OrderId;
            Assert.False(viewModel.ChangeReserveCommand.CanExecute);

            Assert.True(viewModel.ChangeArrangeCommand.CanExecute);
            viewModel.ChangeArrangeCommand.Execute();
            Assert.Equal(20L, Status(orderId));
            Assert.Equal("手配済", viewModel.DeliveryItems.Single(item => item.OrderNumber == "TLT-1002").Status);

            viewModel.SelectedDeliveryItem = viewModel.DeliveryItems.Single(item => item.OrderNumber == "TLT-1002");
            viewModel.ChangeNotYetCommand.Execute();
            Assert.Equal(10L, Status(orderId));
            Assert.Equal(0L, Line().Item1);
            Assert.Equal(DBNull.Value, Line().Item2);
            Assert.False(viewModel.DeliveryItems.Single(item => item.OrderNumber == "TLT-1002").IsLinkedToOrder);
        }

        /// <summary>Revoking deletes the selected line's order and unlinks its lines.</summary>
        [Fact]
        public void RevokeDeletesTheOrderAndUnlinksItsLines()
        {
            var viewModel = Registered();
            var orderId = viewModel.SelectedDeliveryItem.OrderId;

            Assert.True(viewModel.RevokeCommand.CanExecute);
            viewModel.RevokeCommand.Execute();

            Assert.Equal(1L, Convert.ToInt64(Scalar("select sakujo_flg from d_denpyou where id = @p0", orderId)));
            Assert.Equal(0L, Line().Item1);
            Assert.Contains(WpfStandIns.Shown, text => text.Contains("集荷の配送を取り消しました。"));
        }

        /// <summary>
        /// Cancel opens the cancel window (its view model handed on by the message "CancelCommand"); accepted there,
        /// the order is cancelled and the lines unlinked.
        /// </summary>
        [Fact]
        public void CancelAcceptedInTheCancelWindowCancelsTheOrderAndUnlinksItsLines()
        {
            var viewModel = Registered();
            var orderId = viewModel.SelectedDeliveryItem.OrderId;
            Action<Livet.Messaging.InteractionMessage> window = message =>
            {
                var transition = message as Livet.Messaging.TransitionMessage;
                if (transition != null && transition.MessageKey == "CancelCommand")
                {
                    ((Belmeren.Mivetia.Delivery.CancelViewModel)transition.TransitionViewModel).Accept();
                }
            };
            Messaging.Listen(viewModel.Messenger, window);

            Assert.True(viewModel.CancelCommand.CanExecute);
            viewModel.CancelCommand.Execute();
            GC.KeepAlive(window);

            Assert.Equal(80L, Status(orderId));
            Assert.Equal(1L, Convert.ToInt64(Scalar("select cancel_flg from d_denpyou where id = @p0", orderId)));
            Assert.Equal(0L, Line().Item1);
            Assert.False(viewModel.DeliveryItems.Single(item => item.OrderNumber == "TLT-1002").IsLinkedToOrder);
        }

        /// <summary>Finish ends the selected line's order as completed.</summary>
        [Fact]
        public void FinishCompletesTheOrder()
        {
            var viewModel = Registered();
            var orderId = viewModel.SelectedDeliveryItem.OrderId;

            Assert.True(viewModel.ChangeFinishCommand.CanExecute);
            viewModel.ChangeFinishCommand.Execute();
            WaitWhileWorking(viewModel);

            Assert.Equal(50L, Status(orderId));
            Assert.Equal("完了", viewModel.DeliveryItems.Single(item => item.OrderNumber == "TLT-1002").Status);
        }

        /// <summary>
        /// The delete button's deletion (the lines the grid shows, checked and not registered): the checked lines are
        /// marked deleted, and the next search no longer lists them.
        /// </summary>
        [Fact]
        public void DeletingMarksTheCheckedLinesDeleted()
        {
            var viewModel = Import();
            GenerateAndSearch(viewModel);
            foreach (var item in viewModel.DeliveryItems)
            {
                item.IsChecked = item.OrderNumber == "TLT-1002";
            }

            Assert.Equal(1, MelbefenDeliveryItems.Delete(viewModel.DeliveryItems.Where(o => o.IsChecked && string.IsNullOrEmpty(o.OrderCode)), SignedIn.OperatorId));

            Assert.Equal(1L, Convert.ToInt64(Scalar("select is_deleted from d_delivery_items where order_number = 'TLT-1002'")));
            Assert.Equal(0L, Convert.ToInt64(Scalar("select sum(is_deleted) from d_delivery_items where order_number = 'TLT-1001'")));

            viewModel.SearchCommand.Execute();

            Assert.DoesNotContain(viewModel.DeliveryItems, item => item.OrderNumber == "TLT-1002");
            Assert.Contains(viewModel.DeliveryItems, item => item.OrderNumber == "TLT-1001");
        }
    }
}
