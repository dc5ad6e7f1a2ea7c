Imports Belmeren.Mivetia.Order
Imports Belmeren.Tests.VB.Forms.FormTesting
Imports Xunit

Namespace Order

    ''' <summary>
    ''' The slip a regular's calendar (the regular orders screen) builds from the regular through
    ''' SpotOrder.CreateRegularOrder.
    ''' </summary>
    <Collection("Database")>
    Public Class RegularOrderTests

        ''' <summary>A regular whose places have no scheduled time gives a slip scheduled today at midnight.</summary>
        <Fact>
        Public Sub ARegularWithoutTimesGivesASlipForTodayAtMidnight()
            Dim regular = RegularTests.RegisterRegular(Date.Today, Date.Today.AddDays(30))
            Execute("update b_teikibin_kokyaku set yotei_time = null where teikibin_id = @p0", regular.RegularId)

            Dim order = SpotOrder.CreateRegularOrder(regular.RegularId)
            Assert.Equal(New Date?(Date.Today), order.DeliverScheduler.ScheduledDate)
            Assert.Equal(New Date?(Date.Today), order.ReceiptScheduler.ScheduledDate)
        End Sub

        ''' <summary>A slip registered for a day from a regular whose schedule has no date falls on that day.</summary>
        <Fact>
        Public Sub ASlipRegisteredFromAScheduleWithoutDatesFallsOnTheDayChosen()
            Forms.FormTesting.Prepare()
            Dim regular = RegularTests.RegisterRegular(Date.Today, Date.Today.AddDays(30))
            Dim order = SpotOrder.CreateRegularOrder(regular.RegularId)
            order.DeliverScheduler.ScheduledDate = Nothing
            order.ReceiptScheduler.ScheduledDate = Nothing
            Dim day = Date.Today.AddDays(3)

            Assert.Equal(1, New SpotOrderRegister With {.OperatorId = SignedIn.OperatorId, .Order = order}.RegisterRegulars({day}, 0, 0D))
            Assert.Equal(day, CDate(Scalar("select dk.yotei_date from d_denpyou d inner join d_denpyou_kokyaku dk on dk.denpyou_id = d.id where d.teikibin_id = @p0 and dk.order_no = 19", regular.RegularId)))
            Assert.Equal(day, CDate(Scalar("select dk.yotei_date from d_denpyou d inner join d_denpyou_kokyaku dk on dk.denpyou_id = d.id where d.teikibin_id = @p0 and dk.order_no = 0", regular.RegularId)))
        End Sub

    End Class

End Namespace
