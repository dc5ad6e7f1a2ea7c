Imports GrapeCity

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WithBIllReport
    Inherits GrapeCity.ActiveReports.SectionReport

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'SectionReport はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'ActiveReports デザイナーで必要です。
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter

    '注: 以下のプロシージャは ActiveReports デザイナーで必要です。
    'ActiveReports デザイナーを使用して変更できます。
    'コード エディターを使って変更しないでください。
    <Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WithBIllReport))
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.shapePayee = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.shapePrice = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.AccountAddress = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.labelIssueDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.SubmitDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.ReportTitle = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.labelEndDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.EndDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.labelComment = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.imageLogo = New GrapeCity.ActiveReports.SectionReportModel.Picture()
        Me.imageSign = New GrapeCity.ActiveReports.SectionReportModel.Picture()
        Me.labelAddress = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.labelBillCode = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.BillCode = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label10 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.AccountCode = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label12 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.PaymentDate = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.labelPriceTotal = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.PriceTotal = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.labelSales = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.PriceSales = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.PriceTax = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label19 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label20 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label21 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label22 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label23 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label24 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label25 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label26 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label27 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.labelZipcode = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.AccountZipcode = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.AccountName = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.labelTelephone = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.AccountTelephone = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.BankCode = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.PriceAdvance = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.ReportInfo1 = New GrapeCity.ActiveReports.SectionReportModel.ReportInfo()
        Me.lineHeaderLeft = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.lineHeaderRight = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.lineHeaderTop = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.labelDetail = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lineHeaderBottom = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label30 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label31 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label32 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label33 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label34 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label35 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.labelUnit = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.Label11 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.textCount = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.PriceTypes = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Prices = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lineDetailLeft = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.lineDetailRight = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.lineDetailBottom = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        Me.shapeMessage = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.Message = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.labelMessage = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.shapeSign = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.labelInquiry = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lineSign1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.lineSign2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.ReportHeader1 = New GrapeCity.ActiveReports.SectionReportModel.ReportHeader()
        Me.ReportFooter1 = New GrapeCity.ActiveReports.SectionReportModel.ReportFooter()
        Me.DetailHeader = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.DetailFooter = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        Me.FooterPrices = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.FooterPriceTypes = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line3 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        CType(Me.AccountAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.labelIssueDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SubmitDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.labelEndDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EndDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.labelComment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imageLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imageSign, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.labelAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.labelBillCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BillCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AccountCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PaymentDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.labelPriceTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PriceTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.labelSales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PriceSales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PriceTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.labelZipcode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AccountZipcode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AccountName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.labelTelephone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AccountTelephone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BankCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PriceAdvance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportInfo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.labelDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.labelUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PriceTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Prices, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Message, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.labelMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.labelInquiry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FooterPrices, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FooterPriceTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.CanShrink = True
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.imageLogo, Me.imageSign, Me.shapePayee, Me.shapePrice, Me.AccountAddress, Me.labelIssueDate, Me.SubmitDate, Me.ReportTitle, Me.labelEndDate, Me.EndDate, Me.labelComment, Me.labelAddress, Me.labelBillCode, Me.BillCode, Me.Label10, Me.AccountCode, Me.Label12, Me.PaymentDate, Me.labelPriceTotal, Me.PriceTotal, Me.labelSales, Me.PriceSales, Me.PriceTax, Me.Label19, Me.Label20, Me.Label21, Me.Label22, Me.Label23, Me.Label24, Me.Label25, Me.Label26, Me.Label27, Me.labelZipcode, Me.AccountZipcode, Me.AccountName, Me.Label1, Me.labelTelephone, Me.AccountTelephone, Me.BankCode, Me.Label8, Me.PriceAdvance, Me.ReportInfo1, Me.lineHeaderLeft, Me.lineHeaderRight, Me.lineHeaderTop, Me.labelDetail, Me.lineHeaderBottom, Me.Label30, Me.Label31, Me.Label32, Me.Label33, Me.Label34, Me.Label35, Me.labelUnit})
        Me.PageHeader.Height = 5.393701!
        Me.PageHeader.Name = "PageHeader"
        '
        'shapePayee
        '
        Me.shapePayee.Height = 0.7480313!
        Me.shapePayee.Left = 3.824803!
        Me.shapePayee.LineColor = System.Drawing.Color.RoyalBlue
        Me.shapePayee.LineWeight = 2.0!
        Me.shapePayee.Name = "shapePayee"
        Me.shapePayee.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(10!, Nothing, Nothing, Nothing, Nothing)
        Me.shapePayee.Top = 3.730709!
        Me.shapePayee.Width = 3.326772!
        '
        'shapePrice
        '
        Me.shapePrice.Height = 0.5511811!
        Me.shapePrice.Left = 3.824803!
        Me.shapePrice.LineColor = System.Drawing.Color.RoyalBlue
        Me.shapePrice.LineWeight = 2.0!
        Me.shapePrice.Name = "shapePrice"
        Me.shapePrice.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(10!, Nothing, Nothing, Nothing, Nothing)
        Me.shapePrice.Top = 3.079528!
        Me.shapePrice.Width = 3.326772!
        '
        'AccountAddress
        '
        Me.AccountAddress.Height = 0.472441!
        Me.AccountAddress.Left = 0.0!
        Me.AccountAddress.LineSpacing = 1.5!
        Me.AccountAddress.Name = "AccountAddress"
        Me.AccountAddress.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt"
        Me.AccountAddress.Text = "東京都中央区日本橋1-1-1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "日本ビル1F"
        Me.AccountAddress.Top = 0.984252!
        Me.AccountAddress.Width = 2.755906!
        '
        'labelIssueDate
        '
        Me.labelIssueDate.Height = 0.1417323!
        Me.labelIssueDate.HyperLink = Nothing
        Me.labelIssueDate.Left = 3.834646!
        Me.labelIssueDate.Name = "labelIssueDate"
        Me.labelIssueDate.Style = "color: RoyalBlue; font-size: 9pt"
        Me.labelIssueDate.Text = "請求発行日"
        Me.labelIssueDate.Top = 0.6692914!
        Me.labelIssueDate.Width = 0.7874014!
        '
        'SubmitDate
        '
        Me.SubmitDate.Height = 0.1417323!
        Me.SubmitDate.HyperLink = Nothing
        Me.SubmitDate.Left = 4.734252!
        Me.SubmitDate.Name = "SubmitDate"
        Me.SubmitDate.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt"
        Me.SubmitDate.Text = "2017年12月31日"
        Me.SubmitDate.Top = 0.6692914!
        Me.SubmitDate.Width = 1.174016!
        '
        'ReportTitle
        '
        Me.ReportTitle.Height = 0.3333333!
        Me.ReportTitle.HyperLink = Nothing
        Me.ReportTitle.Left = 0.001180864!
        Me.ReportTitle.Name = "ReportTitle"
        Me.ReportTitle.Style = "color: RoyalBlue; font-size: 24pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.ReportTitle.Text = "ご請求書"
        Me.ReportTitle.Top = 3.079528!
        Me.ReportTitle.Width = 1.583333!
        '
        'labelEndDate
        '
        Me.labelEndDate.Height = 0.1417323!
        Me.labelEndDate.HyperLink = Nothing
        Me.labelEndDate.Left = 1.127953!
        Me.labelEndDate.Name = "labelEndDate"
        Me.labelEndDate.Style = "color: RoyalBlue; font-size: 9pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.labelEndDate.Text = "ご請求締切分"
        Me.labelEndDate.Top = 3.644849!
        Me.labelEndDate.Width = 0.9228347!
        '
        'EndDate
        '
        Me.EndDate.Height = 0.1417323!
        Me.EndDate.HyperLink = Nothing
        Me.EndDate.Left = 0.001180864!
        Me.EndDate.Name = "EndDate"
        Me.EndDate.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; white-space: nowrap; ddo-w" &
    "rap-mode: nowrap"
        Me.EndDate.Text = "2017年12月31日"
        Me.EndDate.Top = 3.644882!
        Me.EndDate.Width = 1.028347!
        '
        'labelComment
        '
        Me.labelComment.DataField = ""
        Me.labelComment.Height = 0.4479167!
        Me.labelComment.HyperLink = Nothing
        Me.labelComment.Left = 0.0!
        Me.labelComment.LineSpacing = 1.5!
        Me.labelComment.Name = "labelComment"
        Me.labelComment.Style = "color: RoyalBlue; font-size: 9pt; white-space: inherit; ddo-wrap-mode: inherit"
        Me.labelComment.Text = "毎々格別のご愛顧を賜り、厚く御礼申し上げます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "右記の通りご請求申し上げますので、ご精査のうえ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "お支払いくださいますよう よろしくお願い申し上げます。"
        Me.labelComment.Top = 4.030709!
        Me.labelComment.Width = 3.09375!
        '
        'imageLogo
        '
        Me.imageLogo.Height = 0.5311024!
        Me.imageLogo.HyperLink = Nothing
        Me.imageLogo.ImageBytes = CType(resources.GetObject("imageLogo.ImageBytes"), Byte())
        Me.imageLogo.Left = 3.824803!
        Me.imageLogo.Name = "imageLogo"
        Me.imageLogo.SizeMode = GrapeCity.ActiveReports.SectionReportModel.SizeModes.Stretch
        Me.imageLogo.Top = 1.008268!
        Me.imageLogo.Width = 2.768504!
        '
        'imageSign
        '
        Me.imageSign.Height = 0.6299213!
        Me.imageSign.HyperLink = Nothing
        Me.imageSign.ImageBytes = CType(resources.GetObject("imageSign.ImageBytes"), Byte())
        Me.imageSign.Left = 6.456693!
        Me.imageSign.Name = "imageSign"
        Me.imageSign.SizeMode = GrapeCity.ActiveReports.SectionReportModel.SizeModes.Stretch
        Me.imageSign.Top = 0.9094489!
        Me.imageSign.Width = 0.6299213!
        '
        'labelAddress
        '
        Me.labelAddress.DataField = ""
        Me.labelAddress.Height = 0.2507874!
        Me.labelAddress.HyperLink = Nothing
        Me.labelAddress.Left = 3.834646!
        Me.labelAddress.Name = "labelAddress"
        Me.labelAddress.Style = "color: RoyalBlue; font-size: 8.25pt; text-align: right; vertical-align: middle; " &
    "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.labelAddress.Text = "〒100-0000　東京都千代田区見本町1-1 見本ビル2F" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "TEL 03-0000-0000"
        Me.labelAddress.Top = 1.661417!
        Me.labelAddress.Width = 3.337008!
        '
        'labelBillCode
        '
        Me.labelBillCode.Height = 0.1456694!
        Me.labelBillCode.HyperLink = Nothing
        Me.labelBillCode.Left = 3.824803!
        Me.labelBillCode.Name = "labelBillCode"
        Me.labelBillCode.Style = "color: RoyalBlue; font-size: 9pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.labelBillCode.Text = "請求書番号"
        Me.labelBillCode.Top = 2.052756!
        Me.labelBillCode.Width = 0.7874021!
        '
        'BillCode
        '
        Me.BillCode.Height = 0.1456694!
        Me.BillCode.HyperLink = Nothing
        Me.BillCode.Left = 4.856693!
        Me.BillCode.Name = "BillCode"
        Me.BillCode.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; white-space: nowrap; ddo-wr" &
    "ap-mode: nowrap"
        Me.BillCode.Text = "S170930-0001"
        Me.BillCode.Top = 2.052756!
        Me.BillCode.Width = 0.9377952!
        '
        'Label10
        '
        Me.Label10.Height = 0.1456694!
        Me.Label10.HyperLink = Nothing
        Me.Label10.Left = 3.824803!
        Me.Label10.Name = "Label10"
        Me.Label10.Style = "color: RoyalBlue; font-size: 9pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Label10.Text = "取引先コード"
        Me.Label10.Top = 2.214371!
        Me.Label10.Width = 0.7874021!
        '
        'AccountCode
        '
        Me.AccountCode.Height = 0.1456694!
        Me.AccountCode.HyperLink = Nothing
        Me.AccountCode.Left = 4.856693!
        Me.AccountCode.Name = "AccountCode"
        Me.AccountCode.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; white-space: nowrap; ddo-wr" &
    "ap-mode: nowrap"
        Me.AccountCode.Text = "00001234"
        Me.AccountCode.Top = 2.214371!
        Me.AccountCode.Width = 0.9377952!
        '
        'Label12
        '
        Me.Label12.Height = 0.1456694!
        Me.Label12.HyperLink = Nothing
        Me.Label12.Left = 3.824803!
        Me.Label12.Name = "Label12"
        Me.Label12.Style = "color: RoyalBlue; font-size: 9pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Label12.Text = "お支払期限"
        Me.Label12.Top = 2.375985!
        Me.Label12.Width = 0.7874021!
        '
        'PaymentDate
        '
        Me.PaymentDate.Height = 0.1456694!
        Me.PaymentDate.HyperLink = Nothing
        Me.PaymentDate.Left = 4.856693!
        Me.PaymentDate.Name = "PaymentDate"
        Me.PaymentDate.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; white-space: nowrap; ddo-wr" &
    "ap-mode: nowrap"
        Me.PaymentDate.Text = "2017年12月31日"
        Me.PaymentDate.Top = 2.375985!
        Me.PaymentDate.Width = 0.9377952!
        '
        'labelPriceTotal
        '
        Me.labelPriceTotal.Height = 0.173622!
        Me.labelPriceTotal.HyperLink = Nothing
        Me.labelPriceTotal.Left = 3.944489!
        Me.labelPriceTotal.Name = "labelPriceTotal"
        Me.labelPriceTotal.Style = "color: RoyalBlue; font-size: 11.25pt; white-space: nowrap; ddo-wrap-mode: nowrap" &
    ""
        Me.labelPriceTotal.Text = "ご請求金額"
        Me.labelPriceTotal.Top = 3.173622!
        Me.labelPriceTotal.Width = 1.0!
        '
        'PriceTotal
        '
        Me.PriceTotal.Height = 0.173622!
        Me.PriceTotal.HyperLink = Nothing
        Me.PriceTotal.Left = 5.49567!
        Me.PriceTotal.Name = "PriceTotal"
        Me.PriceTotal.Style = "color: Black; font-family: MS UI Gothic; font-size: 11.25pt; text-align: right; v" &
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.PriceTotal.Text = "123,456,789"
        Me.PriceTotal.Top = 3.173622!
        Me.PriceTotal.Width = 1.030972!
        '
        'labelSales
        '
        Me.labelSales.Height = 0.1456694!
        Me.labelSales.HyperLink = Nothing
        Me.labelSales.Left = 3.897638!
        Me.labelSales.Name = "labelSales"
        Me.labelSales.Style = "color: RoyalBlue; font-size: 8.25pt; text-align: left; vertical-align: middle; wh" &
    "ite-space: nowrap; ddo-wrap-mode: nowrap"
        Me.labelSales.Text = "（小計                  円   消費税            円   非課税              円）"
        Me.labelSales.Top = 3.412992!
        Me.labelSales.Width = 3.188977!
        '
        'PriceSales
        '
        Me.PriceSales.Height = 0.1456694!
        Me.PriceSales.HyperLink = Nothing
        Me.PriceSales.Left = 4.220473!
        Me.PriceSales.Name = "PriceSales"
        Me.PriceSales.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; verti" &
    "cal-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.PriceSales.Text = "58,300,000"
        Me.PriceSales.Top = 3.412992!
        Me.PriceSales.Width = 0.5728345!
        '
        'PriceTax
        '
        Me.PriceTax.Height = 0.1456694!
        Me.PriceTax.HyperLink = Nothing
        Me.PriceTax.Left = 5.354331!
        Me.PriceTax.Name = "PriceTax"
        Me.PriceTax.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; verti" &
    "cal-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.PriceTax.Text = "30,000"
        Me.PriceTax.Top = 3.412992!
        Me.PriceTax.Width = 0.4409449!
        '
        'Label19
        '
        Me.Label19.Height = 0.173622!
        Me.Label19.HyperLink = Nothing
        Me.Label19.Left = 6.593307!
        Me.Label19.Name = "Label19"
        Me.Label19.Style = "color: RoyalBlue; font-size: 11.25pt"
        Me.Label19.Text = "円"
        Me.Label19.Top = 3.173622!
        Me.Label19.Width = 0.2610236!
        '
        'Label20
        '
        Me.Label20.Height = 0.1456694!
        Me.Label20.HyperLink = Nothing
        Me.Label20.Left = 3.928741!
        Me.Label20.Name = "Label20"
        Me.Label20.Style = "color: RoyalBlue; font-size: 9pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Label20.Text = "振込先銀行"
        Me.Label20.Top = 3.786615!
        Me.Label20.Width = 0.7874021!
        '
        'Label21
        '
        Me.Label21.Height = 0.1456694!
        Me.Label21.HyperLink = Nothing
        Me.Label21.Left = 4.856693!
        Me.Label21.Name = "Label21"
        Me.Label21.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; white-space: nowrap; ddo-wr" &
    "ap-mode: nowrap"
        Me.Label21.Text = "三菱東京UFJ銀行"
        Me.Label21.Top = 3.786483!
        Me.Label21.Width = 1.208662!
        '
        'Label22
        '
        Me.Label22.Height = 0.1456694!
        Me.Label22.HyperLink = Nothing
        Me.Label22.Left = 3.928741!
        Me.Label22.Name = "Label22"
        Me.Label22.Style = "color: RoyalBlue; font-size: 9pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Label22.Text = "振込先支店"
        Me.Label22.Top = 3.955643!
        Me.Label22.Width = 0.7874022!
        '
        'Label23
        '
        Me.Label23.Height = 0.1456694!
        Me.Label23.HyperLink = Nothing
        Me.Label23.Left = 4.856693!
        Me.Label23.Name = "Label23"
        Me.Label23.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; white-space: nowrap; ddo-wr" &
    "ap-mode: nowrap"
        Me.Label23.Text = "千葉支店"
        Me.Label23.Top = 3.955512!
        Me.Label23.Width = 1.208662!
        '
        'Label24
        '
        Me.Label24.Height = 0.1456694!
        Me.Label24.HyperLink = Nothing
        Me.Label24.Left = 3.928741!
        Me.Label24.Name = "Label24"
        Me.Label24.Style = "color: RoyalBlue; font-size: 9pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Label24.Text = "口座番号"
        Me.Label24.Top = 4.124672!
        Me.Label24.Width = 0.7874021!
        '
        'Label25
        '
        Me.Label25.Height = 0.1456694!
        Me.Label25.HyperLink = Nothing
        Me.Label25.Left = 4.856693!
        Me.Label25.Name = "Label25"
        Me.Label25.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; white-space: nowrap; ddo-wr" &
    "ap-mode: nowrap"
        Me.Label25.Text = "普通  1234567"
        Me.Label25.Top = 4.12454!
        Me.Label25.Width = 1.208662!
        '
        'Label26
        '
        Me.Label26.Height = 0.1456694!
        Me.Label26.HyperLink = Nothing
        Me.Label26.Left = 3.928741!
        Me.Label26.Name = "Label26"
        Me.Label26.Style = "color: RoyalBlue; font-size: 9pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Label26.Text = "口座名義"
        Me.Label26.Top = 4.293701!
        Me.Label26.Width = 0.7874021!
        '
        'Label27
        '
        Me.Label27.Height = 0.1456694!
        Me.Label27.HyperLink = Nothing
        Me.Label27.Left = 4.856693!
        Me.Label27.Name = "Label27"
        Me.Label27.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; white-space: nowrap; ddo-wr" &
    "ap-mode: nowrap"
        Me.Label27.Text = "株式会社サンプル"
        Me.Label27.Top = 4.29357!
        Me.Label27.Width = 1.208662!
        '
        'labelZipcode
        '
        Me.labelZipcode.Height = 0.1417323!
        Me.labelZipcode.HyperLink = Nothing
        Me.labelZipcode.Left = 0.0!
        Me.labelZipcode.Name = "labelZipcode"
        Me.labelZipcode.Style = "color: RoyalBlue; font-size: 9pt"
        Me.labelZipcode.Text = "〒"
        Me.labelZipcode.Top = 0.6692914!
        Me.labelZipcode.Width = 0.1968504!
        '
        'AccountZipcode
        '
        Me.AccountZipcode.Height = 0.1417323!
        Me.AccountZipcode.HyperLink = Nothing
        Me.AccountZipcode.Left = 0.3370079!
        Me.AccountZipcode.Name = "AccountZipcode"
        Me.AccountZipcode.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt"
        Me.AccountZipcode.Text = "123-4567"
        Me.AccountZipcode.Top = 0.6692914!
        Me.AccountZipcode.Width = 0.7874016!
        '
        'AccountName
        '
        Me.AccountName.DataField = ""
        Me.AccountName.DistinctField = ""
        Me.AccountName.Height = 0.1574803!
        Me.AccountName.Left = 0.0!
        Me.AccountName.Name = "AccountName"
        Me.AccountName.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; vertical-align: middle"
        Me.AccountName.SummaryGroup = ""
        Me.AccountName.Text = "株式会社●●●●商事"
        Me.AccountName.Top = 1.515748!
        Me.AccountName.Width = 2.913386!
        '
        'Label1
        '
        Me.Label1.Height = 0.1456694!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 2.986221!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "color: RoyalBlue; font-size: 9pt; vertical-align: middle; white-space: nowrap; dd" &
    "o-wrap-mode: nowrap"
        Me.Label1.Text = "御中"
        Me.Label1.Top = 1.515748!
        Me.Label1.Width = 0.3149606!
        '
        'labelTelephone
        '
        Me.labelTelephone.Height = 0.1417323!
        Me.labelTelephone.HyperLink = Nothing
        Me.labelTelephone.Left = 0.0!
        Me.labelTelephone.Name = "labelTelephone"
        Me.labelTelephone.Style = "color: RoyalBlue; font-size: 9pt"
        Me.labelTelephone.Text = "TEL"
        Me.labelTelephone.Top = 1.98937!
        Me.labelTelephone.Width = 0.3149606!
        '
        'AccountTelephone
        '
        Me.AccountTelephone.Height = 0.1417323!
        Me.AccountTelephone.HyperLink = Nothing
        Me.AccountTelephone.Left = 0.337008!
        Me.AccountTelephone.Name = "AccountTelephone"
        Me.AccountTelephone.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt"
        Me.AccountTelephone.Text = "03-1234-5678"
        Me.AccountTelephone.Top = 1.98937!
        Me.AccountTelephone.Width = 1.247638!
        '
        'BankCode
        '
        Me.BankCode.CanShrink = True
        Me.BankCode.Height = 0.1456694!
        Me.BankCode.HyperLink = Nothing
        Me.BankCode.Left = 6.526772!
        Me.BankCode.Name = "BankCode"
        Me.BankCode.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; white-space: nowrap; ddo-w" &
    "rap-mode: nowrap"
        Me.BankCode.Text = "0005"
        Me.BankCode.Top = 3.786614!
        Me.BankCode.Width = 0.4421263!
        '
        'Label8
        '
        Me.Label8.Height = 0.1456694!
        Me.Label8.HyperLink = Nothing
        Me.Label8.Left = 6.526772!
        Me.Label8.Name = "Label8"
        Me.Label8.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; white-space: nowrap; ddo-wr" &
    "ap-mode: nowrap"
        Me.Label8.Text = "270"
        Me.Label8.Top = 3.955512!
        Me.Label8.Width = 0.4421263!
        '
        'PriceAdvance
        '
        Me.PriceAdvance.Height = 0.1456694!
        Me.PriceAdvance.HyperLink = Nothing
        Me.PriceAdvance.Left = 6.318897!
        Me.PriceAdvance.Name = "PriceAdvance"
        Me.PriceAdvance.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: right; vert" &
    "ical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.PriceAdvance.Text = "3,000,000"
        Me.PriceAdvance.Top = 3.412992!
        Me.PriceAdvance.Width = 0.507874!
        '
        'ReportInfo1
        '
        Me.ReportInfo1.FormatString = "{PageNumber} / {PageCount}"
        Me.ReportInfo1.Height = 0.1456694!
        Me.ReportInfo1.Left = 6.500788!
        Me.ReportInfo1.Name = "ReportInfo1"
        Me.ReportInfo1.Style = "font-size: 9pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.ReportInfo1.Top = 2.052756!
        Me.ReportInfo1.Width = 0.59375!
        '
        'lineHeaderLeft
        '
        Me.lineHeaderLeft.Height = 0.3937011!
        Me.lineHeaderLeft.Left = 0.0!
        Me.lineHeaderLeft.LineColor = System.Drawing.Color.RoyalBlue
        Me.lineHeaderLeft.LineWeight = 2.0!
        Me.lineHeaderLeft.Name = "lineHeaderLeft"
        Me.lineHeaderLeft.Top = 5.0!
        Me.lineHeaderLeft.Width = 0.0!
        Me.lineHeaderLeft.X1 = 0.0!
        Me.lineHeaderLeft.X2 = 0.0!
        Me.lineHeaderLeft.Y1 = 5.0!
        Me.lineHeaderLeft.Y2 = 5.393701!
        '
        'lineHeaderRight
        '
        Me.lineHeaderRight.Height = 0.3937011!
        Me.lineHeaderRight.Left = 7.151575!
        Me.lineHeaderRight.LineColor = System.Drawing.Color.RoyalBlue
        Me.lineHeaderRight.LineWeight = 2.0!
        Me.lineHeaderRight.Name = "lineHeaderRight"
        Me.lineHeaderRight.Top = 5.0!
        Me.lineHeaderRight.Width = 0.0!
        Me.lineHeaderRight.X1 = 7.151575!
        Me.lineHeaderRight.X2 = 7.151575!
        Me.lineHeaderRight.Y1 = 5.0!
        Me.lineHeaderRight.Y2 = 5.393701!
        '
        'lineHeaderTop
        '
        Me.lineHeaderTop.Height = 0.0!
        Me.lineHeaderTop.Left = 0.0!
        Me.lineHeaderTop.LineColor = System.Drawing.Color.RoyalBlue
        Me.lineHeaderTop.LineWeight = 2.0!
        Me.lineHeaderTop.Name = "lineHeaderTop"
        Me.lineHeaderTop.Top = 5.0!
        Me.lineHeaderTop.Width = 7.161417!
        Me.lineHeaderTop.X1 = 7.161417!
        Me.lineHeaderTop.X2 = 0.0!
        Me.lineHeaderTop.Y1 = 5.0!
        Me.lineHeaderTop.Y2 = 5.0!
        '
        'labelDetail
        '
        Me.labelDetail.Height = 0.1249344!
        Me.labelDetail.HyperLink = Nothing
        Me.labelDetail.Left = 0.0!
        Me.labelDetail.Name = "labelDetail"
        Me.labelDetail.Style = "font-size: 8.25pt"
        Me.labelDetail.Text = "ご請求明細書"
        Me.labelDetail.Top = 4.850394!
        Me.labelDetail.Width = 0.9999999!
        '
        'lineHeaderBottom
        '
        Me.lineHeaderBottom.Height = 0.0!
        Me.lineHeaderBottom.Left = 9.536743E-07!
        Me.lineHeaderBottom.LineColor = System.Drawing.Color.RoyalBlue
        Me.lineHeaderBottom.LineWeight = 2.0!
        Me.lineHeaderBottom.Name = "lineHeaderBottom"
        Me.lineHeaderBottom.Top = 5.393701!
        Me.lineHeaderBottom.Width = 7.161417!
        Me.lineHeaderBottom.X1 = 7.161418!
        Me.lineHeaderBottom.X2 = 9.536743E-07!
        Me.lineHeaderBottom.Y1 = 5.393701!
        Me.lineHeaderBottom.Y2 = 5.393701!
        '
        'Label30
        '
        Me.Label30.Height = 0.1259842!
        Me.Label30.HyperLink = Nothing
        Me.Label30.Left = 0.1287402!
        Me.Label30.Name = "Label30"
        Me.Label30.Style = "font-size: 9pt; text-justify: auto"
        Me.Label30.Text = "納 入 日"
        Me.Label30.Top = 5.157481!
        Me.Label30.Width = 0.5511811!
        '
        'Label31
        '
        Me.Label31.Height = 0.1259842!
        Me.Label31.HyperLink = Nothing
        Me.Label31.Left = 1.18937!
        Me.Label31.Name = "Label31"
        Me.Label31.Style = "color: RoyalBlue; font-size: 9pt"
        Me.Label31.Text = "お 取 引 品 目"
        Me.Label31.Top = 5.157481!
        Me.Label31.Width = 0.8614174!
        '
        'Label32
        '
        Me.Label32.Height = 0.1259842!
        Me.Label32.HyperLink = Nothing
        Me.Label32.Left = 2.817323!
        Me.Label32.Name = "Label32"
        Me.Label32.Style = "color: RoyalBlue; font-size: 9pt; text-justify: auto"
        Me.Label32.Text = "納　　入　　先"
        Me.Label32.Top = 5.157481!
        Me.Label32.Width = 0.9240158!
        '
        'Label33
        '
        Me.Label33.Height = 0.1259842!
        Me.Label33.HyperLink = Nothing
        Me.Label33.Left = 5.826772!
        Me.Label33.Name = "Label33"
        Me.Label33.Style = "color: RoyalBlue; font-size: 9pt"
        Me.Label33.Text = "数量"
        Me.Label33.Top = 5.157481!
        Me.Label33.Width = 0.3366141!
        '
        'Label34
        '
        Me.Label34.Height = 0.1259842!
        Me.Label34.HyperLink = Nothing
        Me.Label34.Left = 4.882284!
        Me.Label34.Name = "Label34"
        Me.Label34.Style = "color: RoyalBlue; font-size: 9pt; text-justify: auto"
        Me.Label34.Text = "料金区分"
        Me.Label34.Top = 5.157481!
        Me.Label34.Width = 0.6133862!
        '
        'Label35
        '
        Me.Label35.Height = 0.1259842!
        Me.Label35.HyperLink = Nothing
        Me.Label35.Left = 6.526772!
        Me.Label35.Name = "Label35"
        Me.Label35.Style = "color: RoyalBlue; font-size: 9pt"
        Me.Label35.Text = "料金"
        Me.Label35.Top = 5.157481!
        Me.Label35.Width = 0.4870076!
        '
        'labelUnit
        '
        Me.labelUnit.Height = 0.1249344!
        Me.labelUnit.HyperLink = Nothing
        Me.labelUnit.Left = 6.354331!
        Me.labelUnit.Name = "labelUnit"
        Me.labelUnit.Style = "color: RoyalBlue; font-size: 8.25pt; text-align: center; vertical-align: middle; w" &
    "hite-space: nowrap; ddo-wrap-mode: nowrap"
        Me.labelUnit.Text = "(金額単位 円)"
        Me.labelUnit.Top = 4.850394!
        Me.labelUnit.Width = 0.7401577!
        '
        'Detail
        '
        Me.Detail.CanShrink = True
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label11, Me.textCount, Me.PriceTypes, Me.Prices, Me.lineDetailLeft, Me.lineDetailRight, Me.lineDetailBottom, Me.Label2, Me.Label5})
        Me.Detail.Height = 0.4863299!
        Me.Detail.KeepTogether = True
        Me.Detail.Name = "Detail"
        '
        'Label11
        '
        Me.Label11.DataField = "deliver"
        Me.Label11.Height = 0.3070866!
        Me.Label11.HyperLink = Nothing
        Me.Label11.Left = 2.423622!
        Me.Label11.LineSpacing = 1.5!
        Me.Label11.Name = "Label11"
        Me.Label11.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt"
        Me.Label11.Text = "Label5"
        Me.Label11.Top = 0.08346457!
        Me.Label11.Width = 2.29252!
        '
        'textCount
        '
        Me.textCount.DataField = "distance"
        Me.textCount.Height = 0.472441!
        Me.textCount.HyperLink = Nothing
        Me.textCount.Left = 5.748032!
        Me.textCount.LineSpacing = 1.4!
        Me.textCount.Name = "textCount"
        Me.textCount.Padding = New GrapeCity.ActiveReports.PaddingEx(0, 6, 0, 4)
        Me.textCount.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; white-sp" &
    "ace: nowrap; ddo-wrap-mode: nowrap"
        Me.textCount.Text = "distance"
        Me.textCount.Top = 0.0!
        Me.textCount.Width = 0.5059056!
        '
        'PriceTypes
        '
        Me.PriceTypes.DataField = "ryoukin_kubun"
        Me.PriceTypes.Height = 0.472441!
        Me.PriceTypes.HyperLink = Nothing
        Me.PriceTypes.Left = 4.771654!
        Me.PriceTypes.LineSpacing = 1.4!
        Me.PriceTypes.Name = "PriceTypes"
        Me.PriceTypes.Padding = New GrapeCity.ActiveReports.PaddingEx(0, 6, 0, 4)
        Me.PriceTypes.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; white-space: nowrap; ddo-w" &
    "rap-mode: nowrap"
        Me.PriceTypes.Text = "PriceTypes"
        Me.PriceTypes.Top = 0.0!
        Me.PriceTypes.Width = 0.9448819!
        '
        'Prices
        '
        Me.Prices.CanShrink = True
        Me.Prices.DataField = "prices"
        Me.Prices.Height = 0.472441!
        Me.Prices.HyperLink = Nothing
        Me.Prices.Left = 6.354331!
        Me.Prices.LineSpacing = 1.4!
        Me.Prices.Name = "Prices"
        Me.Prices.Padding = New GrapeCity.ActiveReports.PaddingEx(0, 6, 0, 2)
        Me.Prices.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; white-sp" &
    "ace: nowrap; ddo-wrap-mode: nowrap"
        Me.Prices.Text = "Prices"
        Me.Prices.Top = 0.0!
        Me.Prices.Width = 0.7322836!
        '
        'lineDetailLeft
        '
        Me.lineDetailLeft.AnchorBottom = True
        Me.lineDetailLeft.Height = 0.472441!
        Me.lineDetailLeft.Left = 0.0!
        Me.lineDetailLeft.LineColor = System.Drawing.Color.RoyalBlue
        Me.lineDetailLeft.LineWeight = 2.0!
        Me.lineDetailLeft.Name = "lineDetailLeft"
        Me.lineDetailLeft.Top = 0.0!
        Me.lineDetailLeft.Width = 0.0!
        Me.lineDetailLeft.X1 = 0.0!
        Me.lineDetailLeft.X2 = 0.0!
        Me.lineDetailLeft.Y1 = 0.0!
        Me.lineDetailLeft.Y2 = 0.472441!
        '
        'lineDetailRight
        '
        Me.lineDetailRight.AnchorBottom = True
        Me.lineDetailRight.Height = 0.472441!
        Me.lineDetailRight.Left = 7.151575!
        Me.lineDetailRight.LineColor = System.Drawing.Color.RoyalBlue
        Me.lineDetailRight.LineWeight = 2.0!
        Me.lineDetailRight.Name = "lineDetailRight"
        Me.lineDetailRight.Top = 0.0!
        Me.lineDetailRight.Width = 0.0!
        Me.lineDetailRight.X1 = 7.151575!
        Me.lineDetailRight.X2 = 7.151575!
        Me.lineDetailRight.Y1 = 0.0!
        Me.lineDetailRight.Y2 = 0.472441!
        '
        'lineDetailBottom
        '
        Me.lineDetailBottom.AnchorBottom = True
        Me.lineDetailBottom.Height = 0.0!
        Me.lineDetailBottom.Left = 0.0!
        Me.lineDetailBottom.LineColor = System.Drawing.Color.RoyalBlue
        Me.lineDetailBottom.LineWeight = 2.0!
        Me.lineDetailBottom.Name = "lineDetailBottom"
        Me.lineDetailBottom.Top = 0.472441!
        Me.lineDetailBottom.Width = 7.161416!
        Me.lineDetailBottom.X1 = 7.161416!
        Me.lineDetailBottom.X2 = 0.0!
        Me.lineDetailBottom.Y1 = 0.472441!
        Me.lineDetailBottom.Y2 = 0.472441!
        '
        'Label2
        '
        Me.Label2.DataField = "service_date"
        Me.Label2.Height = 0.1811024!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 0.1059055!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt"
        Me.Label2.Text = "Label2"
        Me.Label2.Top = 0.08346457!
        Me.Label2.Width = 0.6299213!
        '
        'Label5
        '
        Me.Label5.DataField = "denpyou2"
        Me.Label5.Height = 0.3070866!
        Me.Label5.HyperLink = Nothing
        Me.Label5.Left = 0.8940945!
        Me.Label5.LineSpacing = 1.5!
        Me.Label5.Name = "Label5"
        Me.Label5.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt"
        Me.Label5.Text = "Label5"
        Me.Label5.Top = 0.08346457!
        Me.Label5.Width = 1.462992!
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.shapeMessage, Me.Message, Me.labelMessage, Me.shapeSign, Me.labelInquiry, Me.lineSign1, Me.lineSign2})
        Me.PageFooter.Height = 2.511811!
        Me.PageFooter.Name = "PageFooter"
        '
        'shapeMessage
        '
        Me.shapeMessage.Height = 0.6145669!
        Me.shapeMessage.Left = 0.001181102!
        Me.shapeMessage.LineColor = System.Drawing.Color.FromArgb(CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.shapeMessage.LineWeight = 2.0!
        Me.shapeMessage.Name = "shapeMessage"
        Me.shapeMessage.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(10!, Nothing, Nothing, Nothing, Nothing)
        Me.shapeMessage.Top = 0.3169291!
        Me.shapeMessage.Width = 4.620866!
        '
        'Message
        '
        Me.Message.Height = 0.5000001!
        Me.Message.Left = 0.001181102!
        Me.Message.Name = "Message"
        Me.Message.Padding = New GrapeCity.ActiveReports.PaddingEx(1, 1, 1, 1)
        Me.Message.Style = "color: Black; font-size: 9pt"
        Me.Message.Text = "Message"
        Me.Message.Top = 0.3799214!
        Me.Message.Width = 4.611024!
        '
        'labelMessage
        '
        Me.labelMessage.Height = 0.1574803!
        Me.labelMessage.HyperLink = Nothing
        Me.labelMessage.Left = 0.0!
        Me.labelMessage.Name = "labelMessage"
        Me.labelMessage.Style = "color: RoyalBlue; font-size: 8.25pt; vertical-align: middle; white-space: nowrap;" &
    " ddo-wrap-mode: nowrap"
        Me.labelMessage.Text = "通信欄"
        Me.labelMessage.Top = 0.1622047!
        Me.labelMessage.Width = 0.5204726!
        '
        'shapeSign
        '
        Me.shapeSign.Height = 0.7811021!
        Me.shapeSign.Left = 4.882284!
        Me.shapeSign.LineColor = System.Drawing.Color.FromArgb(CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.shapeSign.LineWeight = 2.0!
        Me.shapeSign.Name = "shapeSign"
        Me.shapeSign.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(10!, Nothing, Nothing, Nothing, Nothing)
        Me.shapeSign.Top = 0.3169291!
        Me.shapeSign.Width = 2.26378!
        '
        'labelInquiry
        '
        Me.labelInquiry.Height = 0.1574803!
        Me.labelInquiry.HyperLink = Nothing
        Me.labelInquiry.Left = 0.0!
        Me.labelInquiry.Name = "labelInquiry"
        Me.labelInquiry.Style = "color: RoyalBlue; font-size: 8.25pt; vertical-align: middle; white-space: nowrap;" &
    " ddo-wrap-mode: nowrap"
        Me.labelInquiry.Text = "●ご請求に関するお問い合わせは、業務管理課 03-0000-0000 までご連絡ください。"
        Me.labelInquiry.Top = 0.9625987!
        Me.labelInquiry.Width = 4.205905!
        '
        'lineSign1
        '
        Me.lineSign1.Height = 0.7811029!
        Me.lineSign1.Left = 5.661417!
        Me.lineSign1.LineColor = System.Drawing.Color.FromArgb(CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.lineSign1.LineWeight = 2.0!
        Me.lineSign1.Name = "lineSign1"
        Me.lineSign1.Top = 0.3169291!
        Me.lineSign1.Width = 0.0!
        Me.lineSign1.X1 = 5.661417!
        Me.lineSign1.X2 = 5.661417!
        Me.lineSign1.Y1 = 0.3169291!
        Me.lineSign1.Y2 = 1.098032!
        '
        'lineSign2
        '
        Me.lineSign2.Height = 0.7811029!
        Me.lineSign2.Left = 6.425198!
        Me.lineSign2.LineColor = System.Drawing.Color.FromArgb(CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.lineSign2.LineWeight = 2.0!
        Me.lineSign2.Name = "lineSign2"
        Me.lineSign2.Top = 0.3169291!
        Me.lineSign2.Width = 0.0!
        Me.lineSign2.X1 = 6.425198!
        Me.lineSign2.X2 = 6.425198!
        Me.lineSign2.Y1 = 0.3169291!
        Me.lineSign2.Y2 = 1.098032!
        '
        'ReportHeader1
        '
        Me.ReportHeader1.Height = 0.0!
        Me.ReportHeader1.Name = "ReportHeader1"
        '
        'ReportFooter1
        '
        Me.ReportFooter1.CanGrow = False
        Me.ReportFooter1.Height = 0.0!
        Me.ReportFooter1.KeepTogether = True
        Me.ReportFooter1.Name = "ReportFooter1"
        Me.ReportFooter1.PrintAtBottom = True
        '
        'DetailHeader
        '
        Me.DetailHeader.CanShrink = True
        Me.DetailHeader.ColumnGroupKeepTogether = True
        Me.DetailHeader.Height = 0.0!
        Me.DetailHeader.Name = "DetailHeader"
        Me.DetailHeader.RepeatStyle = GrapeCity.ActiveReports.SectionReportModel.RepeatStyle.OnPage
        Me.DetailHeader.UnderlayNext = True
        '
        'DetailFooter
        '
        Me.DetailFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.FooterPrices, Me.FooterPriceTypes, Me.Line1, Me.Line2, Me.Line3})
        Me.DetailFooter.Height = 0.3937008!
        Me.DetailFooter.Name = "DetailFooter"
        '
        'FooterPrices
        '
        Me.FooterPrices.CanShrink = True
        Me.FooterPrices.Height = 0.3937008!
        Me.FooterPrices.Left = 6.354331!
        Me.FooterPrices.LineSpacing = 1.4!
        Me.FooterPrices.Name = "FooterPrices"
        Me.FooterPrices.Padding = New GrapeCity.ActiveReports.PaddingEx(0, 4, 0, 2)
        Me.FooterPrices.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; white-sp" &
    "ace: nowrap; ddo-wrap-mode: nowrap"
        Me.FooterPrices.Text = "FooterPrices"
        Me.FooterPrices.Top = 0.0!
        Me.FooterPrices.Width = 0.7322834!
        '
        'FooterPriceTypes
        '
        Me.FooterPriceTypes.Height = 0.3937008!
        Me.FooterPriceTypes.Left = 4.771654!
        Me.FooterPriceTypes.LineSpacing = 1.4!
        Me.FooterPriceTypes.Name = "FooterPriceTypes"
        Me.FooterPriceTypes.Padding = New GrapeCity.ActiveReports.PaddingEx(0, 4, 0, 2)
        Me.FooterPriceTypes.Style = "color: Black; font-family: ＭＳ Ｐ明朝; font-size: 9pt; white-space: nowrap; ddo-w" &
    "rap-mode: nowrap"
        Me.FooterPriceTypes.Text = "FooterPriceTypes"
        Me.FooterPriceTypes.Top = 0.0!
        Me.FooterPriceTypes.Width = 0.944882!
        '
        'Line1
        '
        Me.Line1.AnchorBottom = True
        Me.Line1.Height = 0.3937008!
        Me.Line1.Left = 7.151575!
        Me.Line1.LineColor = System.Drawing.Color.FromArgb(CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.Line1.LineWeight = 2.0!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0.0!
        Me.Line1.Width = 0.0!
        Me.Line1.X1 = 7.151575!
        Me.Line1.X2 = 7.151575!
        Me.Line1.Y1 = 0.0!
        Me.Line1.Y2 = 0.3937008!
        '
        'Line2
        '
        Me.Line2.AnchorBottom = True
        Me.Line2.Height = 0.3937008!
        Me.Line2.Left = 0.0!
        Me.Line2.LineColor = System.Drawing.Color.FromArgb(CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.Line2.LineWeight = 2.0!
        Me.Line2.Name = "Line2"
        Me.Line2.Top = 0.0!
        Me.Line2.Width = 0.0!
        Me.Line2.X1 = 0.0!
        Me.Line2.X2 = 0.0!
        Me.Line2.Y1 = 0.0!
        Me.Line2.Y2 = 0.3937008!
        '
        'Line3
        '
        Me.Line3.AnchorBottom = True
        Me.Line3.Height = 0.0!
        Me.Line3.Left = 0.0!
        Me.Line3.LineColor = System.Drawing.Color.FromArgb(CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.Line3.LineWeight = 2.0!
        Me.Line3.Name = "Line3"
        Me.Line3.Top = 0.3937008!
        Me.Line3.Width = 7.161417!
        Me.Line3.X1 = 0.0!
        Me.Line3.X2 = 7.161417!
        Me.Line3.Y1 = 0.3937008!
        Me.Line3.Y2 = 0.3937008!
        '
        'WithBIllReport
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
        Me.PrintWidth = 7.151709!
        Me.ScriptLanguage = "VB.NET"
        Me.Sections.Add(Me.ReportHeader1)
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.DetailHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.DetailFooter)
        Me.Sections.Add(Me.PageFooter)
        Me.Sections.Add(Me.ReportFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; font-size: 10pt; font-fami" &
            "ly: ""MS UI Gothic""; ddo-char-set: 128; color: RoyalBlue", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; font-family: ""MS UI Gothic""; ddo-char-set: 128", "He" &
            "ading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; font-style: inherit; font-family: ""MS UI Gothic""; ddo" &
            "-char-set: 128", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"))
        CType(Me.AccountAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.labelIssueDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SubmitDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReportTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.labelEndDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EndDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.labelComment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imageLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imageSign, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.labelAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.labelBillCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BillCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AccountCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PaymentDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.labelPriceTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PriceTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.labelSales, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PriceSales, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PriceTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.labelZipcode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AccountZipcode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AccountName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.labelTelephone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AccountTelephone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BankCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PriceAdvance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReportInfo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.labelDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.labelUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PriceTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Prices, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Message, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.labelMessage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.labelInquiry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FooterPrices, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FooterPriceTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Private WithEvents ReportHeader1 As GrapeCity.ActiveReports.SectionReportModel.ReportHeader
    Private WithEvents shapePayee As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shapePrice As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents AccountAddress As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents labelIssueDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents SubmitDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents ReportTitle As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents labelEndDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents EndDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents labelComment As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents imageSign As GrapeCity.ActiveReports.SectionReportModel.Picture
    Private WithEvents labelAddress As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents labelBillCode As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents BillCode As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label10 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents AccountCode As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label12 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents PaymentDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents labelPriceTotal As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents PriceTotal As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents labelSales As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents PriceSales As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents PriceTax As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label19 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label20 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label21 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label22 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label23 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label24 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label25 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label26 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label27 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents ReportFooter1 As GrapeCity.ActiveReports.SectionReportModel.ReportFooter
    Private WithEvents lineHeaderLeft As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents lineHeaderRight As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents lineHeaderTop As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents labelDetail As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lineHeaderBottom As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Label30 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label31 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label32 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label33 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label34 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label35 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lineDetailLeft As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents lineDetailRight As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents lineDetailBottom As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents DetailHeader As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
    Private WithEvents DetailFooter As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
    Private WithEvents labelZipcode As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents AccountZipcode As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents AccountName As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents labelTelephone As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents AccountTelephone As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents BankCode As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label8 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents PriceAdvance As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label11 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents PriceTypes As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents textCount As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Prices As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Message As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents labelMessage As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents shapeMessage As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shapeSign As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents labelInquiry As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lineSign1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents lineSign2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents labelUnit As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Line1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line3 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents FooterPriceTypes As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents FooterPrices As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents ReportInfo1 As GrapeCity.ActiveReports.SectionReportModel.ReportInfo
    Private WithEvents imageLogo As GrapeCity.ActiveReports.SectionReportModel.Picture
End Class
