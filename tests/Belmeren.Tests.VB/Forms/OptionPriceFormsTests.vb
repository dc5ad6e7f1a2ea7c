Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.Tools.Controls2
Imports Xunit
Namespace Forms

    <Collection("Database")>
    Public Class OptionPriceFormsTests

        Public Sub New()
            Prepare()
        End Sub

        <Fact>
        Public Sub SearchListsTheOptionPricesWhoseNameStartsWithTheText()
            Dim name = Unique("付加")
            Execute("insert into m_ryoukin_fuka (ryoukin_shubetsu_mei, fuka_ryoukin_kubun_id, fuka_suuryou_kubun_id, unit_name, price, sakujo_flg) values (@p0, 1, 2, 'km', 1500, 0)", name)

            Using form = Open(New OptionPriceSearchForm())
                Find(Of ExGcTextBox)(form, "ctxtPriceClass").Text = name.Substring(0, 6)
                Find(Of ExButton)(form, "btnSearch").PerformClick()

                Dim grid = Find(Of ExGcMultiRow)(form, "cMultiRow")
                Assert.Equal(1, grid.RowCount)
                Assert.Equal(name, grid.Rows(0).Cells("textBoxCell02").Value)
                Assert.Equal("課税", grid.Rows(0).Cells("textBoxCell03").Value)
                Assert.Equal("距離", grid.Rows(0).Cells("textBoxCell04").Value)
                Assert.True(Find(Of ExButton)(form, "cbtnDetail").Enabled)
            End Using
        End Sub

    End Class

End Namespace
