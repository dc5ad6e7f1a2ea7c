Imports System.Windows.Forms
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Order
Imports Belmeren.Tests.VB.Forms
Imports Belmeren.Tests.VB.Forms.FormTesting
Imports Xunit
Imports WpfStandIns = Belmeren.Tests.WpfStandIns

Namespace Order

    ''' <summary>
    ''' The home-delivery masters (menus 19072, 19073, 19074) as their windows drive their view models, with the
    ''' home-delivery setting on: the services, the drivers' prices and the customers' services. Their notices
    ''' ("don't show again" boxes) are answered OK, their questions yes.
    ''' </summary>
    <Collection("Database")>
    Public Class HomeDeliveryMasterTests
        Implements IDisposable

        Public Sub New()
            FormTesting.Prepare()
            WpfStandIns.ClearShown()
            ' The services and prices here are used with the home-delivery setting on; Dispose
            ' sets it back to "0".
            UseHomeDelivery("1")
        End Sub

        ''' <summary>Sets the home-delivery setting and reloads the settings (SystemInfo keeps it read at start).</summary>
        Friend Shared Sub UseHomeDelivery(value As String)
            ' SystemInfo holds settings read at start, so after storing the value it is reset
            ' through a new connection, which Using disposes afterwards.
            SystemInfo.SetValue("UseHomeDelivery", value)
            Using db = Belmeren.Database.MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString)
                SystemInfo.Reset(db)
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            UseHomeDelivery("0")
            WpfStandIns.ClearShown()
        End Sub

        ''' <summary>A home-delivery service of the master (paid 300 to drivers, sold at 800); returns its id.</summary>
        Friend Shared Function Service(name As String) As Integer
            ' A service with is_tax 1, unit 個, tanka 800, sitabarai 300 and priority 9; the id is
            ' then found by name, so callers pass unique names.
            Execute("insert into m_takuhaibin (takuhaibin_mei, is_tax, tani, tanka, is_tax_sitabarai, sitabarai, bikou, priority) values (@p0, 1, '個', 800, 0, 300, '', 9)", name)
            Return CInt(Scalar("select takuhaibin_id from m_takuhaibin where takuhaibin_mei = @p0", name))
        End Function

        <Fact>
        Public Sub AServiceAddedAndUpdatedIsInTheMasterAndANameInUseIsRefused()
            Dim name = Unique("宅配")
            Dim viewModel As New HomeDeliveryMasterViewModel With {.OperatorInfo = SignedIn}
            viewModel.NewName = name
            Assert.True(viewModel.AddCommand.CanExecute)
            ' Adding asks for confirmation, answered OK; afterwards NewName is cleared for the
            ' next entry.
            Answering(Sub() viewModel.AddCommand.Execute(), DialogResult.OK)
            Assert.Null(viewModel.NewName)

            viewModel.NewName = name
            ' Called directly, without Answering: the refusal is the only message, and it is
            ' recorded in WpfStandIns.Shown.
            viewModel.AddCommand.Execute()
            Assert.Equal({"宅配便管理: その手当名はすでに使用されているため追加できません。" & vbCrLf & "名前を変更してください。"}, WpfStandIns.Shown)
            ' One entry with the name shows that the refused add left the list unchanged.
            Assert.Single(viewModel.Deliveries.Where(Function(d) d.Name = name))

            Answering(Sub() viewModel.UpdateCommand.Execute(), DialogResult.OK)
            ' The saved service has is_tax 1 and unit 個.
            Assert.Equal("1,個", CStr(Scalar("select concat(is_tax, ',', tani) from m_takuhaibin where takuhaibin_mei = @p0", name)))
            ' After the update the entry has an id above 0, showing that the screen took the id
            ' from the master.
            Assert.Contains(viewModel.Deliveries, Function(d) d.Name = name AndAlso d.HomeDeliveryId > 0)
        End Sub

        ''' <summary>
        ''' A driver's price for a service starts on a date; a new price for the same driver and service ends the
        ''' earlier one the day before (asked first).
        ''' </summary>
        <Fact>
        Public Sub ANewDriverPriceEndsTheEarlierOneTheDayBefore()
            Dim serviceId = Service(Unique("宅配"))
            Dim driverCode = Unique("H")
            Dim driverId = NewDriver("宅配ドライバー", code:=driverCode, kana:="タクハイ")

            Dim viewModel As New HomeDeliveryDriverViewModel With {.OperatorInfo = SignedIn}
            viewModel.SelectedDriver = viewModel.Drivers.First(Function(d) d.DriverCode = driverCode)
            viewModel.SelectedDelivery = viewModel.HomeDeliveries.First(Function(d) d.HomeDeliveryId = serviceId)
            ' Picking the service fills the price with its sitabarai, 300.
            Assert.Equal(300D, viewModel.Price)
            viewModel.BeginDate = New Date(2024, 4, 1)
            viewModel.AddCommand.Execute()
            Answering(Sub() viewModel.UpdateCommand.Execute(), DialogResult.OK)
            Assert.Equal(300D, CDec(Scalar("select sitabarai from m_driver_takuhaibin where driver_id = @p0 and takuhaibin_id = @p1", driverId, serviceId)))

            ' A fresh view model reads the prices saved so far back from the master.
            viewModel = New HomeDeliveryDriverViewModel With {.OperatorInfo = SignedIn}
            viewModel.SelectedDriver = viewModel.Drivers.First(Function(d) d.DriverCode = driverCode)
            viewModel.SelectedDelivery = viewModel.HomeDeliveries.First(Function(d) d.HomeDeliveryId = serviceId)
            viewModel.Price = 350D
            viewModel.BeginDate = New Date(2024, 5, 1)
            ' Messages are cleared so that the single message shown by AddCommand is the question
            ' about ending the earlier price.
            WpfStandIns.ClearShown()
            viewModel.AddCommand.Execute()
            Assert.Single(WpfStandIns.Shown)
            Answering(Sub() viewModel.UpdateCommand.Execute(), DialogResult.OK)
            ' The end_date is compared through .Date; the new price begins on 1 May, so the
            ' earlier one ends on 30 April.
            Assert.Equal(New Date(2024, 4, 30), CDate(Scalar("select end_date from m_driver_takuhaibin where driver_id = @p0 and takuhaibin_id = @p1 and sitabarai = 300", driverId, serviceId)).Date)
            Assert.Equal(New Date(2024, 5, 1), CDate(Scalar("select begin_date from m_driver_takuhaibin where driver_id = @p0 and takuhaibin_id = @p1 and sitabarai = 350", driverId, serviceId)))
        End Sub

        ''' <summary>Every driver's price deleted on screen is deleted from the master by the update.</summary>
        <Fact>
        Public Sub DeletingEveryDriverPriceDeletesThemFromTheMaster()
            Dim serviceId = Service(Unique("宅配"))
            Dim driverId = NewDriver("宅配ドライバー", code:=Unique("H"), kana:="タクハイ")
            ' A saved price from 1 April 2024 with an end_date of 9999-12-31 23:59:59.
            Execute("insert into m_driver_takuhaibin (driver_id, takuhaibin_id, is_tax, sitabarai, begin_date, end_date) values (@p0, @p1, 0, 300, '2024-04-01', '9999-12-31 23:59:59')", driverId, serviceId)

            Dim viewModel As New HomeDeliveryDriverViewModel With {.OperatorInfo = SignedIn}
            ' Every listed price is ticked, not only this driver's; the count below checks only
            ' this driver.
            For Each price In viewModel.DriverDeliveries
                price.IsChecked = True
            Next
            ' The delete is answered Yes; it removes the rows from the screen, and the master
            ' changes only on the update.
            Answering(Sub() viewModel.DeleteCommand.Execute(), DialogResult.Yes)
            Assert.Empty(viewModel.DriverDeliveries)
            ' Update stays available with an empty list, so deleting every price can still be
            ' saved.
            Assert.True(viewModel.UpdateCommand.CanExecute)
            Answering(Sub() viewModel.UpdateCommand.Execute(), DialogResult.OK)
            Assert.Equal("0", Scalar("select count(*) from m_driver_takuhaibin where driver_id = @p0", driverId).ToString())
        End Sub

        ''' <summary>A driver's price the master can't hold is not saved: the failure is told and the price stays on screen.</summary>
        <Fact>
        Public Sub AFailedSaveOfADriverPriceIsToldAndKeepsThePrice()
            Dim serviceId = Service(Unique("宅配"))
            Dim driverCode = Unique("H")
            NewDriver("宅配ドライバー", code:=driverCode, kana:="タクハイ")

            Dim viewModel As New HomeDeliveryDriverViewModel With {.OperatorInfo = SignedIn}
            viewModel.SelectedDriver = viewModel.Drivers.First(Function(d) d.DriverCode = driverCode)
            viewModel.SelectedDelivery = viewModel.HomeDeliveries.First(Function(d) d.HomeDeliveryId = serviceId)
            ' A price of 100,000,000,000,000 makes the save fail.
            viewModel.Price = 100000000000000D
            viewModel.AddCommand.Execute()
            Assert.Empty(Answering(Sub() viewModel.UpdateCommand.Execute(), DialogResult.OK))
            ' The failure notice is the last message shown.
            Assert.Equal("ドライバー宅配料金管理: 更新に失敗しました。しばらく時間を置いてから再度実行ください。", WpfStandIns.Shown.Last())
            ' An Id of 0 shows that the price stayed on screen unsaved, with its service and
            ' amount intact.
            Assert.Contains(viewModel.DriverDeliveries, Function(d) d.Id = 0 AndAlso d.DeliveryId = serviceId AndAlso d.Price = 100000000000000D)
        End Sub

        ''' <summary>A customer's service is saved with the service's price; the same pair can't be added twice.</summary>
        <Fact>
        Public Sub ACustomersServiceIsSavedOnceForThePair()
            Dim serviceId = Service(Unique("宅配"))
            Dim code = Unique("HC")
            Dim customerId = NewCustomer(code, "宅配テスト顧客", "タクハイ")

            Dim viewModel As New HomeDeliveryCustomerViewModel With {.OperatorInfo = SignedIn}
            viewModel.SelectedCustomer = viewModel.Customers.First(Function(c) c.Code = code)
            viewModel.SelectedDelivery = viewModel.HomeDeliveries.First(Function(d) d.HomeDeliveryId = serviceId)
            viewModel.AddCommand.Execute()
            ' The second add of the same customer and service is refused with a single message.
            viewModel.AddCommand.Execute()
            Assert.Equal({"顧客宅配便管理: その顧客と宅配便の組み合わせは登録済みのため追加できません。"}, WpfStandIns.Shown)
            Answering(Sub() viewModel.UpdateCommand.Execute(), DialogResult.OK)
            ' Exactly one row for the pair, with is_tax 1 taken from the service.
            Assert.Equal("1", Scalar("select count(*) from m_kokyaku_takuhaibin where kokyaku_id = @p0 and takuhaibin_id = @p1 and is_tax = 1", customerId, serviceId).ToString())
        End Sub

        ''' <summary>Every customer's service deleted on screen is deleted from the master by the update.</summary>
        <Fact>
        Public Sub DeletingEveryCustomersServiceDeletesThemFromTheMaster()
            Dim serviceId = Service(Unique("宅配"))
            Dim customerId = NewCustomer(Unique("HC"), "宅配テスト顧客", "タクハイ")
            Execute("insert into m_kokyaku_takuhaibin (kokyaku_id, takuhaibin_id, is_tax) values (@p0, @p1, 1)", customerId, serviceId)

            Dim viewModel As New HomeDeliveryCustomerViewModel With {.OperatorInfo = SignedIn}
            ' Every listed row is ticked, not only this customer's; the count below checks only
            ' this customer.
            For Each delivery In viewModel.CustomerDeliveries
                delivery.IsChecked = True
            Next
            Answering(Sub() viewModel.DeleteCommand.Execute(), DialogResult.Yes)
            Assert.Empty(viewModel.CustomerDeliveries)
            ' Update stays available with an empty list, so deleting every service can still be
            ' saved.
            Assert.True(viewModel.UpdateCommand.CanExecute)
            Answering(Sub() viewModel.UpdateCommand.Execute(), DialogResult.OK)
            Assert.Equal("0", Scalar("select count(*) from m_kokyaku_takuhaibin where kokyaku_id = @p0", customerId).ToString())
        End Sub

        ''' <summary>Ticking the selected customer's service refreshes the commands once, however often the row was selected before.</summary>
        <Fact>
        Public Sub TickingTheSelectedCustomersServiceRefreshesTheCommandsOnce()
            Dim customerId = NewCustomer(Unique("HC"), "宅配テスト顧客", "タクハイ")
            For Each serviceId In {Service(Unique("宅配")), Service(Unique("宅配"))}
                Execute("insert into m_kokyaku_takuhaibin (kokyaku_id, takuhaibin_id, is_tax) values (@p0, @p1, 1)", customerId, serviceId)
            Next

            Dim viewModel As New HomeDeliveryCustomerViewModel With {.OperatorInfo = SignedIn}
            ' Selecting the rows several times, back and forth, would add a refresh for each
            ' selection if earlier selections left their handlers attached.
            Dim rows = viewModel.CustomerDeliveries.Where(Function(d) d.CustomerId = customerId).ToList()
            viewModel.SelectedCustomerDelivery = rows(0)
            viewModel.SelectedCustomerDelivery = rows(1)
            viewModel.SelectedCustomerDelivery = rows(0)
            Dim refreshes = 0
            ' The handler is added after the selections, so only the refreshes caused by the tick
            ' are counted, and exactly one is expected.
            AddHandler viewModel.DeleteCommand.CanExecuteChanged, Sub(sender, e) refreshes += 1
            rows(0).IsChecked = True
            Assert.Equal(1, refreshes)
        End Sub

    End Class

End Namespace
