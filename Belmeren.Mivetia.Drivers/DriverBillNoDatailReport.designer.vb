<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DriverBillNoDatailReport
    Inherits Belmeren.dss.Business.BaseReport

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'メソッドはコンポーネント デザイナで必要です。
    'コード エディターを使用して変更できます。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.riSubmitDate = New GrapeCity.ActiveReports.SectionReportModel.ReportInfo()
        Me.lblBill = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtZipCode = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtAddress2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtCompanyName = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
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
        Me.lblSubmitDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.riPage = New GrapeCity.ActiveReports.SectionReportModel.ReportInfo()
        Me.lblReSubmit = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSalesSubtotal2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtSalesAllowance = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblSalesTax2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtSalesTax2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblSubtotal2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtSubtotal2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTotal2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtTotal2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblOther = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtSalesSubtotal2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtContractBase2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtSumAgreedValue2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblSumAgreedValue2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblContractBase2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.AdvanceAllowance = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtAdjustment = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.customerBarcode = New GrapeCity.ActiveReports.SectionReportModel.Barcode()
        Me.txtDriverAddress = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblInvoiceNumber = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtInvoiceNumber = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        Me.lblPrintDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        CType(Me.riSubmitDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBill, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZipCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAddress2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCompanyName, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.lblSubmitDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riPage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReSubmit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSalesSubtotal2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSalesAllowance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSalesTax2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSalesTax2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSubtotal2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSubtotal2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTotal2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotal2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOther, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSalesSubtotal2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContractBase2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSumAgreedValue2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSumAgreedValue2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblContractBase2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AdvanceAllowance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAdjustment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDriverAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblInvoiceNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInvoiceNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPrintDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.riSubmitDate, Me.lblBill, Me.txtZipCode, Me.txtAddress2, Me.txtCompanyName, Me.lblTitle, Me.lblCharge, Me.txtCharge, Me.lblTaxIn, Me.lblRiderShimei, Me.lblRiderSeal, Me.lblRiderAddess, Me.lblRiderNo, Me.txtRiderCode, Me.txtRiderName, Me.lblSubmitDate, Me.riPage, Me.lblReSubmit, Me.lblSalesSubtotal2, Me.txtSalesAllowance, Me.lblSalesTax2, Me.txtSalesTax2, Me.lblSubtotal2, Me.txtSubtotal2, Me.lblTotal2, Me.txtTotal2, Me.lblOther, Me.txtSalesSubtotal2, Me.txtContractBase2, Me.txtSumAgreedValue2, Me.lblSumAgreedValue2, Me.lblContractBase2, Me.Label1, Me.AdvanceAllowance, Me.Label2, Me.txtAdjustment, Me.customerBarcode, Me.txtDriverAddress, Me.lblInvoiceNumber, Me.txtInvoiceNumber})
        Me.PageHeader.Height = 4.0!
        Me.PageHeader.Name = "PageHeader"
        '
        'riSubmitDate
        '
        Me.riSubmitDate.CanGrow = False
        Me.riSubmitDate.FormatString = "{RunDateTime:yyyy/MM/dd}"
        Me.riSubmitDate.Height = 0.1968504!
        Me.riSubmitDate.Left = 5.761417!
        Me.riSubmitDate.MultiLine = False
        Me.riSubmitDate.Name = "riSubmitDate"
        Me.riSubmitDate.Style = "color: RoyalBlue; text-align: center; vertical-align: middle; white-space: nowrap" & _
    ""
        Me.riSubmitDate.Top = 0.7318898!
        Me.riSubmitDate.Width = 0.7480315!
        '
        'lblBill
        '
        Me.lblBill.Height = 0.2362205!
        Me.lblBill.HyperLink = Nothing
        Me.lblBill.Left = 0.0!
        Me.lblBill.Name = "lblBill"
        Me.lblBill.Style = "font-size: 11pt; vertical-align: middle"
        Me.lblBill.Text = "下記の通りご請求申し上げます。"
        Me.lblBill.Top = 1.96378!
        Me.lblBill.Width = 4.039764!
        '
        'txtZipCode
        '
        Me.txtZipCode.Height = 0.1968504!
        Me.txtZipCode.Left = 0.0!
        Me.txtZipCode.Name = "txtZipCode"
        Me.txtZipCode.Style = "vertical-align: middle; white-space: nowrap"
        Me.txtZipCode.Text = "txtZipCode"
        Me.txtZipCode.Top = 0.9712598!
        Me.txtZipCode.Width = 0.984252!
        '
        'txtAddress2
        '
        Me.txtAddress2.Height = 0.1968504!
        Me.txtAddress2.Left = 0.0!
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Style = "vertical-align: middle; white-space: nowrap"
        Me.txtAddress2.Text = "txtAddress2"
        Me.txtAddress2.Top = 1.16811!
        Me.txtAddress2.Width = 3.110236!
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtCompanyName.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtCompanyName.Height = 0.2362204!
        Me.txtCompanyName.Left = 0.0!
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Style = "vertical-align: middle; white-space: nowrap"
        Me.txtCompanyName.Text = "txtCompanyName"
        Me.txtCompanyName.Top = 1.406693!
        Me.txtCompanyName.Width = 2.716536!
        '
        'lblTitle
        '
        Me.lblTitle.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTitle.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblTitle.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTitle.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblTitle.CharacterSpacing = 5.0!
        Me.lblTitle.Height = 0.3149606!
        Me.lblTitle.HyperLink = Nothing
        Me.lblTitle.Left = 2.43937!
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: ＭＳ ゴシック; font-size: 14." & _
    "25pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblTitle.Text = "請求書"
        Me.lblTitle.Top = 0.3275591!
        Me.lblTitle.Width = 2.283465!
        '
        'lblCharge
        '
        Me.lblCharge.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCharge.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblCharge.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCharge.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblCharge.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCharge.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblCharge.Height = 0.3149606!
        Me.lblCharge.HyperLink = Nothing
        Me.lblCharge.Left = 0.0!
        Me.lblCharge.Name = "lblCharge"
        Me.lblCharge.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 14.25pt; font-weight: normal; tex" & _
    "t-align: center; vertical-align: middle; ddo-char-set: 128"
        Me.lblCharge.Text = "合計請求金額"
        Me.lblCharge.Top = 2.230315!
        Me.lblCharge.Width = 1.299213!
        '
        'txtCharge
        '
        Me.txtCharge.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtCharge.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtCharge.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtCharge.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtCharge.Height = 0.3149606!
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
        Me.lblTaxIn.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblTaxIn.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTaxIn.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblTaxIn.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTaxIn.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblTaxIn.Height = 0.3149606!
        Me.lblTaxIn.HyperLink = Nothing
        Me.lblTaxIn.Left = 2.677165!
        Me.lblTaxIn.Name = "lblTaxIn"
        Me.lblTaxIn.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 12pt; font-weight: normal; text-al" & _
    "ign: center; vertical-align: middle"
        Me.lblTaxIn.Text = "（税込）"
        Me.lblTaxIn.Top = 2.230315!
        Me.lblTaxIn.Width = 0.7086614!
        '
        'lblRiderShimei
        '
        Me.lblRiderShimei.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblRiderShimei.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblRiderShimei.Height = 0.2362205!
        Me.lblRiderShimei.HyperLink = Nothing
        Me.lblRiderShimei.Left = 4.100788!
        Me.lblRiderShimei.Name = "lblRiderShimei"
        Me.lblRiderShimei.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: bold; text-al" & _
    "ign: left; vertical-align: bottom"
        Me.lblRiderShimei.Text = "氏名"
        Me.lblRiderShimei.Top = 1.406693!
        Me.lblRiderShimei.Width = 2.559055!
        '
        'lblRiderSeal
        '
        Me.lblRiderSeal.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblRiderSeal.Height = 0.2362205!
        Me.lblRiderSeal.HyperLink = Nothing
        Me.lblRiderSeal.Left = 6.659842!
        Me.lblRiderSeal.Name = "lblRiderSeal"
        Me.lblRiderSeal.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: bold; text-al" & _
    "ign: right; vertical-align: bottom"
        Me.lblRiderSeal.Text = "印"
        Me.lblRiderSeal.Top = 1.406693!
        Me.lblRiderSeal.Width = 0.3937006!
        '
        'lblRiderAddess
        '
        Me.lblRiderAddess.Height = 0.1968504!
        Me.lblRiderAddess.HyperLink = Nothing
        Me.lblRiderAddess.Left = 4.100788!
        Me.lblRiderAddess.Name = "lblRiderAddess"
        Me.lblRiderAddess.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: bold; text-al" & _
    "ign: left; vertical-align: bottom"
        Me.lblRiderAddess.Text = "住所"
        Me.lblRiderAddess.Top = 2.007874!
        Me.lblRiderAddess.Width = 0.3937007!
        '
        'lblRiderNo
        '
        Me.lblRiderNo.Height = 0.1875!
        Me.lblRiderNo.HyperLink = Nothing
        Me.lblRiderNo.Left = 4.100788!
        Me.lblRiderNo.Name = "lblRiderNo"
        Me.lblRiderNo.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: normal; tex" & _
    "t-align: left; vertical-align: bottom"
        Me.lblRiderNo.Text = "No."
        Me.lblRiderNo.Top = 1.16811!
        Me.lblRiderNo.Width = 0.2913386!
        '
        'txtRiderCode
        '
        Me.txtRiderCode.Height = 0.1875!
        Me.txtRiderCode.Left = 4.413385!
        Me.txtRiderCode.Name = "txtRiderCode"
        Me.txtRiderCode.Style = "font-size: 11.25pt"
        Me.txtRiderCode.Text = "txtRiderCode"
        Me.txtRiderCode.Top = 1.16811!
        Me.txtRiderCode.Width = 0.7086614!
        '
        'txtRiderName
        '
        Me.txtRiderName.Height = 0.1875!
        Me.txtRiderName.Left = 5.131496!
        Me.txtRiderName.Name = "txtRiderName"
        Me.txtRiderName.Style = "font-size: 11.25pt"
        Me.txtRiderName.Text = "txtRiderName"
        Me.txtRiderName.Top = 1.16811!
        Me.txtRiderName.Width = 1.931102!
        '
        'lblSubmitDate
        '
        Me.lblSubmitDate.Height = 0.1968504!
        Me.lblSubmitDate.HyperLink = Nothing
        Me.lblSubmitDate.Left = 5.131496!
        Me.lblSubmitDate.MultiLine = False
        Me.lblSubmitDate.Name = "lblSubmitDate"
        Me.lblSubmitDate.Style = "color: RoyalBlue; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: normal; t" & _
    "ext-align: left; vertical-align: middle; white-space: nowrap"
        Me.lblSubmitDate.Text = "請求日："
        Me.lblSubmitDate.Top = 0.7318898!
        Me.lblSubmitDate.Width = 0.6299213!
        '
        'riPage
        '
        Me.riPage.CanGrow = False
        Me.riPage.FormatString = "{PageNumber} / {PageCount}"
        Me.riPage.Height = 0.1968504!
        Me.riPage.Left = 6.578346!
        Me.riPage.MultiLine = False
        Me.riPage.Name = "riPage"
        Me.riPage.Style = "color: RoyalBlue; text-align: right; vertical-align: middle; white-space: nowrap"
        Me.riPage.Top = 0.7318898!
        Me.riPage.Width = 0.5362205!
        '
        'lblReSubmit
        '
        Me.lblReSubmit.CharacterSpacing = 5.0!
        Me.lblReSubmit.Height = 0.2755906!
        Me.lblReSubmit.HyperLink = Nothing
        Me.lblReSubmit.Left = 5.960236!
        Me.lblReSubmit.Name = "lblReSubmit"
        Me.lblReSubmit.Style = "color: Crimson; font-family: ＭＳ ゴシック; font-size: 18pt; font-weight: normal; text-" & _
    "align: center; vertical-align: middle"
        Me.lblReSubmit.Text = "再発行"
        Me.lblReSubmit.Top = 0.3669291!
        Me.lblReSubmit.Width = 1.102362!
        '
        'lblSalesSubtotal2
        '
        Me.lblSalesSubtotal2.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblSalesSubtotal2.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSalesSubtotal2.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblSalesSubtotal2.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSalesSubtotal2.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblSalesSubtotal2.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSalesSubtotal2.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblSalesSubtotal2.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSalesSubtotal2.Height = 0.31!
        Me.lblSalesSubtotal2.HyperLink = Nothing
        Me.lblSalesSubtotal2.Left = 0.0!
        Me.lblSalesSubtotal2.Name = "lblSalesSubtotal2"
        Me.lblSalesSubtotal2.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: 9" & _
    "pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblSalesSubtotal2.Text = "売上合計"
        Me.lblSalesSubtotal2.Top = 3.25!
        Me.lblSalesSubtotal2.Width = 0.7874016!
        '
        'txtSalesAllowance
        '
        Me.txtSalesAllowance.Border.BottomColor = System.Drawing.Color.Green
        Me.txtSalesAllowance.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSalesAllowance.Border.LeftColor = System.Drawing.Color.Green
        Me.txtSalesAllowance.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSalesAllowance.Border.RightColor = System.Drawing.Color.Green
        Me.txtSalesAllowance.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSalesAllowance.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtSalesAllowance.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSalesAllowance.Height = 0.3!
        Me.txtSalesAllowance.Left = 2.362205!
        Me.txtSalesAllowance.Name = "txtSalesAllowance"
        Me.txtSalesAllowance.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middle" & _
    "; white-space: nowrap"
        Me.txtSalesAllowance.Text = "txtSalesAllowance"
        Me.txtSalesAllowance.Top = 3.559843!
        Me.txtSalesAllowance.Width = 0.7874016!
        '
        'lblSalesTax2
        '
        Me.lblSalesTax2.Border.BottomColor = System.Drawing.Color.Green
        Me.lblSalesTax2.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSalesTax2.Border.LeftColor = System.Drawing.Color.Green
        Me.lblSalesTax2.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSalesTax2.Border.RightColor = System.Drawing.Color.Green
        Me.lblSalesTax2.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSalesTax2.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblSalesTax2.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSalesTax2.Height = 0.3125!
        Me.lblSalesTax2.HyperLink = Nothing
        Me.lblSalesTax2.Left = 3.937008!
        Me.lblSalesTax2.Name = "lblSalesTax2"
        Me.lblSalesTax2.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: 9" & _
    "pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblSalesTax2.Text = "消費税"
        Me.lblSalesTax2.Top = 3.25!
        Me.lblSalesTax2.Width = 0.6692914!
        '
        'txtSalesTax2
        '
        Me.txtSalesTax2.Border.BottomColor = System.Drawing.Color.Green
        Me.txtSalesTax2.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSalesTax2.Border.LeftColor = System.Drawing.Color.Green
        Me.txtSalesTax2.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSalesTax2.Border.RightColor = System.Drawing.Color.Green
        Me.txtSalesTax2.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSalesTax2.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtSalesTax2.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSalesTax2.Height = 0.3!
        Me.txtSalesTax2.Left = 3.937008!
        Me.txtSalesTax2.Name = "txtSalesTax2"
        Me.txtSalesTax2.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middle" & _
    "; white-space: nowrap"
        Me.txtSalesTax2.Text = "txtSalesTax"
        Me.txtSalesTax2.Top = 3.559843!
        Me.txtSalesTax2.Width = 0.6692914!
        '
        'lblSubtotal2
        '
        Me.lblSubtotal2.Border.BottomColor = System.Drawing.Color.DarkGreen
        Me.lblSubtotal2.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Dot
        Me.lblSubtotal2.Border.LeftColor = System.Drawing.Color.Green
        Me.lblSubtotal2.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSubtotal2.Border.RightColor = System.Drawing.Color.Green
        Me.lblSubtotal2.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSubtotal2.Border.TopColor = System.Drawing.Color.Green
        Me.lblSubtotal2.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSubtotal2.Height = 0.31!
        Me.lblSubtotal2.HyperLink = Nothing
        Me.lblSubtotal2.Left = 3.149606!
        Me.lblSubtotal2.Name = "lblSubtotal2"
        Me.lblSubtotal2.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: 9" & _
    "pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblSubtotal2.Text = "小 計"
        Me.lblSubtotal2.Top = 3.25!
        Me.lblSubtotal2.Width = 0.7874016!
        '
        'txtSubtotal2
        '
        Me.txtSubtotal2.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtSubtotal2.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSubtotal2.Border.LeftColor = System.Drawing.Color.Green
        Me.txtSubtotal2.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSubtotal2.Border.RightColor = System.Drawing.Color.Green
        Me.txtSubtotal2.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSubtotal2.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtSubtotal2.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSubtotal2.Height = 0.3!
        Me.txtSubtotal2.Left = 3.149606!
        Me.txtSubtotal2.Name = "txtSubtotal2"
        Me.txtSubtotal2.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middle" & _
    "; white-space: nowrap"
        Me.txtSubtotal2.Text = "txtSubtotal"
        Me.txtSubtotal2.Top = 3.559843!
        Me.txtSubtotal2.Width = 0.7874016!
        '
        'lblTotal2
        '
        Me.lblTotal2.Border.BottomColor = System.Drawing.Color.Green
        Me.lblTotal2.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblTotal2.Border.LeftColor = System.Drawing.Color.Green
        Me.lblTotal2.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblTotal2.Border.RightColor = System.Drawing.Color.Green
        Me.lblTotal2.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblTotal2.Border.TopColor = System.Drawing.Color.Green
        Me.lblTotal2.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblTotal2.Height = 0.31!
        Me.lblTotal2.HyperLink = Nothing
        Me.lblTotal2.Left = 6.187402!
        Me.lblTotal2.Name = "lblTotal2"
        Me.lblTotal2.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: 9" & _
    "pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblTotal2.Text = "合計請求金額"
        Me.lblTotal2.Top = 3.25!
        Me.lblTotal2.Width = 0.8661417!
        '
        'txtTotal2
        '
        Me.txtTotal2.Border.BottomColor = System.Drawing.Color.Green
        Me.txtTotal2.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtTotal2.Border.LeftColor = System.Drawing.Color.Green
        Me.txtTotal2.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtTotal2.Border.RightColor = System.Drawing.Color.Green
        Me.txtTotal2.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtTotal2.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtTotal2.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtTotal2.Height = 0.3!
        Me.txtTotal2.Left = 6.187402!
        Me.txtTotal2.Name = "txtTotal2"
        Me.txtTotal2.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middle" & _
    "; white-space: nowrap"
        Me.txtTotal2.Text = "txtTotal"
        Me.txtTotal2.Top = 3.559843!
        Me.txtTotal2.Width = 0.8661418!
        '
        'lblOther
        '
        Me.lblOther.Border.BottomColor = System.Drawing.Color.Green
        Me.lblOther.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblOther.Border.LeftColor = System.Drawing.Color.Green
        Me.lblOther.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblOther.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblOther.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblOther.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblOther.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblOther.Height = 0.31!
        Me.lblOther.HyperLink = Nothing
        Me.lblOther.Left = 2.362205!
        Me.lblOther.Name = "lblOther"
        Me.lblOther.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: 9" & _
    "pt; font-weight: normal; text-align: center; vertical-align: bottom"
        Me.lblOther.Text = "課税手当" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "合計"
        Me.lblOther.Top = 3.25!
        Me.lblOther.Width = 0.7874016!
        '
        'txtSalesSubtotal2
        '
        Me.txtSalesSubtotal2.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtSalesSubtotal2.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSalesSubtotal2.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtSalesSubtotal2.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSalesSubtotal2.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtSalesSubtotal2.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSalesSubtotal2.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtSalesSubtotal2.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSalesSubtotal2.Height = 0.3!
        Me.txtSalesSubtotal2.Left = 0.0!
        Me.txtSalesSubtotal2.Name = "txtSalesSubtotal2"
        Me.txtSalesSubtotal2.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middle" & _
    "; white-space: nowrap"
        Me.txtSalesSubtotal2.Text = "txtSalesSubtotal"
        Me.txtSalesSubtotal2.Top = 3.559843!
        Me.txtSalesSubtotal2.Width = 0.7874016!
        '
        'txtContractBase2
        '
        Me.txtContractBase2.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtContractBase2.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtContractBase2.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtContractBase2.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtContractBase2.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtContractBase2.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtContractBase2.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtContractBase2.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtContractBase2.Height = 0.3!
        Me.txtContractBase2.Left = 0.7874016!
        Me.txtContractBase2.Name = "txtContractBase2"
        Me.txtContractBase2.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middle" & _
    "; white-space: nowrap"
        Me.txtContractBase2.Text = "txtContractBase"
        Me.txtContractBase2.Top = 3.559843!
        Me.txtContractBase2.Width = 0.7874016!
        '
        'txtSumAgreedValue2
        '
        Me.txtSumAgreedValue2.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtSumAgreedValue2.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSumAgreedValue2.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtSumAgreedValue2.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSumAgreedValue2.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtSumAgreedValue2.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSumAgreedValue2.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtSumAgreedValue2.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtSumAgreedValue2.Height = 0.3!
        Me.txtSumAgreedValue2.Left = 1.574803!
        Me.txtSumAgreedValue2.Name = "txtSumAgreedValue2"
        Me.txtSumAgreedValue2.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middle" & _
    "; white-space: nowrap"
        Me.txtSumAgreedValue2.Text = "txtSumAgreedValue"
        Me.txtSumAgreedValue2.Top = 3.559843!
        Me.txtSumAgreedValue2.Width = 0.7874016!
        '
        'lblSumAgreedValue2
        '
        Me.lblSumAgreedValue2.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblSumAgreedValue2.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSumAgreedValue2.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblSumAgreedValue2.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSumAgreedValue2.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblSumAgreedValue2.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSumAgreedValue2.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblSumAgreedValue2.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblSumAgreedValue2.Height = 0.31!
        Me.lblSumAgreedValue2.HyperLink = Nothing
        Me.lblSumAgreedValue2.Left = 1.574803!
        Me.lblSumAgreedValue2.Name = "lblSumAgreedValue2"
        Me.lblSumAgreedValue2.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: 9" & _
    "pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblSumAgreedValue2.Text = "請負金額"
        Me.lblSumAgreedValue2.Top = 3.25!
        Me.lblSumAgreedValue2.Width = 0.7874016!
        '
        'lblContractBase2
        '
        Me.lblContractBase2.Border.BottomColor = System.Drawing.Color.Green
        Me.lblContractBase2.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblContractBase2.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblContractBase2.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblContractBase2.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblContractBase2.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Dot
        Me.lblContractBase2.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblContractBase2.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblContractBase2.Height = 0.31!
        Me.lblContractBase2.HyperLink = Nothing
        Me.lblContractBase2.Left = 0.7874016!
        Me.lblContractBase2.Name = "lblContractBase2"
        Me.lblContractBase2.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: 9" & _
    "pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblContractBase2.Text = "基本請負額"
        Me.lblContractBase2.Top = 3.25!
        Me.lblContractBase2.Width = 0.7874016!
        '
        'Label1
        '
        Me.Label1.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Dot
        Me.Label1.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.Label1.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.Label1.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.Label1.Height = 0.31!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 4.606299!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: 9" & _
    "pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.Label1.Text = "非課税合計"
        Me.Label1.Top = 3.25!
        Me.Label1.Width = 0.7874016!
        '
        'AdvanceAllowance
        '
        Me.AdvanceAllowance.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.AdvanceAllowance.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.AdvanceAllowance.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.AdvanceAllowance.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.AdvanceAllowance.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.AdvanceAllowance.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.AdvanceAllowance.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.AdvanceAllowance.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.AdvanceAllowance.Height = 0.3!
        Me.AdvanceAllowance.Left = 4.606299!
        Me.AdvanceAllowance.Name = "AdvanceAllowance"
        Me.AdvanceAllowance.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middle" & _
    "; white-space: nowrap"
        Me.AdvanceAllowance.Text = "AdvanceAllowance"
        Me.AdvanceAllowance.Top = 3.559843!
        Me.AdvanceAllowance.Width = 0.7874016!
        '
        'Label2
        '
        Me.Label2.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Dot
        Me.Label2.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.Label2.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.Label2.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.Label2.Height = 0.31!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 5.400001!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "background-color: #D0FFD0; color: DarkGreen; font-family: MS UI Gothic; font-size: 9" & _
    "pt; font-weight: normal; text-align: center; vertical-align: middle"
        Me.Label2.Text = "調整額"
        Me.Label2.Top = 3.25!
        Me.Label2.Width = 0.7874014!
        '
        'txtAdjustment
        '
        Me.txtAdjustment.Border.BottomColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtAdjustment.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtAdjustment.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtAdjustment.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtAdjustment.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtAdjustment.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtAdjustment.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtAdjustment.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.txtAdjustment.Height = 0.3!
        Me.txtAdjustment.Left = 5.400001!
        Me.txtAdjustment.Name = "txtAdjustment"
        Me.txtAdjustment.Style = "font-family: MS UI Gothic; font-size: 9pt; text-align: right; vertical-align: middle" & _
    "; white-space: nowrap"
        Me.txtAdjustment.Text = "txtAdjustment"
        Me.txtAdjustment.Top = 3.559843!
        Me.txtAdjustment.Width = 0.7874014!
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
        Me.customerBarcode.Left = 0.0!
        Me.customerBarcode.MaxiCodeOptions = ""
        Me.customerBarcode.MicroPDF417Options = ""
        Me.customerBarcode.MicroQRCodeOptions = "EncodingCodePage=932"
        Me.customerBarcode.Name = "customerBarcode"
        Me.customerBarcode.PDF417Options = ""
        Me.customerBarcode.QRCodeOptions = "EncodingCodePage=932"
        Me.customerBarcode.QuietZoneBottom = 0.0!
        Me.customerBarcode.QuietZoneLeft = 0.0!
        Me.customerBarcode.QuietZoneRight = 0.0!
        Me.customerBarcode.QuietZoneTop = 0.0!
        Me.customerBarcode.RssExpandedStackedOptions = ""
        Me.customerBarcode.Top = 1.719291!
        Me.customerBarcode.Width = 3.149606!
        '
        'txtDriverAddress
        '
        Me.txtDriverAddress.Height = 0.4907317!
        Me.txtDriverAddress.Left = 4.496063!
        Me.txtDriverAddress.Name = "txtDriverAddress"
        Me.txtDriverAddress.Text = "〒1000000" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "東京都千代田区見本町1-2-3" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "サンプルビル1F"
        Me.txtDriverAddress.Top = 2.007874!
        Me.txtDriverAddress.Width = 2.590551!
        '
        'lblInvoiceNumber
        '
        Me.lblInvoiceNumber.Height = 0.1968504!
        Me.lblInvoiceNumber.HyperLink = Nothing
        Me.lblInvoiceNumber.Left = 4.100788!
        Me.lblInvoiceNumber.Name = "lblInvoiceNumber"
        Me.lblInvoiceNumber.Style = "color: Black; font-family: ＭＳ ゴシック; font-size: 11.25pt; font-weight: bold; text-al" & _
    "ign: left; vertical-align: bottom"
        Me.lblInvoiceNumber.Text = "登録番号："
        Me.lblInvoiceNumber.Top = 1.732283!
        Me.lblInvoiceNumber.Width = 0.820866!
        '
        'txtInvoiceNumber
        '
        Me.txtInvoiceNumber.DistinctField = ""
        Me.txtInvoiceNumber.Height = 0.1875!
        Me.txtInvoiceNumber.Left = 5.00315!
        Me.txtInvoiceNumber.Name = "txtInvoiceNumber"
        Me.txtInvoiceNumber.Style = "color: Black; font-size: 11.25pt; white-space: inherit; ddo-wrap-mode: inherit"
        Me.txtInvoiceNumber.SummaryGroup = ""
        Me.txtInvoiceNumber.Text = "txtInvoiceNumber"
        Me.txtInvoiceNumber.Top = 1.732283!
        Me.txtInvoiceNumber.Width = 1.837401!
        '
        'Detail
        '
        Me.Detail.Height = 0.0!
        Me.Detail.Name = "Detail"
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.lblPrintDate})
        Me.PageFooter.Height = 0.5905512!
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
        Me.lblPrintDate.Top = 0.1968504!
        Me.lblPrintDate.Width = 5.511811!
        '
        'DriverBillNoDatailReport
        '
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
        Me.PrintWidth = 7.125!
        Me.ScriptLanguage = "VB.NET"
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; font-f" & _
                    "amily: ""ＭＳ Ｐゴシック""; font-size: 10pt; ddo-char-set: 128", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; ddo-char-set: 128", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; ddo-char-set: 128", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"))
        CType(Me.riSubmitDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBill, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZipCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAddress2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCompanyName, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.lblSubmitDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riPage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReSubmit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSalesSubtotal2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSalesAllowance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSalesTax2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSalesTax2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSubtotal2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSubtotal2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTotal2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotal2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOther, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSalesSubtotal2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtContractBase2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSumAgreedValue2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSumAgreedValue2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblContractBase2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AdvanceAllowance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAdjustment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDriverAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblInvoiceNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInvoiceNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPrintDate, System.ComponentModel.ISupportInitialize).EndInit()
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
    Private WithEvents lblRiderNo As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtRiderCode As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtRiderName As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblSubmitDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents riSubmitDate As GrapeCity.ActiveReports.SectionReportModel.ReportInfo
    Private WithEvents riPage As GrapeCity.ActiveReports.SectionReportModel.ReportInfo
    Private WithEvents lblReSubmit As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblOther As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSalesTax2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtSalesTax2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblSubtotal2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtSubtotal2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblTotal2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtTotal2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblSalesSubtotal2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtSalesSubtotal2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtContractBase2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtSumAgreedValue2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblContractBase2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSumAgreedValue2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents AdvanceAllowance As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtAdjustment As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblPrintDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents customerBarcode As GrapeCity.ActiveReports.SectionReportModel.Barcode
    Private WithEvents txtDriverAddress As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtSalesAllowance As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblInvoiceNumber As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtInvoiceNumber As GrapeCity.ActiveReports.SectionReportModel.TextBox
End Class
