Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Order
Imports Belmeren.Tests.VB.Forms
Imports Xunit

Namespace Order

    ''' <summary>Dispatch of an order to a driver (the drivers' control's job).</summary>
    <Collection("Database")>
    Public Class DispatchTests

        Public Sub New()
            FormTesting.Prepare()
        End Sub

        ''' <summary>
        ''' Dispatch from the drivers' control (DeliverManager.DeliverSpot): the order gets the driver alone with the
        ''' payment and the new status, unless someone changed the order since it was read.
        ''' </summary>
        <Fact>
        Public Sub DispatchGivesTheOrderItsDriverUnlessTheOrderChangedMeanwhile()
            Dim driverCode = Unique("D")
            Dim driverId = NewDriver("配車ドライバー", code:=driverCode, kana:="ハイシャ")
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
