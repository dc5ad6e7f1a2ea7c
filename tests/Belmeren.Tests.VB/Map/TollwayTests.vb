Imports AMRTV20Lib
Imports Belmeren.dss.Map
Imports Xunit

Namespace Map

    ''' <summary>
    ''' The Map collection runs these tests one after another, so their inserts under the same
    ''' pattern id do not overlap.
    ''' </summary>
    <Collection("Map")>
    Public Class TollwayTests

        ''' <summary>
        ''' The tests insert and delete this pattern id themselves; PatternId + 1 gets no fare row,
        ''' and so it serves as a pattern with no vehicle class.
        ''' </summary>
        Private Const PatternId As Integer = 90016

        ''' <summary>
        ''' The charge is the route's first charge for the vehicle class of the price pattern.
        ''' </summary>
        <Fact>
        Public Sub ChargeIsTheRoutesChargeForThePatternsVehicleClass()
            ' The test pairs highway_toll_type 4 with BDYTYP_4TYPE when it reads the expected
            ' charge.
            Execute("insert into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, highway_toll_type) values (@pattern_id, 1, 4);", "@pattern_id", PatternId)
            Try
                Dim route = ComputeRoute("東京都千代田区丸の内", "神奈川県横浜市中区日本大通", True)
                Dim tollway As New Tollway With {
                    .Route = route,
                    .RouteConfig = New RouteConfig(CalculatePriority.Time, False, StartingPoint.OnRoad, True),
                    .PatternId = PatternId
                }

                Dim charge = tollway.GetCharge()

                Assert.True(charge > 0)
                ' Index 0 picks the route's first charge for that class; CDec makes it comparable
                ' with the Decimal that GetCharge returns.
                Assert.Equal(CDec(route.TollWayChargeInfo(BDYTYP.BDYTYP_4TYPE, 0).NormalCharge), charge)
            Finally
                Execute("delete from m_ryoukin_kihon where pattern_id = @pattern_id;", "@pattern_id", PatternId)
            End Try
        End Sub

        ''' <summary>
        ''' No charge without tollways, or for a pattern with no vehicle class.
        ''' </summary>
        <Theory>
        <InlineData(False, PatternId)>
        <InlineData(True, PatternId + 1)>
        Public Sub NoChargeWithoutTollwayOrVehicleClass(useTollway As Boolean, pattern As Integer)
            ' The row is inserted for both data rows, so the first row shows that switching
            ' tollways off is enough to give no charge.
            Execute("insert into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, highway_toll_type) values (@pattern_id, 1, 4);", "@pattern_id", PatternId)
            Try
                Dim tollway As New Tollway With {
                    .Route = ComputeRoute("東京都千代田区丸の内", "神奈川県横浜市中区日本大通", True),
                    .RouteConfig = New RouteConfig(CalculatePriority.Time, False, StartingPoint.OnRoad, useTollway),
                    .PatternId = pattern
                }

                Assert.Equal(0D, tollway.GetCharge())
            Finally
                ' Deleting in Finally keeps a failed assertion from leaving the row behind for the
                ' next insert under the same id.
                Execute("delete from m_ryoukin_kihon where pattern_id = @pattern_id;", "@pattern_id", PatternId)
            End Try
        End Sub

    End Class

End Namespace
