Imports Belmeren.dss.Map
Imports Xunit

Namespace Map

    <Collection("Map")>
    Public Class In23CityValidatorTests

        Public Sub New()
            ' The wards are read once from item 2; these two are the ones the cases use.
            Execute("insert ignore into item (id, sub_id, value) values (2, 1, '東京都千代田区'), (2, 3, '東京都港区');")
        End Sub

        ''' <summary>
        ''' Every non-empty address must begin with a ward; with none given the answer is False.
        ''' </summary>
        <Theory>
        <InlineData(True, "東京都千代田区丸の内", "", "東京都港区六本木")>
        <InlineData(False, "東京都千代田区丸の内", "神奈川県横浜市中区日本大通", "")>
        <InlineData(False, "", "", "")>
        Public Sub AllAddressesMustLieInTheWards(expected As Boolean, start As String, [stop] As String, goal As String)
            Assert.Equal(expected, In23CityValidator.Validate(New List(Of String) From {start, [stop], goal}))
        End Sub

    End Class

End Namespace
