Imports Belmeren.dss.Map
Imports Xunit

Namespace Map

    <Collection("Map")>
    Public Class RouteCalculatorTests

        ''' <summary>
        ''' A route's travel time is the one the route server computed for its distance: about 140 km
        ''' from Nagoya to Kyoto take hours at road speeds, not a few minutes.
        ''' </summary>
        <Fact>
        Public Sub ARouteTakesTheTimeOfItsDistance()
            ' RouteCalculator names WPF's message box, which FormTesting's stand-ins give under Mono.
            Forms.FormTesting.Prepare()
            Dim calculator As New RouteCalculator With {
                .Route = ComputeRoute("愛知県名古屋市中区栄", "京都府京都市下京区東塩小路町", True),
                .RouteConfig = New RouteConfig(CalculatePriority.Time, False, StartingPoint.OnRoad, True)
            }

            Assert.Equal(0, calculator.Execute())

            Assert.InRange(calculator.Distance, 100000, 200000)
            Dim kmPerHour = calculator.Distance / 1000.0 / (calculator.Minutes / 60.0)
            Assert.InRange(kmPerHour, 20.0, 100.0)
        End Sub

        ''' <summary>
        ''' The route control's travel seconds become minutes, padded by a quarter before the cutoff
        ''' and rounded half to even: 150 seconds give 3 minutes before and 2 after.
        ''' </summary>
        <Theory>
        <InlineData("2014-06-25 22:04", 3)>
        <InlineData("2014-06-25 22:05", 2)>
        Public Sub TimeIsRevisedBeforeTheCutoff(at As String, minutes As Integer)
            Assert.Equal(minutes, RouteCalculator.GetReviseTime(150, Date.Parse(at, Globalization.CultureInfo.InvariantCulture)))
        End Sub

    End Class

End Namespace
