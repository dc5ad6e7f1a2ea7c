using System;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Order;
using Belmeren.Mivetia.Order2;
using Belmeren.Tests.Bill;
using Belmeren.Tests.Delivery;
using Livet.Commands;
using Microsoft.Win32;
using Xunit;

namespace Belmeren.Tests.Order2
{
    /// <summary>
    /// The WPF order windows through their view models (OrderWindow 1011/11011, OrderStandardWindow 11014,
    /// OrderWindow2 99902, OrderInterruptWindow2 99903): an order for a stored customer is registered with its
    /// charge and given to the chosen driver. The window itself (WPF, which Mono lacks) is not there, so its
    /// return to waiting after the registration is left out.
    /// </summary>
    [Collection("Database")]
    public class OrderWindowTests
    {
        private const string DontShowAgain = @"Software\Microsoft\Windows\CurrentVersion\Explorer\DontShowMeThisDialogAgain";
        private const string Registered = "Belmeren.Mivetia.Order.OrderViewModel.Register";

        private readonly OperatorInfo _operator;
        private readonly string _name = "受注画面" + Guid.NewGuid().ToString("N").Substring(0, 6);
        private readonly int _driverId;

        /// <summary>A driver at work (in a group, as the delivery chart reads every driver's); the charge panel chooses the first delivery pattern, so there is one.</summary>
        public OrderWindowTests()
        {
            _operator = BillTesting.Prepare();
            DeliveryTesting.NewPattern("受注画面の料金");
            _driverId = Gantt.GanttTestData.NewDriver(Gantt.GanttTestData.NewGroup());
        }

        [Fact]
        public void OrderWindowRegistersAnOrder()
        {
            var vm = new OrderViewModel(null, _operator);
            Fill(vm.ClientViewModel, vm.ReceiptViewModel, vm.DeliverViewModel, vm.AccountViewModel, vm.ReceiptScheduleViewModel, vm.DeliverScheduleViewModel, vm.ChargeViewModel, vm.DriverViewModel);
            vm.AccountDate = DateTime.Today;
            // The window's accept mode (the edit button) opens the entry and enables the accept button.
            vm.IsAccept = true;
            vm.IsAcceptButtonEnabled = true;
            Register(vm.RegisterCommand);
        }

        [Fact]
        public void OrderStandardWindowRegistersAnOrder()
        {
            var vm = new OrderStandardViewModel(null, _operator);
            Fill(vm.ClientViewModel, vm.ReceiptViewModel, vm.DeliverViewModel, vm.AccountViewModel, vm.ReceiptScheduleViewModel, vm.DeliverScheduleViewModel, vm.ChargeViewModel, vm.DriverViewModel);
            vm.AccountDate = DateTime.Today;
            vm.IsAccept = true;
            vm.IsAcceptButtonEnabled = true;
            Register(vm.RegisterCommand);
        }

        [Fact]
        public void OrderWindow2RegistersAnOrder()
        {
            var vm = new OrderViewModel2(null, _operator);
            Fill(vm.ClientViewModel, vm.ReceiptViewModel, vm.DeliverViewModel, vm.AccountViewModel, vm.ReceiptScheduleViewModel, vm.DeliverScheduleViewModel, vm.ChargeViewModel, vm.DriverViewModel);
            vm.AccountDate = DateTime.Today;
            vm.IsAccept = true;
            vm.IsAcceptButtonEnabled = true;
            Register(vm.RegisterCommand);
        }

        [Fact]
        public void OrderInterruptWindow2RegistersAnOrder()
        {
            var vm = new OrderInterruptViewModel2(null, _operator);
            Fill(vm.ClientViewModel, vm.ReceiptViewModel, vm.DeliverViewModel, vm.AccountViewModel, vm.ReceiptScheduleViewModel, vm.DeliverScheduleViewModel, vm.ChargeViewModel, vm.DriverViewModel);
            vm.AccountDate = DateTime.Today;
            vm.IsAccept = true;
            vm.IsAcceptButtonEnabled = true;
            Register(vm.RegisterCommand);
        }

        [Fact]
        public void AClientWhoseDefaultPatternIsNotListedKeepsThePattern()
        {
            var vm = new OrderViewModel2(null, _operator);
            var pattern = vm.ChargeViewModel.PatternInfo;
            var client = Customer.Create(BillTesting.CustomerId(BillTesting.NewAccount(_name)));
            client.DefaultPatternId = System.Linq.Enumerable.Max(vm.ChargeViewModel.Patterns, p => p.Id) + 1;

            vm.ClientViewModel.Customer = client;

            Assert.Same(pattern, vm.ChargeViewModel.PatternInfo);
        }

        [Fact]
        public void TheClearCommandEmptiesAFilledCustomer()
        {
            var vm = new CustomerViewModel2(_operator);
            vm.Customer = Customer.Create(BillTesting.CustomerId(BillTesting.NewAccount(_name)));

            vm.ClearCommand.Execute();

            Assert.True(vm.Customer.IsEmpty);
            Assert.Equal(0, vm.CustomerId);
        }

        [Fact]
        public void MakingTheCustomerReadOnlyDisablesClearAndCopyClient()
        {
            var vm = new CustomerViewModel2(_operator);
            var refreshed = new System.Collections.Generic.List<object>();
            vm.ClearCommand.CanExecuteChanged += (sender, e) => refreshed.Add(sender);
            vm.CopyClientCommand.CanExecuteChanged += (sender, e) => refreshed.Add(sender);

            vm.IsReadOnly = true;

            Assert.Contains(vm.ClearCommand, refreshed);
            Assert.Contains(vm.CopyClientCommand, refreshed);
            Assert.False(vm.ClearCommand.CanExecute);
        }

        /// <summary>
        /// The same stored customer in every place, pick-up at 10:00 and delivery at 15:00 today, a base price
        /// of 8000 and the driver.
        /// </summary>
        private void Fill(CustomerViewModel client, CustomerViewModel receipt, CustomerViewModel deliver, CustomerViewModel account,
                          ScheduleViewModel receiptSchedule, ScheduleViewModel deliverSchedule, ChargeViewModel charge, DriverControlViewModel driver)
        {
            var code = BillTesting.NewAccount(_name);
            var customer = Customer.Create(BillTesting.CustomerId(code));
            customer.Telephone = "03-1111-2222";
            client.Customer = customer;
            receipt.Customer = customer;
            deliver.Customer = customer;
            account.Customer = customer;
            receiptSchedule.Schedule = DateTime.Today.AddHours(10);
            deliverSchedule.Schedule = DateTime.Today.AddHours(15);
            // The charge panel gives the view model a new charge at the day's tax rate when it loads.
            charge.Charge = new Charge { TaxRate = Tax.Create(Belmeren.Tools.Utilities.ServerDate.Now()).Rate };
            charge.Charge.PriceBase = 8000m;
            driver.Driver = Driver.Create(_driverId);
        }

        /// <summary>
        /// Accepts the order (the notice of its code answered in advance, as by a user who ticked "don't show
        /// again") and finds it registered, arranged to the driver, with the base price and a total with tax.
        /// </summary>
        private void Register(ViewModelCommand register)
        {
            Assert.True(register.CanExecute);
            using (var key = Registry.CurrentUser.CreateSubKey(DontShowAgain)) key.SetValue(Registered, 1);
            try
            {
                register.Execute();
            }
            finally
            {
                using (var key = Registry.CurrentUser.CreateSubKey(DontShowAgain)) key.DeleteValue(Registered, false);
            }

            var order = BillTesting.Rows("select d.id, d.denpyou_status, r.rider_id from d_denpyou d join d_denpyou_kokyaku k on k.denpyou_id = d.id and k.order_no = -1 " +
                                         "left join d_denpyou_rider r on r.denpyou_id = d.id where k.kokyaku_mei = @p0", _name);
            Assert.Equal(1, order.Rows.Count);
            Assert.Equal((int)Belmeren.Mivetia.Common.SlipStatus.Arranged, Convert.ToInt32(order.Rows[0]["denpyou_status"]));
            Assert.Equal(_driverId, Convert.ToInt32(order.Rows[0]["rider_id"]));
            var orderId = Convert.ToInt32(order.Rows[0]["id"]);
            Assert.Equal(8000m, Convert.ToDecimal(BillTesting.Read("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = 1", orderId)));
            Assert.True(Convert.ToDecimal(BillTesting.Read("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = 49", orderId)) > 8000m);
        }
    }
}
