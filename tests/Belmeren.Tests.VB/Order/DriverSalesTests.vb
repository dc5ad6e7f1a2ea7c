Imports Belmeren.Mivetia.Order
Imports Belmeren.Tests.VB.Forms
Imports Belmeren.Tests.VB.Forms.FormTesting
Imports Xunit

Namespace Order

    ''' <summary>
    ''' Drivers' sales (DriverOrderWindow, menus 4060/15030) as the window drives DriverSalesViewModel: a driver's
    ''' fixed orders delivered within the period, with their charges; not those delivered outside it or not fixed.
    ''' </summary>
    <Collection("Database")>
    Public Class DriverSalesTests

        Public Sub New()
            FormTesting.Prepare()
        End Sub

        ''' <summary>An order of the driver delivered on the day with a basic charge of 12,000 (tax 1,200); returns its code.</summary>
        Private Shared Function DeliveredOrder(driverId As Integer, customerId As Integer, delivered As Date, status As Integer) As String
            Dim code = Unique("DS")
            ' client_id and account_id both point to the customer; the status comes from the
            ' caller, so a test can make an order that is excluded only by its status.
            Execute("insert into d_denpyou (denpyou_code, client_id, account_id, denpyou_status, denpyou_shubetsu_id, shiharai_houhou_id, cancel_flg, sakujo_flg, touroku_date, update_date) values (@p0, @p1, @p1, @p2, 100, 2, 0, 0, now(), now())", code, customerId, status)
            Dim orderId = CInt(Scalar("select id from d_denpyou where denpyou_code = @p0", code))
            Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no) values (@p0, @p1, 0)", orderId, customerId)
            ' Only this row carries a date; the order made for 1 May differs from the in-period
            ' one only in this date and is left out of the search.
            Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kanryou_date) values (@p0, @p1, 19, @p2)", orderId, customerId, delivered)
            ' Three charge rows: the asserted Tax of 1,200 and Total of 13,200 are the 41 and 49
            ' rows, and 12,000 + 1,200 = 13,200.
            For Each line In {(1, 12000D), (41, 1200D), (49, 13200D)}
                Execute("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, price) values (@p0, @p1, @p2)", orderId, line.Item1, line.Item2)
            Next
            Execute("insert into d_denpyou_rider (denpyou_id, rider_id, rider_order_no) values (@p0, @p1, 1)", orderId, driverId)
            Return code
        End Function

        <Fact>
        Public Sub SearchListsTheDriversFixedOrdersDeliveredInThePeriod()
            Dim driverCode = Unique("S")
            Dim driverId = NewDriver("売上ドライバー", code:=driverCode, kana:="ウリアゲ")
            Dim customerCode = Unique("SC")
            Dim customerId = NewCustomer(customerCode, "売上テスト商店", "ウリアゲ")
            Dim inPeriod = DeliveredOrder(driverId, customerId, New Date(2024, 4, 10, 15, 0, 0), 60)
            ' 1 May lies after EndDate, 30 April, so this order is outside the period.
            DeliveredOrder(driverId, customerId, New Date(2024, 5, 1), 60)
            ' 11 April lies inside the period, so only its status 50, against 60 for the listed
            ' order, keeps it out.
            DeliveredOrder(driverId, customerId, New Date(2024, 4, 11), 50)

            Dim viewModel As New DriverSalesViewModel With {.OperatorInfo = SignedIn}
            ' Search stays unavailable until a driver and both dates are set.
            Assert.False(viewModel.SearchCommand.CanExecute)
            viewModel.Driver = viewModel.Drivers.First(Function(d) d.DriverCode = driverCode)
            viewModel.BeginDate = New Date(2024, 4, 1)
            viewModel.EndDate = New Date(2024, 4, 30)
            ' Print stays unavailable until a search has filled the list; it is checked again at
            ' the end.
            Assert.False(viewModel.PrintCommand.CanExecute)
            Assert.True(viewModel.SearchCommand.CanExecute)
            viewModel.SearchCommand.Execute()

            ' Assert.Single shows that exactly one of the three orders is listed.
            Dim sales = Assert.Single(viewModel.SalesList)
            Assert.Equal(inPeriod, sales.OrderCode)
            Assert.Equal("売上テスト商店", sales.ReceiptName)
            Assert.Equal(1200D, sales.Tax)
            Assert.Equal(13200D, sales.Total)
            Assert.True(viewModel.PrintCommand.CanExecute)
        End Sub

    End Class

End Namespace
