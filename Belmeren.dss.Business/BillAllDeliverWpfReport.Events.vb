' Fills an invoice section report from the biller, customer and statement objects given to the
' constructor, then prints most header and footer items only on the first page. DataInitialize
' runs once: it copies values into controls, applies SystemInfo visibility flags and records
' whether the zip code can feed the postal barcode. The page header and footer Format handlers
' then decide visibility for each page from the page number, that flag and SystemInfo.
' Detail_Format and SumFooter_Format share a row counter: the first alternates row colours and the
' second shows the sum footer only after the last data row.
Imports System.Text.RegularExpressions
Imports Belmeren.dss.Forms2

''' <summary>
''' 請求書
''' </summary>
Partial Public NotInheritable Class BillAllDeliverWpfReport
    Inherits BaseReport

    ''' <summary>
    ''' Declared WithEvents so that SumFooter_Format below can bind to it with Handles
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

#Region "プライベートフィールド"
#End Region

#Region "コンストラクタ"
    Public Sub New()
        InitializeComponent()
        SetColor()
    End Sub
    ''' <summary>
    ''' Chains to New() first so the designer controls exist before customerBarcode is touched.
    ''' DataInitialize reads _customer, _biller and _statement, and only this constructor sets them.
    ''' </summary>
    Public Sub New(ByVal isHistory As Boolean, ByVal biller As Biller, ByVal customer As BillCustomer, ByVal supporter As BillReportSupporter)
        Me.New()
        _isHistory = isHistory
        _biller = biller
        _customer = customer
        _statement = supporter

        ' The seven-digit placeholder and the JapanesePostal style are in place from construction.
        ' DataInitialize replaces the text only when the customer's zip code passes its check.
        customerBarcode.Text = "0000000"
        customerBarcode.Style = GrapeCity.ActiveReports.SectionReportModel.BarCodeStyle.JapanesePostal
    End Sub
#End Region

#Region "初期化"
    ''' <summary>
    ''' 初期化
    ''' </summary>
    ' Set by DataInitialize when the zip code is one the barcode can print; the page header
    ' reads it.
    Private _isBarcodeZipCode As Boolean

    ''' <summary>
    ''' Fills every data-independent control once before any detail row is formatted. Per-page
    ''' visibility is left to the Format handlers.
    ''' </summary>
    Private Sub BillStatementReport_DataInitialize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DataInitialize
        'ヘッダのキャプションと可視設定
        SetHeaderCaptionAndVisiblity()

        txtAccountAddress.Value = _customer.AccountAddress
        txtAccountTelephone.Value = _customer.AccountTelephone
        txtAccountCode.Value = "お客様コード No. " & _customer.AccountCode
        ' The ZipCode must be exactly seven digits; it is then given to the barcode. A null
        ' ZipCode makes IsMatch throw.
        Dim regularExpression As New Regex("^[0-9]{7}\z")
        ' Example: "1234567" matches and goes to the barcode. "123-4567" fails because of the
        ' hyphen, and "12345678" fails because the pattern is anchored at both ends. \z is used
        ' instead of $, so a trailing newline is rejected too.
        If regularExpression.IsMatch(_customer.ZipCode) Then
            customerBarcode.Text = _customer.ZipCode
            _isBarcodeZipCode = True
        Else
            ' This hiding is not final. PageHeader_Format recomputes the barcode's visibility on
            ' every page from _isBarcodeZipCode, which stays False here.
            customerBarcode.Visible = False
        End If
        txtSeikyuuNo.Value = _statement.BillCode

        txtBillerAddress.Value = _biller.ToString()

        txtPresentCharge.Value = _statement.PresentCharge
        txtPreviousCharge.Value = _statement.PreviousBalance
        txtPreviousReceipt.Value = _statement.PreviousReceipt
        txtPreviousAdjustment.Value = _statement.PreviousAdjustment
        txtCarryOver.Value = _statement.CarryOver
        txtPresentBalance.Value = _statement.PresentBalance

        ' Without a SystemInfo instance, these controls keep the visibility set in the designer.
        If SystemInfo.HasInstance Then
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
        ' The text is filled even when the label and box were hidden above, so later visibility
        ' changes need no reformatting.
        txtPayPlanDate.Text = "： " & _statement.PayPlanDate.ToString("yyyy年MM月dd日")
        txtBillPeriod.Text = "： " & _statement.BeginDate.ToString("yyyy年MM月dd日") & " ～ " & _statement.EndDate.ToString("yyyy年MM月dd日")

        txtSumPriceType.Value = _statement.FooterTypes
        txtSumPrice.Value = _statement.FooterPrices
        txtInTax.Value = _statement.FooterNotes
        txtBankAccount.Value = _biller.BankAccount


        txtInformation.Value = _biller.Information

        lblPrintDate.Value = GetPrintDateAndOperatorName()

        SetHistoryMode()
    End Sub

#End Region

#Region "ヘッダー"
    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageHeader.Format
        ' Example: a valid zip code gives page 1 a visible barcode. Page 2 hides it whatever the
        ' zip code, and an invalid zip code hides it on page 1 as well.
        customerBarcode.Visible = (Me.PageNumber = 1 AndAlso _isBarcodeZipCode)        'バーコード印字
        txtBillerAddress.Visible = (Me.PageNumber = 1)       '請求先情報印字
        lblComment.Visible = (Me.PageNumber = 1)             '項目名印字
        lblPresentCharge.Visible = (Me.PageNumber = 1)       '項目名印字
        lblPreviousCharge.Visible = (Me.PageNumber = 1)       '項目名印字
        lblPreviousReceipt.Visible = (Me.PageNumber = 1)       '項目名印字
        lblPreviousAdjustment.Visible = (Me.PageNumber = 1)       '項目名印字
        lblCarryOver.Visible = (Me.PageNumber = 1)       '項目名印字
        lblPresentBalance.Visible = (Me.PageNumber = 1)       '項目名印字
        txtPresentCharge.Visible = (Me.PageNumber = 1)      '合計金額項目名印字
        ' These amounts need both their SystemInfo flag and page 1, whereas their captions above
        ' depend on the page number alone.
        txtPreviousCharge.Visible = (SystemInfo.IsVisiblePreviousCharge AndAlso Me.PageNumber = 1)
        txtPreviousReceipt.Visible = (SystemInfo.IsVisiblePreviousReceipt AndAlso Me.PageNumber = 1)
        txtPreviousAdjustment.Visible = (SystemInfo.IsVisiblePreviousAdjustment AndAlso Me.PageNumber = 1)
        txtCarryOver.Visible = (SystemInfo.IsVisibleCarryOver AndAlso Me.PageNumber = 1)
        txtPresentBalance.Visible = (SystemInfo.IsVisiblePresentBalance AndAlso Me.PageNumber = 1)
        txtBankAccount.Visible = (Me.PageNumber = 1)         '銀行振り込み印字
        ShapeHeader.Visible = (Me.PageNumber = 1)
        LineHeaderHorizontal1.Visible = (Me.PageNumber = 1)
        LineHeaderVertical1.Visible = (Me.PageNumber = 1)
        LineHeaderVertical2.Visible = (Me.PageNumber = 1)
        LineHeaderVertical3.Visible = (Me.PageNumber = 1)
        LineHeaderVertical4.Visible = (Me.PageNumber = 1)
        LineHeaderVertical5.Visible = (Me.PageNumber = 1)
        ' Pages after the first shrink the header to 2.5 and the footer to 1.0 in report units,
        ' because the items that filled them are hidden.
        If Not (Me.PageNumber = 1) Then
            PageHeader.Height = 2.5F
            PageFooter.Height = 1.0F
        End If
    End Sub

#End Region

#Region "明細"
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format

        ' Example: the first row formats with _rowCount 0 and stays transparent. The second row,
        ' with 1, gets EvenRowColor, so the 2nd, 4th, … rows in 1-based order are shaded.
        If _rowCount Mod 2 = 0 Then
            Me.Detail.BackColor = Color.Transparent
        Else
            Me.Detail.BackColor = _reportColor.EvenRowColor
        End If
        ' The increment comes after the colour choice. This makes _rowCount equal to the number of
        ' rows already printed, which SumFooter_Format compares against.
        _rowCount += 1

    End Sub


    Private Sub SumFooter_Format(ByVal sender As Object, ByVal e As EventArgs) Handles SumFooter.Format

        ' The cast assumes DataSource implements ICollection and throws otherwise. Example: with 5
        ' records, only the footer formatted after the fifth row sees _rowCount = 5. It is shown
        ' at height 0.236 with the footer colour, while any earlier footer collapses to height 0
        ' and is hidden with its line.
        If Me.DataSource IsNot Nothing Then
            If CType(Me.DataSource, ICollection).Count = _rowCount Then
                Me.SumFooter.BackColor = _reportColor.FooterBackColor
                Me.SumFooter.Height = 0.236F
                Me.SumFooter.Visible = True
                Me.SumLineFooter.Visible = True
            Else
                Me.SumFooter.Height = 0.0F
                Me.SumFooter.Visible = False
                Me.SumLineFooter.Visible = False
            End If
        End If

    End Sub

#End Region

#Region "フッター"
    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageFooter.Format
        ' The information block prints on page 1 only. The print date also needs the SystemInfo
        ' flag, and its text was set once in DataInitialize.
        txtInformation.Visible = (Me.PageNumber = 1)            'フッタ情報印字
        ShapeInformation.Visible = (Me.PageNumber = 1)
        lblPrintDate.Visible = (SystemInfo.IsVisibleBillPrintDateTime AndAlso Me.PageNumber = 1)
    End Sub
#End Region

End Class
