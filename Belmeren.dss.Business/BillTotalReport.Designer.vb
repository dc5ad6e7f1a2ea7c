<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BillTotalReport
    Inherits GrapeCity.ActiveReports.SectionReport

    'レポート デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはレポート デザイナーで必要です。
    'レポート デザイナーを使用して変更できます。
    'コード エディターを使用して変更しないでください。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    '注意: 以下のプロシージャは ActiveReports デザイナで必要です。
    'ActiveReports デザイナを使用して変更できます。
    'コード エディタを使用しないで変更してください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(BillTotalReport))
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.txtCustomerCode = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtCustomerName = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtPresentCharge = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.pictureSeal = New GrapeCity.ActiveReports.SectionReportModel.Picture()
        Me.lblCompanyCode = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblCompanyName = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtBankAccount = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.riPage = New GrapeCity.ActiveReports.SectionReportModel.ReportInfo()
        Me.lblTitle = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblPeriodValue = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.riSubmitDate = New GrapeCity.ActiveReports.SectionReportModel.ReportInfo()
        Me.lblCreated = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblPeriodString = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.LineCondition1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineCondition2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTotal = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtBillerAddress = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblInvoiceNumber = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lineInvoiceNumber = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.txtInvoiceNumber = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        CType(Me.txtCustomerCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCustomerName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPresentCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureSeal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCompanyCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCompanyName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBankAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riPage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPeriodValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riSubmitDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCreated, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPeriodString, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBillerAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblInvoiceNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInvoiceNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Line1, Me.txtCustomerCode, Me.txtCustomerName, Me.txtPresentCharge, Me.TextBox1, Me.TextBox2, Me.TextBox3, Me.TextBox4})
        Me.Detail.Height = 0.2362212!
        Me.Detail.Name = "Detail"
        '
        'Line1
        '
        Me.Line1.Height = 0.0!
        Me.Line1.Left = 0.08!
        Me.Line1.LineWeight = 0.7!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0.0!
        Me.Line1.Width = 7.17!
        Me.Line1.X1 = 0.08!
        Me.Line1.X2 = 7.25!
        Me.Line1.Y1 = 0.0!
        Me.Line1.Y2 = 0.0!
        '
        'txtCustomerCode
        '
        Me.txtCustomerCode.DataField = "AccountCode"
        Me.txtCustomerCode.Height = 0.2362205!
        Me.txtCustomerCode.Left = 0.05!
        Me.txtCustomerCode.Name = "txtCustomerCode"
        Me.txtCustomerCode.Style = "vertical-align: bottom"
        Me.txtCustomerCode.Text = "顧客コード"
        Me.txtCustomerCode.Top = 0.0!
        Me.txtCustomerCode.Width = 0.75!
        '
        'txtCustomerName
        '
        Me.txtCustomerName.DataField = "AccountName"
        Me.txtCustomerName.Height = 0.2362205!
        Me.txtCustomerName.Left = 0.85!
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.Style = "vertical-align: bottom"
        Me.txtCustomerName.Text = "会社名"
        Me.txtCustomerName.Top = 0.0!
        Me.txtCustomerName.Width = 2.9!
        '
        'txtPresentCharge
        '
        Me.txtPresentCharge.DataField = "Total"
        Me.txtPresentCharge.Height = 0.2362205!
        Me.txtPresentCharge.Left = 6.527!
        Me.txtPresentCharge.Name = "txtPresentCharge"
        Me.txtPresentCharge.OutputFormat = "C"
        Me.txtPresentCharge.Style = "text-align: right; vertical-align: bottom"
        Me.txtPresentCharge.Text = "\20,000,000"
        Me.txtPresentCharge.Top = 0.0!
        Me.txtPresentCharge.Width = 0.7939963!
        '
        'TextBox1
        '
        Me.TextBox1.DataField = "Sales"
        Me.TextBox1.DistinctField = ""
        Me.TextBox1.Height = 0.2362205!
        Me.TextBox1.Left = 3.75!
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.OutputFormat = "C"
        Me.TextBox1.Style = "color: Black; text-align: right; vertical-align: bottom"
        Me.TextBox1.SummaryGroup = ""
        Me.TextBox1.Text = "\15,000,000"
        Me.TextBox1.Top = 0.0!
        Me.TextBox1.Width = 0.75!
        '
        'TextBox2
        '
        Me.TextBox2.DataField = "Tax"
        Me.TextBox2.DistinctField = ""
        Me.TextBox2.Height = 0.2362205!
        Me.TextBox2.Left = 4.55!
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.OutputFormat = "C"
        Me.TextBox2.Style = "color: Black; text-align: right; vertical-align: bottom"
        Me.TextBox2.SummaryGroup = ""
        Me.TextBox2.Text = "\1,000,000"
        Me.TextBox2.Top = 0.0!
        Me.TextBox2.Width = 0.68!
        '
        'TextBox3
        '
        Me.TextBox3.DataField = "Advance"
        Me.TextBox3.DistinctField = ""
        Me.TextBox3.Height = 0.2362205!
        Me.TextBox3.Left = 5.28!
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.OutputFormat = "C"
        Me.TextBox3.Style = "color: Black; text-align: right; vertical-align: bottom"
        Me.TextBox3.SummaryGroup = ""
        Me.TextBox3.Text = "\1,000,000"
        Me.TextBox3.Top = 0.0!
        Me.TextBox3.Width = 0.65!
        '
        'TextBox4
        '
        Me.TextBox4.DataField = "BestDiscount"
        Me.TextBox4.DistinctField = ""
        Me.TextBox4.Height = 0.2362205!
        Me.TextBox4.Left = 5.967!
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.OutputFormat = "C"
        Me.TextBox4.Style = "color: Black; text-align: right; vertical-align: bottom"
        Me.TextBox4.SummaryGroup = ""
        Me.TextBox4.Text = "\1,000"
        Me.TextBox4.Top = 0.0!
        Me.TextBox4.Width = 0.4980001!
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.pictureSeal, Me.lblCompanyCode, Me.Label2, Me.Label1, Me.lblCompanyName, Me.txtBankAccount, Me.riPage, Me.lblTitle, Me.lblPeriodValue, Me.riSubmitDate, Me.lblCreated, Me.lblPeriodString, Me.LineCondition1, Me.LineCondition2, Me.Label3, Me.lblTotal, Me.txtBillerAddress, Me.lblInvoiceNumber, Me.lineInvoiceNumber, Me.txtInvoiceNumber, Me.Label4, Me.Label5, Me.Label6, Me.Label7})
        Me.PageHeader.Height = 2.880988!
        Me.PageHeader.Name = "PageHeader"
        '
        'pictureSeal
        '
        Me.pictureSeal.Height = 1.023622!
        Me.pictureSeal.HyperLink = Nothing
        Me.pictureSeal.ImageBase64String = resources.GetString("pictureSeal.ImageBase64String")
        Me.pictureSeal.Left = 6.297!
        Me.pictureSeal.Name = "pictureSeal"
        Me.pictureSeal.SizeMode = GrapeCity.ActiveReports.SectionReportModel.SizeModes.Stretch
        Me.pictureSeal.Top = 0.551!
        Me.pictureSeal.Width = 1.023622!
        '
        'lblCompanyCode
        '
        Me.lblCompanyCode.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblCompanyCode.Height = 0.2047244!
        Me.lblCompanyCode.HyperLink = Nothing
        Me.lblCompanyCode.Left = 0.1102362!
        Me.lblCompanyCode.Name = "lblCompanyCode"
        Me.lblCompanyCode.Style = "font-size: 12pt; text-align: center; vertical-align: middle"
        Me.lblCompanyCode.Text = "顧客グループコード"
        Me.lblCompanyCode.Top = 2.21811!
        Me.lblCompanyCode.Width = 1.187402!
        '
        'Label2
        '
        Me.Label2.Height = 0.1979167!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 0.85!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "vertical-align: bottom"
        Me.Label2.Text = "会社名"
        Me.Label2.Top = 2.677!
        Me.Label2.Width = 1.0!
        '
        'Label1
        '
        Me.Label1.Height = 0.1875!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 0.05!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "vertical-align: bottom"
        Me.Label1.Text = "顧客コード"
        Me.Label1.Top = 2.677166!
        Me.Label1.Width = 0.75!
        '
        'lblCompanyName
        '
        Me.lblCompanyName.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblCompanyName.Height = 0.2047244!
        Me.lblCompanyName.HyperLink = Nothing
        Me.lblCompanyName.Left = 2.3!
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Style = "font-size: 12pt; vertical-align: middle"
        Me.lblCompanyName.Text = "会社名"
        Me.lblCompanyName.Top = 2.207693!
        Me.lblCompanyName.Width = 2.75!
        '
        'txtBankAccount
        '
        Me.txtBankAccount.Height = 0.75!
        Me.txtBankAccount.Left = 4.736764!
        Me.txtBankAccount.Name = "txtBankAccount"
        Me.txtBankAccount.Style = "font-family: ＭＳ 明朝; font-size: 9pt; vertical-align: top; white-space: inherit;" &
    " ddo-char-set: 1"
        Me.txtBankAccount.Text = "txtBankAccount"
        Me.txtBankAccount.Top = 1.339977!
        Me.txtBankAccount.Width = 2.416142!
        '
        'riPage
        '
        Me.riPage.CanGrow = False
        Me.riPage.FormatString = "{PageNumber} / {PageCount}"
        Me.riPage.Height = 0.1968504!
        Me.riPage.Left = 6.404874!
        Me.riPage.MultiLine = False
        Me.riPage.Name = "riPage"
        Me.riPage.Style = "color: Black; font-size: 9.75pt; text-align: right; vertical-align: middle; whit" &
    "e-space: nowrap"
        Me.riPage.Top = 0.2427323!
        Me.riPage.Width = 0.7480314!
        '
        'lblTitle
        '
        Me.lblTitle.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblTitle.CharacterSpacing = 5.0!
        Me.lblTitle.Height = 0.25!
        Me.lblTitle.HyperLink = Nothing
        Me.lblTitle.Left = 2.632931!
        Me.lblTitle.MultiLine = False
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Style = "font-family: ＭＳ Ｐゴシック; font-size: 15.75pt; font-weight: bold; text-align: cent" &
    "er; text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblTitle.Text = "合算請求書"
        Me.lblTitle.Top = 0.1895827!
        Me.lblTitle.Width = 2.1875!
        '
        'lblPeriodValue
        '
        Me.lblPeriodValue.Height = 0.1574803!
        Me.lblPeriodValue.HyperLink = Nothing
        Me.lblPeriodValue.Left = 0.6875!
        Me.lblPeriodValue.MultiLine = False
        Me.lblPeriodValue.Name = "lblPeriodValue"
        Me.lblPeriodValue.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: left;" &
    " text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblPeriodValue.Text = "2000/12/28 ～ 2000/12/28"
        Me.lblPeriodValue.Top = 0.8846458!
        Me.lblPeriodValue.Width = 1.574803!
        '
        'riSubmitDate
        '
        Me.riSubmitDate.CanGrow = False
        Me.riSubmitDate.FormatString = "{RunDateTime:yyyy/MM/dd  HH:mm}"
        Me.riSubmitDate.Height = 0.1574803!
        Me.riSubmitDate.Left = 0.6875!
        Me.riSubmitDate.MultiLine = False
        Me.riSubmitDate.Name = "riSubmitDate"
        Me.riSubmitDate.Style = "color: Black; font-family: ＭＳ Ｐゴシック; font-size: 9pt; text-align: left; verti" &
    "cal-align: middle; white-space: nowrap; ddo-char-set: 1"
        Me.riSubmitDate.Top = 0.5834646!
        Me.riSubmitDate.Width = 1.141732!
        '
        'lblCreated
        '
        Me.lblCreated.Height = 0.1574803!
        Me.lblCreated.HyperLink = Nothing
        Me.lblCreated.Left = 0.0!
        Me.lblCreated.MultiLine = False
        Me.lblCreated.Name = "lblCreated"
        Me.lblCreated.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right;" &
    " text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblCreated.Text = "作成日時："
        Me.lblCreated.Top = 0.5834646!
        Me.lblCreated.Width = 0.6692913!
        '
        'lblPeriodString
        '
        Me.lblPeriodString.Height = 0.1574803!
        Me.lblPeriodString.HyperLink = Nothing
        Me.lblPeriodString.Left = 0.0!
        Me.lblPeriodString.MultiLine = False
        Me.lblPeriodString.Name = "lblPeriodString"
        Me.lblPeriodString.Style = "font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-align: right;" &
    " text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.lblPeriodString.Text = "対象期間："
        Me.lblPeriodString.Top = 0.8846458!
        Me.lblPeriodString.Width = 0.6692913!
        '
        'LineCondition1
        '
        Me.LineCondition1.Height = 0.0!
        Me.LineCondition1.Left = 0.0625!
        Me.LineCondition1.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot
        Me.LineCondition1.LineWeight = 1.0!
        Me.LineCondition1.Name = "LineCondition1"
        Me.LineCondition1.Top = 0.75!
        Me.LineCondition1.Width = 2.1875!
        Me.LineCondition1.X1 = 0.0625!
        Me.LineCondition1.X2 = 2.25!
        Me.LineCondition1.Y1 = 0.75!
        Me.LineCondition1.Y2 = 0.75!
        '
        'LineCondition2
        '
        Me.LineCondition2.Height = 0.0!
        Me.LineCondition2.Left = 0.0625!
        Me.LineCondition2.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot
        Me.LineCondition2.LineWeight = 1.0!
        Me.LineCondition2.Name = "LineCondition2"
        Me.LineCondition2.Top = 1.072146!
        Me.LineCondition2.Width = 2.1875!
        Me.LineCondition2.X1 = 0.0625!
        Me.LineCondition2.X2 = 2.25!
        Me.LineCondition2.Y1 = 1.072146!
        Me.LineCondition2.Y2 = 1.072146!
        '
        'Label3
        '
        Me.Label3.Height = 0.1979167!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 6.527!
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "text-align: right; vertical-align: bottom"
        Me.Label3.Text = "請求額"
        Me.Label3.Top = 2.683!
        Me.Label3.Width = 0.7942915!
        '
        'lblTotal
        '
        Me.lblTotal.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblTotal.Height = 0.2047244!
        Me.lblTotal.HyperLink = Nothing
        Me.lblTotal.Left = 6.059992!
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Style = "font-size: 12pt; text-align: right; vertical-align: middle"
        Me.lblTotal.Text = "合算金額"
        Me.lblTotal.Top = 2.207693!
        Me.lblTotal.Width = 1.190008!
        '
        'txtBillerAddress
        '
        Me.txtBillerAddress.Height = 0.6875!
        Me.txtBillerAddress.Left = 4.736764!
        Me.txtBillerAddress.Name = "txtBillerAddress"
        Me.txtBillerAddress.Style = "font-family: ＭＳ 明朝; font-size: 9pt; text-align: left; vertical-align: top; whit" &
    "e-space: nowrap; ddo-char-set: 128"
        Me.txtBillerAddress.Text = Nothing
        Me.txtBillerAddress.Top = 0.5832835!
        Me.txtBillerAddress.Width = 2.416535!
        '
        'lblInvoiceNumber
        '
        Me.lblInvoiceNumber.DataField = ""
        Me.lblInvoiceNumber.Height = 0.1574803!
        Me.lblInvoiceNumber.HyperLink = Nothing
        Me.lblInvoiceNumber.Left = 0.0!
        Me.lblInvoiceNumber.MultiLine = False
        Me.lblInvoiceNumber.Name = "lblInvoiceNumber"
        Me.lblInvoiceNumber.Style = "color: Black; font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-" &
    "align: right; text-decoration: none; vertical-align: middle; white-space: nowrap" &
    ""
        Me.lblInvoiceNumber.Text = "登録番号："
        Me.lblInvoiceNumber.Top = 1.173622!
        Me.lblInvoiceNumber.Width = 0.6692913!
        '
        'lineInvoiceNumber
        '
        Me.lineInvoiceNumber.Height = 0.0!
        Me.lineInvoiceNumber.Left = 0.0625!
        Me.lineInvoiceNumber.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot
        Me.lineInvoiceNumber.LineWeight = 1.0!
        Me.lineInvoiceNumber.Name = "lineInvoiceNumber"
        Me.lineInvoiceNumber.Top = 1.340157!
        Me.lineInvoiceNumber.Width = 2.1875!
        Me.lineInvoiceNumber.X1 = 0.0625!
        Me.lineInvoiceNumber.X2 = 2.25!
        Me.lineInvoiceNumber.Y1 = 1.340157!
        Me.lineInvoiceNumber.Y2 = 1.340157!
        '
        'txtInvoiceNumber
        '
        Me.txtInvoiceNumber.DataField = ""
        Me.txtInvoiceNumber.Height = 0.1574803!
        Me.txtInvoiceNumber.HyperLink = Nothing
        Me.txtInvoiceNumber.Left = 0.6875!
        Me.txtInvoiceNumber.MultiLine = False
        Me.txtInvoiceNumber.Name = "txtInvoiceNumber"
        Me.txtInvoiceNumber.Style = "color: Black; font-family: ＭＳ Ｐゴシック; font-size: 9pt; font-weight: normal; text-" &
    "align: left; text-decoration: none; vertical-align: middle; white-space: nowrap"
        Me.txtInvoiceNumber.Text = "txtInvoiceNumber"
        Me.txtInvoiceNumber.Top = 1.173622!
        Me.txtInvoiceNumber.Width = 1.574803!
        '
        'Label4
        '
        Me.Label4.Height = 0.1979167!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 3.75!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "text-align: right; vertical-align: bottom"
        Me.Label4.Text = "売上 "
        Me.Label4.Top = 2.683!
        Me.Label4.Width = 0.75!
        '
        'Label5
        '
        Me.Label5.Height = 0.1979167!
        Me.Label5.HyperLink = Nothing
        Me.Label5.Left = 4.55!
        Me.Label5.Name = "Label5"
        Me.Label5.Style = "text-align: right; vertical-align: bottom"
        Me.Label5.Text = "消費税"
        Me.Label5.Top = 2.683!
        Me.Label5.Width = 0.68!
        '
        'Label6
        '
        Me.Label6.Height = 0.1979167!
        Me.Label6.HyperLink = Nothing
        Me.Label6.Left = 5.28!
        Me.Label6.Name = "Label6"
        Me.Label6.Style = "text-align: right; vertical-align: bottom"
        Me.Label6.Text = "立替"
        Me.Label6.Top = 2.683!
        Me.Label6.Width = 0.65!
        '
        'Label7
        '
        Me.Label7.Height = 0.1979167!
        Me.Label7.HyperLink = Nothing
        Me.Label7.Left = 5.967!
        Me.Label7.Name = "Label7"
        Me.Label7.Style = "text-align: right; vertical-align: bottom"
        Me.Label7.Text = "調整額"
        Me.Label7.Top = 2.683!
        Me.Label7.Width = 0.4979997!
        '
        'PageFooter
        '
        Me.PageFooter.Height = 0.472441!
        Me.PageFooter.Name = "PageFooter"
        '
        'BillTotalReport
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0.5!
        Me.PageSettings.Margins.Left = 0.4!
        Me.PageSettings.Margins.Right = 0.4!
        Me.PageSettings.Margins.Top = 0.5!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = GrapeCity.ActiveReports.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 7.35!
        Me.ScriptLanguage = "VB.NET"
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; font-size: 10pt; color: B" &
            "lack; font-family: MS UI Gothic; ddo-char-set: 128", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.txtCustomerCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCustomerName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPresentCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureSeal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCompanyCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCompanyName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBankAccount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riPage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPeriodValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riSubmitDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCreated, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPeriodString, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBillerAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblInvoiceNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInvoiceNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Friend WithEvents Line1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents txtCustomerCode As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtCustomerName As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents riPage As GrapeCity.ActiveReports.SectionReportModel.ReportInfo
    Private WithEvents lblTitle As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPeriodValue As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents riSubmitDate As GrapeCity.ActiveReports.SectionReportModel.ReportInfo
    Private WithEvents lblCreated As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPeriodString As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents LineCondition1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents LineCondition2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter
    Private WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblCompanyCode As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblCompanyName As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblTotal As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtPresentCharge As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtBankAccount As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtBillerAddress As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents pictureSeal As GrapeCity.ActiveReports.SectionReportModel.Picture
    Private WithEvents lblInvoiceNumber As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lineInvoiceNumber As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents txtInvoiceNumber As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents TextBox1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents TextBox3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents TextBox4 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label7 As GrapeCity.ActiveReports.SectionReportModel.Label
End Class
