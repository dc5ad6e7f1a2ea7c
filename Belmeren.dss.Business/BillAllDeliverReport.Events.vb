' Fills a billing-statement report with the customer, biller and balance data it is given, then
' formats each page, detail row and total footer as ActiveReports raises the report's events. The
' constructor stores the biller, customer and statement and prepares the barcode and seal.
' DataInitialize copies the stored data into the controls, applies the SystemInfo display settings
' and binds the detail table last. PageHeader_Format then keeps the address and balance blocks on
' page 1 only. Detail_Format counts the rows it shades, and SumFooter_Format reads that count to
' show the totals only after the last row.
Imports GrapeCity.ActiveReports.Document.Section
Imports System.Text.RegularExpressions
Imports Belmeren.dss.Forms2
Partial Public NotInheritable Class BillAllDeliverReport
  Inherits BaseReport

  ''' <summary>
  ''' WithEvents lets the Handles clauses below attach to these sections and controls, such as
  ''' SumFooter.Format.
  ''' </summary>
  Private WithEvents SumFooter As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
  Private WithEvents riSubmitDate As GrapeCity.ActiveReports.SectionReportModel.ReportInfo
  Private WithEvents ShapeTitle As GrapeCity.ActiveReports.SectionReportModel.Shape
  Private WithEvents SumLineHeader As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
  Private WithEvents SumLineFooter As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
  Private WithEvents lblReSubmit As GrapeCity.ActiveReports.SectionReportModel.Label
  Private WithEvents txtSubmitDate As GrapeCity.ActiveReports.SectionReportModel.TextBox
  Private WithEvents reportInfo As GrapeCity.ActiveReports.SectionReportModel.ReportInfo
  Private WithEvents DetailHeader As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
  Private WithEvents LineDetailHorizontal2 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents DetailFooter As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
  Private WithEvents Line2 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents Line3 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents LineSumHorizontal2 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents LineTitleFooter As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents txtAccountTelephone As GrapeCity.ActiveReports.SectionReportModel.TextBox
  Private WithEvents lineHeader01 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents lblPayPlanDate As GrapeCity.ActiveReports.SectionReportModel.Label
  Private WithEvents txtPayPlanDate As GrapeCity.ActiveReports.SectionReportModel.TextBox
  Private WithEvents Line1 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents Line4 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents Line5 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents Line6 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents Line7 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents txtInTax As GrapeCity.ActiveReports.SectionReportModel.TextBox
  Private WithEvents txtPreviousCharge As GrapeCity.ActiveReports.SectionReportModel.TextBox
  Private WithEvents txtPreviousAdjustment As GrapeCity.ActiveReports.SectionReportModel.TextBox
  Private WithEvents shapeSeal As GrapeCity.ActiveReports.SectionReportModel.Shape
  Private WithEvents lblBillPeriod As GrapeCity.ActiveReports.SectionReportModel.Label
  Private WithEvents txtBillPeriod As GrapeCity.ActiveReports.SectionReportModel.TextBox
  Private WithEvents lineSeal0 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents lblSeal1 As GrapeCity.ActiveReports.SectionReportModel.Label
  Private WithEvents lblSeal2 As GrapeCity.ActiveReports.SectionReportModel.Label
  Private WithEvents lblSeal3 As GrapeCity.ActiveReports.SectionReportModel.Label
  Private WithEvents lineSeal2 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents lineSeal1 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents lblTitle As GrapeCity.ActiveReports.SectionReportModel.Label
  Private WithEvents lblPrintDate As GrapeCity.ActiveReports.SectionReportModel.Label
  Private WithEvents pictureSeal As GrapeCity.ActiveReports.SectionReportModel.Picture
  Private WithEvents lblInvoiceNumber As GrapeCity.ActiveReports.SectionReportModel.Label
  Private WithEvents txtInvoiceNumber As GrapeCity.ActiveReports.SectionReportModel.TextBox

  Sub New()
    ' SetColor comes after InitializeComponent, where the designer comment asks for added setup to
    ' go.
    MyBase.New()

    ' この呼び出しは、デザイナーで必要です。
    InitializeComponent()

    ' InitializeComponent() 呼び出しの後で初期化を追加します。
    SetColor()

  End Sub

  Public Sub New(ByVal history As Boolean, ByVal billInfo As Biller, ByVal customer As BillCustomer, ByVal statement As BillStatement)
    ' Chaining to Me.New builds the controls first, so the barcode and seal below have something
    ' to set. The four arguments are kept for DataInitialize.
    Me.New()
    _isHistory = history
    _biller = billInfo
    _customer = customer
    _statement = statement

    ' The placeholder has the same seven-digit form the zip check accepts. DataInitialize either
    ' replaces it with the real zip or hides the barcode.
    customerBarcode.Text = "0000000"
    customerBarcode.Style = GrapeCity.ActiveReports.SectionReportModel.BarCodeStyle.JapanesePostal

    If SystemInfo.ShowCorporateSeal Then
      ' The seal image is loaded only when the corporate-seal setting is on. Otherwise pictureSeal
      ' keeps what the designer gave it.
      SetCorporateSeal()
    End If
  End Sub

  ''' <summary>
  ''' Puts the biller's seal, a WPF bitmap, into the picture. Apart from the constructor, so
  ''' that the WPF imaging types load only when a seal is printed.
  ''' </summary>
  Private Sub SetCorporateSeal()
    ' SetSeal fills CorporateSeal. When it stays Nothing, the picture is left unchanged.
    _biller.SetSeal()
    If _biller.CorporateSeal IsNot Nothing Then
      ' The image reads the stream from its start and needs it for as long as it lives, so the
      ' stream is rewound and left open.
      Dim ms = New System.IO.MemoryStream()
      Dim encoder = New System.Windows.Media.Imaging.PngBitmapEncoder()
      ' Re-encoding as PNG turns the WPF BitmapSource into bytes that System.Drawing can read. The
      ' CType throws if CorporateSeal is not a BitmapSource.
      encoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(CType(_biller.CorporateSeal, System.Windows.Media.Imaging.BitmapSource)))
      encoder.Save(ms)
      ms.Position = 0
      Me.pictureSeal.Image = System.Drawing.Image.FromStream(ms)
    End If
  End Sub

  ' Set by DataInitialize when the zip code is one the barcode can print; the page header
  ' reads it.
  Private _isBarcodeZipCode As Boolean

  ''' <summary>
  ''' Runs before the detail rows are read. It fills every header field from the stored objects and
  ''' hides controls according to settings. SetTable comes last, after the headers are configured.
  ''' </summary>
  Private Sub BillStatementReport_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
    'ヘッダのタイトルを設定する
    'デザイン程度で設定するとミスる可能性を排除する為コードで設定する
    SetHeaderCaptionAndVisiblity()

    txtAccountAddress.Value = _customer.AccountAddress
    txtAccountTelephone.Value = _customer.AccountTelephone
    ' The account code is printed behind a fixed caption prefix.
    txtAccountCode.Value = "お客様コード No. " & _customer.AccountCode

    ' 郵便番号が数字7桁の場合のみバーコード処理
    Dim reg1 As New Regex("^[0-9]{7}\z")
    ' Both ends are anchored, so only a zip of exactly seven digits passes, while a hyphenated
    ' form such as 123-4567 hides the barcode. IsMatch throws if ZipCode is Nothing.
    If reg1.IsMatch(_customer.ZipCode) Then
      ' For zip 1234567, the barcode prints those digits and the page header may show it. For
      ' 123-4567, the barcode stays hidden on every page.
      customerBarcode.Text = _customer.ZipCode
      _isBarcodeZipCode = True
    Else
      customerBarcode.Visible = False
    End If

    txtSeikyuuNo.Value = _statement.BillCode

    '適格請求書発行事業者登録番号（インボイス登録番号）設定
    lblInvoiceNumber.Visible = Not String.IsNullOrEmpty(_biller.InvoiceNumber)
    ' The label and value are hidden together when the registration number is Nothing or empty.
    txtInvoiceNumber.Visible = Not String.IsNullOrEmpty(_biller.InvoiceNumber)
    txtInvoiceNumber.Value = _biller.InvoiceNumber

    txtBillerAddress.Value = _biller.ToString()
    ' ヘッダー内データ設定
    Me.txtPresentCharge.Value = _statement.PresentCharge
    Me.txtPreviousCharge.Value = _statement.PreviousBalance
    Me.txtPreviousReceipt.Value = _statement.PreviousReceipt
    Me.txtPreviousAdjustment.Value = _statement.PreviousAdjustment
    Me.txtCarryOver.Value = _statement.CarryOver
    Me.txtPresentBalance.Value = _statement.PresentBalance

    ' These toggles apply only when SystemInfo has an instance. Otherwise the designer's
    ' visibility stands.
    If SystemInfo.HasInstance Then
      '設定画面で非表示にしたい項目は非表示
      lblPayPlanDate.Visible = SystemInfo.IsVisiblePayPlanDate
      txtPayPlanDate.Visible = SystemInfo.IsVisiblePayPlanDate
      lblBillPeriod.Visible = SystemInfo.IsVisibleBillPeriod
      txtBillPeriod.Visible = SystemInfo.IsVisibleBillPeriod
      shapeSeal.Visible = SystemInfo.IsVisibleBillSeal
      lblSeal1.Visible = SystemInfo.IsVisibleBillSeal
      lblSeal2.Visible = SystemInfo.IsVisibleBillSeal
      lblSeal3.Visible = SystemInfo.IsVisibleBillSeal
      lineSeal0.Visible = SystemInfo.IsVisibleBillSeal
      lineSeal1.Visible = SystemInfo.IsVisibleBillSeal
      lineSeal2.Visible = SystemInfo.IsVisibleBillSeal
    End If

    ' 支払い期日
    txtPayPlanDate.Text = "： " & _statement.PaymentDate.ToString("yyyy年MM月dd日")
    ' 請求期間
    txtBillPeriod.Text = "： " & _statement.BeginDate.ToString("yyyy年MM月dd日") & " ～ " & _statement.EndDate.ToString("yyyy年MM月dd日")
    ' 当月料金が0円なら印字しない
    TitleHeader.Visible = _statement.PresentCharge <> 0
    ' With a present charge of 0, the title header, detail footer and both sum sections are
    ' hidden. With 1500, they all show. PageHeader_Format sets TitleHeader again on each page, and
    ' SumFooter_Format sets SumLineFooter again.
    DetailFooter.Visible = _statement.PresentCharge <> 0
    SumLineFooter.Visible = _statement.PresentCharge <> 0
    TitleFooter.Visible = _statement.PresentCharge <> 0
    ' 合計表示
    txtSumPriceType.Value = _statement.StatementSum.SumPriceTypeString
    txtSumPrice.Value = _statement.StatementSum.SumPricesString
    ' 銀行口座
    txtBankAccount.Value = _biller.BankAccount
    txtInformation.Value = _biller.Information
    ' Shows the print date together with the operator name.
    lblPrintDate.Value = GetPrintDateAndOperatorName()

    ' 再発行処理
    SetHistoryMode()

    ' 請求先距離非表示の場合
    If SystemInfo.IsVisibleBillDistance = False Then
      ' 得意先名を見やすく調整
      lblCustomer.Width = lblCustomer.Width + 0.35F
      ' The customer label and name each grow by 0.35 to use the space of the distance column
      ' hidden below.
      txtCustomerName.Width = txtCustomerName.Width + 0.35F
      lblDistance.Visible = False
      txtDistance.Visible = False
      LineDetailVertical4.Visible = False
      LineSumVertical4.Visible = False
    End If

    ' 設定でドライバー名表示する場合
    If SystemInfo.IsVisibleDriverNameOnBillDetail Then
      ' vbCrLf splits the caption over two lines: the slip number, then the vehicle number and
      ' driver.
      lblDenpyouCode.Text = String.Format("伝票No,{0}車番 ドライバー", vbCrLf)
    End If

    ' The detail table is bound only after every header control is set.
    SetTable(_statement.DetailTable)

  End Sub

  ''' <summary>
  ''' グレード調整により最終ページのフッダーは改行を優先し詰められないので処理
  ''' </summary>
  Private Sub PageHeader_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageHeader.Format
    ' The customer, biller, balance and bank blocks print only on the first page; the barcode
    ' only for a seven-digit zip code.
    customerBarcode.Visible = PageNumber = 1 AndAlso _isBarcodeZipCode
    ' Each page re-evaluates this, so page 1 shows these blocks and every later page hides them.
    txtBillerAddress.Visible = PageNumber = 1
    lblComment.Visible = PageNumber = 1
    lblPresentCharge.Visible = PageNumber = 1
    lblPreviousCharge.Visible = PageNumber = 1
    lblPreviousReceipt.Visible = PageNumber = 1
    lblPreviousAdjustment.Visible = PageNumber = 1
    lblCarryOver.Visible = PageNumber = 1
    lblPresentBalance.Visible = PageNumber = 1
    txtPresentCharge.Visible = PageNumber = 1
    ' The amount boxes also need their own setting. For example, turning off
    ' IsVisiblePreviousCharge hides that value even on page 1, while its label still prints.
    txtPreviousCharge.Visible = SystemInfo.IsVisiblePreviousCharge AndAlso PageNumber = 1
    txtPreviousReceipt.Visible = SystemInfo.IsVisiblePreviousReceipt AndAlso PageNumber = 1
    txtPreviousAdjustment.Visible = SystemInfo.IsVisiblePreviousAdjustment AndAlso PageNumber = 1
    txtCarryOver.Visible = SystemInfo.IsVisibleCarryOver AndAlso PageNumber = 1
    txtPresentBalance.Visible = SystemInfo.IsVisiblePresentBalance AndAlso PageNumber = 1
    txtBankAccount.Visible = PageNumber = 1
    ShapeHeader.Visible = PageNumber = 1
    LineHeaderHorizontal1.Visible = PageNumber = 1
    LineHeaderVertical1.Visible = PageNumber = 1
    LineHeaderVertical2.Visible = PageNumber = 1
    LineHeaderVertical3.Visible = PageNumber = 1
    LineHeaderVertical4.Visible = PageNumber = 1
    LineHeaderVertical5.Visible = PageNumber = 1
    ' Repeated per page so the title header follows the same zero-charge rule as DataInitialize.
    TitleHeader.Visible = _statement.PresentCharge <> 0

    ' Later pages shrink the header to 2.5 and the footer to 1, giving more room to detail rows.
    ' They also show the seal only if ShowSealAllPages is on. Page 1 keeps its designed heights.
    If PageNumber <> 1 Then
      PageHeader.Height = 2.5F
      PageFooter.Height = 1
      pictureSeal.Visible = SystemInfo.ShowSealAllPages
    End If
  End Sub

  Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
    ' _rowCount starts at 0, so rows 1, 3, 5… stay transparent and rows 2, 4, 6… take
    ' EvenRowColor.
    If _rowCount Mod 2 = 0 Then
      Me.Detail.BackColor = Color.Transparent
    Else
      Me.Detail.BackColor = _reportColor.EvenRowColor
    End If
    ' The counter also tells SumFooter_Format how many rows have been printed so far.
    _rowCount += 1
  End Sub

  Private Sub SumFooter_Format(sender As Object, e As EventArgs) Handles SumFooter.Format
    ' For a 12-row table, the footer collapses to height 0 and hides with its line while _rowCount
    ' is below 12. Once the twelfth row has been formatted, it shows at 0.236 with the footer
    ' colour. The cast assumes DataSource is a DataTable.
    If CType(DataSource, DataTable).Rows.Count = _rowCount Then
      SumFooter.BackColor = _reportColor.FooterBackColor
      SumFooter.Height = 0.236F
      SumFooter.Visible = True
      SumLineFooter.Visible = True
    Else
      SumFooter.Height = 0
      SumFooter.Visible = False
      SumLineFooter.Visible = False
    End If
  End Sub

End Class
