<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class DriverBillReport
    Inherits Belmeren.dss.Business.BaseReport

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    'メモ: 以下のプロシージャは ActiveReports デザイナで必要です。 
    'デザイナを使用して変更できます。  
    'コード エディタを使用して変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.txtCompanyName = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.riPage = New GrapeCity.ActiveReports.SectionReportModel.ReportInfo()
        Me.lblBill = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtZipCode = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtAddress2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTitle = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblCharge = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtCharge = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTaxIn = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblRiderShimei = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblRiderSeal = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblRiderAddess = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblRiderNo = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtRiderCode = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtRiderName = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblHaiku = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblReceiptAddress = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblAgreedValue = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblDeliverAddress = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSubmitDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblReSubmit = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSales = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblPer = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblExtraCharge = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblDetailSum = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblAdvance2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.customerBarcode = New GrapeCity.ActiveReports.SectionReportModel.Barcode()
        Me.txtDriverAddress = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.riSubmitDate = New GrapeCity.ActiveReports.SectionReportModel.ReportInfo()
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.txtReceiptAddress = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtDate = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtHaiku = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtDeliverAddress = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtAgreedValue = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtPer = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtExtraCharge = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtDetailSum = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblReceiptName = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblDeliverName = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtAdvanceDetail = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtSalesValue = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        Me.lblPrintDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtMemo = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.GroupHeader1 = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.GroupFooter1 = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        Me.lblInvoiceNumber = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtInvoiceNumber = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        CType(Me.txtCompanyName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riPage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBill, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZipCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAddress2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTaxIn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblRiderShimei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblRiderSeal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblRiderAddess, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblRiderNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRiderCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRiderName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHaiku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReceiptAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAgreedValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDeliverAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSubmitDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReSubmit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblExtraCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDetailSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAdvance2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDriverAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riSubmitDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReceiptAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHaiku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDeliverAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAgreedValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExtraCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDetailSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReceiptName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDeliverName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAdvanceDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSalesValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPrintDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblInvoiceNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInvoiceNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtCompanyName, Me.riPage, Me.lblBill, Me.txtZipCode, Me.txtAddress2, Me.lblTitle, Me.lblCharge, Me.txtCharge, Me.lblTaxIn, Me.lblRiderShimei, Me.lblRiderSeal, Me.lblRiderAddess, Me.lblRiderNo, Me.txtRiderCode, Me.txtRiderName, Me.lblDate, Me.lblHaiku, Me.lblReceiptAddress, Me.lblAgreedValue, Me.lblDeliverAddress, Me.lblSubmitDate, Me.lblReSubmit, Me.lblSales, Me.lblPer, Me.lblExtraCharge, Me.lblDetailSum, Me.lblAdvance2, Me.customerBarcode, Me.txtDriverAddress, Me.riSubmitDate, Me.lblInvoiceNumber, Me.txtInvoiceNumber})
        Me.PageHeader.Height = 2.755906!
        Me.PageHeader.Name = "PageHeader"
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtCompanyName.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtCompanyName.Height = 0.2362204!
        Me.txtCompanyName.Left = 0!
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Style = "vertical-align: middle; white-space: nowrap"
        Me.txtCompanyName.Text = Nothing
        Me.txtCompanyName.Top = 1.233465!
        Me.txtCompanyName.Width = 3.624803!
        '
        'riPage
        '
        Me.riPage.CanGrow = False
        Me.riPage.FormatString = "{PageNumber} / {PageCount}"
        Me.riPage.Height = 0.1968504!
        Me.riPage.Left = 6.578347!
        Me.riPage.MultiLine = False
        Me.riPage.Name = "riPage"
        Me.riPage.Style = "color: RoyalBlue; text-align: right; vertical-align: middle; white-space: nowrap"
        Me.riPage.Top = 0.7318898!
        Me.riPage.Width = 0.5362206!
        '
        'lblBill
        '
        Me.lblBill.Height = 0.2362205!
        Me.lblBill.HyperLink = Nothing
        Me.lblBill.Left = 0!
        Me.lblBill.Name = "lblBill"
        Me.lblBill.Style = "font-size: 11.25pt; vertical-align: middle"
        Me.lblBill.Text = "下記の通りご請求申し上げます。"
        Me.lblBill.Top = 1.963779!
        Me.lblBill.Width = 4.079134!
        '
        'txtZipCode
        '
        Me.txtZipCode.Height = 0.1968504!
        Me.txtZipCode.Left = 0!
        Me.txtZipCode.Name = "txtZipCode"
        Me.txtZipCode.Style = "vertical-align: middle; white-space: nowrap"
        Me.txtZipCode.Text = "txtZipCode"
        Me.txtZipCode.Top = 0.7318898!
        Me.txtZipCode.Width = 0.984252!
        '
        'txtAddress2
        '
        Me.txtAddress2.Height = 0.1968504!
        Me.txtAddress2.Left = 0!
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Style = "vertical-align: middle; white-space: inherit; ddo-wrap-mode: inherit"
        Me.txtAddress2.Text = "東京都見本区例町"
        Me.txtAddress2.Top = 0.9972442!
        Me.txtAddress2.Width = 4.079134!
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
        Me.lblTitle.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-size:" &
    " 14.25pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblTitle.Text = "請求書"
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
        Me.lblCharge.Left = 0!
        Me.lblCharge.Name = "lblCharge"
        Me.lblCharge.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 14.25pt; font-weight: normal; t" &
    "ext-align: center; vertical-align: middle; ddo-char-set: 128"
        Me.lblCharge.Text = "合計請求金額"
        Me.lblCharge.Top = 2.230315!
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
        Me.txtCharge.Top = 2.230315!
        Me.txtCharge.Width = 1.377953!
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
        Me.lblTaxIn.Left = 2.677165!
        Me.lblTaxIn.Name = "lblTaxIn"
        Me.lblTaxIn.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 12pt; font-weight: normal; t" &
    "ext-align: center; vertical-align: middle"
        Me.lblTaxIn.Text = "（税込）"
        Me.lblTaxIn.Top = 2.230315!
        Me.lblTaxIn.Width = 0.7086614!
        '
        'lblRiderShimei
        '
        Me.lblRiderShimei.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblRiderShimei.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblRiderShimei.Height = 0.2362205!
        Me.lblRiderShimei.HyperLink = Nothing
        Me.lblRiderShimei.Left = 4.133859!
        Me.lblRiderShimei.Name = "lblRiderShimei"
        Me.lblRiderShimei.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: bold; tex" &
    "t-align: left; vertical-align: bottom"
        Me.lblRiderShimei.Text = "氏名"
        Me.lblRiderShimei.Top = 1.233563!
        Me.lblRiderShimei.Width = 2.559055!
        '
        'lblRiderSeal
        '
        Me.lblRiderSeal.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblRiderSeal.Height = 0.2362205!
        Me.lblRiderSeal.HyperLink = Nothing
        Me.lblRiderSeal.Left = 6.692914!
        Me.lblRiderSeal.Name = "lblRiderSeal"
        Me.lblRiderSeal.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: bold; tex" &
    "t-align: right; vertical-align: bottom"
        Me.lblRiderSeal.Text = "印"
        Me.lblRiderSeal.Top = 1.233563!
        Me.lblRiderSeal.Width = 0.3937006!
        '
        'lblRiderAddess
        '
        Me.lblRiderAddess.Height = 0.1968504!
        Me.lblRiderAddess.HyperLink = Nothing
        Me.lblRiderAddess.Left = 4.133858!
        Me.lblRiderAddess.Name = "lblRiderAddess"
        Me.lblRiderAddess.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: bold; tex" &
    "t-align: left; vertical-align: bottom"
        Me.lblRiderAddess.Text = "住所"
        Me.lblRiderAddess.Top = 1.811024!
        Me.lblRiderAddess.Width = 0.3937007!
        '
        'lblRiderNo
        '
        Me.lblRiderNo.Height = 0.1875!
        Me.lblRiderNo.HyperLink = Nothing
        Me.lblRiderNo.Left = 4.133859!
        Me.lblRiderNo.Name = "lblRiderNo"
        Me.lblRiderNo.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: normal; t" &
    "ext-align: left; vertical-align: bottom"
        Me.lblRiderNo.Text = "No."
        Me.lblRiderNo.Top = 1.006693!
        Me.lblRiderNo.Width = 0.2755905!
        '
        'txtRiderCode
        '
        Me.txtRiderCode.Height = 0.1875!
        Me.txtRiderCode.Left = 4.409449!
        Me.txtRiderCode.Name = "txtRiderCode"
        Me.txtRiderCode.Style = "font-size: 11.25pt"
        Me.txtRiderCode.Text = "txtRiderCode"
        Me.txtRiderCode.Top = 1.006693!
        Me.txtRiderCode.Width = 0.7086614!
        '
        'txtRiderName
        '
        Me.txtRiderName.Height = 0.1875!
        Me.txtRiderName.Left = 5.131496!
        Me.txtRiderName.Name = "txtRiderName"
        Me.txtRiderName.Style = "font-size: 11.25pt; white-space: inherit; ddo-wrap-mode: inherit"
        Me.txtRiderName.Text = "txtRiderName"
        Me.txtRiderName.Top = 1.006693!
        Me.txtRiderName.Width = 1.98307!
        '
        'lblDate
        '
        Me.lblDate.Border.BottomColor = System.Drawing.Color.Green
        Me.lblDate.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDate.Border.LeftColor = System.Drawing.Color.Green
        Me.lblDate.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDate.Border.RightColor = System.Drawing.Color.Green
        Me.lblDate.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDate.Border.TopColor = System.Drawing.Color.Green
        Me.lblDate.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDate.Height = 0.1653543!
        Me.lblDate.HyperLink = Nothing
        Me.lblDate.Left = 0!
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-size: " &
    "9pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblDate.Text = "日付"
        Me.lblDate.Top = 2.590551!
        Me.lblDate.Width = 0.7086614!
        '
        'lblHaiku
        '
        Me.lblHaiku.Border.BottomColor = System.Drawing.Color.Green
        Me.lblHaiku.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblHaiku.Border.LeftColor = System.Drawing.Color.Green
        Me.lblHaiku.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblHaiku.Border.RightColor = System.Drawing.Color.Green
        Me.lblHaiku.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblHaiku.Border.TopColor = System.Drawing.Color.Green
        Me.lblHaiku.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblHaiku.Height = 0.1653543!
        Me.lblHaiku.HyperLink = Nothing
        Me.lblHaiku.Left = 0.7086615!
        Me.lblHaiku.Name = "lblHaiku"
        Me.lblHaiku.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-size: " &
    "9pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblHaiku.Text = "便名"
        Me.lblHaiku.Top = 2.590551!
        Me.lblHaiku.Width = 0.7913385!
        '
        'lblReceiptAddress
        '
        Me.lblReceiptAddress.Border.BottomColor = System.Drawing.Color.Green
        Me.lblReceiptAddress.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblReceiptAddress.Border.LeftColor = System.Drawing.Color.Green
        Me.lblReceiptAddress.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblReceiptAddress.Border.RightColor = System.Drawing.Color.Green
        Me.lblReceiptAddress.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblReceiptAddress.Border.TopColor = System.Drawing.Color.Green
        Me.lblReceiptAddress.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblReceiptAddress.Height = 0.1653543!
        Me.lblReceiptAddress.HyperLink = Nothing
        Me.lblReceiptAddress.Left = 1.5!
        Me.lblReceiptAddress.Name = "lblReceiptAddress"
        Me.lblReceiptAddress.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-size:" &
    " 9pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblReceiptAddress.Text = "荷受先"
        Me.lblReceiptAddress.Top = 2.590551!
        Me.lblReceiptAddress.Width = 1.0625!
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
        Me.lblAgreedValue.Height = 0.1653543!
        Me.lblAgreedValue.HyperLink = Nothing
        Me.lblAgreedValue.Left = 4.5625!
        Me.lblAgreedValue.Name = "lblAgreedValue"
        Me.lblAgreedValue.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-size:" &
    " 9pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblAgreedValue.Text = "請負金額"
        Me.lblAgreedValue.Top = 2.590551!
        Me.lblAgreedValue.Width = 0.625!
        '
        'lblDeliverAddress
        '
        Me.lblDeliverAddress.Border.BottomColor = System.Drawing.Color.Green
        Me.lblDeliverAddress.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDeliverAddress.Border.LeftColor = System.Drawing.Color.Green
        Me.lblDeliverAddress.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDeliverAddress.Border.RightColor = System.Drawing.Color.Green
        Me.lblDeliverAddress.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDeliverAddress.Border.TopColor = System.Drawing.Color.Green
        Me.lblDeliverAddress.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDeliverAddress.Height = 0.1653543!
        Me.lblDeliverAddress.HyperLink = Nothing
        Me.lblDeliverAddress.Left = 2.5625!
        Me.lblDeliverAddress.Name = "lblDeliverAddress"
        Me.lblDeliverAddress.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-size:" &
    " 9pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblDeliverAddress.Text = "荷届先"
        Me.lblDeliverAddress.Top = 2.590551!
        Me.lblDeliverAddress.Width = 1.0625!
        '
        'lblSubmitDate
        '
        Me.lblSubmitDate.Height = 0.1968504!
        Me.lblSubmitDate.HyperLink = Nothing
        Me.lblSubmitDate.Left = 5.131496!
        Me.lblSubmitDate.MultiLine = False
        Me.lblSubmitDate.Name = "lblSubmitDate"
        Me.lblSubmitDate.Style = "color: RoyalBlue; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: norm" &
    "al; text-align: left; vertical-align: middle; white-space: nowrap"
        Me.lblSubmitDate.Text = "請求日："
        Me.lblSubmitDate.Top = 0.7318898!
        Me.lblSubmitDate.Width = 0.6299213!
        '
        'lblReSubmit
        '
        Me.lblReSubmit.CharacterSpacing = 5.0!
        Me.lblReSubmit.Height = 0.2755906!
        Me.lblReSubmit.HyperLink = Nothing
        Me.lblReSubmit.Left = 5.960237!
        Me.lblReSubmit.Name = "lblReSubmit"
        Me.lblReSubmit.Style = "color: Crimson; font-family: ＭＳ ゴシック; font-size: 18pt; font-weight: normal; te" &
    "xt-align: center; vertical-align: middle"
        Me.lblReSubmit.Text = "再発行"
        Me.lblReSubmit.Top = 0.3669292!
        Me.lblReSubmit.Width = 1.102362!
        '
        'lblSales
        '
        Me.lblSales.Border.BottomColor = System.Drawing.Color.Green
        Me.lblSales.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSales.Border.LeftColor = System.Drawing.Color.Green
        Me.lblSales.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSales.Border.RightColor = System.Drawing.Color.Green
        Me.lblSales.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSales.Border.TopColor = System.Drawing.Color.Green
        Me.lblSales.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSales.Height = 0.1653543!
        Me.lblSales.HyperLink = Nothing
        Me.lblSales.Left = 3.625!
        Me.lblSales.Name = "lblSales"
        Me.lblSales.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-size:" &
    " 9pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblSales.Text = "売上金額"
        Me.lblSales.Top = 2.590551!
        Me.lblSales.Width = 0.625!
        '
        'lblPer
        '
        Me.lblPer.Border.BottomColor = System.Drawing.Color.Green
        Me.lblPer.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblPer.Border.LeftColor = System.Drawing.Color.Green
        Me.lblPer.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblPer.Border.RightColor = System.Drawing.Color.Green
        Me.lblPer.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblPer.Border.TopColor = System.Drawing.Color.Green
        Me.lblPer.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblPer.Height = 0.1653543!
        Me.lblPer.HyperLink = Nothing
        Me.lblPer.Left = 4.25!
        Me.lblPer.Name = "lblPer"
        Me.lblPer.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-size:" &
    " 9pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblPer.Text = "％"
        Me.lblPer.Top = 2.590551!
        Me.lblPer.Width = 0.3125!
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
        Me.lblExtraCharge.Height = 0.1653543!
        Me.lblExtraCharge.HyperLink = Nothing
        Me.lblExtraCharge.Left = 5.1875!
        Me.lblExtraCharge.Name = "lblExtraCharge"
        Me.lblExtraCharge.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-size:" &
    " 9pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblExtraCharge.Text = "その他"
        Me.lblExtraCharge.Top = 2.590551!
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
        Me.lblDetailSum.Height = 0.1653543!
        Me.lblDetailSum.HyperLink = Nothing
        Me.lblDetailSum.Left = 5.8125!
        Me.lblDetailSum.Name = "lblDetailSum"
        Me.lblDetailSum.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-size:" &
    " 9pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblDetailSum.Text = "小計"
        Me.lblDetailSum.Top = 2.590551!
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
        Me.lblAdvance2.Height = 0.1653543!
        Me.lblAdvance2.HyperLink = Nothing
        Me.lblAdvance2.Left = 6.4375!
        Me.lblAdvance2.Name = "lblAdvance2"
        Me.lblAdvance2.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-size:" &
    " 9pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblAdvance2.Text = "立替金額"
        Me.lblAdvance2.Top = 2.590551!
        Me.lblAdvance2.Width = 0.625!
        '
        'customerBarcode
        '
        Me.customerBarcode.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.customerBarcode.Code128Options = ""
        Me.customerBarcode.Code49Options = ""
        Me.customerBarcode.DataMatrixOptions = "EncodingCodePage=932"
        Me.customerBarcode.Font = New GrapeCity.ActiveReports.Document.Drawing.Font("Courier New", 8.0!)
        Me.customerBarcode.GS1CompositeOptions = ""
        Me.customerBarcode.Height = 0.111!
        Me.customerBarcode.Left = 0!
        Me.customerBarcode.MaxiCodeOptions = ""
        Me.customerBarcode.MicroPDF417Options = ""
        Me.customerBarcode.MicroQRCodeOptions = "EncodingCodePage=932"
        Me.customerBarcode.Name = "customerBarcode"
        Me.customerBarcode.PDF417Options = ""
        Me.customerBarcode.QRCodeOptions = "EncodingCodePage=932"
        Me.customerBarcode.QuietZoneBottom = 0!
        Me.customerBarcode.QuietZoneLeft = 0!
        Me.customerBarcode.QuietZoneRight = 0!
        Me.customerBarcode.QuietZoneTop = 0!
        Me.customerBarcode.RssExpandedStackedOptions = ""
        Me.customerBarcode.Top = 1.574803!
        Me.customerBarcode.Width = 3.149606!
        '
        'txtDriverAddress
        '
        Me.txtDriverAddress.Height = 0.4907317!
        Me.txtDriverAddress.Left = 4.562598!
        Me.txtDriverAddress.Name = "txtDriverAddress"
        Me.txtDriverAddress.Text = "〒0000000" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "東京都見本区例町1-2-3" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "見本ビル1F"
        Me.txtDriverAddress.Top = 1.811024!
        Me.txtDriverAddress.Width = 2.524016!
        '
        'riSubmitDate
        '
        Me.riSubmitDate.CanGrow = False
        Me.riSubmitDate.FormatString = "{RunDateTime:yyyy/M/d}"
        Me.riSubmitDate.Height = 0.1968504!
        Me.riSubmitDate.Left = 5.761418!
        Me.riSubmitDate.MultiLine = False
        Me.riSubmitDate.Name = "riSubmitDate"
        Me.riSubmitDate.Style = "color: RoyalBlue; text-align: center; vertical-align: middle; white-space: nowrap"
        Me.riSubmitDate.Top = 0.7318898!
        Me.riSubmitDate.Width = 0.7480315!
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtReceiptAddress, Me.txtDate, Me.txtHaiku, Me.txtDeliverAddress, Me.txtAgreedValue, Me.txtPer, Me.txtExtraCharge, Me.txtDetailSum, Me.lblReceiptName, Me.lblDeliverName, Me.txtAdvanceDetail, Me.txtSalesValue})
        Me.Detail.Height = 0.2759843!
        Me.Detail.Name = "Detail"
        '
        'txtReceiptAddress
        '
        Me.txtReceiptAddress.Border.BottomColor = System.Drawing.Color.Green
        Me.txtReceiptAddress.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtReceiptAddress.Border.LeftColor = System.Drawing.Color.Green
        Me.txtReceiptAddress.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtReceiptAddress.Border.RightColor = System.Drawing.Color.Green
        Me.txtReceiptAddress.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtReceiptAddress.DataField = "ReceiptAddress"
        Me.txtReceiptAddress.DistinctField = ""
        Me.txtReceiptAddress.Height = 0.2755905!
        Me.txtReceiptAddress.Left = 1.5!
        Me.txtReceiptAddress.MultiLine = False
        Me.txtReceiptAddress.Name = "txtReceiptAddress"
        Me.txtReceiptAddress.Padding = New GrapeCity.ActiveReports.PaddingEx(1, 0, 0, 0)
        Me.txtReceiptAddress.Style = "color: Black; font-size: 8pt; vertical-align: bottom; white-space: nowrap"
        Me.txtReceiptAddress.SummaryGroup = ""
        Me.txtReceiptAddress.Text = "ReceiptAddress"
        Me.txtReceiptAddress.Top = 0!
        Me.txtReceiptAddress.Width = 1.0625!
        '
        'txtDate
        '
        Me.txtDate.Border.BottomColor = System.Drawing.Color.Green
        Me.txtDate.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtDate.Border.LeftColor = System.Drawing.Color.Green
        Me.txtDate.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtDate.Border.RightColor = System.Drawing.Color.Green
        Me.txtDate.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtDate.DataField = "AccountDate"
        Me.txtDate.DistinctField = ""
        Me.txtDate.Height = 0.2755905!
        Me.txtDate.Left = 0!
        Me.txtDate.MultiLine = False
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 1, 2, 1)
        Me.txtDate.ShrinkToFit = True
        Me.txtDate.Style = "color: Black; font-size: 8.25pt; text-align: center; vertical-align: middle; white" &
    "-space: nowrap; ddo-shrink-to-fit: true"
        Me.txtDate.SummaryGroup = ""
        Me.txtDate.Text = "2013/10/10"
        Me.txtDate.Top = 0!
        Me.txtDate.Width = 0.7086614!
        '
        'txtHaiku
        '
        Me.txtHaiku.Border.BottomColor = System.Drawing.Color.Green
        Me.txtHaiku.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtHaiku.Border.LeftColor = System.Drawing.Color.Green
        Me.txtHaiku.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtHaiku.Border.RightColor = System.Drawing.Color.Green
        Me.txtHaiku.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtHaiku.DataField = "OrderTypeName"
        Me.txtHaiku.DistinctField = ""
        Me.txtHaiku.Height = 0.2755905!
        Me.txtHaiku.Left = 0.7086615!
        Me.txtHaiku.MultiLine = False
        Me.txtHaiku.Name = "txtHaiku"
        Me.txtHaiku.Padding = New GrapeCity.ActiveReports.PaddingEx(1, 1, 1, 1)
        Me.txtHaiku.Style = "color: Black; font-size: 8pt; vertical-align: middle; white-space: nowrap"
        Me.txtHaiku.SummaryGroup = ""
        Me.txtHaiku.Text = "OrderTypeName"
        Me.txtHaiku.Top = 0!
        Me.txtHaiku.Width = 0.7913385!
        '
        'txtDeliverAddress
        '
        Me.txtDeliverAddress.Border.BottomColor = System.Drawing.Color.Green
        Me.txtDeliverAddress.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtDeliverAddress.Border.LeftColor = System.Drawing.Color.Green
        Me.txtDeliverAddress.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtDeliverAddress.Border.RightColor = System.Drawing.Color.Green
        Me.txtDeliverAddress.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtDeliverAddress.DataField = "DeliverAddress"
        Me.txtDeliverAddress.DistinctField = ""
        Me.txtDeliverAddress.Height = 0.2755905!
        Me.txtDeliverAddress.Left = 2.5625!
        Me.txtDeliverAddress.MultiLine = False
        Me.txtDeliverAddress.Name = "txtDeliverAddress"
        Me.txtDeliverAddress.Padding = New GrapeCity.ActiveReports.PaddingEx(1, 0, 0, 0)
        Me.txtDeliverAddress.Style = "color: Black; font-size: 8pt; vertical-align: bottom; white-space: nowrap"
        Me.txtDeliverAddress.SummaryGroup = ""
        Me.txtDeliverAddress.Text = "DeliverAddress"
        Me.txtDeliverAddress.Top = 0!
        Me.txtDeliverAddress.Width = 1.0625!
        '
        'txtAgreedValue
        '
        Me.txtAgreedValue.Border.BottomColor = System.Drawing.Color.Green
        Me.txtAgreedValue.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtAgreedValue.Border.LeftColor = System.Drawing.Color.Green
        Me.txtAgreedValue.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtAgreedValue.Border.RightColor = System.Drawing.Color.Green
        Me.txtAgreedValue.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtAgreedValue.DataField = "Agreed"
        Me.txtAgreedValue.Height = 0.2755905!
        Me.txtAgreedValue.Left = 4.5625!
        Me.txtAgreedValue.MultiLine = False
        Me.txtAgreedValue.Name = "txtAgreedValue"
        Me.txtAgreedValue.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0)
        Me.txtAgreedValue.Style = "font-size: 8.25pt; text-align: right; vertical-align: middle; white-space: nowrap"
        Me.txtAgreedValue.Text = "Agreed"
        Me.txtAgreedValue.Top = 0!
        Me.txtAgreedValue.Width = 0.625!
        '
        'txtPer
        '
        Me.txtPer.Border.BottomColor = System.Drawing.Color.Green
        Me.txtPer.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtPer.Border.LeftColor = System.Drawing.Color.Green
        Me.txtPer.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtPer.Border.RightColor = System.Drawing.Color.Green
        Me.txtPer.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtPer.DataField = "Rate"
        Me.txtPer.Height = 0.2755905!
        Me.txtPer.Left = 4.25!
        Me.txtPer.MultiLine = False
        Me.txtPer.Name = "txtPer"
        Me.txtPer.Style = "font-size: 8.25pt; text-align: center; vertical-align: middle; white-space: nowrap" &
    "; ddo-char-set: 1"
        Me.txtPer.Text = "Rate"
        Me.txtPer.Top = 0!
        Me.txtPer.Width = 0.3125!
        '
        'txtExtraCharge
        '
        Me.txtExtraCharge.Border.BottomColor = System.Drawing.Color.Green
        Me.txtExtraCharge.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtExtraCharge.Border.LeftColor = System.Drawing.Color.Green
        Me.txtExtraCharge.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtExtraCharge.Border.RightColor = System.Drawing.Color.Green
        Me.txtExtraCharge.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtExtraCharge.DataField = "ExtraSum"
        Me.txtExtraCharge.Height = 0.2755905!
        Me.txtExtraCharge.Left = 5.1875!
        Me.txtExtraCharge.MultiLine = False
        Me.txtExtraCharge.Name = "txtExtraCharge"
        Me.txtExtraCharge.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0)
        Me.txtExtraCharge.Style = "font-size: 8.25pt; text-align: right; vertical-align: middle; white-space: nowrap"
        Me.txtExtraCharge.Text = "ExtraSum"
        Me.txtExtraCharge.Top = 0!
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
        Me.txtDetailSum.DataField = "Total"
        Me.txtDetailSum.Height = 0.2755905!
        Me.txtDetailSum.Left = 5.8125!
        Me.txtDetailSum.MultiLine = False
        Me.txtDetailSum.Name = "txtDetailSum"
        Me.txtDetailSum.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0)
        Me.txtDetailSum.Style = "font-size: 8.25pt; text-align: right; vertical-align: middle; white-space: nowrap"
        Me.txtDetailSum.Text = "Total"
        Me.txtDetailSum.Top = 0!
        Me.txtDetailSum.Width = 0.625!
        '
        'lblReceiptName
        '
        Me.lblReceiptName.DataField = "ReceiptName"
        Me.lblReceiptName.Height = 0.1496063!
        Me.lblReceiptName.HyperLink = Nothing
        Me.lblReceiptName.Left = 1.52!
        Me.lblReceiptName.Name = "lblReceiptName"
        Me.lblReceiptName.Style = "color: Black; font-size: 8pt; vertical-align: middle; white-space: nowrap"
        Me.lblReceiptName.Text = "ReceiptName"
        Me.lblReceiptName.Top = 0.008661417!
        Me.lblReceiptName.Width = 1.0!
        '
        'lblDeliverName
        '
        Me.lblDeliverName.DataField = "DeliverName"
        Me.lblDeliverName.Height = 0.1496063!
        Me.lblDeliverName.HyperLink = Nothing
        Me.lblDeliverName.Left = 2.602362!
        Me.lblDeliverName.Name = "lblDeliverName"
        Me.lblDeliverName.Style = "font-size: 8pt; vertical-align: middle; white-space: nowrap"
        Me.lblDeliverName.Text = "DeliverName"
        Me.lblDeliverName.Top = 0.008661417!
        Me.lblDeliverName.Width = 0.9375!
        '
        'txtAdvanceDetail
        '
        Me.txtAdvanceDetail.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtAdvanceDetail.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtAdvanceDetail.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtAdvanceDetail.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtAdvanceDetail.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtAdvanceDetail.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtAdvanceDetail.DataField = "DriverAdvance"
        Me.txtAdvanceDetail.Height = 0.2755905!
        Me.txtAdvanceDetail.Left = 6.4375!
        Me.txtAdvanceDetail.MultiLine = False
        Me.txtAdvanceDetail.Name = "txtAdvanceDetail"
        Me.txtAdvanceDetail.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0)
        Me.txtAdvanceDetail.Style = "font-size: 8.25pt; text-align: right; vertical-align: middle; white-space: nowrap" &
    "; ddo-char-set: 1"
        Me.txtAdvanceDetail.Text = "DriverAdvance"
        Me.txtAdvanceDetail.Top = 0!
        Me.txtAdvanceDetail.Width = 0.625!
        '
        'txtSalesValue
        '
        Me.txtSalesValue.Border.BottomColor = System.Drawing.Color.Green
        Me.txtSalesValue.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSalesValue.Border.LeftColor = System.Drawing.Color.Green
        Me.txtSalesValue.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSalesValue.Border.RightColor = System.Drawing.Color.Green
        Me.txtSalesValue.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSalesValue.DataField = "Sales"
        Me.txtSalesValue.Height = 0.2755905!
        Me.txtSalesValue.Left = 3.625!
        Me.txtSalesValue.MultiLine = False
        Me.txtSalesValue.Name = "txtSalesValue"
        Me.txtSalesValue.Style = "font-size: 8.25pt; text-align: right; vertical-align: middle; white-space: nowrap" &
    "; ddo-char-set: 1"
        Me.txtSalesValue.Text = "Sales"
        Me.txtSalesValue.Top = 0!
        Me.txtSalesValue.Width = 0.625!
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.lblPrintDate})
        Me.PageFooter.Height = 0.5511811!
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
        Me.lblPrintDate.Top = 0.1574803!
        Me.lblPrintDate.Width = 5.511811!
        '
        'txtMemo
        '
        Me.txtMemo.Border.BottomColor = System.Drawing.Color.Green
        Me.txtMemo.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtMemo.Border.LeftColor = System.Drawing.Color.Green
        Me.txtMemo.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtMemo.Border.RightColor = System.Drawing.Color.Green
        Me.txtMemo.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtMemo.CanGrow = False
        Me.txtMemo.Height = 0.4362204!
        Me.txtMemo.Left = 0!
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 4, 2, 2)
        Me.txtMemo.Style = "font-size: 8.25pt; text-align: left; vertical-align: top; white-space: nowrap"
        Me.txtMemo.Text = "txtMemo"
        Me.txtMemo.Top = 0!
        Me.txtMemo.Width = 4.645669!
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Height = 0!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtMemo})
        Me.GroupFooter1.Height = 0.4362204!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'lblInvoiceNumber
        '
        Me.lblInvoiceNumber.DataField = ""
        Me.lblInvoiceNumber.Height = 0.1968504!
        Me.lblInvoiceNumber.HyperLink = Nothing
        Me.lblInvoiceNumber.Left = 4.133858!
        Me.lblInvoiceNumber.Name = "lblInvoiceNumber"
        Me.lblInvoiceNumber.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: bold; tex" &
    "t-align: left; vertical-align: bottom"
        Me.lblInvoiceNumber.Text = "登録番号："
        Me.lblInvoiceNumber.Top = 1.574803!
        Me.lblInvoiceNumber.Width = 0.8208662!
        '
        'txtInvoiceNumber
        '
        Me.txtInvoiceNumber.DataField = ""
        Me.txtInvoiceNumber.DistinctField = ""
        Me.txtInvoiceNumber.Height = 0.1875!
        Me.txtInvoiceNumber.Left = 5.11811!
        Me.txtInvoiceNumber.Name = "txtInvoiceNumber"
        Me.txtInvoiceNumber.Style = "color: Black; font-size: 11.25pt; white-space: inherit; ddo-wrap-mode: inherit"
        Me.txtInvoiceNumber.SummaryGroup = ""
        Me.txtInvoiceNumber.Text = "txtInvoiceNumber"
        Me.txtInvoiceNumber.Top = 1.584252!
        Me.txtInvoiceNumber.Width = 1.837402!
        '
        'DriverBillReport
        '
        Me.Culture = New System.Globalization.CultureInfo("ja-JP")
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.DefaultPaperSource = False
        Me.PageSettings.Duplex = GrapeCity.ActiveReports.Printing.Duplex.Simplex
        Me.PageSettings.Margins.Bottom = 0!
        Me.PageSettings.Margins.Left = 0.5511811!
        Me.PageSettings.Margins.Right = 0.5511811!
        Me.PageSettings.Margins.Top = 0!
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = GrapeCity.ActiveReports.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 7.114583!
        Me.ScriptLanguage = "VB.NET"
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.GroupHeader1)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.GroupFooter1)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; font-famil" &
            "y: ""ＭＳ Ｐゴシック""; font-size: 10pt; ddo-char-set: 128", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; ddo-char-set: 128", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; ddo-char-set: 128", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"))
        CType(Me.txtCompanyName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riPage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBill, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZipCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAddress2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTaxIn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblRiderShimei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblRiderSeal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblRiderAddess, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblRiderNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRiderCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRiderName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHaiku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReceiptAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAgreedValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDeliverAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSubmitDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReSubmit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSales, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblExtraCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDetailSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAdvance2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDriverAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riSubmitDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReceiptAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHaiku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDeliverAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAgreedValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExtraCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDetailSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReceiptName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDeliverName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAdvanceDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSalesValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPrintDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblInvoiceNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInvoiceNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter
    Private WithEvents txtZipCode As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtAddress2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtCompanyName As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblTitle As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblBill As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblCharge As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblTaxIn As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtCharge As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblRiderShimei As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblRiderSeal As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblRiderAddess As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtRiderName As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblHaiku As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReceiptAddress As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblAgreedValue As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblDeliverAddress As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtDate As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtHaiku As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtReceiptAddress As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtDeliverAddress As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtMemo As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblSubmitDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents riSubmitDate As GrapeCity.ActiveReports.SectionReportModel.ReportInfo
    Private WithEvents riPage As GrapeCity.ActiveReports.SectionReportModel.ReportInfo
    Private WithEvents lblReSubmit As GrapeCity.ActiveReports.SectionReportModel.Label
    Public WithEvents txtAgreedValue As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblSales As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPer As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblExtraCharge As GrapeCity.ActiveReports.SectionReportModel.Label
    Public WithEvents txtSalesValue As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Public WithEvents txtPer As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Public WithEvents txtExtraCharge As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblDetailSum As GrapeCity.ActiveReports.SectionReportModel.Label
    Public WithEvents txtDetailSum As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblReceiptName As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblDeliverName As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents txtAdvanceDetail As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblAdvance2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPrintDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents customerBarcode As GrapeCity.ActiveReports.SectionReportModel.Barcode
    Private WithEvents lblRiderNo As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtRiderCode As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtDriverAddress As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents GroupHeader1 As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
    Private WithEvents GroupFooter1 As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
    Private WithEvents lblInvoiceNumber As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtInvoiceNumber As GrapeCity.ActiveReports.SectionReportModel.TextBox
End Class
