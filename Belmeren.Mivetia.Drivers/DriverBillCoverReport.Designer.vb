<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class DriverBillCoverReport
    Inherits dss.Business.BaseReport

    'Component overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify
    'it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.txtCompanyName = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.riPage = New GrapeCity.ActiveReports.SectionReportModel.ReportInfo()
        Me.txtZipCode = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtAddress2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTitle = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblCharge = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtCharge = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTaxIn = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblRiderShimei = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblDriverName = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblAgreedValue = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSubmitDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblExtraCharge = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblDetailSum = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblAdvance2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.riSubmitDate = New GrapeCity.ActiveReports.SectionReportModel.ReportInfo()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.txtDriverName = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtAgreedValue = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtExtraCharge = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtDetailSum = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtAdvanceDetail = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtTotal = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        Me.lblPrintDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.SumHeader = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.SumFooter = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        Me.TextBox3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox6 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox7 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        CType(Me.txtCompanyName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riPage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZipCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAddress2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTaxIn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblRiderShimei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDriverName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAgreedValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSubmitDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblExtraCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDetailSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAdvance2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riSubmitDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDriverName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAgreedValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExtraCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDetailSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAdvanceDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPrintDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtCompanyName, Me.riPage, Me.txtZipCode, Me.txtAddress2, Me.lblTitle, Me.lblCharge, Me.txtCharge, Me.lblTaxIn, Me.lblRiderShimei, Me.lblDriverName, Me.lblAgreedValue, Me.lblSubmitDate, Me.lblExtraCharge, Me.lblDetailSum, Me.lblAdvance2, Me.riSubmitDate, Me.Label1})
        Me.PageHeader.Height = 2.677166!
        Me.PageHeader.Name = "PageHeader"
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtCompanyName.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtCompanyName.Height = 0.2362204!
        Me.txtCompanyName.Left = 4.333858!
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Style = "vertical-align: middle; white-space: nowrap"
        Me.txtCompanyName.Text = Nothing
        Me.txtCompanyName.Top = 1.732283!
        Me.txtCompanyName.Width = 2.752362!
        '
        'riPage
        '
        Me.riPage.CanGrow = False
        Me.riPage.FormatString = "{PageNumber} / {PageCount}"
        Me.riPage.Height = 0.1968504!
        Me.riPage.Left = 6.462992!
        Me.riPage.MultiLine = False
        Me.riPage.Name = "riPage"
        Me.riPage.Style = "color: RoyalBlue; text-align: right; vertical-align: middle; white-space: nowrap" &
    ""
        Me.riPage.Top = 0.7318898!
        Me.riPage.Width = 0.5362206!
        '
        'txtZipCode
        '
        Me.txtZipCode.Height = 0.1968504!
        Me.txtZipCode.Left = 4.333858!
        Me.txtZipCode.Name = "txtZipCode"
        Me.txtZipCode.Style = "vertical-align: middle; white-space: nowrap"
        Me.txtZipCode.Text = "txtZipCode"
        Me.txtZipCode.Top = 1.164961!
        Me.txtZipCode.Width = 0.984252!
        '
        'txtAddress2
        '
        Me.txtAddress2.Height = 0.3704724!
        Me.txtAddress2.Left = 4.333858!
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Style = "vertical-align: middle; white-space: inherit; ddo-wrap-mode: inherit"
        Me.txtAddress2.Text = "東京都見本区見本町"
        Me.txtAddress2.Top = 1.361811!
        Me.txtAddress2.Width = 2.752362!
        '
        'lblTitle
        '
        Me.lblTitle.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTitle.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblTitle.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTitle.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblTitle.CharacterSpacing = 5.0!
        Me.lblTitle.Height = 0.3149606!
        Me.lblTitle.HyperLink = Nothing
        Me.lblTitle.Left = 2.43937!
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-s" &
    "ize: 14.25pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblTitle.Text = "支払明細書"
        Me.lblTitle.Top = 0.2755905!
        Me.lblTitle.Width = 2.283465!
        '
        'lblCharge
        '
        Me.lblCharge.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCharge.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblCharge.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCharge.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblCharge.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCharge.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblCharge.Height = 0.2755905!
        Me.lblCharge.HyperLink = Nothing
        Me.lblCharge.Left = 0.0!
        Me.lblCharge.Name = "lblCharge"
        Me.lblCharge.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 14.25pt; font-weight: no" &
    "rmal; text-align: center; vertical-align: middle; ddo-char-set: 128"
        Me.lblCharge.Text = "合計支払金額"
        Me.lblCharge.Top = 1.968504!
        Me.lblCharge.Width = 1.299213!
        '
        'txtCharge
        '
        Me.txtCharge.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtCharge.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtCharge.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtCharge.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtCharge.Height = 0.2755905!
        Me.txtCharge.Left = 1.299213!
        Me.txtCharge.Name = "txtCharge"
        Me.txtCharge.Style = "font-size: 14.25pt; text-align: right; vertical-align: middle"
        Me.txtCharge.Text = "txtCharge"
        Me.txtCharge.Top = 1.968504!
        Me.txtCharge.Width = 1.381496!
        '
        'lblTaxIn
        '
        Me.lblTaxIn.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTaxIn.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblTaxIn.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTaxIn.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblTaxIn.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTaxIn.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblTaxIn.Height = 0.2755905!
        Me.lblTaxIn.HyperLink = Nothing
        Me.lblTaxIn.Left = 2.680709!
        Me.lblTaxIn.Name = "lblTaxIn"
        Me.lblTaxIn.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 12pt; font-weight: normal" &
    "; text-align: center; vertical-align: middle"
        Me.lblTaxIn.Text = "（税込）"
        Me.lblTaxIn.Top = 1.968504!
        Me.lblTaxIn.Width = 0.7086614!
        '
        'lblRiderShimei
        '
        Me.lblRiderShimei.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblRiderShimei.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblRiderShimei.Height = 0.2362205!
        Me.lblRiderShimei.HyperLink = Nothing
        Me.lblRiderShimei.Left = 0.0!
        Me.lblRiderShimei.Name = "lblRiderShimei"
        Me.lblRiderShimei.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: bol" &
    "d; text-align: left; vertical-align: bottom"
        Me.lblRiderShimei.Text = ""
        Me.lblRiderShimei.Top = 1.194095!
        Me.lblRiderShimei.Width = 3.38937!
        '
        'lblDriverName
        '
        Me.lblDriverName.Border.BottomColor = System.Drawing.Color.Green
        Me.lblDriverName.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDriverName.Border.LeftColor = System.Drawing.Color.Green
        Me.lblDriverName.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDriverName.Border.RightColor = System.Drawing.Color.Green
        Me.lblDriverName.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDriverName.Border.TopColor = System.Drawing.Color.Green
        Me.lblDriverName.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDriverName.Height = 0.2362205!
        Me.lblDriverName.HyperLink = Nothing
        Me.lblDriverName.Left = 0.0!
        Me.lblDriverName.Name = "lblDriverName"
        Me.lblDriverName.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-" &
    "size: 9pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblDriverName.Text = "ドライバー名"
        Me.lblDriverName.Top = 2.440945!
        Me.lblDriverName.Width = 3.543307!
        '
        'lblAgreedValue
        '
        Me.lblAgreedValue.Border.BottomColor = System.Drawing.Color.Green
        Me.lblAgreedValue.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblAgreedValue.Border.LeftColor = System.Drawing.Color.Green
        Me.lblAgreedValue.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblAgreedValue.Border.RightColor = System.Drawing.Color.Green
        Me.lblAgreedValue.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblAgreedValue.Border.TopColor = System.Drawing.Color.Green
        Me.lblAgreedValue.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblAgreedValue.Height = 0.2362205!
        Me.lblAgreedValue.HyperLink = Nothing
        Me.lblAgreedValue.Left = 3.546457!
        Me.lblAgreedValue.Name = "lblAgreedValue"
        Me.lblAgreedValue.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-" &
    "size: 9pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblAgreedValue.Text = "課税額合計"
        Me.lblAgreedValue.Top = 2.440945!
        Me.lblAgreedValue.Width = 0.7874016!
        '
        'lblSubmitDate
        '
        Me.lblSubmitDate.Height = 0.1968504!
        Me.lblSubmitDate.HyperLink = Nothing
        Me.lblSubmitDate.Left = 5.016141!
        Me.lblSubmitDate.MultiLine = False
        Me.lblSubmitDate.Name = "lblSubmitDate"
        Me.lblSubmitDate.Style = "color: RoyalBlue; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight:" &
    " normal; text-align: left; vertical-align: middle; white-space: nowrap"
        Me.lblSubmitDate.Text = "請求日："
        Me.lblSubmitDate.Top = 0.7318898!
        Me.lblSubmitDate.Width = 0.6299213!
        '
        'lblExtraCharge
        '
        Me.lblExtraCharge.Border.BottomColor = System.Drawing.Color.Green
        Me.lblExtraCharge.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblExtraCharge.Border.LeftColor = System.Drawing.Color.Green
        Me.lblExtraCharge.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblExtraCharge.Border.RightColor = System.Drawing.Color.Green
        Me.lblExtraCharge.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblExtraCharge.Border.TopColor = System.Drawing.Color.Green
        Me.lblExtraCharge.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblExtraCharge.Height = 0.2362205!
        Me.lblExtraCharge.HyperLink = Nothing
        Me.lblExtraCharge.Left = 4.333858!
        Me.lblExtraCharge.Name = "lblExtraCharge"
        Me.lblExtraCharge.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-" &
    "size: 9pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblExtraCharge.Text = "消費税"
        Me.lblExtraCharge.Top = 2.440945!
        Me.lblExtraCharge.Width = 0.625!
        '
        'lblDetailSum
        '
        Me.lblDetailSum.Border.BottomColor = System.Drawing.Color.Green
        Me.lblDetailSum.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDetailSum.Border.LeftColor = System.Drawing.Color.Green
        Me.lblDetailSum.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDetailSum.Border.RightColor = System.Drawing.Color.Green
        Me.lblDetailSum.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDetailSum.Border.TopColor = System.Drawing.Color.Green
        Me.lblDetailSum.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDetailSum.Height = 0.2362205!
        Me.lblDetailSum.HyperLink = Nothing
        Me.lblDetailSum.Left = 5.711811!
        Me.lblDetailSum.Name = "lblDetailSum"
        Me.lblDetailSum.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-" &
    "size: 9pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblDetailSum.Text = "調整費"
        Me.lblDetailSum.Top = 2.440945!
        Me.lblDetailSum.Width = 0.625!
        '
        'lblAdvance2
        '
        Me.lblAdvance2.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblAdvance2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblAdvance2.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblAdvance2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblAdvance2.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblAdvance2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblAdvance2.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblAdvance2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblAdvance2.Height = 0.2362205!
        Me.lblAdvance2.HyperLink = Nothing
        Me.lblAdvance2.Left = 4.959055!
        Me.lblAdvance2.Name = "lblAdvance2"
        Me.lblAdvance2.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-" &
    "size: 9pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblAdvance2.Text = "立替合計"
        Me.lblAdvance2.Top = 2.440945!
        Me.lblAdvance2.Width = 0.7527556!
        '
        'riSubmitDate
        '
        Me.riSubmitDate.CanGrow = False
        Me.riSubmitDate.FormatString = "{RunDateTime:yyyy/M/d}"
        Me.riSubmitDate.Height = 0.1968504!
        Me.riSubmitDate.Left = 5.646063!
        Me.riSubmitDate.MultiLine = False
        Me.riSubmitDate.Name = "riSubmitDate"
        Me.riSubmitDate.Style = "color: RoyalBlue; text-align: center; vertical-align: middle; white-space: nowr" &
    "ap"
        Me.riSubmitDate.Top = 0.7318898!
        Me.riSubmitDate.Width = 0.7480315!
        '
        'Label1
        '
        Me.Label1.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.Label1.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.Label1.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.Label1.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.Label1.Height = 0.2362205!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 6.337008!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-" &
    "size: 9pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.Label1.Text = "支払金額"
        Me.Label1.Top = 2.440945!
        Me.Label1.Width = 0.7496057!
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtDriverName, Me.txtAgreedValue, Me.txtExtraCharge, Me.txtDetailSum, Me.txtAdvanceDetail, Me.txtTotal})
        Me.Detail.Height = 0.2283465!
        Me.Detail.Name = "Detail"
        '
        'txtDriverName
        '
        Me.txtDriverName.Border.BottomColor = System.Drawing.Color.Green
        Me.txtDriverName.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtDriverName.Border.LeftColor = System.Drawing.Color.Green
        Me.txtDriverName.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtDriverName.Border.RightColor = System.Drawing.Color.Green
        Me.txtDriverName.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtDriverName.DataField = "DriverName"
        Me.txtDriverName.DistinctField = ""
        Me.txtDriverName.Height = 0.2283465!
        Me.txtDriverName.Left = 0.0!
        Me.txtDriverName.MultiLine = False
        Me.txtDriverName.Name = "txtDriverName"
        Me.txtDriverName.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 1, 1, 1)
        Me.txtDriverName.Style = "color: Black; font-size: 8pt; vertical-align: middle; white-space: nowrap"
        Me.txtDriverName.SummaryGroup = ""
        Me.txtDriverName.Text = "DriverName"
        Me.txtDriverName.Top = 0.0!
        Me.txtDriverName.Width = 3.543307!
        '
        'txtAgreedValue
        '
        Me.txtAgreedValue.Border.BottomColor = System.Drawing.Color.Green
        Me.txtAgreedValue.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtAgreedValue.Border.LeftColor = System.Drawing.Color.Green
        Me.txtAgreedValue.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtAgreedValue.Border.RightColor = System.Drawing.Color.Green
        Me.txtAgreedValue.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtAgreedValue.DataField = "SubTotal"
        Me.txtAgreedValue.Height = 0.2283465!
        Me.txtAgreedValue.Left = 3.543307!
        Me.txtAgreedValue.MultiLine = False
        Me.txtAgreedValue.Name = "txtAgreedValue"
        Me.txtAgreedValue.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0)
        Me.txtAgreedValue.Style = "font-size: 8.25pt; text-align: right; vertical-align: bottom; white-space: nowr" &
    "ap"
        Me.txtAgreedValue.Text = "SubTotal"
        Me.txtAgreedValue.Top = 0.0!
        Me.txtAgreedValue.Width = 0.7874016!
        '
        'txtExtraCharge
        '
        Me.txtExtraCharge.Border.BottomColor = System.Drawing.Color.Green
        Me.txtExtraCharge.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtExtraCharge.Border.LeftColor = System.Drawing.Color.Green
        Me.txtExtraCharge.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtExtraCharge.Border.RightColor = System.Drawing.Color.Green
        Me.txtExtraCharge.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtExtraCharge.DataField = "SalesTax"
        Me.txtExtraCharge.Height = 0.2283465!
        Me.txtExtraCharge.Left = 4.333858!
        Me.txtExtraCharge.MultiLine = False
        Me.txtExtraCharge.Name = "txtExtraCharge"
        Me.txtExtraCharge.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0)
        Me.txtExtraCharge.Style = "font-size: 8.25pt; text-align: right; vertical-align: bottom; white-space: nowr" &
    "ap"
        Me.txtExtraCharge.Text = "SalesTax"
        Me.txtExtraCharge.Top = 0.0!
        Me.txtExtraCharge.Width = 0.625!
        '
        'txtDetailSum
        '
        Me.txtDetailSum.Border.BottomColor = System.Drawing.Color.Green
        Me.txtDetailSum.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtDetailSum.Border.LeftColor = System.Drawing.Color.Green
        Me.txtDetailSum.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtDetailSum.Border.RightColor = System.Drawing.Color.Green
        Me.txtDetailSum.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtDetailSum.DataField = "Adjustment"
        Me.txtDetailSum.Height = 0.2283465!
        Me.txtDetailSum.Left = 5.711811!
        Me.txtDetailSum.MultiLine = False
        Me.txtDetailSum.Name = "txtDetailSum"
        Me.txtDetailSum.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0)
        Me.txtDetailSum.Style = "font-size: 8.25pt; text-align: right; vertical-align: bottom; white-space: nowr" &
    "ap"
        Me.txtDetailSum.Text = "Adjustment"
        Me.txtDetailSum.Top = 0.0!
        Me.txtDetailSum.Width = 0.625!
        '
        'txtAdvanceDetail
        '
        Me.txtAdvanceDetail.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtAdvanceDetail.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtAdvanceDetail.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtAdvanceDetail.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtAdvanceDetail.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtAdvanceDetail.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtAdvanceDetail.DataField = "Advance"
        Me.txtAdvanceDetail.Height = 0.2283465!
        Me.txtAdvanceDetail.Left = 4.959055!
        Me.txtAdvanceDetail.MultiLine = False
        Me.txtAdvanceDetail.Name = "txtAdvanceDetail"
        Me.txtAdvanceDetail.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0)
        Me.txtAdvanceDetail.Style = "font-size: 8.25pt; text-align: right; vertical-align: bottom; white-space: nowr" &
    "ap; ddo-char-set: 1"
        Me.txtAdvanceDetail.Text = "Advance"
        Me.txtAdvanceDetail.Top = 0.0!
        Me.txtAdvanceDetail.Width = 0.7527556!
        '
        'txtTotal
        '
        Me.txtTotal.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtTotal.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtTotal.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtTotal.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtTotal.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtTotal.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtTotal.CurrencyCulture = New System.Globalization.CultureInfo("ja-JP")
        Me.txtTotal.DataField = "Total"
        Me.txtTotal.Height = 0.2283465!
        Me.txtTotal.Left = 6.337008!
        Me.txtTotal.MultiLine = False
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.OutputFormat = "¥#,##0"
        Me.txtTotal.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0)
        Me.txtTotal.Style = "font-size: 8.25pt; text-align: right; vertical-align: bottom; white-space: nowr" &
    "ap; ddo-char-set: 1"
        Me.txtTotal.Text = "Total"
        Me.txtTotal.Top = 0.0!
        Me.txtTotal.Width = 0.7496057!
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.lblPrintDate})
        Me.PageFooter.Height = 0.6299213!
        Me.PageFooter.Name = "PageFooter"
        '
        'lblPrintDate
        '
        Me.lblPrintDate.DataField = ""
        Me.lblPrintDate.Height = 0.1023622!
        Me.lblPrintDate.HyperLink = Nothing
        Me.lblPrintDate.Left = 1.574803!
        Me.lblPrintDate.Name = "lblPrintDate"
        Me.lblPrintDate.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right"
        Me.lblPrintDate.Text = "印刷日時 2014/05/06 19:00"
        Me.lblPrintDate.Top = 0.2755905!
        Me.lblPrintDate.Width = 5.511811!
        '
        'SumHeader
        '
        Me.SumHeader.Height = 0.0!
        Me.SumHeader.Name = "SumHeader"
        '
        'SumFooter
        '
        Me.SumFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox3, Me.TextBox4, Me.TextBox5, Me.TextBox6, Me.TextBox7})
        Me.SumFooter.Height = 0.2366142!
        Me.SumFooter.Name = "SumFooter"
        '
        'TextBox3
        '
        Me.TextBox3.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.TextBox3.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.TextBox3.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.TextBox3.CurrencyCulture = New System.Globalization.CultureInfo("ja-JP")
        Me.TextBox3.DataField = "SubTotal"
        Me.TextBox3.Height = 0.2362205!
        Me.TextBox3.Left = 3.546457!
        Me.TextBox3.MultiLine = False
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.OutputFormat = "¥#,##0"
        Me.TextBox3.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0)
        Me.TextBox3.Style = "font-size: 8.25pt; text-align: right; vertical-align: bottom; white-space: nowr" &
    "ap"
        Me.TextBox3.SummaryRunning = GrapeCity.ActiveReports.SectionReportModel.SummaryRunning.Group
        Me.TextBox3.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.TextBox3.Text = "SubTotal"
        Me.TextBox3.Top = 0.0!
        Me.TextBox3.Width = 0.7874016!
        '
        'TextBox4
        '
        Me.TextBox4.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox4.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.TextBox4.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox4.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.TextBox4.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox4.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.TextBox4.CurrencyCulture = New System.Globalization.CultureInfo("ja-JP")
        Me.TextBox4.DataField = "SalesTax"
        Me.TextBox4.Height = 0.2362205!
        Me.TextBox4.Left = 4.333858!
        Me.TextBox4.MultiLine = False
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.OutputFormat = "¥#,##0"
        Me.TextBox4.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0)
        Me.TextBox4.Style = "font-size: 8.25pt; text-align: right; vertical-align: bottom; white-space: nowr" &
    "ap"
        Me.TextBox4.SummaryRunning = GrapeCity.ActiveReports.SectionReportModel.SummaryRunning.Group
        Me.TextBox4.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.TextBox4.Text = "SalesTax"
        Me.TextBox4.Top = 0.0!
        Me.TextBox4.Width = 0.625!
        '
        'TextBox5
        '
        Me.TextBox5.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox5.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.TextBox5.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox5.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.TextBox5.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox5.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.TextBox5.CurrencyCulture = New System.Globalization.CultureInfo("ja-JP")
        Me.TextBox5.DataField = "Adjustment"
        Me.TextBox5.Height = 0.2362205!
        Me.TextBox5.Left = 5.711811!
        Me.TextBox5.MultiLine = False
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.OutputFormat = "¥#,##0"
        Me.TextBox5.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0)
        Me.TextBox5.Style = "font-size: 8.25pt; text-align: right; vertical-align: bottom; white-space: nowr" &
    "ap"
        Me.TextBox5.SummaryRunning = GrapeCity.ActiveReports.SectionReportModel.SummaryRunning.Group
        Me.TextBox5.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.TextBox5.Text = "Adjustment"
        Me.TextBox5.Top = 0.0!
        Me.TextBox5.Width = 0.625!
        '
        'TextBox6
        '
        Me.TextBox6.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox6.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.TextBox6.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox6.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.TextBox6.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox6.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.TextBox6.CurrencyCulture = New System.Globalization.CultureInfo("ja-JP")
        Me.TextBox6.DataField = "Advance"
        Me.TextBox6.Height = 0.2362205!
        Me.TextBox6.Left = 4.959055!
        Me.TextBox6.MultiLine = False
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.OutputFormat = "¥#,##0"
        Me.TextBox6.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0)
        Me.TextBox6.Style = "font-size: 8.25pt; text-align: right; vertical-align: bottom; white-space: nowr" &
    "ap; ddo-char-set: 1"
        Me.TextBox6.SummaryRunning = GrapeCity.ActiveReports.SectionReportModel.SummaryRunning.Group
        Me.TextBox6.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.TextBox6.Text = "Advance"
        Me.TextBox6.Top = 0.0!
        Me.TextBox6.Width = 0.7527556!
        '
        'TextBox7
        '
        Me.TextBox7.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox7.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.TextBox7.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox7.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.TextBox7.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox7.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.TextBox7.CurrencyCulture = New System.Globalization.CultureInfo("ja-JP")
        Me.TextBox7.DataField = "Total"
        Me.TextBox7.Height = 0.2362205!
        Me.TextBox7.Left = 6.337008!
        Me.TextBox7.MultiLine = False
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.OutputFormat = "¥#,##0"
        Me.TextBox7.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0)
        Me.TextBox7.Style = "font-size: 8.25pt; text-align: right; vertical-align: bottom; white-space: nowr" &
    "ap; ddo-char-set: 1"
        Me.TextBox7.SummaryRunning = GrapeCity.ActiveReports.SectionReportModel.SummaryRunning.Group
        Me.TextBox7.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.TextBox7.Text = "Total"
        Me.TextBox7.Top = 0.0!
        Me.TextBox7.Width = 0.7492127!
        '
        'DriverBillCoverReport
        '
        Me.Culture = New System.Globalization.CultureInfo("ja-JP")
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.DefaultPaperSource = False
        Me.PageSettings.Duplex = GrapeCity.ActiveReports.Printing.Duplex.Simplex
        Me.PageSettings.Margins.Bottom = 0.0!
        Me.PageSettings.Margins.Left = 0.5511811!
        Me.PageSettings.Margins.Right = 0.5511811!
        Me.PageSettings.Margins.Top = 0.0!
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = GrapeCity.ActiveReports.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 7.114567!
        Me.ScriptLanguage = "VB.NET"
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.SumHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.SumFooter)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; font-famil" &
            "y: ""ＭＳ Ｐゴシック""; font-size: 10pt; ddo-char-set: 128", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; ddo-char-set: 128", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; ddo-char-set: 128", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"))
        CType(Me.txtCompanyName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riPage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZipCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAddress2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTaxIn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblRiderShimei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDriverName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAgreedValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSubmitDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblExtraCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDetailSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAdvance2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riSubmitDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDriverName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAgreedValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExtraCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDetailSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAdvanceDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPrintDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter
    Private WithEvents txtZipCode As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtAddress2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtCompanyName As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblTitle As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblCharge As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblTaxIn As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtCharge As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblRiderShimei As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblDriverName As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblAgreedValue As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtDriverName As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblSubmitDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents riSubmitDate As GrapeCity.ActiveReports.SectionReportModel.ReportInfo
    Private WithEvents riPage As GrapeCity.ActiveReports.SectionReportModel.ReportInfo
    Private WithEvents lblExtraCharge As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblDetailSum As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblAdvance2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPrintDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtTotal As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents SumHeader As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
    Private WithEvents SumFooter As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
    Private WithEvents TextBox3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox4 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox5 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox6 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox7 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtAgreedValue As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtExtraCharge As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtDetailSum As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtAdvanceDetail As GrapeCity.ActiveReports.SectionReportModel.TextBox

End Class
