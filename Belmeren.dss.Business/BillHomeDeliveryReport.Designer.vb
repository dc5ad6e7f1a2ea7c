Partial Public NotInheritable Class BillHomeDeliveryReport
    Inherits BaseReport

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BillHomeDeliveryReport))
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.pictureSeal = New GrapeCity.ActiveReports.SectionReportModel.Picture()
        Me.txtSubmitDate = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTitle = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.ShapeTitle = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.txtBillerAddress = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtAccountAddress = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtAccountCode = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.customerBarcode = New GrapeCity.ActiveReports.SectionReportModel.Barcode()
        Me.lblComment = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSeikyuuNo = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSubmitDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtSeikyuuNo = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblPresentCharge = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblPreviousCharge = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblPreviousReceipt = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblPreviousAdjustment = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblCarryOver = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblPresentBalance = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtPresentCharge = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtPreviousCharge = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtPreviousReceipt = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtPreviousAdjustment = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtCarryOver = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtPresentBalance = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.LineHeaderVertical1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineHeaderVertical2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineHeaderVertical3 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineHeaderVertical4 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineHeaderVertical5 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineHeaderHorizontal1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.riSubmitDate = New GrapeCity.ActiveReports.SectionReportModel.ReportInfo()
        Me.lblReSubmit = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.reportInfo = New GrapeCity.ActiveReports.SectionReportModel.ReportInfo()
        Me.txtBankAccount = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtAccountTelephone = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblPayPlanDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtPayPlanDate = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line4 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line5 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line6 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line7 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.shapeSeal = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.lblBillPeriod = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtBillPeriod = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lineSeal0 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.lblSeal1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSeal2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSeal3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lineSeal2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.lineSeal1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.ShapeHeader = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.lblInvoiceNumber = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtInvoiceNumber = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.txtPriceType = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtDistance = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtTanka = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtPrice = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtDeliveryName = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtDate = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtHaiku = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtMemo = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.LineDetailVertical1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineDetailVertical2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineDetailVertical3 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineDetailVertical4 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineDetailVertical5 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineDetailVertical6 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineDetailVertical7 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineDetailVertical9 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineDetailHorizontal1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line8 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        Me.txtInformation = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.ShapeInformation = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.lblPrintDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TitleHeader = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.lblMemo = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblPrice = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblPriceType = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblDistance = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblCustomer = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblDenpyouCode = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lineHeader01 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TitleFooter = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        Me.LineTitleFooter = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.SumHeader = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.SumFooter = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        Me.txtInTax = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtSumPrice = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtSumPriceType = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.LineSumVertical1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineSumVertical9 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineSumHorizontal1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line3 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineSumVertical7 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineSumVertical3 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineSumVertical5 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineSumVertical6 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.LineSumVertical2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.SumLineHeader = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.SumLineFooter = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        Me.LineSumHorizontal2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.DetailHeader = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.DetailFooter = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        Me.LineDetailHorizontal2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        CType(Me.pictureSeal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSubmitDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBillerAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAccountAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAccountCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblComment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSeikyuuNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSubmitDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSeikyuuNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPresentCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPreviousCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPreviousReceipt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPreviousAdjustment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCarryOver, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPresentBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPresentCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPreviousCharge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPreviousReceipt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPreviousAdjustment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCarryOver, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPresentBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riSubmitDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReSubmit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.reportInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBankAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAccountTelephone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPayPlanDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPayPlanDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBillPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBillPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSeal1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSeal2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSeal3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblInvoiceNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInvoiceNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPriceType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDistance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDeliveryName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHaiku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPrintDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPriceType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDistance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCustomer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDenpyouCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSumPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSumPriceType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.pictureSeal, Me.txtSubmitDate, Me.lblTitle, Me.ShapeTitle, Me.txtBillerAddress, Me.txtAccountAddress, Me.txtAccountCode, Me.customerBarcode, Me.lblComment, Me.lblSeikyuuNo, Me.lblSubmitDate, Me.txtSeikyuuNo, Me.lblPresentCharge, Me.lblPreviousCharge, Me.lblPreviousReceipt, Me.lblPreviousAdjustment, Me.lblCarryOver, Me.lblPresentBalance, Me.txtPresentCharge, Me.txtPreviousCharge, Me.txtPreviousReceipt, Me.txtPreviousAdjustment, Me.txtCarryOver, Me.txtPresentBalance, Me.LineHeaderVertical1, Me.LineHeaderVertical2, Me.LineHeaderVertical3, Me.LineHeaderVertical4, Me.LineHeaderVertical5, Me.LineHeaderHorizontal1, Me.riSubmitDate, Me.lblReSubmit, Me.reportInfo, Me.txtBankAccount, Me.txtAccountTelephone, Me.lblPayPlanDate, Me.txtPayPlanDate, Me.Line1, Me.Line4, Me.Line5, Me.Line6, Me.Line7, Me.shapeSeal, Me.lblBillPeriod, Me.txtBillPeriod, Me.lineSeal0, Me.lblSeal1, Me.lblSeal2, Me.lblSeal3, Me.lineSeal2, Me.lineSeal1, Me.ShapeHeader, Me.lblInvoiceNumber, Me.txtInvoiceNumber})
        Me.PageHeader.Height = 4.645669!
        Me.PageHeader.Name = "PageHeader"
        '
        'pictureSeal
        '
        Me.pictureSeal.Height = 1.023622!
        Me.pictureSeal.HyperLink = Nothing
        Me.pictureSeal.ImageBase64String = resources.GetString("pictureSeal.ImageBase64String")
        Me.pictureSeal.Left = 6.062992!
        Me.pictureSeal.Name = "pictureSeal"
        Me.pictureSeal.SizeMode = GrapeCity.ActiveReports.SectionReportModel.SizeModes.Stretch
        Me.pictureSeal.Top = 1.259843!
        Me.pictureSeal.Width = 1.023622!
        '
        'txtSubmitDate
        '
        Me.txtSubmitDate.Height = 0.1968504!
        Me.txtSubmitDate.Left = 5.75!
        Me.txtSubmitDate.Name = "txtSubmitDate"
        Me.txtSubmitDate.OutputFormat = "yyyy年MM月dd日"
        Me.txtSubmitDate.Style = "color: Black; font-family: ＭＳ Ｐ明朝; vertical-align: middle; white-space: nowra" &
    "p; ddo-char-set: 1"
        Me.txtSubmitDate.Text = "txtSubmitDate"
        Me.txtSubmitDate.Top = 0.7086614!
        Me.txtSubmitDate.Width = 1.181102!
        '
        'lblTitle
        '
        Me.lblTitle.Height = 0.3543307!
        Me.lblTitle.HyperLink = Nothing
        Me.lblTitle.Left = 3.916536!
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Style = "background-color: LightBlue; color: White; font-family: ＭＳ Ｐ明朝; font-size: 18p" &
    "t; font-weight: normal; text-align: center; vertical-align: middle"
        Me.lblTitle.Text = "請求書"
        Me.lblTitle.Top = 0.2362205!
        Me.lblTitle.Width = 1.234547!
        '
        'ShapeTitle
        '
        Me.ShapeTitle.Height = 0.3543307!
        Me.ShapeTitle.Left = 3.916536!
        Me.ShapeTitle.LineColor = System.Drawing.Color.MediumBlue
        Me.ShapeTitle.Name = "ShapeTitle"
        Me.ShapeTitle.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(20!, Nothing, Nothing, Nothing, Nothing)
        Me.ShapeTitle.Style = GrapeCity.ActiveReports.SectionReportModel.ShapeType.RoundRect
        Me.ShapeTitle.Top = 0.2362205!
        Me.ShapeTitle.Width = 1.234547!
        '
        'txtBillerAddress
        '
        Me.txtBillerAddress.Height = 0.6875!
        Me.txtBillerAddress.Left = 4.687402!
        Me.txtBillerAddress.Name = "txtBillerAddress"
        Me.txtBillerAddress.Style = "font-family: ＭＳ 明朝; font-size: 9pt; text-align: left; vertical-align: top; white" &
    "-space: nowrap; ddo-char-set: 128"
        Me.txtBillerAddress.Text = Nothing
        Me.txtBillerAddress.Top = 1.379528!
        Me.txtBillerAddress.Width = 2.4375!
        '
        'txtAccountAddress
        '
        Me.txtAccountAddress.Height = 0.9251968!
        Me.txtAccountAddress.Left = 0.5511811!
        Me.txtAccountAddress.LineSpacing = 2.0!
        Me.txtAccountAddress.Name = "txtAccountAddress"
        Me.txtAccountAddress.Style = "font-family: ＭＳ 明朝; font-size: 10pt; vertical-align: top; white-space: nowrap; " &
    "ddo-char-set: 1"
        Me.txtAccountAddress.Text = "txtAccountAddress"
        Me.txtAccountAddress.Top = 0.7086614!
        Me.txtAccountAddress.Width = 4.015748!
        '
        'txtAccountCode
        '
        Me.txtAccountCode.Height = 0.1665354!
        Me.txtAccountCode.Left = 0.5511811!
        Me.txtAccountCode.Name = "txtAccountCode"
        Me.txtAccountCode.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; vertical-align: middle; white-space: no" &
    "wrap; ddo-char-set: 128"
        Me.txtAccountCode.Text = "txtAccountCode"
        Me.txtAccountCode.Top = 1.909449!
        Me.txtAccountCode.Width = 1.968504!
        '
        'customerBarcode
        '
        Me.customerBarcode.AztecOptions = "EncodingCodePage=932"
        Me.customerBarcode.BackColor = System.Drawing.Color.White
        Me.customerBarcode.DataMatrixOptions = "EncodingCodePage=932"
        Me.customerBarcode.Height = 0.111!
        Me.customerBarcode.Left = 0.5511811!
        Me.customerBarcode.MicroQRCodeOptions = "EncodingCodePage=932"
        Me.customerBarcode.Name = "customerBarcode"
        Me.customerBarcode.QRCodeOptions = "EncodingCodePage=932"
        Me.customerBarcode.QuietZoneBottom = 0.0!
        Me.customerBarcode.QuietZoneLeft = 0.0!
        Me.customerBarcode.QuietZoneRight = 0.0!
        Me.customerBarcode.QuietZoneTop = 0.0!
        Me.customerBarcode.Top = 1.727559!
        Me.customerBarcode.Width = 2.535!
        '
        'lblComment
        '
        Me.lblComment.Height = 0.375!
        Me.lblComment.HyperLink = Nothing
        Me.lblComment.Left = 0.5511811!
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11pt; vertical-align: middle; ddo-char-set: 1"
        Me.lblComment.Text = "いつもご利用いただきありがとうございます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "下記の通りご請求申し上げます。"
        Me.lblComment.Top = 2.522047!
        Me.lblComment.Width = 2.875!
        '
        'lblSeikyuuNo
        '
        Me.lblSeikyuuNo.Height = 0.1968504!
        Me.lblSeikyuuNo.HyperLink = Nothing
        Me.lblSeikyuuNo.Left = 5.0!
        Me.lblSeikyuuNo.Name = "lblSeikyuuNo"
        Me.lblSeikyuuNo.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 10pt; font-weight: normal; text-al" &
    "ign: right; vertical-align: middle; ddo-char-set: 1"
        Me.lblSeikyuuNo.Text = "請求番号："
        Me.lblSeikyuuNo.Top = 0.9007874!
        Me.lblSeikyuuNo.Width = 0.7086614!
        '
        'lblSubmitDate
        '
        Me.lblSubmitDate.Height = 0.1968504!
        Me.lblSubmitDate.HyperLink = Nothing
        Me.lblSubmitDate.Left = 5.0!
        Me.lblSubmitDate.Name = "lblSubmitDate"
        Me.lblSubmitDate.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 10pt; font-weight: normal; text-al" &
    "ign: right; vertical-align: middle; ddo-char-set: 1"
        Me.lblSubmitDate.Text = "発 行 日 ："
        Me.lblSubmitDate.Top = 0.7086614!
        Me.lblSubmitDate.Width = 0.7086614!
        '
        'txtSeikyuuNo
        '
        Me.txtSeikyuuNo.Height = 0.1968504!
        Me.txtSeikyuuNo.Left = 5.75!
        Me.txtSeikyuuNo.Name = "txtSeikyuuNo"
        Me.txtSeikyuuNo.Style = "font-family: ＭＳ Ｐ明朝; font-size: 10pt; vertical-align: middle; white-space: nowr" &
    "ap; ddo-char-set: 1"
        Me.txtSeikyuuNo.Text = "txtSeikyuuNo"
        Me.txtSeikyuuNo.Top = 0.9007875!
        Me.txtSeikyuuNo.Width = 1.181102!
        '
        'lblPresentCharge
        '
        Me.lblPresentCharge.DataField = ""
        Me.lblPresentCharge.Height = 0.1968504!
        Me.lblPresentCharge.HyperLink = Nothing
        Me.lblPresentCharge.Left = 0.0!
        Me.lblPresentCharge.Name = "lblPresentCharge"
        Me.lblPresentCharge.Style = "background-color: LightBlue; color: MediumBlue; font-family: ＭＳ Ｐ明朝; font-size" &
    ": 10pt; font-weight: bold; text-align: center; vertical-align: middle; ddo-char-" &
    "set: 1"
        Me.lblPresentCharge.Text = "当月御利用額"
        Me.lblPresentCharge.Top = 3.832677!
        Me.lblPresentCharge.Width = 1.181102!
        '
        'lblPreviousCharge
        '
        Me.lblPreviousCharge.Height = 0.1968504!
        Me.lblPreviousCharge.HyperLink = Nothing
        Me.lblPreviousCharge.Left = 1.181102!
        Me.lblPreviousCharge.Name = "lblPreviousCharge"
        Me.lblPreviousCharge.Style = "background-color: LightBlue; color: MediumBlue; font-family: ＭＳ Ｐ明朝; font-size" &
    ": 10pt; font-weight: normal; text-align: center; vertical-align: middle; ddo-cha" &
    "r-set: 1"
        Me.lblPreviousCharge.Text = "前回御請求額"
        Me.lblPreviousCharge.Top = 3.832677!
        Me.lblPreviousCharge.Width = 1.181102!
        '
        'lblPreviousReceipt
        '
        Me.lblPreviousReceipt.Height = 0.1968504!
        Me.lblPreviousReceipt.HyperLink = Nothing
        Me.lblPreviousReceipt.Left = 2.362205!
        Me.lblPreviousReceipt.Name = "lblPreviousReceipt"
        Me.lblPreviousReceipt.Style = "background-color: LightBlue; color: MediumBlue; font-family: ＭＳ Ｐ明朝; font-size" &
    ": 10pt; font-weight: normal; text-align: center; vertical-align: middle; ddo-cha" &
    "r-set: 1"
        Me.lblPreviousReceipt.Text = "入金額"
        Me.lblPreviousReceipt.Top = 3.832677!
        Me.lblPreviousReceipt.Width = 1.181102!
        '
        'lblPreviousAdjustment
        '
        Me.lblPreviousAdjustment.Height = 0.1968504!
        Me.lblPreviousAdjustment.HyperLink = Nothing
        Me.lblPreviousAdjustment.Left = 3.543307!
        Me.lblPreviousAdjustment.Name = "lblPreviousAdjustment"
        Me.lblPreviousAdjustment.Style = "background-color: LightBlue; color: MediumBlue; font-family: ＭＳ Ｐ明朝; font-size" &
    ": 10pt; font-weight: normal; text-align: center; vertical-align: middle; ddo-cha" &
    "r-set: 1"
        Me.lblPreviousAdjustment.Text = "調整額"
        Me.lblPreviousAdjustment.Top = 3.832677!
        Me.lblPreviousAdjustment.Width = 1.181102!
        '
        'lblCarryOver
        '
        Me.lblCarryOver.Height = 0.1968504!
        Me.lblCarryOver.HyperLink = Nothing
        Me.lblCarryOver.Left = 4.72441!
        Me.lblCarryOver.Name = "lblCarryOver"
        Me.lblCarryOver.Style = "background-color: LightBlue; color: MediumBlue; font-family: ＭＳ Ｐ明朝; font-size" &
    ": 10pt; font-weight: normal; text-align: center; vertical-align: middle; ddo-cha" &
    "r-set: 1"
        Me.lblCarryOver.Text = "繰越残高"
        Me.lblCarryOver.Top = 3.832677!
        Me.lblCarryOver.Width = 1.181102!
        '
        'lblPresentBalance
        '
        Me.lblPresentBalance.Height = 0.1968504!
        Me.lblPresentBalance.HyperLink = Nothing
        Me.lblPresentBalance.Left = 5.905512!
        Me.lblPresentBalance.Name = "lblPresentBalance"
        Me.lblPresentBalance.Style = "background-color: LightBlue; color: MediumBlue; font-family: ＭＳ Ｐ明朝; font-size" &
    ": 10pt; font-weight: normal; text-align: center; vertical-align: middle; ddo-cha" &
    "r-set: 1"
        Me.lblPresentBalance.Text = "御請求残高"
        Me.lblPresentBalance.Top = 3.832677!
        Me.lblPresentBalance.Width = 1.24!
        '
        'txtPresentCharge
        '
        Me.txtPresentCharge.DataField = ""
        Me.txtPresentCharge.DistinctField = ""
        Me.txtPresentCharge.Height = 0.472441!
        Me.txtPresentCharge.Left = 0.0!
        Me.txtPresentCharge.Name = "txtPresentCharge"
        Me.txtPresentCharge.OutputFormat = "c"
        Me.txtPresentCharge.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 12pt; font-weight: bold; text-ali" &
    "gn: right; vertical-align: middle; white-space: nowrap; ddo-char-set: 128"
        Me.txtPresentCharge.SummaryGroup = ""
        Me.txtPresentCharge.Text = "9999999"
        Me.txtPresentCharge.Top = 4.029529!
        Me.txtPresentCharge.Width = 1.141732!
        '
        'txtPreviousCharge
        '
        Me.txtPreviousCharge.Height = 0.472441!
        Me.txtPreviousCharge.Left = 1.181102!
        Me.txtPreviousCharge.Name = "txtPreviousCharge"
        Me.txtPreviousCharge.OutputFormat = "c"
        Me.txtPreviousCharge.Style = "font-family: ＭＳ Ｐ明朝; font-size: 12pt; text-align: right; vertical-align: middl" &
    "e; white-space: nowrap; ddo-char-set: 128"
        Me.txtPreviousCharge.Text = "9999999"
        Me.txtPreviousCharge.Top = 4.029529!
        Me.txtPreviousCharge.Width = 1.141732!
        '
        'txtPreviousReceipt
        '
        Me.txtPreviousReceipt.Height = 0.472441!
        Me.txtPreviousReceipt.Left = 2.362205!
        Me.txtPreviousReceipt.Name = "txtPreviousReceipt"
        Me.txtPreviousReceipt.OutputFormat = "c"
        Me.txtPreviousReceipt.Style = "font-family: ＭＳ Ｐ明朝; font-size: 12pt; text-align: right; vertical-align: middl" &
    "e; white-space: nowrap; ddo-char-set: 128"
        Me.txtPreviousReceipt.Text = "9999999"
        Me.txtPreviousReceipt.Top = 4.029529!
        Me.txtPreviousReceipt.Width = 1.141732!
        '
        'txtPreviousAdjustment
        '
        Me.txtPreviousAdjustment.Height = 0.472441!
        Me.txtPreviousAdjustment.Left = 3.543307!
        Me.txtPreviousAdjustment.Name = "txtPreviousAdjustment"
        Me.txtPreviousAdjustment.OutputFormat = "c"
        Me.txtPreviousAdjustment.Style = "font-family: ＭＳ Ｐ明朝; font-size: 12pt; text-align: right; vertical-align: middl" &
    "e; white-space: nowrap; ddo-char-set: 128"
        Me.txtPreviousAdjustment.Text = "9999999"
        Me.txtPreviousAdjustment.Top = 4.029528!
        Me.txtPreviousAdjustment.Width = 1.141732!
        '
        'txtCarryOver
        '
        Me.txtCarryOver.Height = 0.472441!
        Me.txtCarryOver.Left = 4.72441!
        Me.txtCarryOver.Name = "txtCarryOver"
        Me.txtCarryOver.OutputFormat = "c"
        Me.txtCarryOver.Style = "font-family: ＭＳ Ｐ明朝; font-size: 12pt; text-align: right; vertical-align: middle" &
    "; white-space: nowrap; ddo-char-set: 128"
        Me.txtCarryOver.Text = "9999999"
        Me.txtCarryOver.Top = 4.029529!
        Me.txtCarryOver.Width = 1.141732!
        '
        'txtPresentBalance
        '
        Me.txtPresentBalance.Height = 0.472441!
        Me.txtPresentBalance.Left = 5.905512!
        Me.txtPresentBalance.Name = "txtPresentBalance"
        Me.txtPresentBalance.OutputFormat = "c"
        Me.txtPresentBalance.Style = "font-family: ＭＳ Ｐ明朝; font-size: 12pt; text-align: right; vertical-align: middle" &
    "; white-space: nowrap; ddo-char-set: 128"
        Me.txtPresentBalance.Text = "9999999"
        Me.txtPresentBalance.Top = 4.029529!
        Me.txtPresentBalance.Width = 1.2!
        '
        'LineHeaderVertical1
        '
        Me.LineHeaderVertical1.Height = 0.6692929!
        Me.LineHeaderVertical1.Left = 1.181102!
        Me.LineHeaderVertical1.LineColor = System.Drawing.Color.MediumBlue
        Me.LineHeaderVertical1.LineWeight = 1.0!
        Me.LineHeaderVertical1.Name = "LineHeaderVertical1"
        Me.LineHeaderVertical1.Top = 3.832677!
        Me.LineHeaderVertical1.Width = 0.0!
        Me.LineHeaderVertical1.X1 = 1.181102!
        Me.LineHeaderVertical1.X2 = 1.181102!
        Me.LineHeaderVertical1.Y1 = 3.832677!
        Me.LineHeaderVertical1.Y2 = 4.50197!
        '
        'LineHeaderVertical2
        '
        Me.LineHeaderVertical2.Height = 0.6692929!
        Me.LineHeaderVertical2.Left = 2.362205!
        Me.LineHeaderVertical2.LineColor = System.Drawing.Color.MediumBlue
        Me.LineHeaderVertical2.LineWeight = 1.0!
        Me.LineHeaderVertical2.Name = "LineHeaderVertical2"
        Me.LineHeaderVertical2.Top = 3.832677!
        Me.LineHeaderVertical2.Width = 0.0!
        Me.LineHeaderVertical2.X1 = 2.362205!
        Me.LineHeaderVertical2.X2 = 2.362205!
        Me.LineHeaderVertical2.Y1 = 3.832677!
        Me.LineHeaderVertical2.Y2 = 4.50197!
        '
        'LineHeaderVertical3
        '
        Me.LineHeaderVertical3.Height = 0.6692929!
        Me.LineHeaderVertical3.Left = 3.543307!
        Me.LineHeaderVertical3.LineColor = System.Drawing.Color.MediumBlue
        Me.LineHeaderVertical3.LineWeight = 1.0!
        Me.LineHeaderVertical3.Name = "LineHeaderVertical3"
        Me.LineHeaderVertical3.Top = 3.832677!
        Me.LineHeaderVertical3.Width = 0.0!
        Me.LineHeaderVertical3.X1 = 3.543307!
        Me.LineHeaderVertical3.X2 = 3.543307!
        Me.LineHeaderVertical3.Y1 = 3.832677!
        Me.LineHeaderVertical3.Y2 = 4.50197!
        '
        'LineHeaderVertical4
        '
        Me.LineHeaderVertical4.Height = 0.6692929!
        Me.LineHeaderVertical4.Left = 4.72441!
        Me.LineHeaderVertical4.LineColor = System.Drawing.Color.MediumBlue
        Me.LineHeaderVertical4.LineWeight = 1.0!
        Me.LineHeaderVertical4.Name = "LineHeaderVertical4"
        Me.LineHeaderVertical4.Top = 3.832677!
        Me.LineHeaderVertical4.Width = 0.0!
        Me.LineHeaderVertical4.X1 = 4.72441!
        Me.LineHeaderVertical4.X2 = 4.72441!
        Me.LineHeaderVertical4.Y1 = 3.832677!
        Me.LineHeaderVertical4.Y2 = 4.50197!
        '
        'LineHeaderVertical5
        '
        Me.LineHeaderVertical5.Height = 0.6692929!
        Me.LineHeaderVertical5.Left = 5.905512!
        Me.LineHeaderVertical5.LineColor = System.Drawing.Color.MediumBlue
        Me.LineHeaderVertical5.LineWeight = 1.0!
        Me.LineHeaderVertical5.Name = "LineHeaderVertical5"
        Me.LineHeaderVertical5.Top = 3.832677!
        Me.LineHeaderVertical5.Width = 0.0!
        Me.LineHeaderVertical5.X1 = 5.905512!
        Me.LineHeaderVertical5.X2 = 5.905512!
        Me.LineHeaderVertical5.Y1 = 3.832677!
        Me.LineHeaderVertical5.Y2 = 4.50197!
        '
        'LineHeaderHorizontal1
        '
        Me.LineHeaderHorizontal1.Height = 0.0!
        Me.LineHeaderHorizontal1.Left = 0.0!
        Me.LineHeaderHorizontal1.LineColor = System.Drawing.Color.MediumBlue
        Me.LineHeaderHorizontal1.LineWeight = 1.0!
        Me.LineHeaderHorizontal1.Name = "LineHeaderHorizontal1"
        Me.LineHeaderHorizontal1.Top = 4.029529!
        Me.LineHeaderHorizontal1.Width = 7.15!
        Me.LineHeaderHorizontal1.X1 = 0.0!
        Me.LineHeaderHorizontal1.X2 = 7.15!
        Me.LineHeaderHorizontal1.Y1 = 4.029529!
        Me.LineHeaderHorizontal1.Y2 = 4.029529!
        '
        'riSubmitDate
        '
        Me.riSubmitDate.CanGrow = False
        Me.riSubmitDate.FormatString = "{RunDateTime:yyyy年MM月dd日}"
        Me.riSubmitDate.Height = 0.1968505!
        Me.riSubmitDate.Left = 5.75!
        Me.riSubmitDate.MultiLine = False
        Me.riSubmitDate.Name = "riSubmitDate"
        Me.riSubmitDate.Style = "color: Black; font-family: ＭＳ Ｐ明朝; text-align: left; vertical-align: middle; whi" &
    "te-space: nowrap; ddo-char-set: 1"
        Me.riSubmitDate.Top = 0.7086614!
        Me.riSubmitDate.Width = 1.181102!
        '
        'lblReSubmit
        '
        Me.lblReSubmit.CharacterSpacing = 5.0!
        Me.lblReSubmit.Height = 0.25!
        Me.lblReSubmit.HyperLink = Nothing
        Me.lblReSubmit.Left = 5.25!
        Me.lblReSubmit.Name = "lblReSubmit"
        Me.lblReSubmit.Style = "color: Crimson; font-family: ＭＳ ゴシック; font-size: 18pt; font-weight: normal; tex" &
    "t-align: center; vertical-align: middle"
        Me.lblReSubmit.Text = "再発行"
        Me.lblReSubmit.Top = 0.3405512!
        Me.lblReSubmit.Width = 1.0625!
        '
        'reportInfo
        '
        Me.reportInfo.CanGrow = False
        Me.reportInfo.FormatString = "{PageNumber} / {PageCount}"
        Me.reportInfo.Height = 0.1875!
        Me.reportInfo.Left = 6.375!
        Me.reportInfo.MultiLine = False
        Me.reportInfo.Name = "reportInfo"
        Me.reportInfo.Style = "color: RoyalBlue; text-align: right; vertical-align: middle; white-space: nowrap"
        Me.reportInfo.Top = 0.375!
        Me.reportInfo.Width = 0.625!
        '
        'txtBankAccount
        '
        Me.txtBankAccount.Height = 0.75!
        Me.txtBankAccount.Left = 4.687402!
        Me.txtBankAccount.Name = "txtBankAccount"
        Me.txtBankAccount.Style = "font-family: ＭＳ 明朝; font-size: 9pt; vertical-align: top; white-space: inherit; " &
    "ddo-char-set: 1"
        Me.txtBankAccount.Text = "txtBankAccount"
        Me.txtBankAccount.Top = 2.188189!
        Me.txtBankAccount.Width = 2.4375!
        '
        'txtAccountTelephone
        '
        Me.txtAccountTelephone.Height = 0.1665354!
        Me.txtAccountTelephone.Left = 0.5511811!
        Me.txtAccountTelephone.Name = "txtAccountTelephone"
        Me.txtAccountTelephone.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: middle; white-space: no" &
    "wrap; ddo-wrap-mode: nowrap"
        Me.txtAccountTelephone.Text = "txtAccountTelephone"
        Me.txtAccountTelephone.Top = 2.066929!
        Me.txtAccountTelephone.Width = 4.035433!
        '
        'lblPayPlanDate
        '
        Me.lblPayPlanDate.Height = 0.1669291!
        Me.lblPayPlanDate.HyperLink = Nothing
        Me.lblPayPlanDate.Left = 0.5511811!
        Me.lblPayPlanDate.Name = "lblPayPlanDate"
        Me.lblPayPlanDate.Style = "font-family: ＭＳ Ｐ明朝; vertical-align: middle; white-space: nowrap; ddo-char-set" &
    ": 1; ddo-wrap-mode: nowrap"
        Me.lblPayPlanDate.Text = "御入金予定日 ： "
        Me.lblPayPlanDate.Top = 3.417323!
        Me.lblPayPlanDate.Visible = False
        Me.lblPayPlanDate.Width = 0.8661417!
        '
        'txtPayPlanDate
        '
        Me.txtPayPlanDate.DistinctField = ""
        Me.txtPayPlanDate.Height = 0.1667812!
        Me.txtPayPlanDate.Left = 1.417323!
        Me.txtPayPlanDate.Name = "txtPayPlanDate"
        Me.txtPayPlanDate.Style = "color: Black; font-family: ＭＳ Ｐ明朝; vertical-align: middle; white-space: nowrap" &
    "; ddo-char-set: 1; ddo-wrap-mode: nowrap"
        Me.txtPayPlanDate.SummaryGroup = ""
        Me.txtPayPlanDate.Text = "： 2014年06月01日"
        Me.txtPayPlanDate.Top = 3.417323!
        Me.txtPayPlanDate.Visible = False
        Me.txtPayPlanDate.Width = 1.15625!
        '
        'Line1
        '
        Me.Line1.Height = 0.6783469!
        Me.Line1.Left = 1.181102!
        Me.Line1.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.Line1.LineWeight = 3.0!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 3.831496!
        Me.Line1.Width = 0.0!
        Me.Line1.X1 = 1.181102!
        Me.Line1.X2 = 1.181102!
        Me.Line1.Y1 = 3.831496!
        Me.Line1.Y2 = 4.509843!
        '
        'Line4
        '
        Me.Line4.Height = 0.6783469!
        Me.Line4.Left = 0.01338577!
        Me.Line4.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.Line4.LineWeight = 3.0!
        Me.Line4.Name = "Line4"
        Me.Line4.Top = 3.831496!
        Me.Line4.Width = 0.0!
        Me.Line4.X1 = 0.01338577!
        Me.Line4.X2 = 0.01338577!
        Me.Line4.Y1 = 3.831496!
        Me.Line4.Y2 = 4.509843!
        '
        'Line5
        '
        Me.Line5.Height = 0.0!
        Me.Line5.Left = 0.0!
        Me.Line5.LineColor = System.Drawing.Color.MediumBlue
        Me.Line5.LineWeight = 3.0!
        Me.Line5.Name = "Line5"
        Me.Line5.Top = 4.500001!
        Me.Line5.Width = 1.177083!
        Me.Line5.X1 = 0.0!
        Me.Line5.X2 = 1.177083!
        Me.Line5.Y1 = 4.500001!
        Me.Line5.Y2 = 4.500001!
        '
        'Line6
        '
        Me.Line6.Height = 0.0!
        Me.Line6.Left = 0.003937006!
        Me.Line6.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.Line6.LineWeight = 3.0!
        Me.Line6.Name = "Line6"
        Me.Line6.Top = 3.832677!
        Me.Line6.Width = 1.177083!
        Me.Line6.X1 = 0.003937006!
        Me.Line6.X2 = 1.18102!
        Me.Line6.Y1 = 3.832677!
        Me.Line6.Y2 = 3.832677!
        '
        'Line7
        '
        Me.Line7.Height = 0.0!
        Me.Line7.Left = 0.003937008!
        Me.Line7.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.Line7.LineWeight = 3.0!
        Me.Line7.Name = "Line7"
        Me.Line7.Top = 4.029529!
        Me.Line7.Width = 1.177083!
        Me.Line7.X1 = 0.003937008!
        Me.Line7.X2 = 1.18102!
        Me.Line7.Y1 = 4.029529!
        Me.Line7.Y2 = 4.029529!
        '
        'shapeSeal
        '
        Me.shapeSeal.Height = 0.6043307!
        Me.shapeSeal.Left = 5.58622!
        Me.shapeSeal.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.shapeSeal.Name = "shapeSeal"
        Me.shapeSeal.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(9.999999!, Nothing, Nothing, Nothing, Nothing)
        Me.shapeSeal.Top = 3.018898!
        Me.shapeSeal.Width = 1.535433!
        '
        'lblBillPeriod
        '
        Me.lblBillPeriod.Height = 0.1667812!
        Me.lblBillPeriod.HyperLink = Nothing
        Me.lblBillPeriod.Left = 0.5511811!
        Me.lblBillPeriod.Name = "lblBillPeriod"
        Me.lblBillPeriod.Style = "font-family: ＭＳ Ｐ明朝; vertical-align: middle; white-space: nowrap; ddo-char-set" &
    ": 1; ddo-wrap-mode: nowrap"
        Me.lblBillPeriod.Text = "御請求期間"
        Me.lblBillPeriod.Top = 3.220473!
        Me.lblBillPeriod.Visible = False
        Me.lblBillPeriod.Width = 0.8661417!
        '
        'txtBillPeriod
        '
        Me.txtBillPeriod.DistinctField = ""
        Me.txtBillPeriod.Height = 0.1667812!
        Me.txtBillPeriod.Left = 1.417323!
        Me.txtBillPeriod.Name = "txtBillPeriod"
        Me.txtBillPeriod.Style = "color: Black; font-family: ＭＳ Ｐ明朝; vertical-align: middle; white-space: nowrap" &
    "; ddo-char-set: 1; ddo-wrap-mode: nowrap"
        Me.txtBillPeriod.SummaryGroup = ""
        Me.txtBillPeriod.Text = "： 2014年05月01日 ～ 2014年05月31日"
        Me.txtBillPeriod.Top = 3.220473!
        Me.txtBillPeriod.Visible = False
        Me.txtBillPeriod.Width = 2.549558!
        '
        'lineSeal0
        '
        Me.lineSeal0.Height = 0.0!
        Me.lineSeal0.Left = 5.586221!
        Me.lineSeal0.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.lineSeal0.LineWeight = 1.0!
        Me.lineSeal0.Name = "lineSeal0"
        Me.lineSeal0.Top = 3.220472!
        Me.lineSeal0.Width = 1.535431!
        Me.lineSeal0.X1 = 5.586221!
        Me.lineSeal0.X2 = 7.121652!
        Me.lineSeal0.Y1 = 3.220472!
        Me.lineSeal0.Y2 = 3.220472!
        '
        'lblSeal1
        '
        Me.lblSeal1.Height = 0.1665355!
        Me.lblSeal1.HyperLink = Nothing
        Me.lblSeal1.Left = 5.5937!
        Me.lblSeal1.Name = "lblSeal1"
        Me.lblSeal1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vertical-align: midd" &
    "le; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSeal1.Text = "担当印"
        Me.lblSeal1.Top = 3.043306!
        Me.lblSeal1.Width = 0.488189!
        '
        'lblSeal2
        '
        Me.lblSeal2.Height = 0.1665355!
        Me.lblSeal2.HyperLink = Nothing
        Me.lblSeal2.Left = 6.105512!
        Me.lblSeal2.Name = "lblSeal2"
        Me.lblSeal2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vertical-align: midd" &
    "le; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSeal2.Text = "担当印"
        Me.lblSeal2.Top = 3.043306!
        Me.lblSeal2.Width = 0.4881892!
        '
        'lblSeal3
        '
        Me.lblSeal3.Height = 0.1665355!
        Me.lblSeal3.HyperLink = Nothing
        Me.lblSeal3.Left = 6.638188!
        Me.lblSeal3.Name = "lblSeal3"
        Me.lblSeal3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vertical-align: midd" &
    "le; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSeal3.Text = "担当印"
        Me.lblSeal3.Top = 3.043306!
        Me.lblSeal3.Width = 0.4673219!
        '
        'lineSeal2
        '
        Me.lineSeal2.Height = 0.604331!
        Me.lineSeal2.Left = 6.609448!
        Me.lineSeal2.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.lineSeal2.LineWeight = 1.0!
        Me.lineSeal2.Name = "lineSeal2"
        Me.lineSeal2.Top = 3.018898!
        Me.lineSeal2.Width = 0.0!
        Me.lineSeal2.X1 = 6.609448!
        Me.lineSeal2.X2 = 6.609448!
        Me.lineSeal2.Y1 = 3.018898!
        Me.lineSeal2.Y2 = 3.623229!
        '
        'lineSeal1
        '
        Me.lineSeal1.Height = 0.604331!
        Me.lineSeal1.Left = 6.097637!
        Me.lineSeal1.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.lineSeal1.LineWeight = 1.0!
        Me.lineSeal1.Name = "lineSeal1"
        Me.lineSeal1.Top = 3.018898!
        Me.lineSeal1.Width = 0.0!
        Me.lineSeal1.X1 = 6.097637!
        Me.lineSeal1.X2 = 6.097637!
        Me.lineSeal1.Y1 = 3.018898!
        Me.lineSeal1.Y2 = 3.623229!
        '
        'ShapeHeader
        '
        Me.ShapeHeader.Height = 0.67!
        Me.ShapeHeader.Left = 0.0!
        Me.ShapeHeader.LineColor = System.Drawing.Color.MediumBlue
        Me.ShapeHeader.Name = "ShapeHeader"
        Me.ShapeHeader.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(9.999999!, Nothing, Nothing, Nothing, Nothing)
        Me.ShapeHeader.Style = GrapeCity.ActiveReports.SectionReportModel.ShapeType.RoundRect
        Me.ShapeHeader.Top = 3.83!
        Me.ShapeHeader.Width = 7.15!
        '
        'lblInvoiceNumber
        '
        Me.lblInvoiceNumber.Height = 0.1968504!
        Me.lblInvoiceNumber.HyperLink = Nothing
        Me.lblInvoiceNumber.Left = 5.0!
        Me.lblInvoiceNumber.Name = "lblInvoiceNumber"
        Me.lblInvoiceNumber.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 10pt; font-weight: normal; text-al" &
    "ign: right; vertical-align: middle; ddo-char-set: 1"
        Me.lblInvoiceNumber.Text = "登録番号："
        Me.lblInvoiceNumber.Top = 1.092913!
        Me.lblInvoiceNumber.Width = 0.7086611!
        '
        'txtInvoiceNumber
        '
        Me.txtInvoiceNumber.DistinctField = ""
        Me.txtInvoiceNumber.Height = 0.1968504!
        Me.txtInvoiceNumber.Left = 5.75!
        Me.txtInvoiceNumber.Name = "txtInvoiceNumber"
        Me.txtInvoiceNumber.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 10pt; vertical-align: middle; whi" &
    "te-space: nowrap; ddo-char-set: 1"
        Me.txtInvoiceNumber.SummaryGroup = ""
        Me.txtInvoiceNumber.Text = "txtInvoiceNumber"
        Me.txtInvoiceNumber.Top = 1.092913!
        Me.txtInvoiceNumber.Width = 1.181102!
        '
        'Detail
        '
        Me.Detail.CanShrink = True
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtPriceType, Me.txtDistance, Me.txtTanka, Me.txtPrice, Me.txtDeliveryName, Me.txtDate, Me.txtHaiku, Me.txtMemo, Me.LineDetailVertical1, Me.LineDetailVertical2, Me.LineDetailVertical3, Me.LineDetailVertical4, Me.LineDetailVertical5, Me.LineDetailVertical6, Me.LineDetailVertical7, Me.LineDetailVertical9, Me.LineDetailHorizontal1, Me.Line2, Me.Line8})
        Me.Detail.Height = 0.25!
        Me.Detail.Name = "Detail"
        '
        'txtPriceType
        '
        Me.txtPriceType.CanShrink = True
        Me.txtPriceType.DataField = "ryoukin_kubun"
        Me.txtPriceType.DistinctField = ""
        Me.txtPriceType.Height = 0.25!
        Me.txtPriceType.Left = 4.420866!
        Me.txtPriceType.Name = "txtPriceType"
        Me.txtPriceType.Padding = New GrapeCity.ActiveReports.PaddingEx(1, 1, 1, 1)
        Me.txtPriceType.Style = "color: Black; font-family: ＭＳ 明朝; font-size: 7.5pt; vertical-align: top; white-s" &
    "pace: nowrap; ddo-char-set: 1"
        Me.txtPriceType.SummaryGroup = ""
        Me.txtPriceType.Text = "txtPriceType"
        Me.txtPriceType.Top = 0.0!
        Me.txtPriceType.Width = 0.829134!
        '
        'txtDistance
        '
        Me.txtDistance.CanShrink = True
        Me.txtDistance.DataField = "takuhaibin_count"
        Me.txtDistance.DistinctField = ""
        Me.txtDistance.Height = 0.25!
        Me.txtDistance.Left = 3.916536!
        Me.txtDistance.Name = "txtDistance"
        Me.txtDistance.Padding = New GrapeCity.ActiveReports.PaddingEx(1, 1, 1, 1)
        Me.txtDistance.Style = "color: Black; font-family: ＭＳ 明朝; font-size: 7.5pt; text-align: right; vertical-" &
    "align: top; white-space: inherit; ddo-char-set: 1"
        Me.txtDistance.SummaryGroup = ""
        Me.txtDistance.Text = "txtDistance"
        Me.txtDistance.Top = 0.0!
        Me.txtDistance.Width = 0.4669292!
        '
        'txtTanka
        '
        Me.txtTanka.CanShrink = True
        Me.txtTanka.DataField = "takuhaibin_tanka"
        Me.txtTanka.DistinctField = ""
        Me.txtTanka.Height = 0.25!
        Me.txtTanka.Left = 3.449607!
        Me.txtTanka.Name = "txtTanka"
        Me.txtTanka.OutputFormat = "c"
        Me.txtTanka.Padding = New GrapeCity.ActiveReports.PaddingEx(1, 1, 1, 1)
        Me.txtTanka.Style = "color: Black; font-family: ＭＳ 明朝; font-size: 7.5pt; text-align: right; vertical-" &
    "align: top; white-space: inherit; ddo-char-set: 1"
        Me.txtTanka.SummaryGroup = ""
        Me.txtTanka.Text = "0"
        Me.txtTanka.Top = 0.0!
        Me.txtTanka.Width = 0.466929!
        '
        'txtPrice
        '
        Me.txtPrice.CanShrink = True
        Me.txtPrice.DataField = "prices"
        Me.txtPrice.DistinctField = ""
        Me.txtPrice.Height = 0.25!
        Me.txtPrice.Left = 5.212599!
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.OutputFormat = "c"
        Me.txtPrice.Padding = New GrapeCity.ActiveReports.PaddingEx(1, 1, 1, 1)
        Me.txtPrice.Style = "cellpadding: : : : : : : : : : : :2; color: Black; font-family: ＭＳ 明朝; font-size: 7" &
    ".5pt; text-align: right; vertical-align: top; white-space: nowrap; ddo-char-set:" &
    " 1"
        Me.txtPrice.SummaryGroup = ""
        Me.txtPrice.Text = "txtPrice"
        Me.txtPrice.Top = 0.0!
        Me.txtPrice.Width = 0.6874017!
        '
        'txtDeliveryName
        '
        Me.txtDeliveryName.CanShrink = True
        Me.txtDeliveryName.DataField = "takuhaibin_mei"
        Me.txtDeliveryName.DistinctField = ""
        Me.txtDeliveryName.Height = 0.25!
        Me.txtDeliveryName.Left = 1.35!
        Me.txtDeliveryName.Name = "txtDeliveryName"
        Me.txtDeliveryName.Padding = New GrapeCity.ActiveReports.PaddingEx(1, 1, 1, 1)
        Me.txtDeliveryName.Style = "color: Black; font-family: ＭＳ 明朝; font-size: 7.5pt; vertical-align: top; white-s" &
    "pace: nowrap; ddo-char-set: 1"
        Me.txtDeliveryName.SummaryGroup = ""
        Me.txtDeliveryName.Text = "txtDeliveryName"
        Me.txtDeliveryName.Top = 0.0!
        Me.txtDeliveryName.Width = 1.982284!
        '
        'txtDate
        '
        Me.txtDate.CanShrink = True
        Me.txtDate.DataField = "service_date"
        Me.txtDate.Height = 0.25!
        Me.txtDate.Left = 0.0!
        Me.txtDate.Name = "txtDate"
        Me.txtDate.OutputFormat = "MM/dd"
        Me.txtDate.Padding = New GrapeCity.ActiveReports.PaddingEx(1, 1, 1, 1)
        Me.txtDate.Style = "font-family: ＭＳ 明朝; font-size: 7.5pt; text-align: center; vertical-align: top; white" &
    "-space: inherit; ddo-char-set: 1"
        Me.txtDate.Text = "txtDate"
        Me.txtDate.Top = 0.0!
        Me.txtDate.Width = 0.3543307!
        '
        'txtHaiku
        '
        Me.txtHaiku.CanShrink = True
        Me.txtHaiku.DataField = "denpyou"
        Me.txtHaiku.DistinctField = ""
        Me.txtHaiku.Height = 0.25!
        Me.txtHaiku.Left = 0.36!
        Me.txtHaiku.Name = "txtHaiku"
        Me.txtHaiku.Padding = New GrapeCity.ActiveReports.PaddingEx(1, 1, 1, 1)
        Me.txtHaiku.Style = "color: Black; font-family: ＭＳ 明朝; font-size: 7.5pt; vertical-align: top; white-s" &
    "pace: nowrap; ddo-char-set: 1"
        Me.txtHaiku.SummaryGroup = ""
        Me.txtHaiku.Text = "txtHaiku"
        Me.txtHaiku.Top = 0.0!
        Me.txtHaiku.Width = 0.9900002!
        '
        'txtMemo
        '
        Me.txtMemo.CanShrink = True
        Me.txtMemo.DataField = "seikyuu_bikou"
        Me.txtMemo.DistinctField = ""
        Me.txtMemo.Height = 0.25!
        Me.txtMemo.Left = 5.900001!
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Padding = New GrapeCity.ActiveReports.PaddingEx(1, 1, 1, 1)
        Me.txtMemo.Style = "color: Black; font-family: ＭＳ 明朝; font-size: 7.5pt; vertical-align: top; white-s" &
    "pace: inherit; ddo-char-set: 1"
        Me.txtMemo.SummaryGroup = ""
        Me.txtMemo.Text = "txtMemo"
        Me.txtMemo.Top = 0.0!
        Me.txtMemo.Width = 1.23!
        '
        'LineDetailVertical1
        '
        Me.LineDetailVertical1.AnchorBottom = True
        Me.LineDetailVertical1.Height = 0.25!
        Me.LineDetailVertical1.Left = 0.0!
        Me.LineDetailVertical1.LineColor = System.Drawing.Color.MediumBlue
        Me.LineDetailVertical1.LineWeight = 1.0!
        Me.LineDetailVertical1.Name = "LineDetailVertical1"
        Me.LineDetailVertical1.Top = 0.0!
        Me.LineDetailVertical1.Width = 0.0!
        Me.LineDetailVertical1.X1 = 0.0!
        Me.LineDetailVertical1.X2 = 0.0!
        Me.LineDetailVertical1.Y1 = 0.0!
        Me.LineDetailVertical1.Y2 = 0.25!
        '
        'LineDetailVertical2
        '
        Me.LineDetailVertical2.AnchorBottom = True
        Me.LineDetailVertical2.Height = 0.25!
        Me.LineDetailVertical2.Left = 0.3543307!
        Me.LineDetailVertical2.LineColor = System.Drawing.Color.MediumBlue
        Me.LineDetailVertical2.LineWeight = 1.0!
        Me.LineDetailVertical2.Name = "LineDetailVertical2"
        Me.LineDetailVertical2.Top = 0.0!
        Me.LineDetailVertical2.Width = 0.0!
        Me.LineDetailVertical2.X1 = 0.3543307!
        Me.LineDetailVertical2.X2 = 0.3543307!
        Me.LineDetailVertical2.Y1 = 0.0!
        Me.LineDetailVertical2.Y2 = 0.25!
        '
        'LineDetailVertical3
        '
        Me.LineDetailVertical3.AnchorBottom = True
        Me.LineDetailVertical3.Height = 0.2362205!
        Me.LineDetailVertical3.Left = 1.35!
        Me.LineDetailVertical3.LineColor = System.Drawing.Color.MediumBlue
        Me.LineDetailVertical3.LineWeight = 1.0!
        Me.LineDetailVertical3.Name = "LineDetailVertical3"
        Me.LineDetailVertical3.Top = 0.0!
        Me.LineDetailVertical3.Width = 0.0!
        Me.LineDetailVertical3.X1 = 1.35!
        Me.LineDetailVertical3.X2 = 1.35!
        Me.LineDetailVertical3.Y1 = 0.0!
        Me.LineDetailVertical3.Y2 = 0.2362205!
        '
        'LineDetailVertical4
        '
        Me.LineDetailVertical4.AnchorBottom = True
        Me.LineDetailVertical4.Height = 0.25!
        Me.LineDetailVertical4.Left = 3.916536!
        Me.LineDetailVertical4.LineColor = System.Drawing.Color.MediumBlue
        Me.LineDetailVertical4.LineWeight = 1.0!
        Me.LineDetailVertical4.Name = "LineDetailVertical4"
        Me.LineDetailVertical4.Top = 0.0!
        Me.LineDetailVertical4.Width = 0.0!
        Me.LineDetailVertical4.X1 = 3.916536!
        Me.LineDetailVertical4.X2 = 3.916536!
        Me.LineDetailVertical4.Y1 = 0.0!
        Me.LineDetailVertical4.Y2 = 0.25!
        '
        'LineDetailVertical5
        '
        Me.LineDetailVertical5.AnchorBottom = True
        Me.LineDetailVertical5.Height = 0.25!
        Me.LineDetailVertical5.Left = 4.383465!
        Me.LineDetailVertical5.LineColor = System.Drawing.Color.MediumBlue
        Me.LineDetailVertical5.LineWeight = 1.0!
        Me.LineDetailVertical5.Name = "LineDetailVertical5"
        Me.LineDetailVertical5.Top = 0.0!
        Me.LineDetailVertical5.Width = 0.0!
        Me.LineDetailVertical5.X1 = 4.383465!
        Me.LineDetailVertical5.X2 = 4.383465!
        Me.LineDetailVertical5.Y1 = 0.0!
        Me.LineDetailVertical5.Y2 = 0.25!
        '
        'LineDetailVertical6
        '
        Me.LineDetailVertical6.AnchorBottom = True
        Me.LineDetailVertical6.Height = 0.25!
        Me.LineDetailVertical6.Left = 5.212599!
        Me.LineDetailVertical6.LineColor = System.Drawing.Color.MediumBlue
        Me.LineDetailVertical6.LineWeight = 1.0!
        Me.LineDetailVertical6.Name = "LineDetailVertical6"
        Me.LineDetailVertical6.Top = 0.0!
        Me.LineDetailVertical6.Width = 0.0!
        Me.LineDetailVertical6.X1 = 5.212599!
        Me.LineDetailVertical6.X2 = 5.212599!
        Me.LineDetailVertical6.Y1 = 0.0!
        Me.LineDetailVertical6.Y2 = 0.25!
        '
        'LineDetailVertical7
        '
        Me.LineDetailVertical7.AnchorBottom = True
        Me.LineDetailVertical7.Height = 0.25!
        Me.LineDetailVertical7.Left = 5.9!
        Me.LineDetailVertical7.LineColor = System.Drawing.Color.MediumBlue
        Me.LineDetailVertical7.LineWeight = 1.0!
        Me.LineDetailVertical7.Name = "LineDetailVertical7"
        Me.LineDetailVertical7.Top = 0.0!
        Me.LineDetailVertical7.Width = 0.0!
        Me.LineDetailVertical7.X1 = 5.9!
        Me.LineDetailVertical7.X2 = 5.9!
        Me.LineDetailVertical7.Y1 = 0.0!
        Me.LineDetailVertical7.Y2 = 0.25!
        '
        'LineDetailVertical9
        '
        Me.LineDetailVertical9.AnchorBottom = True
        Me.LineDetailVertical9.Height = 0.25!
        Me.LineDetailVertical9.Left = 7.159449!
        Me.LineDetailVertical9.LineColor = System.Drawing.Color.MediumBlue
        Me.LineDetailVertical9.LineWeight = 1.0!
        Me.LineDetailVertical9.Name = "LineDetailVertical9"
        Me.LineDetailVertical9.Top = 0.0!
        Me.LineDetailVertical9.Width = 0.0!
        Me.LineDetailVertical9.X1 = 7.159449!
        Me.LineDetailVertical9.X2 = 7.159449!
        Me.LineDetailVertical9.Y1 = 0.0!
        Me.LineDetailVertical9.Y2 = 0.25!
        '
        'LineDetailHorizontal1
        '
        Me.LineDetailHorizontal1.Height = 0.0!
        Me.LineDetailHorizontal1.Left = 0.0!
        Me.LineDetailHorizontal1.LineColor = System.Drawing.Color.MediumBlue
        Me.LineDetailHorizontal1.LineWeight = 1.0!
        Me.LineDetailHorizontal1.Name = "LineDetailHorizontal1"
        Me.LineDetailHorizontal1.Top = 0.0!
        Me.LineDetailHorizontal1.Width = 7.16!
        Me.LineDetailHorizontal1.X1 = 0.0!
        Me.LineDetailHorizontal1.X2 = 7.16!
        Me.LineDetailHorizontal1.Y1 = 0.0!
        Me.LineDetailHorizontal1.Y2 = 0.0!
        '
        'Line2
        '
        Me.Line2.Height = 0.0!
        Me.Line2.Left = 0.0!
        Me.Line2.LineColor = System.Drawing.Color.MediumBlue
        Me.Line2.LineWeight = 1.0!
        Me.Line2.Name = "Line2"
        Me.Line2.Top = 0.25!
        Me.Line2.Width = 7.1875!
        Me.Line2.X1 = 0.0!
        Me.Line2.X2 = 7.1875!
        Me.Line2.Y1 = 0.25!
        Me.Line2.Y2 = 0.25!
        '
        'Line8
        '
        Me.Line8.AnchorBottom = True
        Me.Line8.Height = 0.25!
        Me.Line8.Left = 3.425984!
        Me.Line8.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.Line8.LineWeight = 1.0!
        Me.Line8.Name = "Line8"
        Me.Line8.Top = 0.0!
        Me.Line8.Width = 0.0!
        Me.Line8.X1 = 3.425984!
        Me.Line8.X2 = 3.425984!
        Me.Line8.Y1 = 0.0!
        Me.Line8.Y2 = 0.25!
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtInformation, Me.ShapeInformation, Me.lblPrintDate})
        Me.PageFooter.Height = 1.7!
        Me.PageFooter.Name = "PageFooter"
        '
        'txtInformation
        '
        Me.txtInformation.Height = 0.75!
        Me.txtInformation.Left = 0.0!
        Me.txtInformation.Name = "txtInformation"
        Me.txtInformation.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 2, 2, 2)
        Me.txtInformation.Style = "font-family: ＭＳ 明朝; font-size: 9pt; vertical-align: top; white-space: inherit; " &
    "ddo-char-set: 1"
        Me.txtInformation.Text = "txtInformation"
        Me.txtInformation.Top = 0.25!
        Me.txtInformation.Width = 7.0625!
        '
        'ShapeInformation
        '
        Me.ShapeInformation.Height = 0.75!
        Me.ShapeInformation.Left = 0.0!
        Me.ShapeInformation.LineColor = System.Drawing.Color.MediumBlue
        Me.ShapeInformation.Name = "ShapeInformation"
        Me.ShapeInformation.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(9.999999!, Nothing, Nothing, Nothing, Nothing)
        Me.ShapeInformation.Style = GrapeCity.ActiveReports.SectionReportModel.ShapeType.RoundRect
        Me.ShapeInformation.Top = 0.25!
        Me.ShapeInformation.Width = 7.125!
        '
        'lblPrintDate
        '
        Me.lblPrintDate.Height = 0.1259843!
        Me.lblPrintDate.HyperLink = Nothing
        Me.lblPrintDate.Left = 1.574803!
        Me.lblPrintDate.Name = "lblPrintDate"
        Me.lblPrintDate.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right"
        Me.lblPrintDate.Text = "印刷日時 2014/05/06 19:00"
        Me.lblPrintDate.Top = 1.102362!
        Me.lblPrintDate.Width = 5.511811!
        '
        'TitleHeader
        '
        Me.TitleHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.lblMemo, Me.lblDate, Me.lblPrice, Me.lblPriceType, Me.lblDistance, Me.lblCustomer, Me.lblDenpyouCode, Me.lineHeader01, Me.Label1})
        Me.TitleHeader.Name = "TitleHeader"
        Me.TitleHeader.RepeatStyle = GrapeCity.ActiveReports.SectionReportModel.RepeatStyle.OnPage
        '
        'lblMemo
        '
        Me.lblMemo.Border.LeftColor = System.Drawing.Color.MediumBlue
        Me.lblMemo.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblMemo.Border.RightColor = System.Drawing.Color.MediumBlue
        Me.lblMemo.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblMemo.Border.TopColor = System.Drawing.Color.MediumBlue
        Me.lblMemo.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblMemo.Height = 0.25!
        Me.lblMemo.HyperLink = Nothing
        Me.lblMemo.Left = 5.9!
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Padding = New GrapeCity.ActiveReports.PaddingEx(0, 1, 0, 0)
        Me.lblMemo.Style = "background-color: LightBlue; color: MediumBlue; font-family: ＭＳ Ｐ明朝; font-size: " &
    "8pt; font-weight: normal; text-align: center; vertical-align: top; ddo-char-set:" &
    " 1"
        Me.lblMemo.Text = "備考"
        Me.lblMemo.Top = 0.0!
        Me.lblMemo.Width = 1.26!
        '
        'lblDate
        '
        Me.lblDate.Border.LeftColor = System.Drawing.Color.MediumBlue
        Me.lblDate.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDate.Border.RightColor = System.Drawing.Color.MediumBlue
        Me.lblDate.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDate.Border.TopColor = System.Drawing.Color.MediumBlue
        Me.lblDate.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDate.Height = 0.25!
        Me.lblDate.HyperLink = Nothing
        Me.lblDate.Left = 0.0!
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Padding = New GrapeCity.ActiveReports.PaddingEx(0, 1, 0, 0)
        Me.lblDate.Style = "background-color: LightBlue; color: MediumBlue; font-family: ＭＳ Ｐ明朝; font-size: " &
    "8pt; font-weight: normal; text-align: center; vertical-align: top; ddo-char-set:" &
    " 1"
        Me.lblDate.Text = "日付"
        Me.lblDate.Top = 0.0!
        Me.lblDate.Width = 0.35!
        '
        'lblPrice
        '
        Me.lblPrice.Border.LeftColor = System.Drawing.Color.MediumBlue
        Me.lblPrice.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblPrice.Border.RightColor = System.Drawing.Color.MediumBlue
        Me.lblPrice.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblPrice.Border.TopColor = System.Drawing.Color.MediumBlue
        Me.lblPrice.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblPrice.Height = 0.25!
        Me.lblPrice.HyperLink = Nothing
        Me.lblPrice.Left = 5.212599!
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Padding = New GrapeCity.ActiveReports.PaddingEx(0, 1, 0, 0)
        Me.lblPrice.Style = "background-color: LightBlue; color: MediumBlue; font-family: ＭＳ Ｐ明朝; font-size: " &
    "8pt; font-weight: normal; text-align: center; vertical-align: top; ddo-char-set:" &
    " 1"
        Me.lblPrice.Text = "料金"
        Me.lblPrice.Top = 0.0!
        Me.lblPrice.Width = 0.6874013!
        '
        'lblPriceType
        '
        Me.lblPriceType.Border.LeftColor = System.Drawing.Color.MediumBlue
        Me.lblPriceType.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblPriceType.Border.RightColor = System.Drawing.Color.MediumBlue
        Me.lblPriceType.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblPriceType.Border.TopColor = System.Drawing.Color.MediumBlue
        Me.lblPriceType.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblPriceType.Height = 0.25!
        Me.lblPriceType.HyperLink = Nothing
        Me.lblPriceType.Left = 4.383465!
        Me.lblPriceType.Name = "lblPriceType"
        Me.lblPriceType.Padding = New GrapeCity.ActiveReports.PaddingEx(0, 1, 0, 0)
        Me.lblPriceType.Style = "background-color: LightBlue; color: MediumBlue; font-family: ＭＳ Ｐ明朝; font-size: " &
    "8pt; font-weight: normal; text-align: center; vertical-align: top; ddo-char-set:" &
    " 1"
        Me.lblPriceType.Text = "料金種別"
        Me.lblPriceType.Top = 0.0!
        Me.lblPriceType.Width = 0.829134!
        '
        'lblDistance
        '
        Me.lblDistance.Border.LeftColor = System.Drawing.Color.MediumBlue
        Me.lblDistance.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDistance.Border.RightColor = System.Drawing.Color.MediumBlue
        Me.lblDistance.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDistance.Border.TopColor = System.Drawing.Color.MediumBlue
        Me.lblDistance.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDistance.Height = 0.25!
        Me.lblDistance.HyperLink = Nothing
        Me.lblDistance.Left = 3.916536!
        Me.lblDistance.Name = "lblDistance"
        Me.lblDistance.Padding = New GrapeCity.ActiveReports.PaddingEx(0, 1, 0, 0)
        Me.lblDistance.Style = "background-color: LightBlue; color: MediumBlue; font-family: ＭＳ Ｐ明朝; font-size: " &
    "8pt; font-weight: normal; text-align: center; vertical-align: top; ddo-char-set:" &
    " 1"
        Me.lblDistance.Text = "個数" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblDistance.Top = 0.0!
        Me.lblDistance.Width = 0.4668505!
        '
        'lblCustomer
        '
        Me.lblCustomer.Border.LeftColor = System.Drawing.Color.MediumBlue
        Me.lblCustomer.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblCustomer.Border.RightColor = System.Drawing.Color.MediumBlue
        Me.lblCustomer.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblCustomer.Border.TopColor = System.Drawing.Color.MediumBlue
        Me.lblCustomer.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblCustomer.Height = 0.25!
        Me.lblCustomer.HyperLink = Nothing
        Me.lblCustomer.Left = 1.35!
        Me.lblCustomer.Name = "lblCustomer"
        Me.lblCustomer.Padding = New GrapeCity.ActiveReports.PaddingEx(0, 1, 0, 0)
        Me.lblCustomer.Style = "background-color: LightBlue; color: MediumBlue; font-family: ＭＳ Ｐ明朝; font-size: " &
    "8pt; font-weight: normal; text-align: center; vertical-align: top; ddo-char-set:" &
    " 1"
        Me.lblCustomer.Text = "宅配便名"
        Me.lblCustomer.Top = 0.0!
        Me.lblCustomer.Width = 2.075984!
        '
        'lblDenpyouCode
        '
        Me.lblDenpyouCode.Border.LeftColor = System.Drawing.Color.MediumBlue
        Me.lblDenpyouCode.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDenpyouCode.Border.RightColor = System.Drawing.Color.MediumBlue
        Me.lblDenpyouCode.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDenpyouCode.Border.TopColor = System.Drawing.Color.MediumBlue
        Me.lblDenpyouCode.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.lblDenpyouCode.Height = 0.25!
        Me.lblDenpyouCode.HyperLink = Nothing
        Me.lblDenpyouCode.Left = 0.35!
        Me.lblDenpyouCode.Name = "lblDenpyouCode"
        Me.lblDenpyouCode.Padding = New GrapeCity.ActiveReports.PaddingEx(0, 1, 0, 0)
        Me.lblDenpyouCode.Style = "background-color: LightBlue; color: MediumBlue; font-family: ＭＳ Ｐ明朝; font-size: " &
    "8pt; font-weight: normal; text-align: center; vertical-align: top; ddo-char-set:" &
    " 1"
        Me.lblDenpyouCode.Text = "伝票No," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "サービス名"
        Me.lblDenpyouCode.Top = 0.0!
        Me.lblDenpyouCode.Width = 1.0!
        '
        'lineHeader01
        '
        Me.lineHeader01.Height = 0.0!
        Me.lineHeader01.Left = 0.0!
        Me.lineHeader01.LineColor = System.Drawing.Color.MediumBlue
        Me.lineHeader01.LineWeight = 1.0!
        Me.lineHeader01.Name = "lineHeader01"
        Me.lineHeader01.Top = 0.0!
        Me.lineHeader01.Width = 7.159843!
        Me.lineHeader01.X1 = 0.0!
        Me.lineHeader01.X2 = 7.159843!
        Me.lineHeader01.Y1 = 0.0!
        Me.lineHeader01.Y2 = 0.0!
        '
        'Label1
        '
        Me.Label1.Border.LeftColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.Label1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.Label1.Border.RightColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.Label1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.Label1.Border.TopColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.Label1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.Label1.Height = 0.25!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 3.425984!
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New GrapeCity.ActiveReports.PaddingEx(0, 1, 0, 0)
        Me.Label1.Style = "background-color: LightBlue; color: MediumBlue; font-family: ＭＳ Ｐ明朝; font-size: " &
    "8pt; font-weight: normal; text-align: center; vertical-align: top; ddo-char-set:" &
    " 1"
        Me.Label1.Text = "単価" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label1.Top = 0.0!
        Me.Label1.Width = 0.4904728!
        '
        'TitleFooter
        '
        Me.TitleFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.LineTitleFooter})
        Me.TitleFooter.Height = 0.0!
        Me.TitleFooter.Name = "TitleFooter"
        Me.TitleFooter.Visible = False
        '
        'LineTitleFooter
        '
        Me.LineTitleFooter.Height = 0.0!
        Me.LineTitleFooter.Left = 0.0!
        Me.LineTitleFooter.LineColor = System.Drawing.Color.MediumBlue
        Me.LineTitleFooter.LineWeight = 1.0!
        Me.LineTitleFooter.Name = "LineTitleFooter"
        Me.LineTitleFooter.Top = 0.0!
        Me.LineTitleFooter.Width = 7.1875!
        Me.LineTitleFooter.X1 = 0.0!
        Me.LineTitleFooter.X2 = 7.1875!
        Me.LineTitleFooter.Y1 = 0.0!
        Me.LineTitleFooter.Y2 = 0.0!
        '
        'SumHeader
        '
        Me.SumHeader.Height = 0.0!
        Me.SumHeader.Name = "SumHeader"
        Me.SumHeader.Visible = False
        '
        'SumFooter
        '
        Me.SumFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtInTax, Me.txtSumPrice, Me.txtSumPriceType, Me.LineSumVertical1, Me.LineSumVertical9, Me.LineSumHorizontal1, Me.Line3, Me.LineSumVertical7, Me.LineSumVertical3, Me.LineSumVertical5, Me.LineSumVertical6, Me.LineSumVertical2})
        Me.SumFooter.Height = 0.2604167!
        Me.SumFooter.Name = "SumFooter"
        '
        'txtInTax
        '
        Me.txtInTax.Height = 0.25!
        Me.txtInTax.Left = 5.900001!
        Me.txtInTax.Name = "txtInTax"
        Me.txtInTax.Padding = New GrapeCity.ActiveReports.PaddingEx(1, 1, 1, 1)
        Me.txtInTax.Style = "font-family: ＭＳ 明朝; font-size: 7.5pt; ddo-char-set: 1"
        Me.txtInTax.Text = "内消費税10％ (\200,000)"
        Me.txtInTax.Top = 0.0!
        Me.txtInTax.Width = 1.254331!
        '
        'txtSumPrice
        '
        Me.txtSumPrice.CanShrink = True
        Me.txtSumPrice.DataField = ""
        Me.txtSumPrice.DistinctField = ""
        Me.txtSumPrice.Height = 0.25!
        Me.txtSumPrice.Left = 5.212599!
        Me.txtSumPrice.Name = "txtSumPrice"
        Me.txtSumPrice.OutputFormat = "c"
        Me.txtSumPrice.Padding = New GrapeCity.ActiveReports.PaddingEx(1, 1, 1, 1)
        Me.txtSumPrice.Style = resources.GetString("txtSumPrice.Style")
        Me.txtSumPrice.SummaryGroup = ""
        Me.txtSumPrice.Text = "txtSumPrice"
        Me.txtSumPrice.Top = 0.0!
        Me.txtSumPrice.Width = 0.6874017!
        '
        'txtSumPriceType
        '
        Me.txtSumPriceType.CanShrink = True
        Me.txtSumPriceType.DataField = ""
        Me.txtSumPriceType.DistinctField = ""
        Me.txtSumPriceType.Height = 0.25!
        Me.txtSumPriceType.Left = 4.383465!
        Me.txtSumPriceType.Name = "txtSumPriceType"
        Me.txtSumPriceType.Padding = New GrapeCity.ActiveReports.PaddingEx(1, 1, 1, 1)
        Me.txtSumPriceType.Style = "color: Black; font-family: ＭＳ 明朝; font-size: 7.5pt; vertical-align: top; white-s" &
    "pace: nowrap; ddo-char-set: 1"
        Me.txtSumPriceType.SummaryGroup = ""
        Me.txtSumPriceType.Text = "txtSumPriceType"
        Me.txtSumPriceType.Top = 0.0!
        Me.txtSumPriceType.Width = 0.829134!
        '
        'LineSumVertical1
        '
        Me.LineSumVertical1.AnchorBottom = True
        Me.LineSumVertical1.Height = 0.25!
        Me.LineSumVertical1.Left = 0.0!
        Me.LineSumVertical1.LineColor = System.Drawing.Color.MediumBlue
        Me.LineSumVertical1.LineWeight = 1.0!
        Me.LineSumVertical1.Name = "LineSumVertical1"
        Me.LineSumVertical1.Top = 0.0!
        Me.LineSumVertical1.Width = 0.0!
        Me.LineSumVertical1.X1 = 0.0!
        Me.LineSumVertical1.X2 = 0.0!
        Me.LineSumVertical1.Y1 = 0.0!
        Me.LineSumVertical1.Y2 = 0.25!
        '
        'LineSumVertical9
        '
        Me.LineSumVertical9.AnchorBottom = True
        Me.LineSumVertical9.Height = 0.25!
        Me.LineSumVertical9.Left = 7.159449!
        Me.LineSumVertical9.LineColor = System.Drawing.Color.MediumBlue
        Me.LineSumVertical9.LineWeight = 1.0!
        Me.LineSumVertical9.Name = "LineSumVertical9"
        Me.LineSumVertical9.Top = 0.0!
        Me.LineSumVertical9.Width = 0.0!
        Me.LineSumVertical9.X1 = 7.159449!
        Me.LineSumVertical9.X2 = 7.159449!
        Me.LineSumVertical9.Y1 = 0.0!
        Me.LineSumVertical9.Y2 = 0.25!
        '
        'LineSumHorizontal1
        '
        Me.LineSumHorizontal1.Height = 0.0!
        Me.LineSumHorizontal1.Left = 0.0!
        Me.LineSumHorizontal1.LineColor = System.Drawing.Color.MediumBlue
        Me.LineSumHorizontal1.LineWeight = 1.0!
        Me.LineSumHorizontal1.Name = "LineSumHorizontal1"
        Me.LineSumHorizontal1.Top = 0.0!
        Me.LineSumHorizontal1.Width = 7.16!
        Me.LineSumHorizontal1.X1 = 0.0!
        Me.LineSumHorizontal1.X2 = 7.16!
        Me.LineSumHorizontal1.Y1 = 0.0!
        Me.LineSumHorizontal1.Y2 = 0.0!
        '
        'Line3
        '
        Me.Line3.AnchorBottom = True
        Me.Line3.Height = 0.0!
        Me.Line3.Left = 0.0!
        Me.Line3.LineColor = System.Drawing.Color.MediumBlue
        Me.Line3.LineWeight = 1.0!
        Me.Line3.Name = "Line3"
        Me.Line3.Top = 0.25!
        Me.Line3.Width = 7.1875!
        Me.Line3.X1 = 0.0!
        Me.Line3.X2 = 7.1875!
        Me.Line3.Y1 = 0.25!
        Me.Line3.Y2 = 0.25!
        '
        'LineSumVertical7
        '
        Me.LineSumVertical7.AnchorBottom = True
        Me.LineSumVertical7.Height = 0.25!
        Me.LineSumVertical7.Left = 5.900001!
        Me.LineSumVertical7.LineColor = System.Drawing.Color.MediumBlue
        Me.LineSumVertical7.LineWeight = 1.0!
        Me.LineSumVertical7.Name = "LineSumVertical7"
        Me.LineSumVertical7.Top = 0.0!
        Me.LineSumVertical7.Width = 0.0!
        Me.LineSumVertical7.X1 = 5.900001!
        Me.LineSumVertical7.X2 = 5.900001!
        Me.LineSumVertical7.Y1 = 0.0!
        Me.LineSumVertical7.Y2 = 0.25!
        '
        'LineSumVertical3
        '
        Me.LineSumVertical3.AnchorBottom = True
        Me.LineSumVertical3.Height = 0.25!
        Me.LineSumVertical3.Left = 1.35!
        Me.LineSumVertical3.LineColor = System.Drawing.Color.MediumBlue
        Me.LineSumVertical3.LineWeight = 1.0!
        Me.LineSumVertical3.Name = "LineSumVertical3"
        Me.LineSumVertical3.Top = 0.0!
        Me.LineSumVertical3.Width = 0.0!
        Me.LineSumVertical3.X1 = 1.35!
        Me.LineSumVertical3.X2 = 1.35!
        Me.LineSumVertical3.Y1 = 0.0!
        Me.LineSumVertical3.Y2 = 0.25!
        '
        'LineSumVertical5
        '
        Me.LineSumVertical5.AnchorBottom = True
        Me.LineSumVertical5.Height = 0.25!
        Me.LineSumVertical5.Left = 4.383465!
        Me.LineSumVertical5.LineColor = System.Drawing.Color.MediumBlue
        Me.LineSumVertical5.LineWeight = 1.0!
        Me.LineSumVertical5.Name = "LineSumVertical5"
        Me.LineSumVertical5.Top = 0.0!
        Me.LineSumVertical5.Width = 0.0!
        Me.LineSumVertical5.X1 = 4.383465!
        Me.LineSumVertical5.X2 = 4.383465!
        Me.LineSumVertical5.Y1 = 0.0!
        Me.LineSumVertical5.Y2 = 0.25!
        '
        'LineSumVertical6
        '
        Me.LineSumVertical6.AnchorBottom = True
        Me.LineSumVertical6.Height = 0.25!
        Me.LineSumVertical6.Left = 5.212599!
        Me.LineSumVertical6.LineColor = System.Drawing.Color.MediumBlue
        Me.LineSumVertical6.LineWeight = 1.0!
        Me.LineSumVertical6.Name = "LineSumVertical6"
        Me.LineSumVertical6.Top = 0.0!
        Me.LineSumVertical6.Width = 0.0!
        Me.LineSumVertical6.X1 = 5.212599!
        Me.LineSumVertical6.X2 = 5.212599!
        Me.LineSumVertical6.Y1 = 0.0!
        Me.LineSumVertical6.Y2 = 0.25!
        '
        'LineSumVertical2
        '
        Me.LineSumVertical2.AnchorBottom = True
        Me.LineSumVertical2.Height = 0.25!
        Me.LineSumVertical2.Left = 0.3543307!
        Me.LineSumVertical2.LineColor = System.Drawing.Color.MediumBlue
        Me.LineSumVertical2.LineWeight = 1.0!
        Me.LineSumVertical2.Name = "LineSumVertical2"
        Me.LineSumVertical2.Top = 0.0!
        Me.LineSumVertical2.Width = 0.0!
        Me.LineSumVertical2.X1 = 0.3543307!
        Me.LineSumVertical2.X2 = 0.3543307!
        Me.LineSumVertical2.Y1 = 0.0!
        Me.LineSumVertical2.Y2 = 0.25!
        '
        'SumLineHeader
        '
        Me.SumLineHeader.Height = 0.0!
        Me.SumLineHeader.Name = "SumLineHeader"
        Me.SumLineHeader.Visible = False
        '
        'SumLineFooter
        '
        Me.SumLineFooter.CanShrink = True
        Me.SumLineFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.LineSumHorizontal2})
        Me.SumLineFooter.Height = 0.0!
        Me.SumLineFooter.Name = "SumLineFooter"
        '
        'LineSumHorizontal2
        '
        Me.LineSumHorizontal2.Height = 0.0!
        Me.LineSumHorizontal2.Left = 0.0!
        Me.LineSumHorizontal2.LineColor = System.Drawing.Color.MediumBlue
        Me.LineSumHorizontal2.LineWeight = 1.0!
        Me.LineSumHorizontal2.Name = "LineSumHorizontal2"
        Me.LineSumHorizontal2.Top = 0.0!
        Me.LineSumHorizontal2.Width = 7.1875!
        Me.LineSumHorizontal2.X1 = 0.0!
        Me.LineSumHorizontal2.X2 = 7.1875!
        Me.LineSumHorizontal2.Y1 = 0.0!
        Me.LineSumHorizontal2.Y2 = 0.0!
        '
        'DetailHeader
        '
        Me.DetailHeader.Height = 0.0!
        Me.DetailHeader.Name = "DetailHeader"
        '
        'DetailFooter
        '
        Me.DetailFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.LineDetailHorizontal2})
        Me.DetailFooter.Height = 0.0!
        Me.DetailFooter.Name = "DetailFooter"
        '
        'LineDetailHorizontal2
        '
        Me.LineDetailHorizontal2.Height = 0.0!
        Me.LineDetailHorizontal2.Left = 0.0!
        Me.LineDetailHorizontal2.LineColor = System.Drawing.Color.MediumBlue
        Me.LineDetailHorizontal2.LineWeight = 1.0!
        Me.LineDetailHorizontal2.Name = "LineDetailHorizontal2"
        Me.LineDetailHorizontal2.Top = 0.0!
        Me.LineDetailHorizontal2.Width = 7.16!
        Me.LineDetailHorizontal2.X1 = 0.0!
        Me.LineDetailHorizontal2.X2 = 7.16!
        Me.LineDetailHorizontal2.Y1 = 0.0!
        Me.LineDetailHorizontal2.Y2 = 0.0!
        '
        'BillHomeDeliveryReport
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.DefaultPaperSource = False
        Me.PageSettings.Duplex = GrapeCity.ActiveReports.Printing.Duplex.Simplex
        Me.PageSettings.Margins.Bottom = 0.0!
        Me.PageSettings.Margins.Left = 0.5511811!
        Me.PageSettings.Margins.Right = 0.5511811!
        Me.PageSettings.Margins.Top = 0.0!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = GrapeCity.ActiveReports.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 7.161418!
        Me.ScriptLanguage = "VB.NET"
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.TitleHeader)
        Me.Sections.Add(Me.SumLineHeader)
        Me.Sections.Add(Me.SumHeader)
        Me.Sections.Add(Me.DetailHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.DetailFooter)
        Me.Sections.Add(Me.SumFooter)
        Me.Sections.Add(Me.SumLineFooter)
        Me.Sections.Add(Me.TitleFooter)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; font-size: 10pt; col" &
            "or: Black; font-family: MS UI Gothic; ddo-char-set: 128", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.pictureSeal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSubmitDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBillerAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAccountAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAccountCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblComment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSeikyuuNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSubmitDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSeikyuuNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPresentCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPreviousCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPreviousReceipt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPreviousAdjustment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCarryOver, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPresentBalance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPresentCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPreviousCharge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPreviousReceipt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPreviousAdjustment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCarryOver, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPresentBalance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riSubmitDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReSubmit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.reportInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBankAccount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAccountTelephone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPayPlanDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPayPlanDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBillPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBillPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSeal1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSeal2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSeal3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblInvoiceNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInvoiceNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPriceType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDistance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDeliveryName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHaiku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInformation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPrintDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPriceType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDistance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCustomer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDenpyouCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSumPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSumPriceType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
End Class
