' Fills and lays out a printed home-delivery bill through GrapeCity section-report events. The
' parameterized constructor stores the history flag, biller, customer and statement, and it can
' also load the corporate seal. DataInitialize then copies their values into the controls, checks
' the zip code for the barcode, applies the SystemInfo visibility flags and passes the detail
' table to SetTable. While the report prints, PageHeader.Format shows header items on page 1 only,
' and Detail.Format shades every second row while counting rows in _rowCount. SumFooter.Format
' compares that count with the DataSource row count to show the sum footer after the last row.
' _isBarcodeZipCode links DataInitialize to the page header, and _rowCount links the detail
' handler to the sum-footer handler.
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Windows.Media.Imaging
Imports GrapeCity.ActiveReports.SectionReportModel
Imports Belmeren.dss.Forms2

Partial Public NotInheritable Class BillHomeDeliveryReport
    Inherits BaseReport

    ''' <summary>
    ''' SumFooter is declared WithEvents so SumFooter_Format can handle its Format event; the event
    ''' code below also sets values and visibility on the other controls.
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
    Private WithEvents txtTanka As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Line8 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label

    ''' <summary>
    ''' Receives the seal image in SetCorporateSeal; from page 2 on, its visibility comes from
    ''' SystemInfo.ShowSealAllPages.
    ''' </summary>
    Private WithEvents pictureSeal As GrapeCity.ActiveReports.SectionReportModel.Picture

    ''' <summary>
    ''' Shown only when the biller has an invoice number; DataInitialize sets both this label and
    ''' its text box.
    ''' </summary>
    Private WithEvents lblInvoiceNumber As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtInvoiceNumber As GrapeCity.ActiveReports.SectionReportModel.TextBox

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
        'デザイナではこの呼び出しが必要です。
        InitializeComponent()
        '色設定
        SetColor()
    End Sub


    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="billInfo">請求者情報</param>
    ''' <param name="customer">得意先情報</param>
    ''' <param name="statement">請求情報</param>
    ''' <remarks></remarks>
    Public Sub New(history As Boolean, billInfo As Biller, customer As BillCustomer, statement As BillStatement)
        ' Chaining to the parameterless constructor runs InitializeComponent first, so
        ' customerBarcode and pictureSeal exist before they are used below.
        Me.New()
        ' The four values are only stored here; DataInitialize and the format handlers read them
        ' later to fill the controls.
        Me._isHistory = history
        Me._biller = billInfo
        Me._customer = customer
        Me._statement = statement
        '顧客コード(7桁郵便コード)をセットする
        customerBarcode.Text = "0000000"
        customerBarcode.Style = CType(26, BarCodeStyle)

        '法人角印をセットする
        '印鑑設定の場合は個別評価
        If SystemInfo.ShowCorporateSeal Then
            ' When the flag is off, no seal image is assigned in the constructor.
            SetCorporateSeal()
        End If

    End Sub

    ''' <summary>
    ''' Puts the biller's seal, a WPF bitmap, into the picture. Apart from the constructor, so
    ''' that the WPF imaging types load only when a seal is printed.
    ''' </summary>
    Private Sub SetCorporateSeal()
        ' SetSeal runs first so CorporateSeal is loaded before it is read; if it is still Nothing,
        ' the picture is left untouched.
        _biller.SetSeal()
        If Not _biller.CorporateSeal Is Nothing Then
            ' Encoding to PNG turns the WPF BitmapSource into bytes that System.Drawing.Image can
            ' read, since the picture control takes a System.Drawing image. DirectCast throws if
            ' CorporateSeal is not a BitmapSource.
            Dim encoder As PngBitmapEncoder
            encoder = New PngBitmapEncoder()
            'データソース
            encoder.Frames.Add(BitmapFrame.Create(DirectCast(_biller.CorporateSeal, BitmapSource)))

            'ストリーム変換
            ' The image reads the stream from its start and needs it for as long as it lives, so
            ' the stream is rewound and left open.
            Dim stream As New System.IO.MemoryStream()
            encoder.Save(stream)
            stream.Position = 0
            pictureSeal.Image = System.Drawing.Image.FromStream(stream)
        End If
    End Sub


    ''' <summary>
    ''' データの初期化後処理
    ''' </summary>
    ''' <remarks></remarks>
    ' Set by DataInitialize when the zip code is one the barcode can print; the page header
    ' reads it.
    Private _isBarcodeZipCode As Boolean

    ''' <summary>
    ''' Runs before the report reads its rows. Header visibility is set before any value, and
    ''' SetHistoryMode runs after the SystemInfo flags, so any visibility it sets on the same
    ''' controls overrides the settings above. SetTable runs last.
    ''' </summary>
    Private Sub BillStatementReport_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize
        'データをセットする前に、各領域の表示設定を行う。
        SetHeaderCaptionAndVisiblity()
        '============
        'ラベル情報をセットする
        '============
        txtAccountAddress.Value = _customer.AccountAddress
        txtAccountTelephone.Value = _customer.AccountTelephone
        ' VB's & treats a Nothing AccountCode as empty, which leaves only the prefix.
        txtAccountCode.Value = "お客様コード No. " & _customer.AccountCode


        '顧客コード(7桁郵便コード)をセットする
        customerBarcode.Text = "*" & _customer.ZipCode & "*"
        'また7桁から始まっているか確認する
        Dim rx As New Regex("^[0-9]{7}\z")
        ' The pattern is anchored at both ends, so a code such as "1000001" matches and is
        ' printed as it stands, while "100-0001" or a longer one fails and the barcode is hidden.
        ' A Nothing ZipCode makes IsMatch throw.
        If rx.IsMatch(_customer.ZipCode) Then
            customerBarcode.Text = _customer.ZipCode
            _isBarcodeZipCode = True
        Else
            customerBarcode.Visible = False
        End If

        txtSeikyuuNo.Value = _statement.BillCode

        ' Both invoice controls are hidden when InvoiceNumber is Nothing or empty; the value is
        ' assigned either way.
        lblInvoiceNumber.Visible = Not String.IsNullOrEmpty(_biller.InvoiceNumber)
        txtInvoiceNumber.Visible = Not String.IsNullOrEmpty(_biller.InvoiceNumber)
        txtInvoiceNumber.Value = _biller.InvoiceNumber

        txtBillerAddress.Value = _biller.ToString()

        txtPresentCharge.Value = _statement.PresentCharge
        txtPreviousCharge.Value = _statement.PreviousBalance
        txtPreviousReceipt.Value = _statement.PreviousReceipt
        txtPreviousAdjustment.Value = _statement.PreviousAdjustment
        txtCarryOver.Value = _statement.CarryOver
        txtPresentBalance.Value = _statement.PresentBalance


        ' Without a SystemInfo instance, these controls keep the visibility set at design time or
        ' by SetHeaderCaptionAndVisiblity.
        If (SystemInfo.HasInstance) Then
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
        ' The date texts are filled even when their controls are hidden. Each date prints as a
        ' four-digit year and two-digit month and day, with 年, 月 and 日 after each part.
        txtPayPlanDate.Text = "： " & _statement.PaymentDate.ToString("yyyy年MM月dd日")
        txtBillPeriod.Text = "： " & _statement.BeginDate.ToString("yyyy年MM月dd日") & " ～ " & _statement.EndDate.ToString("yyyy年MM月dd日")
        '明細が0件の場合、消費税欄、金額(消費税)列を表示させない
        TitleHeader.Visible = _statement.PresentCharge <> 0
        DetailFooter.Visible = _statement.PresentCharge <> 0
        SumLineFooter.Visible = _statement.PresentCharge <> 0
        TitleFooter.Visible = _statement.PresentCharge <> 0

        '合計部分
        txtSumPriceType.Value = _statement.StatementSum.SumPriceTypeString
        txtSumPrice.Value = _statement.StatementSum.SumPricesString

        txtBankAccount.Value = _biller.BankAccount
        txtInformation.Value = _biller.Information
        lblPrintDate.Value = GetPrintDateAndOperatorName()

        SetHistoryMode()

        '明細テーブルに値をセットする
        SetTable(_statement.DetailTable)

    End Sub


    ''' <summary>
    ''' ヘッダ領域表示設定イベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PageHeader_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageHeader.Format
        ' This runs for every page, so header items are switched on for page 1 and off for every
        ' later page; the barcode is switched on only for a seven-digit zip code.
        customerBarcode.Visible = (PageNumber = 1) AndAlso _isBarcodeZipCode
        txtBillerAddress.Visible = (PageNumber = 1)
        lblComment.Visible = (PageNumber = 1)
        lblPresentCharge.Visible = (PageNumber = 1)
        lblPreviousCharge.Visible = (PageNumber = 1)
        lblPreviousReceipt.Visible = (PageNumber = 1)
        lblPreviousAdjustment.Visible = (PageNumber = 1)
        lblCarryOver.Visible = (PageNumber = 1)
        lblPresentBalance.Visible = (PageNumber = 1)
        txtPresentCharge.Visible = (PageNumber = 1)
        ' Each amount box also needs its own SystemInfo flag, so a box switched off by setting
        ' stays hidden on page 1 while its label still shows.
        txtPreviousCharge.Visible = SystemInfo.IsVisiblePreviousCharge AndAlso (PageNumber = 1)
        txtPreviousReceipt.Visible = SystemInfo.IsVisiblePreviousReceipt AndAlso (PageNumber = 1)
        txtPreviousAdjustment.Visible = SystemInfo.IsVisiblePreviousAdjustment AndAlso (PageNumber = 1)
        txtCarryOver.Visible = SystemInfo.IsVisibleCarryOver AndAlso (PageNumber = 1)
        txtPresentBalance.Visible = SystemInfo.IsVisiblePresentBalance AndAlso (PageNumber = 1)
        txtBankAccount.Visible = (PageNumber = 1)
        ShapeHeader.Visible = (PageNumber = 1)
        LineHeaderHorizontal1.Visible = (PageNumber = 1)
        LineHeaderVertical1.Visible = (PageNumber = 1)
        LineHeaderVertical2.Visible = (PageNumber = 1)
        LineHeaderVertical3.Visible = (PageNumber = 1)
        LineHeaderVertical4.Visible = (PageNumber = 1)
        LineHeaderVertical5.Visible = (PageNumber = 1)
        '明細が0件の場合、消費税欄、金額(消費税)列を表示させない
        TitleHeader.Visible = _statement.PresentCharge <> 0
        ' Page 1 keeps the designed section heights. The heights set in the Else branch are never
        ' restored, so from page 2 on every page uses the shorter header and footer.
        If (PageNumber = 1) Then
        Else
            'ページヘッダ高
            PageHeader.Height = 2.5
            '1行ページだとCLOSERが2箇所あって表示がおかしくなる
            PageFooter.Height = 1
            ' On page 1 the seal keeps the visibility it already had; only later pages take
            ' ShowSealAllPages.
            pictureSeal.Visible = SystemInfo.ShowSealAllPages

        End If
    End Sub

    ''' <summary>
    ''' 明細領域背景色設定イベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Detail_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail.Format
        '偶数か奇数か判断し、偶数ならば背景色を塗る
        If _rowCount Mod 2 = 0 Then
            Detail.BackColor = Color.Transparent
        Else
            Detail.BackColor = _reportColor.EvenRowColor
        End If
        ' The count is raised after the colour is chosen. The first row (count 0) stays
        ' transparent, the second (count 1) gets EvenRowColor, and so on. SumFooter_Format
        ' compares this same count with the row total.
        _rowCount += 1
    End Sub


    ''' <summary>
    ''' レポート帳票:明細合計列：見出し情報設定処理イベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SumFooter_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SumFooter.Format
        ' The footer shows only once every row has been formatted. With a five-row table,
        ' _rowCount reaches 5 after the fifth detail, so that footer pass shows the sum footer,
        ' while earlier passes collapse it to zero height. DataSource must be a DataTable, or the
        ' cast throws.
        If CType(DataSource, DataTable).Rows.Count = _rowCount Then
            SumFooter.BackColor = _reportColor.FooterBackColor
            ' 236 / 1000 gives 0.236 in the report's measurement unit, the visible height of the
            ' sum footer.
            SumFooter.Height = 236 / 1000
            SumFooter.Visible = True
            SumLineFooter.Visible = True
        Else
            SumFooter.Height = 0
            SumFooter.Visible = False
            SumLineFooter.Visible = False
        End If
    End Sub


End Class
