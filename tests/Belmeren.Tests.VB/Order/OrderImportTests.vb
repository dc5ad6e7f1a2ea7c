Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Order
Imports Belmeren.Tests.VB.Forms
Imports Xunit

Namespace Order

    ''' <summary>
    ''' The order import registers each order an importer read (OrderGenerator calls SpotOrder.RegisterSpot on a
    ''' connection of its own). The importers report bad rows with WPF's message box, so under Mono the orders are
    ''' built here the way the importers fill them.
    ''' </summary>
    <Collection("Database")>
    Public Class OrderImportTests

        Public Sub New()
            FormTesting.Prepare()
        End Sub

        ''' <summary>A customer of the master with the code, in Tokyo (empty texts stored as the program stores them); returns its id.</summary>
        Private Shared Function AddCustomer(code As String, name As String, accountId As Integer) As Integer
            Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, kokyaku_mei_kana, juusho1_id, juusho2, juusho3, shiten_mei, busho_mei, account_id, shiharai_houhou_id, shime_bi, shiharai_bi, shiharai_site, furikomi_id, shuuryou_houkoku_umu_flg, sakujo_flg) values (@p0, @p1, '', 13, '千代田区1-1', '', '', '', @p2, 2, 20, 30, 1, 0, 0, 0)", code, name, accountId)
            Return CInt(Scalar("select id from m_kokyaku where kokyaku_code = @p0", code))
        End Function

        Private Shared Function AddPattern(name As String, price As Decimal) As Integer
            Dim id = CInt(Scalar("select coalesce(max(pattern_id), 0) + 1 from m_ryoukin_kihon"))
            Execute("insert into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, pattern_name, unit_size, price, calculate_type) values (@p0, 1, @p1, 1, @p2, 4)", id, name, price)
            Return id
        End Function

        ''' <summary>A place typed on the sheet (not in the master).</summary>
        Private Shared Function Place(type As CustomerType, orderNo As DeliveryOrderNo, name As String, address As String) As Customer
            Return New Customer With {.CustomerType = type, .OrderNo = orderNo, .PrefectureId = 13, .Address = address, .Name = name, .Fixed = True}
        End Function

        <Fact>
        Public Sub AnImportedFinishedOrderRegistersWithItsPlacesDriverAndCharge()
            Dim accountCode = Unique("QA")
            Dim clientCode = Unique("QC")
            Dim accountId = AddCustomer(accountCode, "取込請求先", 0)
            Dim clientId = AddCustomer(clientCode, "取込依頼主", accountId)
            Dim driverCode = Unique("D")
            Execute("insert into m_rider (rider_code, rider_mei, rider_mei_kana, taishoku_flg) values (@p0, '取込ドライバー', 'トリコミ', 0)", driverCode)
            Dim driverId = CInt(Scalar("select id from m_rider where rider_code = @p0", driverCode))
            Dim patternId = AddPattern(Unique("取込便"), 12000D)
            Dim orderDate = New Date(2024, 4, 1)

            Dim order As New SpotOrder With {.IsChecked = True, .RowNumber = 2}
            Dim code As String
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Dim client = Customer.Create(clientCode, db)
                client.CustomerType = CustomerType.Client
                client.OrderNo = DeliveryOrderNo.Client
                order.Client = client
                Dim account = Customer.Create(db, client.AccountId)
                account.CustomerType = CustomerType.Account
                account.OrderNo = DeliveryOrderNo.Account
                order.Account = account
                order.Receipt = Place(CustomerType.Receipt, DeliveryOrderNo.Receipt, "荷受テスト商店", "丸の内1-1")
                order.ReceiptScheduler = New Scheduler With {.ScheduledDate = orderDate, .FinishDate = orderDate}
                order.Deliver = Place(CustomerType.Deliver, DeliveryOrderNo.Deliver, "荷届テスト工業", "中区1-2")
                order.DeliverScheduler = New Scheduler With {.ScheduledDate = orderDate.AddDays(1), .FinishDate = orderDate.AddDays(1)}
                order.Drivers = OrderDrivers.Create(0, db)
                order.Drivers.SetDriver(New OrderDriver With {.DriverId = driverId, .DeliverDate = orderDate, .DeliveryStateBeginDate = orderDate,
                                                               .OrderStateBeginDate = orderDate, .OrderStatus = SlipStatus.Finished,
                                                               .Sales = 12000D, .Rate = 100D, .Agreed = 9000D, .Total = 9000D}, 1)
                Dim charge As New Charge()
                charge.SetTaxRate(orderDate, db)
                charge.SetRateManager(patternId, db)
                charge.BaseCount = 1D
                charge.PriceBase = 12000D
                order.ChargeTable = charge.GetTable()
                order.AccountDate = orderDate
                order.AccountType = AccountStatus.Account
                order.PaymentWay = PaymentWay.MonthlyCharge
                order.PatternId = patternId
                order.OrderNote = "壊れ物"
                order.Status = SlipStatus.Finished

                db.BeginTransaction(System.Data.IsolationLevel.RepeatableRead)
                Assert.True(order.RegisterSpot(db, FormTesting.SignedIn.OperatorId, False))
                db.Commit()
                code = order.Code
            End Using

            Assert.StartsWith("SP", code)
            Dim orderId = CInt(Scalar("select id from d_denpyou where denpyou_code = @p0", code))
            Assert.Equal(50, CInt(Scalar("select denpyou_status from d_denpyou where id = @p0", orderId)))
            Assert.Equal(CInt(Belmeren.dss.Business.SlipTypes.Spot), CInt(Scalar("select denpyou_shubetsu_id from d_denpyou where id = @p0", orderId)))
            Assert.Equal(patternId, CInt(Scalar("select pattern_id from d_denpyou where id = @p0", orderId)))
            Assert.Equal(clientId, CInt(Scalar("select client_id from d_denpyou where id = @p0", orderId)))
            Assert.Equal(accountId, CInt(Scalar("select account_id from d_denpyou where id = @p0", orderId)))
            Assert.Equal(CInt(AccountStatus.Account), CInt(Scalar("select seikyuu_kokyaku_kubun_id from d_denpyou where id = @p0", orderId)))
            Assert.Equal(CInt(PaymentWay.MonthlyCharge), CInt(Scalar("select shiharai_houhou_id from d_denpyou where id = @p0", orderId)))
            Assert.Equal(orderDate, CDate(Scalar("select account_date from d_denpyou where id = @p0", orderId)))
            Assert.Equal("荷受テスト商店", CStr(Scalar("select k.kokyaku_mei from d_denpyou_kokyaku dk inner join m_kokyaku k on k.id = dk.kokyaku_id where dk.denpyou_id = @p0 and dk.order_no = 0", orderId)))
            Assert.Equal("荷届テスト工業", CStr(Scalar("select k.kokyaku_mei from d_denpyou_kokyaku dk inner join m_kokyaku k on k.id = dk.kokyaku_id where dk.denpyou_id = @p0 and dk.order_no = 19", orderId)))
            Assert.Equal(driverId, CInt(Scalar("select rider_id from d_denpyou_rider where denpyou_id = @p0 and rider_order_no = 1", orderId)))
            Assert.Equal(9000D, CDec(Scalar("select agreed_value from d_denpyou_rider where denpyou_id = @p0", orderId)))
            Assert.Equal(12000D, CDec(Scalar("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = @p1", orderId, CInt(PriceTypes.Basic))))
        End Sub

        ''' <summary>
        ''' Dispatch from the drivers' control (DeliverManager.DeliverSpot): the order gets the driver alone with the
        ''' payment and the new status, unless someone changed the order since it was read.
        ''' </summary>
        <Fact>
        Public Sub DispatchGivesTheOrderItsDriverUnlessTheOrderChangedMeanwhile()
            Dim driverCode = Unique("D")
            Execute("insert into m_rider (rider_code, rider_mei, rider_mei_kana, taishoku_flg) values (@p0, '配車ドライバー', 'ハイシャ', 0)", driverCode)
            Dim driverId = CInt(Scalar("select id from m_rider where rider_code = @p0", driverCode))
            Dim code = Unique("S")
            Execute("insert into d_denpyou (denpyou_code, denpyou_status, denpyou_shubetsu_id, sakujo_flg, touroku_date, update_date) values (@p0, 10, 100, 0, now(), '2024-04-01 10:00:00')", code)
            Dim orderId = CInt(Scalar("select id from d_denpyou where denpyou_code = @p0", code))

            Dim stale As New DeliverManager(FormTesting.SignedIn, orderId, SlipStatus.Accepted, driverCode, "", "", New Date(2024, 4, 1, 9, 0, 0))
            Assert.False(stale.DeliverSpot(SlipStatus.Arranged, True))
            Assert.Equal(0, CInt(Scalar("select count(*) from d_denpyou_rider where denpyou_id = @p0", orderId)))

            Dim manager As New DeliverManager(FormTesting.SignedIn, orderId, SlipStatus.Accepted, driverCode, "", "", New Date(2024, 4, 1, 10, 0, 0)) With {.Payment = 7000D}
            Assert.True(manager.DeliverSpot(SlipStatus.Arranged, True))
            Assert.Equal(20, CInt(Scalar("select denpyou_status from d_denpyou where id = @p0", orderId)))
            Assert.Equal(driverId, CInt(Scalar("select rider_id from d_denpyou_rider where denpyou_id = @p0 and rider_order_no = 1", orderId)))
            Assert.Equal(7000D, CDec(Scalar("select agreed_value from d_denpyou_rider where denpyou_id = @p0", orderId)))
        End Sub

    End Class

End Namespace
