Partial Public NotInheritable Class QuadetoBillAllDeliverReport
    Inherits BaseReport

    '請求書情報
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents txtAccountAddress As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtAccountCode As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents customerBarcode As GrapeCity.ActiveReports.SectionReportModel.Barcode
    Private WithEvents lblComment As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSeikyuuNo As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSubmitDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtSeikyuuNo As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtInformation As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtBankAccount As GrapeCity.ActiveReports.SectionReportModel.TextBox

    Private WithEvents lblPresentCharge As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPreviousCharge As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPreviousReceipt As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPreviousAdjustment As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblCarryOver As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPresentBalance As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtPresentCharge As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtPreviousReceipt As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtCarryOver As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtPresentBalance As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtBillerAddress As GrapeCity.ActiveReports.SectionReportModel.TextBox

    '請求明細
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter
    Private WithEvents txtPrice As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtCustomerName As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtDistance As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtDate As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtHaiku As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtPriceType As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtMemo As GrapeCity.ActiveReports.SectionReportModel.TextBox

    'フレーム
    Private WithEvents LineDetailVertical1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineDetailVertical2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineDetailVertical3 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineDetailVertical4 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineDetailVertical5 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineDetailVertical6 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineDetailVertical7 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineDetailVertical9 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents ShapeHeader As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents LineHeaderVertical1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineHeaderVertical2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineHeaderVertical3 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineHeaderVertical4 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineHeaderVertical5 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineHeaderHorizontal1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents ShapeInformation As GrapeCity.ActiveReports.SectionReportModel.Shape

    Private WithEvents TitleHeader As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
    Private WithEvents lblDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblDenpyouCode As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblCustomer As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblDistance As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPriceType As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPrice As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblMemo As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents TitleFooter As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
    Private WithEvents LineDetailHorizontal1 As GrapeCity.ActiveReports.SectionReportModel.Line

    Private WithEvents SumHeader As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
    Private WithEvents LineSumVertical1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineSumVertical6 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineSumVertical7 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineSumVertical9 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineSumVertical2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineSumVertical3 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineSumVertical4 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineSumVertical5 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineSumHorizontal1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents txtSumPrice As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtSumPriceType As GrapeCity.ActiveReports.SectionReportModel.TextBox

End Class
