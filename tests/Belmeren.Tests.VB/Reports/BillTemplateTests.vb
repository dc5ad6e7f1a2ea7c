Imports Belmeren.dss.Business
Imports Xunit

''' <summary>The bill detail grid's template follows the bill's setting for its slip column.</summary>
<Collection("Database")>
Public Class BillTemplateTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        ReportData.Restore()
    End Sub

    <Theory>
    <InlineData("1", "車番／ドライバー")>
    <InlineData("0", "料金形態／便名")>
    Public Sub TheSlipColumnNamesTheVehicleAndDriverWhenTheBillShowsThem(setting As String, heading As String)
        ' The setting is stored before the template is built, and the heading is read from its
        ' first header row: with 1 it is 車番／ドライバー, with 0 it is 料金形態／便名.
        ReportData.Prepare("IsVisibleDriverNameOnBillDetail", setting)

        Using template As New BillTemplate()
            Assert.Equal(heading, template.ColumnHeaders(0).Cells("chcDeliverType").Value)
        End Using
    End Sub

End Class
