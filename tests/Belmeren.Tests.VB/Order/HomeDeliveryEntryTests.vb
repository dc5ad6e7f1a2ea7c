Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.Mivetia.Order
Imports Belmeren.Tests.VB.Forms
Imports Belmeren.Tests.VB.Forms.FormTesting
Imports Xunit
Imports WpfStandIns = Belmeren.Tests.WpfStandIns

Namespace Order

    ''' <summary>
    ''' Home-delivery entry (menu 11012 opens HomeDeliveryWindow(True)) as the window drives its view model: the
    ''' client (its account follows), the service lines and the drivers' lines, then the interrupt registration.
    ''' </summary>
    <Collection("Database")>
    Public Class HomeDeliveryEntryTests
        Implements IDisposable

        Public Sub New()
            FormTesting.Prepare()
            ' Clearing the shown messages makes the WpfStandIns.Shown assertions see only this
            ' test's messages.
            WpfStandIns.ClearShown()
            ' Turns the home-delivery setting on and reloads SystemInfo; Dispose, which xUnit
            ' calls after each test, turns it back to "0".
            HomeDeliveryMasterTests.UseHomeDelivery("1")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            HomeDeliveryMasterTests.UseHomeDelivery("0")
            WpfStandIns.ClearShown()
        End Sub

        <Fact>
        Public Sub AnOrderEnteredWithServiceAndDriverLinesIsRegisteredAndTheScreenCleared()
            Dim serviceId = HomeDeliveryMasterTests.Service(Unique("宅配"))
            Dim code = Unique("HD")
            Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, kokyaku_mei_kana, juusho1_id, juusho2, juusho3, shiten_mei, busho_mei, shime_bi, shiharai_bi, shiharai_site, shiharai_houhou_id, furikomi_id, shuuryou_houkoku_umu_flg, sakujo_flg) values (@p0, '宅配受付テスト', 'タクハイ', 13, '千代田区1-1', '', '', '', 20, 30, 1, 2, 0, 0, 0)", code)
            ' Setting account_id to the row's own id makes the customer its own account, which is
            ' asserted once the client is picked.
            Execute("update m_kokyaku set account_id = id where kokyaku_code = @p0", code)
            Dim customerId = CInt(Scalar("select id from m_kokyaku where kokyaku_code = @p0", code))
            Dim driverCode = Unique("H")
            Dim driverId = NewDriver("宅配ドライバー", code:=driverCode, kana:="タクハイ")

            ' The basic-rate row is inserted only when the table is empty, so existing rates are
            ' left as they are.
            If Scalar("select count(*) from m_ryoukin_kihon").ToString() = "0" Then
                Execute("insert into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, pattern_name, unit_size, price, calculate_type) values (1, 1, '宅配便', 1, 0, 4)")
            End If

            Dim viewModel As New HomeDeliveryViewModel With {.IsNewly = True}
            viewModel.OperatorInfo = SignedIn
            viewModel.ClientViewModel.Customer = Customer.Create(code)
            Assert.Equal(customerId, viewModel.AccountViewModel.Customer.Id)
            viewModel.TemplateDelivery = viewModel.TemplateDeliveries.First(Function(d) d.HomeDeliveryId = serviceId)
            ' The count of 2 is set on the template before it is added, and it turns up in both
            ' saved lines.
            viewModel.TemplateDelivery.Count = 2
            viewModel.AddDeliveryCommand.Execute()
            viewModel.Driver = viewModel.Drivers.First(Function(d) d.DriverCode = driverCode)
            viewModel.AddDriverCommand.Execute()
            viewModel.OrderNote = "午前中"
            Assert.True(viewModel.InterruptCommand.CanExecute)

            ' Answering runs the command and answers its dialog with OK; the single message shown
            ' is the confirmation of the interrupt registration.
            Answering(Sub() viewModel.InterruptCommand.Execute(), DialogResult.OK)
            Assert.Equal({"伝票登録: この内容で割込登録(確定)を行います。よろしいですか?"}, WpfStandIns.Shown)
            ' max(id) for this client picks the order just registered.
            Dim orderId = CInt(Scalar("select max(id) from d_denpyou where client_id = @p0", customerId))
            Assert.StartsWith("HD", CStr(Scalar("select denpyou_code from d_denpyou where id = @p0", orderId)))
            Assert.Equal("午前中", CStr(Scalar("select denpyou_bikou from d_denpyou where id = @p0", orderId)))
            ' Count 2 and a unit price of 800 (the service's tanka), joined by a comma, give
            ' "2,800.00".
            Assert.Equal("2,800.00", CStr(Scalar("select concat(count, ',', unit_price) from d_denpyou_takuhaibin where denpyou_id = @p0 and takuhaibin_id = @p1", orderId, serviceId)))
            ' The drivers' line also counts 2, at 300, the sitabarai given by Service.
            Assert.Equal("2,300.00", CStr(Scalar("select concat(count, ',', unit_price) from d_denpyou_driver_takuhaibin where denpyou_id = @p0 and driver_id = @p1", orderId, driverId)))
            ' After registration the drivers' lines are emptied and the client cleared, ready for
            ' the next entry.
            Assert.Empty(viewModel.DriverDeliveries)
            Assert.True(viewModel.ClientViewModel.Customer Is Nothing OrElse viewModel.ClientViewModel.Customer.IsEmpty)
        End Sub

        ''' <summary>The charge of a slip billed on a day before the rate changed is taxed at that day's rate.</summary>
        <Fact>
        Public Sub TheBillingDateSetsTheTaxRateOfTheCharge()
            HomeDeliveryMasterTests.Service(Unique("宅配"))

            Dim viewModel As New HomeDeliveryViewModel With {.IsNewly = True}
            viewModel.OperatorInfo = SignedIn
            ' Setting the billing date alone recomputes the charge's tax rate, 8 for 30 September
            ' 2019.
            viewModel.AccountDate = New Date(2019, 9, 30)
            Assert.Equal(8D, viewModel.Charge.TaxRate)
        End Sub

        ''' <summary>
        ''' A client billed monthly, picked after cash was ticked for the client before (billed monthly too), is
        ''' shown paying monthly.
        ''' </summary>
        <Fact>
        Public Sub AClientBilledMonthlyPickedAfterCashWasTickedPaysMonthly()
            HomeDeliveryMasterTests.Service(Unique("宅配"))
            ' Two alike customers, each its own account and each with the same payment fields, so
            ' only the earlier cash tick tells them apart.
            Dim codes = {Unique("HD"), Unique("HD")}
            For Each code In codes
                Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, kokyaku_mei_kana, juusho1_id, juusho2, juusho3, shiten_mei, busho_mei, shime_bi, shiharai_bi, shiharai_site, shiharai_houhou_id, furikomi_id, shuuryou_houkoku_umu_flg, sakujo_flg) values (@p0, '宅配支払テスト', 'タクハイ', 13, '千代田区1-1', '', '', '', 20, 30, 1, 2, 0, 0, 0)", code)
                Execute("update m_kokyaku set account_id = id where kokyaku_code = @p0", code)
            Next
            If Scalar("select count(*) from m_ryoukin_kihon").ToString() = "0" Then
                Execute("insert into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, pattern_name, unit_size, price, calculate_type) values (1, 1, '宅配便', 1, 0, 4)")
            End If

            Dim viewModel As New HomeDeliveryViewModel With {.IsNewly = True}
            viewModel.OperatorInfo = SignedIn
            viewModel.ClientViewModel.Customer = Customer.Create(codes(0))
            Assert.True(viewModel.PaymentViewModel.IsMonthlyCharge)
            ' Cash is ticked for the first client; the next pick has to recompute the payment from
            ' the new client rather than keep this tick.
            viewModel.PaymentViewModel.IsCash = True
            viewModel.ClientViewModel.Customer = Customer.Create(codes(1))
            Assert.True(viewModel.PaymentViewModel.IsMonthlyCharge)
        End Sub

        ''' <summary>A fixed slip updated without a drivers' list is saved, its drivers left as they are.</summary>
        <Fact>
        Public Sub AFixedSlipUpdatedWithoutDriversIsSaved()
            Dim code = Unique("HD")
            NewCustomer(code, "宅配更新テスト", "タクハイ", billedToItself:=True)
            ' The stored update_date, 1 April 2024 10:00, matches the UpdateDate given to the
            ' SpotOrder below exactly.
            Execute("insert into d_denpyou (denpyou_code, denpyou_status, denpyou_shubetsu_id, sakujo_flg, touroku_date, update_date) values (@p0, 10, @p1, 0, now(), '2024-04-01 10:00:00')", code, CInt(SlipTypes.HomeDelivery))
            Dim order As New SpotOrder With {.OrderId = CInt(Scalar("select id from d_denpyou where denpyou_code = @p0", code)), .SlipType = SlipTypes.HomeDelivery, .Status = Belmeren.Mivetia.Common.SlipStatus.Fixed,
                .UpdateDate = New Date(2024, 4, 1, 10, 0, 0), .Client = Customer.Create(code), .Receipt = Customer.Create(code), .Deliver = Customer.Create(code), .Account = Customer.Create(code)}
            ' The same customer fills every role, and each copy gets its own OrderNo so that the
            ' roles stay apart.
            order.Receipt.OrderNo = DeliveryOrderNo.Receipt
            order.Deliver.OrderNo = DeliveryOrderNo.Deliver
            order.Account.OrderNo = DeliveryOrderNo.Account
            ' No drivers' list is set on the order, yet the update returns True.
            Assert.True(order.UpdateHomeDelivery(SignedIn.OperatorId))
        End Sub

    End Class

End Namespace
