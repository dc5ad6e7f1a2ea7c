Imports Belmeren.dss.Business
Imports Xunit

''' <summary>The driver's instruction sheet: the order's figures and one block per stop.</summary>
Public Class DelivererReportTests

    <Fact>
    Public Sub TheInstructionAddressesEachStopsPersonAndPrintsTheYenAmounts()
        ' The table has the columns the report binds by name: six text columns and a date column
        ' for the scheduled time.
        Dim stops As New DataTable
        For Each column In {"customer_type", "customer_name", "person_name", "customer_tel", "customer_address", "customer_note"}
            stops.Columns.Add(column, GetType(String))
        Next
        stops.Columns.Add("yotei_date", GetType(Date))
        ' The first stop has a person name and the second has an empty one. The assertions below
        ' therefore expect exactly one honorific line, for the first stop.
        stops.Rows.Add("荷受", "荷受商店", "山田", "03-1111-2222", "港区芝1-1", "", #5/10/2024 9:00#)
        stops.Rows.Add("荷届", "荷届倉庫", "", "03-3333-4444", "品川区東品川2-2", "裏口", #5/10/2024 11:00#)

        Using report As New DelivererReport With {
            .DriverName = "佐藤 一郎", .OrderCode = "SP-0001", .VisiblePrice = True,
            .Sales = 12345.6D, .Tax = 1234D, .Total = 13580D}
            report.DataSource = stops
            report.Run()

            Dim page = report.Document.Pages(0).Items.Select(Function(item) item.Text).ToList()
            Assert.Contains("山田 様", page)
            ' A stop with an empty person_name must print no " 様" line, so "山田 様" is the only text
            ' with that ending.
            Assert.DoesNotContain(page, Function(text) text.EndsWith(" 様") AndAlso text <> "山田 様")
            Assert.Contains("荷届倉庫", page)
            ' Sales of 12345.6 must print as "12,346 円": rounded to whole yen, with group
            ' separators and the yen suffix.
            Assert.Contains("12,346 円", page)
            Assert.Contains("13,580 円", page)
            Assert.Contains("佐藤 一郎", page)
        End Using
    End Sub

End Class
