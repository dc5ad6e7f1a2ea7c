' Fills a bill report from a Biller, a BillCustomer and a BillReportSupporter, then shows or hides
' parts of the layout as each page renders. DataInitialize copies the customer's address, the
' supporter's amounts, dates and footer text, and the biller's bank and information text into the
' controls once. It also records whether the zip code can feed the postal barcode. The Format
' handlers then run per section: the page header and footer keep the summary block, barcode and
' information on page 1 only. Detail_Format shades alternate rows with a running _rowCount, and
' SumFooter_Format reads that same counter to show the totals footer only after the last row.
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Belmeren.dss.Forms2

Partial Public NotInheritable Class BillWpfReport
  Inherits BaseReport

  Private WithEvents txtSumPrice As GrapeCity.ActiveReports.SectionReportModel.TextBox
  Private WithEvents txtSumPriceType As GrapeCity.ActiveReports.SectionReportModel.TextBox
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
  Private WithEvents txtDeliverAddress As GrapeCity.ActiveReports.SectionReportModel.TextBox
  Private WithEvents lblDeliver As GrapeCity.ActiveReports.SectionReportModel.Label
  Private WithEvents Line1 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents txtAccountTelephone As GrapeCity.ActiveReports.SectionReportModel.TextBox
  Private WithEvents lineHeader01 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents lblPayPlanDate As GrapeCity.ActiveReports.SectionReportModel.Label
  Private WithEvents txtPayPlanDate As GrapeCity.ActiveReports.SectionReportModel.TextBox
  Private WithEvents Line4 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents Line5 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents Line6 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents Line7 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents txtPreviousAdjustment As GrapeCity.ActiveReports.SectionReportModel.TextBox
  Private WithEvents txtInTax As GrapeCity.ActiveReports.SectionReportModel.TextBox
  Private WithEvents shapeSeal As GrapeCity.ActiveReports.SectionReportModel.Shape
  Private WithEvents lineSeal1 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents lineSeal2 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents lblBillPeriod As GrapeCity.ActiveReports.SectionReportModel.Label
  Private WithEvents txtBillPeriod As GrapeCity.ActiveReports.SectionReportModel.TextBox
  Private WithEvents lineSeal0 As GrapeCity.ActiveReports.SectionReportModel.Line
  Private WithEvents lblSeal1 As GrapeCity.ActiveReports.SectionReportModel.Label
  Private WithEvents lblSeal2 As GrapeCity.ActiveReports.SectionReportModel.Label
  Private WithEvents lblSeal3 As GrapeCity.ActiveReports.SectionReportModel.Label
  Private WithEvents lblPrintDate As GrapeCity.ActiveReports.SectionReportModel.Label
  ''' <summary>
  ''' Set only by DataInitialize when the zip code passes the seven-digit check. PageHeader_Format
  ''' reads it on every page, so a bad or missing code keeps the barcode hidden throughout.
  ''' </summary>
  Private _isBarcodeZipCode As Boolean

  ''' <summary>
  ''' Builds the controls, applies the report colors and takes the application's current culture.
  ''' Used alone, it leaves _supporter as Nothing, so DataInitialize and PageHeader_Format do
  ''' nothing.
  ''' </summary>
  Public Sub New()
    InitializeComponent()
    SetColor()
    Culture = System.Windows.Forms.Application.CurrentCulture
  End Sub

  Public Sub New(ByVal isHistory As Boolean, biller As Biller, customer As BillCustomer, supporter As BillReportSupporter)
    ' Must run first so the controls exist before customerBarcode is touched below.
    Me.New()

    _isHistory = isHistory
    _biller = biller
    _customer = customer
    _supporter = supporter

    ' Seven zeros and the Japanese postal style are the default. DataInitialize either overwrites
    ' the text with the customer's zip code or hides the barcode.
    customerBarcode.Text = "0000000"
    customerBarcode.Style = GrapeCity.ActiveReports.SectionReportModel.BarCodeStyle.JapanesePostal
  End Sub

#Region "レポートイベント"

  ''' <summary>
  ''' [項目]を初期化する場合に発生する。
  ''' </summary>
  Private Sub BillReport_DataInitialize(ByVal sender As Object,
                                        ByVal e As System.EventArgs) Handles MyBase.DataInitialize
    ' Without a supporter, no control receives data and the designer defaults remain.
    If _supporter IsNot Nothing Then
      'ヘッダーのキャプションを設定する
      SetHeaderCaptionAndVisiblity()     '共

      'ヘッダー
      txtAccountAddress.Value = _customer.AccountAddress
      txtAccountTelephone.Value = _customer.AccountTelephone
      txtAccountCode.Value = "お客様コード No. " & _customer.AccountCode
      'バーコードのセット
      Dim rex As New Regex("^[0-9]{7}\z") ' バーコードの条件：「郵便番号が、半角７桁の数字で構成されている時に表示する」
      ' Both ends are anchored and [0-9] matches ASCII digits only. Only a value of exactly
      ' seven such digits passes, and its text goes to the barcode. IsMatch throws if
      ' ZipCode is Nothing.
      If rex.IsMatch(_customer.ZipCode) Then
        customerBarcode.Text = _customer.ZipCode
        _isBarcodeZipCode = True
      Else
        ' _isBarcodeZipCode stays False here, so PageHeader_Format keeps the barcode hidden on
        ' later pages too.
        customerBarcode.Visible = False
      End If

      txtSeikyuuNo.Value = _supporter.BillCode
      txtBillerAddress.Value = _biller.ToString

      txtPresentCharge.Value = _supporter.PresentCharge
      txtPreviousCharge.Value = _supporter.PreviousBalance
      txtPreviousReceipt.Value = _supporter.PreviousReceipt
      txtPreviousAdjustment.Value = _supporter.PreviousAdjustment
      txtCarryOver.Value = _supporter.CarryOver
      txtPresentBalance.Value = _supporter.PresentBalance

      ' When SystemInfo has an instance, the pay-plan date and bill period are always hidden and
      ' the seal box follows IsVisibleBillSeal. Otherwise these controls keep their designer
      ' visibility.
      If SystemInfo.HasInstance Then

        lblPayPlanDate.Visible = False
        txtPayPlanDate.Visible = False
        lblBillPeriod.Visible = False
        txtBillPeriod.Visible = False

        shapeSeal.Visible = SystemInfo.IsVisibleBillSeal
        lblSeal1.Visible = SystemInfo.IsVisibleBillSeal
        lblSeal2.Visible = SystemInfo.IsVisibleBillSeal
        lblSeal3.Visible = SystemInfo.IsVisibleBillSeal
        lineSeal0.Visible = SystemInfo.IsVisibleBillSeal
        lineSeal1.Visible = SystemInfo.IsVisibleBillSeal
        lineSeal2.Visible = SystemInfo.IsVisibleBillSeal
      End If

      ' Both texts are filled even when hidden above. Dates print as a four-digit year and
      ' two-digit month and day, each followed by its 年, 月 or 日 marker, and the period is joined
      ' with ～.
      txtPayPlanDate.Text = "： " & _supporter.PayPlanDate.ToString("yyyy年MM月dd日")
      txtBillPeriod.Text = "： " & _supporter.BeginDate.ToString("yyyy年MM月dd日") & " ～ " & _supporter.EndDate.ToString("yyyy年MM月dd日")


      txtSumPriceType.Value = _supporter.FooterTypes

      txtSumPrice.Value = _supporter.FooterPrices

      txtInTax.Value = _supporter.FooterNotes

      'フッター
      txtBankAccount.Value = _biller.BankAccount

      txtInformation.Value = _biller.Information
      ' The print date is set here, but PageFooter_Format decides whether it shows.
      lblPrintDate.Value = GetPrintDateAndOperatorName()   '共

      ' Runs after every value above is in place.
      SetHistoryMode()   '共
    End If


  End Sub

  'ヘッダー
  Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader.Format
    If _supporter IsNot Nothing Then
      ' Each PageNumber = 1 test makes a control visible on the first page and hidden on every
      ' later page.
      customerBarcode.Visible = _isBarcodeZipCode AndAlso PageNumber = 1
      txtBillerAddress.Visible = PageNumber = 1
      lblComment.Visible = PageNumber = 1

      lblPresentCharge.Visible = PageNumber = 1
      lblPreviousCharge.Visible = PageNumber = 1
      lblPreviousReceipt.Visible = PageNumber = 1
      lblPreviousAdjustment.Visible = PageNumber = 1
      lblCarryOver.Visible = PageNumber = 1
      lblPresentBalance.Visible = PageNumber = 1

      txtPresentCharge.Visible = PageNumber = 1
      ' These amounts need both their SystemInfo flag and page 1, while their labels above need
      ' only page 1. A hidden flag therefore leaves a label with an empty value beside it.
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

      ' Page 1 keeps the designer heights. Later pages drop to a 2.5 header and a 1.0 footer,
      ' since their summary and information controls are hidden.
      If PageNumber <> 1 Then   'ボトムに表示するフッターの高さを調整
        PageHeader.Height = 2.5F
        PageFooter.Height = 1.0F
      End If
    End If
  End Sub

  '明細
  Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
    ' Rows alternate by counter parity. Starting from 0, the first row (0) is transparent, the
    ' second (1) takes EvenRowColor and the third (2) is transparent again.
    If _rowCount Mod 2 = 0 Then
      Detail.BackColor = Color.Transparent
    Else
      Detail.BackColor = _reportColor.EvenRowColor
    End If
    ' Incremented after coloring, so after n rows the counter has grown by n. SumFooter_Format
    ' depends on this value.
    _rowCount += 1
  End Sub

  '集計フッター
  Private Sub SumFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles SumFooter.Format
    If DataSource IsNot Nothing Then
      ' The footer shows only when the count of formatted rows equals the item count. For example,
      ' with 5 items it appears only after the fifth Detail_Format. The cast throws if DataSource
      ' is not an ICollection. When DataSource is Nothing, the footer keeps its current settings.
      If CType(DataSource, ICollection).Count = _rowCount Then
        SumFooter.BackColor = _reportColor.FooterBackColor
        SumFooter.Height = 0.236F
        SumFooter.Visible = True
        SumLineFooter.Visible = True
      Else
        ' A zero height keeps the hidden footer from taking space between groups.
        SumFooter.Height = 0
        SumFooter.Visible = False
        SumLineFooter.Visible = False
      End If
    End If
  End Sub

  'フッター
  Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter.Format
    ' Unlike the header, this handler runs without checking _supporter. The print date needs both
    ' IsVisibleBillPrintDateTime and page 1.
    txtInformation.Visible = PageNumber = 1
    ShapeInformation.Visible = PageNumber = 1
    lblPrintDate.Visible = SystemInfo.IsVisibleBillPrintDateTime AndAlso PageNumber = 1
  End Sub

#End Region

End Class
