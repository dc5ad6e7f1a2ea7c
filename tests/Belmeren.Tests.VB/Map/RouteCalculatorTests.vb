Imports Belmeren.dss.Map
Imports Xunit

Namespace Map

    Public Class RouteCalculatorTests

        ''' <summary>
        ''' Travel minutes become hours, padded by a quarter before the cutoff and rounded half to
        ''' even: 150 minutes give 3 before and 2 after.
        ''' </summary>
        <Theory>
        <InlineData("2014-06-25 22:04", 3)>
        <InlineData("2014-06-25 22:05", 2)>
        Public Sub TimeIsRevisedBeforeTheCutoff(at As String, hours As Integer)
            Assert.Equal(hours, RouteCalculator.GetReviseTime(150, Date.Parse(at, Globalization.CultureInfo.InvariantCulture)))
        End Sub

    End Class

End Namespace
