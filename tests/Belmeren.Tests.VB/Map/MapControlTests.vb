Imports System.Windows.Forms
Imports Belmeren.dss.Map
Imports Xunit

Namespace Map

    <Collection("Map")>
    Public Class MapControlTests

        Private Shared Function ShowMap(form As Form) As MapControl
            Dim map As New MapControl(CreateOperator()) With {.Dock = DockStyle.Fill}
            form.Controls.Add(map)
            form.Show()
            Application.DoEvents()
            Return map
        End Function

        ''' <summary>
        ''' Start and goal are looked up on the map server and placed on the route; with both in
        ''' place the goal reports True.
        ''' </summary>
        <Fact>
        Public Sub StartAndGoalArePlaced()
            Using form As New Form()
                Dim map = ShowMap(form)

                map.SetStartPoint("東京都千代田区丸の内")

                Assert.True(map.SetGoalPoint("神奈川県横浜市中区日本大通"))
            End Using
        End Sub

        ''' <summary>
        ''' Stops that the server does not know are skipped, the first as well as a later one; the
        ''' others are kept.
        ''' </summary>
        <Theory>
        <InlineData(2, "東京都港区六本木", "架空県架空市", "東京都中央区銀座")>
        <InlineData(2, "架空県架空市", "東京都港区六本木", "東京都中央区銀座")>
        Public Sub UnknownStopsAreSkipped(expected As Integer, first As String, second As String, third As String)
            Using form As New Form()
                Dim map = ShowMap(form)
                Using closer As New DialogCloser()
                    map.SetStopAtPoint({first, second, third})

                    Assert.Equal(expected, map.StopAtCount)
                    Assert.Contains("住所検索エラー", closer.Captions)
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Choosing the other calculation keeps the traffic information (VICS) setting.
        ''' </summary>
        <Fact>
        Public Sub ChoosingTheOtherCalculationKeepsTheTrafficSetting()
            Using form As New Form()
                Dim map = ShowMap(form)
                map.RouteConfig = New RouteConfig(CalculatePriority.Time, False, StartingPoint.OnRoad, True, True)

                DirectCast(form.Controls.Find("cboCalcMethod", True)(0), ComboBox).SelectedIndex = 1

                Assert.True(map.RouteConfig.UseVICS)
            End Using
        End Sub

    End Class

End Namespace
