Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports MySql.Data.MySqlClient
Imports Xunit

<Collection("Database")>
Public Class PriceTableTests

    ''' <summary>
    ''' Ticks modulo 100,000,000 plus 1,000 gives an id from 1,000 to 100,000,999. For example,
    ''' ticks ending in 12,345,678 give 12,346,678, a pattern id that is unlikely to have rows
    ''' already.
    ''' </summary>
    Private Shared Function NewPatternId() As Integer
        Return 1000 + CInt(DateTime.Now.Ticks Mod 100000000)
    End Function

    ''' <summary>
    ''' Two area prices are stored for a fresh pattern. Each is read back through its pair of wards,
    ''' a pair that was not stored reads 0, and Clear sets the prices back to 0.
    ''' </summary>
    <Fact>
    Public Sub AnAreaPriceIsLookedUpForItsPairOfWards()
        Dim pattern As New PatternInfo With {.Id = NewPatternId()}
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Using command As New MySqlCommand("insert into m_area_price (pattern_id, area_name_1, area_name_2, price) values (@p, '東京都杉並区', '東京都千代田区', 3200), (@p, '東京都港区', '東京都港区', 1500)")
                command.Parameters.AddWithValue("@p", pattern.Id)
                db.ExecuteNonQuery(command)
            End Using
        End Using

        Using prices = AreaPrices.Create(pattern)
            Assert.True(prices.HasData)
            Assert.Equal(3200D, prices.SuginamiToChiyoda.Price)
            Assert.Equal(1500D, prices.MinatoToMinato.Price)
            Assert.Equal(0D, prices.ChuoToChiyoda.Price)

            prices.Clear()
            Assert.Equal(0D, prices.SuginamiToChiyoda.Price)
        End Using
    End Sub

    <Fact>
    Public Sub APatternWithoutAreaPricesHasNoData()
        ' With no stored rows HasData is false, but each ward pair still exists with its area
        ' names and a price of 0.
        Using prices = AreaPrices.Create(New PatternInfo With {.Id = NewPatternId()})
            Assert.False(prices.HasData)
            Assert.Equal(0D, prices.SuginamiToChiyoda.Price)
            Assert.Equal("東京都杉並区", prices.SuginamiToChiyoda.AreaName1)
        End Using
    End Sub

    ''' <summary>
    ''' Three distance rows are stored, the third a step with a unit of 5. They come back as three
    ''' entries, found by distance.
    ''' </summary>
    <Fact>
    Public Sub DistancePricesAreReadBackByDistance()
        Dim pattern As New PatternInfo With {.Id = NewPatternId()}
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Using command As New MySqlCommand("insert into m_distance_price (pattern_id, distance, is_step, price, step_unit) values (@p, 1, 0, 1800, 1), (@p, 10, 0, 4200, 1), (@p, 11, 1, 300, 5)")
                command.Parameters.AddWithValue("@p", pattern.Id)
                db.ExecuteNonQuery(command)
            End Using
        End Using
        ' Create reports through this ByRef argument whether the pattern had stored rows.
        Dim hasData As Boolean

        Dim stored = DistancePrices.Create(pattern.Id, hasData)

        Assert.True(hasData)
        Assert.Equal(3, stored.Count)
        Assert.Equal(4200D, stored.Single(Function(p) p.Distance = 10).Price)
        Dim stepPrice = stored.Single(Function(p) p.Distance = 11)
        Assert.True(stepPrice.IsStep)
        Assert.Equal(5, stepPrice.StepUnit)
    End Sub

    <Fact>
    Public Sub APatternWithoutDistancePricesOffersAnEmptyTable()
        Dim hasData As Boolean

        ' A pattern id with no rows gives HasData false and a placeholder table instead of an
        ' empty list.
        Dim empty = DistancePrices.Create(NewPatternId(), hasData)

        ' Without stored prices, the table offers 1 to 101 km at no charge, the last one a step.
        Assert.False(hasData)
        Assert.Equal(101, empty.Count)
        Assert.True(empty.Last().IsStep)
        Assert.Equal(0D, empty.Sum(Function(p) p.Price))
    End Sub

End Class
