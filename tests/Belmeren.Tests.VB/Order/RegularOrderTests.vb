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

    End Class

End Namespace
