' Fills a bill statement report from the biller, customer and statement passed to the constructor,
' then decides what prints on each page. DataInitialize copies customer, statement and biller
' values into controls, applies the SystemInfo display switches, hides the charge sections when
' the present charge is zero, and hands the statement's detail table to SetTable last. The page
' header and footer Format handlers keep the address, balance and information blocks on page 1
' only and shrink those sections on later pages. Detail_Format counts printed rows in _rowCount,
' which drives the alternating row shading and lets SumFooter_Format show the sum footer only
' after the final row.
Imports System.Drawing
Imports Belmeren.dss.Forms2

Partial Public NotInheritable Class QuadetoBillAllDeliverReport
    Inherits BaseReport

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

    ''' <summary>
    ''' Builds the designer layout and colours only; the four-argument constructor chains here first
    ''' so every control exists before it sets barcode defaults.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' この呼び出しは、Windows Form デザイナで必要です。
        InitializeComponent()

        SetColor()
    End Sub
    ''' <summary>
    ''' Only stores the inputs in fields; nothing reaches the controls until DataInitialize reads
    ''' them when the report runs.
    ''' </summary>
    Public Sub New(history As Boolean, billInfo As Biller, customer As BillCustomer, statement As BillStatement)
        Me.New()
        _isHistory = history
        _biller = billInfo
        _customer = customer
        _statement = statement
        ' 初期値の設定
        Me.customerBarcode.Text = "0000000"
        Me.customerBarcode.Style = GrapeCity.ActiveReports.SectionReportModel.BarCodeStyle.JapanesePostal
    End Sub
    ' コンポーネントは初期化の呼び出しを必要とします。
    ' InitializeComponent() 呼び出しを記載するプロシージャを削除しないでください。

    ' Set by DataInitialize when the zip code is one the barcode can print; the page header
    ' reads it.
    Private _isBarcodeZipCode As Boolean

    ''' <summary>
    ''' SetHeaderCaptionAndVisiblity runs before any value is set, and SetTable runs at the very
    ''' end, after every visibility and width change has been made.
    ''' </summary>
    Private Sub BillStatementReport_DataInitialize(sender As System.Object, e As System.EventArgs) Handles MyBase.DataInitialize
        SetHeaderCaptionAndVisiblity()
        ' 請求書データのセット
        Me.txtAccountAddress.Value = _customer.AccountAddress
        Me.txtAccountTelephone.Value = _customer.AccountTelephone
        Me.txtAccountCode.Value = "お客様コード No. " & _customer.AccountCode
        ' Matches a zip code of exactly seven digits; otherwise the barcode is hidden. A Nothing
        ' ZipCode makes IsMatch throw.
        Dim r_zip As New System.Text.RegularExpressions.Regex("^[0-9]{7}\z")
        ' For example "1234567" passes, while "123-4567" fails on the hyphen and "12345678" fails
        ' because \z allows nothing after the seventh digit.
        If r_zip.IsMatch(_customer.ZipCode) Then
            Me.customerBarcode.Text = _customer.ZipCode
            _isBarcodeZipCode = True
        Else
            Me.customerBarcode.Visible = False
        End If

        Me.txtSeikyuuNo.Value = _statement.BillCode
        Me.txtBillerAddress.Value = _biller.ToString

        Me.txtPresentCharge.Value = _statement.PresentCharge
        Me.txtPreviousCharge.Value = _statement.PreviousBalance
        Me.txtPreviousReceipt.Value = _statement.PreviousReceipt
        Me.txtPreviousAdjustment.Value = _statement.PreviousAdjustment
        Me.txtCarryOver.Value = _statement.CarryOver
        Me.txtPresentBalance.Value = _statement.PresentBalance
        ' The pay date, bill period and seal switches are applied only when a SystemInfo instance
        ' exists; otherwise the designer's visibility stays.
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

        ' Both texts use a four-digit year with two-digit month and day joined by the 年, 月 and 日
        ' characters; the period puts ～ between the begin and end dates.
        Me.txtPayPlanDate.Text = "： " & _statement.PaymentDate.ToString("yyyy年MM月dd日")
        Me.txtBillPeriod.Text = "： " & _statement.BeginDate.ToString("yyyy年MM月dd日") & " ～ " & _statement.EndDate.ToString("yyyy年MM月dd日")

        ' A statement with a zero present charge prints none of these four sections, so the bill
        ' shows only its header balances and no detail framing.
        TitleHeader.Visible = _statement.PresentCharge <> 0D
        DetailFooter.Visible = _statement.PresentCharge <> 0D
        SumLineFooter.Visible = _statement.PresentCharge <> 0D
        TitleFooter.Visible = _statement.PresentCharge <> 0D
        Me.txtSumPriceType.Value = _statement.StatementSum.SumPriceTypeString
        Me.txtSumPrice.Value = _statement.StatementSum.SumPricesString

        Me.txtBankAccount.Value = _biller.BankAccount
        Me.txtInformation.Value = _biller.Information
        lblPrintDate.Value = GetPrintDateAndOperatorName()
        SetHistoryMode()
        ' When the distance column is hidden, the customer label and name each widen by 0.35 to
        ' take its space, and the column's vertical lines are hidden with it.
        If SystemInfo.IsVisibleBillDistance = False Then
            lblCustomer.Width = lblCustomer.Width + 0.35F
            txtCustomerName.Width = txtCustomerName.Width + 0.35F
            lblDistance.Visible = False
            txtDistance.Visible = False
            LineDetailVertical4.Visible = False
            LineSumVertical4.Visible = False
        End If

        SetTable(_statement.DetailTable)

    End Sub

    ' 二枚目以降の印字エリア高さを小さくする
    Private Sub PageHeader_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles PageHeader.Format
        ' The barcode needs both the zip check from DataInitialize and page 1, so a hidden barcode
        ' never reappears on a later page.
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
        ' Each amount needs its own SystemInfo switch as well as page 1, while the matching labels
        ' above depend on the page number alone.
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

        ' Reapplied on every page because this handler runs for each page header, following the
        ' same zero-charge rule as DataInitialize.
        TitleHeader.Visible = _statement.PresentCharge <> 0D

        ' Page 1 keeps its designer heights; from page 2 on, the header drops to 2.5 and the
        ' footer to 1.0, leaving more room for detail rows.
        If PageNumber <> 1 Then
            PageHeader.Height = 2.5F
            PageFooter.Height = 1.0F
        End If
    End Sub

    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' _rowCount holds how many rows have already printed, so the first, third and fifth rows
        ' stay transparent and the second and fourth get EvenRowColor.
        If _rowCount Mod 2 = 0 Then
            Me.Detail.BackColor = Color.Transparent
        Else
            Me.Detail.BackColor = _reportColor.EvenRowColor
        End If
        ' Counting after colouring keeps the parity right and leaves _rowCount equal to the number
        ' of rows printed, which SumFooter_Format compares against.
        _rowCount += 1
    End Sub

    Private Sub SumFooter_Format(sender As Object, e As EventArgs) Handles SumFooter.Format
        ' DataSource must be a DataTable, since DirectCast throws otherwise. With 5 rows, only
        ' after the fifth Detail_Format does _rowCount reach 5 and the footer show; at any earlier
        ' group break it collapses to zero height and hides its line footer.
        If DirectCast(DataSource, DataTable).Rows.Count = _rowCount Then
            SumFooter.BackColor = _reportColor.FooterBackColor
            SumFooter.Height = 0.236F
            SumFooter.Visible = True
            SumLineFooter.Visible = True
        Else
            SumFooter.Height = 0.0F
            SumFooter.Visible = False
            SumLineFooter.Visible = False
        End If
    End Sub

    Private Sub PageFooter_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles PageFooter.Format
        ' The information block shows on page 1 only; the print date also needs
        ' IsVisibleBillPrintDateTime.
        txtInformation.Visible = PageNumber = 1
        ShapeInformation.Visible = PageNumber = 1
        lblPrintDate.Visible = SystemInfo.IsVisibleBillPrintDateTime AndAlso PageNumber = 1
    End Sub
End Class
