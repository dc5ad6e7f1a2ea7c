Imports Belmeren.dss.Map
Imports Xunit

Namespace Map

    <Collection("Map")>
    Public Class AreaSearcherTests

        ''' <summary>
        ''' The addresses go to the area price server, which prices a trip within one ward at 2000.
        ''' </summary>
        <Fact>
        Public Sub PriceComesFromTheAreaServer()
            Dim searcher As New AreaSearcher(1, 1)
            searcher.Add("東京都千代田区丸の内1-9-1")
            searcher.Add("東京都千代田区大手町")
            Using closer As New DialogCloser()
                Assert.Equal(2000D, searcher.GetPrice())
                Assert.Empty(closer.Captions)
            End Using
            Assert.False(searcher.HasError)
        End Sub

        ''' <summary>
        ''' An address the server does not know gives no price: the server's error is shown and 0
        ''' comes back, with HasError left False since the server did answer.
        ''' </summary>
        <Fact>
        Public Sub UnknownAddressGivesNoPrice()
            Dim searcher As New AreaSearcher(1, 1)
            searcher.Add("東京都千代田区丸の内")
            searcher.Add("架空県架空市")
            Using closer As New DialogCloser()
                Assert.Equal(0D, searcher.GetPrice())
                Assert.Equal({"エリア料金取得"}, closer.Captions)
            End Using
            Assert.False(searcher.HasError)
        End Sub

    End Class

End Namespace
