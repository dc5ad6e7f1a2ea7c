Imports Belmeren.dss.Map
Imports Xunit

Namespace Map

    ''' <summary>
    ''' The Map collection keeps these tests from running in parallel with the other map tests.
    ''' </summary>
    <Collection("Map")>
    Public Class MapPresenterTests

        ''' <summary>
        ''' The route's line becomes route points, from the start to the goal.
        ''' </summary>
        <Fact>
        Public Sub RouteLineBecomesPoints()
            Dim route = ComputeRoute("東京都千代田区丸の内", "東京都港区六本木", False)
            Dim start = route.RoutePoint(0)
            ' Slots 0 and 11 are where ComputeRoute placed the start and goal.
            Dim goal = route.RoutePoint(11)

            Dim points = MapPresenter.GetPoints(route)

            ' More than two points means the line's intermediate points are kept, not just its
            ' ends.
            Assert.True(points.Count > 2)
            Assert.Equal(start.X, points.First().X)
            Assert.Equal(start.Y, points.First().Y)
            Assert.Equal(goal.X, points.Last().X)
            Assert.Equal(goal.Y, points.Last().Y)
        End Sub

    End Class

End Namespace
