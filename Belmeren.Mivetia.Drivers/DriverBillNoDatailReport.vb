' Fills a section report with one driver's bill or payment statement for a biller. The constructor
' stores the biller, the driver and the history and reissue flags. The Bill property must be set
' before the report runs, because DataInitialize reads every amount from it. ReportStart sets a
' Japanese culture so the "c" formats print yen. DataInitialize then fills the header, the
' addresses, the driver-type labels and the totals, and the page footer decides whether the print
' date shows.
Imports System.ComponentModel
Imports System.Drawing
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports GrapeCity.ActiveReports
Imports System.Globalization
Imports Belmeren.Mivetia.Common

Public NotInheritable Class DriverBillNoDatailReport
    Inherits BaseReport
    Private ReadOnly _isHistory As Boolean
    Private ReadOnly _isReissue As Boolean
    Private ReadOnly _driver As Driver

    Public Sub New(biller As Biller, driver As Driver, isHistory As Boolean, isReissue As Boolean)
        ' この呼び出しは、Visual Basic ReportDesigner で必要です。
        InitializeComponent()
        ' Japanese postal barcode style, so the biller zipcode assigned to this barcode's Text in
        ' DataInitialize is encoded in that format.
        Me.customerBarcode.Style = SectionReportModel.BarCodeStyle.JapanesePostal

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _biller = biller
        _driver = driver
        _isHistory = isHistory
        _isReissue = isReissue
    End Sub

    Private _Bill As IDriverBill
    Public Property Bill As IDriverBill
        Get
            Return _Bill
        End Get
        Set(value As IDriverBill)
            ' Assigning the same bill again is ignored, so DriverType is not rewritten.
            If Equals(_Bill, value) Then Return

            _Bill = value
            If _Bill Is Nothing Then Return

            ' Each new non-null bill takes the driver's type from the driver given to the
            ' constructor.
            _Bill.DriverType = _driver.DriverType
        End Set
    End Property

    Private Sub OnReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        Dim jaCulture = New CultureInfo("ja-JP", False)
        ' Pattern 2 is the .NET "$-n" layout, so a negative amount prints as the currency symbol
        ' followed by a minus sign.
        jaCulture.NumberFormat.CurrencyNegativePattern = 2
        Me.Culture = jaCulture

    End Sub

    Private Sub RiderBillReport_DataInitialize(sender As Object, e As EventArgs) Handles MyBase.DataInitialize
        txtCharge.OutputFormat = "c"
        txtSalesSubtotal2.OutputFormat = "c"
        txtContractBase2.OutputFormat = "c"
        txtSumAgreedValue2.OutputFormat = "c"
        txtSalesAllowance.OutputFormat = "c"
        txtSubtotal2.OutputFormat = "c"
        txtSalesTax2.OutputFormat = "c"
        AdvanceAllowance.OutputFormat = "c"
        txtAdjustment.OutputFormat = "c"
        txtTotal2.OutputFormat = "c"

        'タイトル設定
        lblTitle.Text = SystemInfo.DriverBillTitle1
        lblBill.Text = SystemInfo.DriverBillSummary

        ' The date is formatted once as yyyy/MM/dd and placed in FormatString, so the control
        ' prints that fixed text.
        riSubmitDate.FormatString = _Bill.SubmitDate.ToString("yyyy/MM/dd")

        SetZipcode(_biller.Zipcode)
        txtAddress2.Value = _biller.Address & " " & _biller.SubAddress
        txtCompanyName.Value = _biller.Name
        Me.customerBarcode.Text = _biller.Zipcode

        txtRiderCode.Value = _driver.DriverCode
        txtRiderName.Value = _driver.Name

        ' Without an invoice number, the invoice fields are hidden and the address label and text
        ' move up to 1.73 to close the gap.
        If String.IsNullOrEmpty(_driver.InvoiceNumber) Then
            Me.lblRiderAddess.Location = New PointF(Me.lblRiderAddess.Location.X, 1.73F)
            Me.txtDriverAddress.Location = New PointF(Me.txtDriverAddress.Location.X, 1.73F)
            Me.lblInvoiceNumber.Visible = False
            Me.txtInvoiceNumber.Visible = False
        Else
            Me.lblInvoiceNumber.Visible = True
            Me.txtInvoiceNumber.Visible = True
            Me.txtInvoiceNumber.Text = _driver.InvoiceNumber
        End If

        ' Trim strips surplus line breaks at either end, for example the trailing CRLF left when
        ' SubAddress is empty.
        txtDriverAddress.Value = $"{_driver.Zipcode}{vbCrLf}{_driver.Address}{vbCrLf}{_driver.SubAddress}".Trim
        txtCharge.Value = _Bill.Total
        If _driver.DriverType = DriverType.Salary Then
            Me.lblContractBase2.Text = "基本給"
        ElseIf _driver.DriverType = DriverType.Remuneration Then
            Me.lblContractBase2.Text = "役員報酬"
        End If
        ' Salary and remuneration drivers are paid rather than billed, so the titles switch to
        ' payment wording and the tax-included label is blanked.
        If _driver.DriverType = DriverType.Salary OrElse _driver.DriverType = DriverType.Remuneration Then
            Me.lblSumAgreedValue2.Text = "売上手当"
            Me.lblTotal2.Text = "支払金額合計"
            Me.lblCharge.Text = "支払金額合計"
            Me.lblBill.Text = "下記の通りお支払いいたします。"
            Me.lblTitle.Text = "支払明細書"

            Me.lblTaxIn.Text = ""

            Me.lblSubmitDate.Text = "支払日："

        End If

        If _Bill.IsTaxInclude Then
            Me.lblSalesTax2.Text = $"内消費税{vbCrLf}({_Bill.TaxRate:0}％)"
        Else
            Me.lblSalesTax2.Text = $"消費税{vbCrLf}({_Bill.TaxRate:0}％)"
        End If

        txtContractBase2.Value = _Bill.ContractBase
        txtSalesSubtotal2.Value = _Bill.SalesSubtotal
        ' Agreed value is the contract subtotal minus the base, e.g. 300000 - 250000 = 50000.
        txtSumAgreedValue2.Value = _Bill.ContractSubtotal - _Bill.ContractBase
        txtSalesAllowance.Value = _Bill.Extra1 + _Bill.Extra2 + _Bill.Extra3 + _Bill.Extra4 + _Bill.Allowance1 + _Bill.Allowance2 + _Bill.SalesAllowanceTotal

        ' Advances plus advance allowances, less the four discounts and the deduction, e.g. 10000
        ' + 2000 - (3000 + 1000) = 8000.
        AdvanceAllowance.Value = _Bill.Advance + _Bill.AdvanceAllowanceTotal - (_Bill.Discount1 + _Bill.Discount2 + _Bill.Discount3 + _Bill.Discount4 + _Bill.Deduction)

        txtAdjustment.Value = _Bill.Adjustment
        txtSubtotal2.Value = _Bill.SubTotal
        txtSalesTax2.Value = _Bill.SalesTax
        txtTotal2.Value = _Bill.Total

        lblPrintDate.Value = GetPrintDateAndOperatorName()
        ' The reissue mark appears only when both flags are set.
        lblReSubmit.Visible = _isHistory AndAlso _isReissue

    End Sub

    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter.Format
        ' The print date shows only on page 1, and only when the system setting allows it.
        lblPrintDate.Visible = SystemInfo.IsVisibleBillPrintDateTime AndAlso Me.PageNumber = 1

    End Sub

    Private Sub SetZipcode(zipcode As String)
        If String.IsNullOrEmpty(zipcode) Then
            txtZipCode.Value = ""
            Return
        End If

        ' A 7-character code is split 3-4, e.g. "1234567" becomes "〒123-4567". Other lengths are
        ' prefixed unchanged, and an empty code leaves the field blank.
        If zipcode.Length = 7 Then
            txtZipCode.Value = "〒" & Tools.Utilities.CommonModule.Left(zipcode, 3) & "-" & zipcode.Substring(3, 4)
            Return
        End If
        txtZipCode.Value = "〒" & zipcode
    End Sub

End Class
