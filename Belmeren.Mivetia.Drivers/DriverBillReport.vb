' Lays out a driver's bill or payment statement as an ActiveReports section report. The
' constructor stores the biller, the driver and the layout flags. Bill and Details must be
' assigned before the report runs, because the DataInitialize and ReportStart handlers read Bill
' and Details becomes the data source. DataInitialize fills the header from the biller, the driver
' and Bill, then calls SetHeader. ReportStart builds the footer summary rows at run time. The
' Format handlers shade alternate detail rows and hide the first-page address block on later
' pages.
Imports System.Drawing
Imports Belmeren.Mivetia.Common

Public NotInheritable Class DriverBillReport
    Inherits Belmeren.dss.Business.BaseReport

    ''' <summary>
    ''' Combined with _isReissue, this decides whether the resubmission label is shown.
    ''' </summary>
    Private ReadOnly _isHistory As Boolean
    ''' <summary>
    ''' When True, the customer-facing exhibit layout is used: title 1, rider name, seal and address
    ''' labels, and the invoice number, with no sales columns. When False, the copy layout is used.
    ''' </summary>
    Private ReadOnly _isExhibit As Boolean
    Private ReadOnly _isReissue As Boolean
    Private ReadOnly _driver As Belmeren.dss.Business.Driver
    ''' <summary>
    ''' When True, the summary row whose key contains 内消費税 is dropped and the tax-included label is
    ''' blanked.
    ''' </summary>
    Private ReadOnly _isHiddenTax As Boolean

    Public Sub New(biller As Belmeren.dss.Business.Biller, driver As Belmeren.dss.Business.Driver, isHistory As Boolean, isExhibit As Boolean, isReissue As Boolean, Optional isHiddenTax As Boolean = False)
        InitializeComponent()
        ' The barcode text is set later from a zip code, either the biller's or, in postal-address
        ' mode, the driver's.
        customerBarcode.Style = GrapeCity.ActiveReports.SectionReportModel.BarCodeStyle.JapanesePostal
        _biller = biller
        _driver = driver
        _isHistory = isHistory
        _isExhibit = isExhibit
        _isReissue = isReissue
        _isHiddenTax = isHiddenTax
    End Sub

    Private _Bill As IDriverBill
    ''' <summary>
    ''' Setting a different, non-Nothing bill copies the driver's DriverType onto it, so the bill
    ''' carries the same type the header logic checks.
    ''' </summary>
    Public Property Bill As IDriverBill
        <System.Diagnostics.DebuggerNonUserCode()>
        Get
            Return _Bill
        End Get
        Set(value As IDriverBill)
            ' Reassigning the same instance (by Object.Equals) skips the DriverType copy.
            If Not Object.Equals(_Bill, value) Then
                _Bill = value
                If _Bill IsNot Nothing Then
                    _Bill.DriverType = _driver.DriverType
                End If
            End If
        End Set
    End Property

    Private _Details As IEnumerable(Of DriverBillDetail)
    ''' <summary>
    ''' Assigned to DataSource at the end of DataInitialize, so each element becomes one detail row.
    ''' </summary>
    Public Property Details As IEnumerable(Of DriverBillDetail)
        <System.Diagnostics.DebuggerNonUserCode()>
        Get
            Return _Details
        End Get
        Set(value As IEnumerable(Of DriverBillDetail))
            If Not Object.Equals(_Details, value) Then
                _Details = value
            End If
        End Set
    End Property

    Private Sub OnReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        ' False ignores user overrides of ja-JP. Negative pattern 2 puts the minus after the
        ' symbol, so -1234 prints as ¥-1,234.
        Dim culture = New System.Globalization.CultureInfo("ja-JP", False)
        culture.NumberFormat.CurrencyNegativePattern = 2
        Me.Culture = culture

        'Bind Footer
        Dim summaries As List(Of KeyValuePair(Of String, Object)) = Me.Bill.GetSummaries
        Dim spaceTop As Single = 0.0!
        GroupFooter1.KeepTogether = True
        GroupFooter1.CanShrink = True
        ' Each summary row is 0.2 in tall. For example, 5 summaries with the tax row hidden give 4
        ' × 0.2 = 0.8 in for both the footer and the memo box.
        GroupFooter1.Height = (summaries.Count - If(_isHiddenTax, 1, 0)) * 0.2F
        txtMemo.Height = (summaries.Count - If(_isHiddenTax, 1, 0)) * 0.2F
        txtMemo.Width = 4.5
        ' spaceTop advances only for rows actually drawn, so a hidden tax row leaves no gap
        ' between its neighbours.
        For Each summary In summaries
            If Not GetIsHidenTax(summary) Then
                SetFooterSummaries(spaceTop, summary.Key, summary.Value)
                spaceTop += 0.2F
            End If
        Next
    End Sub

    Private Function GetIsHidenTax(summary As KeyValuePair(Of String, Object)) As Boolean
        ' Hidden only when both conditions hold: the report-level flag is set and the key contains
        ' the tax caption.
        Return summary.Key.Contains("内消費税") AndAlso _isHiddenTax
    End Function

    ''' <summary>
    ''' Counts formatted detail rows across the whole report and is never reset per page.
    ''' </summary>
    Private _detailCount As Integer

    Private Sub Detail_Format(sender As Object, e As EventArgs) Handles Detail.Format
        ' Even counts stay transparent and odd ones get Honeydew: rows 0, 2, 4 are plain and rows
        ' 1, 3 are shaded.
        If _detailCount Mod 2 = 0 Then
            Detail.BackColor = Color.Transparent
        Else
            Detail.BackColor = Color.Honeydew
        End If
        _detailCount += 1
    End Sub

    Private Sub PageHeader_Format(sender As Object, e As EventArgs) Handles PageHeader.Format
        'ヘッダー　前面
        txtZipCode.Visible = PageNumber = 1
        txtAddress2.Visible = PageNumber = 1
        txtCompanyName.Visible = PageNumber = 1
        txtCharge.Visible = PageNumber = 1
        lblTitle.Visible = PageNumber = 1
        lblBill.Visible = PageNumber = 1
        lblCharge.Visible = PageNumber = 1
        lblTaxIn.Visible = PageNumber = 1
        ' The rider labels are updated only while visible. A label that SetHeader hid stays hidden
        ' on page 1, and once hidden on page 2 it stays hidden.
        If lblRiderShimei.Visible Then
            lblRiderShimei.Visible = PageNumber = 1
        End If
        If lblRiderSeal.Visible Then
            lblRiderSeal.Visible = PageNumber = 1
        End If
        If lblRiderAddess.Visible Then
            lblRiderAddess.Visible = PageNumber = 1
        End If

        ' Later pages lack the address block, so the column captions move up to y = 1.3 and the
        ' header shrinks from 2.6 to 1.45 in.
        If PageNumber <> 1 Then
            Me.lblDate.Location = New PointF(Me.lblDate.Location.X, 1.3)
            Me.lblHaiku.Location = New PointF(Me.lblHaiku.Location.X, 1.3)
            Me.lblReceiptAddress.Location = New PointF(Me.lblReceiptAddress.Location.X, 1.3)
            Me.lblDeliverAddress.Location = New PointF(Me.lblDeliverAddress.Location.X, 1.3)
            Me.lblSales.Location = New PointF(Me.lblSales.Location.X, 1.3)
            Me.lblPer.Location = New PointF(Me.lblPer.Location.X, 1.3)
            Me.lblAgreedValue.Location = New PointF(Me.lblAgreedValue.Location.X, 1.3)
            Me.lblExtraCharge.Location = New PointF(Me.lblExtraCharge.Location.X, 1.3)
            Me.lblDetailSum.Location = New PointF(Me.lblDetailSum.Location.X, 1.3)
            Me.lblAdvance2.Location = New PointF(Me.lblAdvance2.Location.X, 1.3)
            PageHeader.Height = 1.45
        End If

    End Sub

    Private Sub PageFooter_Format(sender As Object, e As EventArgs) Handles PageFooter.Format
        ' The print date and operator line shows only on page 1, and only when the system setting
        ' enables it.
        lblPrintDate.Visible = dss.Forms2.SystemInfo.IsVisibleBillPrintDateTime AndAlso PageNumber = 1
    End Sub

    Private Sub RiderBillReport_DataInitialize(sender As Object, e As EventArgs) Handles Me.DataInitialize
        ' The "c" formats follow the report culture set in ReportStart, so amounts use the ¥-n
        ' negative form.
        txtDate.OutputFormat = "yyyy/MM/dd"
        txtCharge.OutputFormat = "c"
        txtSalesValue.OutputFormat = "c"
        txtPer.OutputFormat = "#0.##"
        txtAgreedValue.OutputFormat = "c"
        txtExtraCharge.OutputFormat = "c"
        txtDetailSum.OutputFormat = "c"
        txtAdvanceDetail.OutputFormat = "c"

        Dim biller = _biller

        ' Writes the biller's zip code. SetHeader overwrites it with the driver's in
        ' postal-address mode.
        SetZipcode(biller.Zipcode)

        txtAddress2.Value = biller.Address & " " & biller.SubAddress
        txtCompanyName.Value = biller.Name
        customerBarcode.Text = biller.Zipcode

        ' Runs after the biller fields so postal-address mode can replace them with the driver's
        ' details.
        SetHeader()

        txtRiderCode.Value = _driver.DriverCode
        txtRiderName.Value = _driver.Name

        ' Without an invoice number, the rider address label and text move up to y = 1.575 to take
        ' that row's place.
        If String.IsNullOrEmpty(_driver.InvoiceNumber) Then
            lblRiderAddess.Location = New PointF(lblRiderAddess.Location.X, 1.575)
            txtDriverAddress.Location = New PointF(txtDriverAddress.Location.X, 1.575)
            lblInvoiceNumber.Visible = False
            txtInvoiceNumber.Visible = False
        Else
            ' With an invoice number, it still shows only on the exhibit layout.
            lblInvoiceNumber.Visible = _isExhibit
            txtInvoiceNumber.Visible = _isExhibit
            txtInvoiceNumber.Text = _driver.InvoiceNumber
        End If


        ' Joins zip, address and sub-address on separate lines. Trim drops the trailing newline
        ' when the sub-address is empty, and the leading one when the zip is empty.
        txtDriverAddress.Value = String.Format("{0}{1}{2}{3}{4}", _driver.Zipcode, ControlChars.NewLine, _driver.Address, ControlChars.NewLine, _driver.SubAddress).Trim()


        txtCharge.Value = _Bill.Total

        SetFooterValues()
        ' The resubmission mark needs both the history flag and the reissue flag.
        lblReSubmit.Visible = _isHistory AndAlso _isReissue

        Me.DataSource = Me.Details
    End Sub

    Private Sub SetFooterValues()
        txtMemo.Value = _Bill.Memo
        lblPrintDate.Value = GetPrintDateAndOperatorName()
    End Sub

    ''' <summary>
    ''' Adds a caption/value text box pair at vertical offset top, right of the memo box. The
    ''' caption starts at memo.X + 4.5 in and is 1.482 wide. The value follows at +1.482 and is
    ''' 1.078 wide, so the pair ends 7.06 in right of memo.X.
    ''' </summary>
    Private Sub SetFooterSummaries(top As Single, caption As String, value As Object)
        Dim ltxtCaption As New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        ltxtCaption.Location = New PointF(txtMemo.Location.X + txtMemo.Width, top)
        ltxtCaption.Height = 0.2F
        ltxtCaption.Width = 1.482
        ltxtCaption.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0)
        ltxtCaption.Style = "font-size: 10pt; text-align: right; vertical-align: bottom; white-space: nowrap; ddo-char-set: 1"
        ltxtCaption.Value = caption
        With ltxtCaption
            With .Border
                .Color = System.Drawing.Color.DarkGreen
                .Style = GrapeCity.ActiveReports.BorderLineStyle.Solid
                .TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
                .LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            End With
        End With

        GroupFooter1.Controls.Add(ltxtCaption)

        Dim ltxtValue = New GrapeCity.ActiveReports.SectionReportModel.TextBox() With {.Culture = Me.Culture}
        ltxtValue.Location = New PointF(ltxtCaption.Location.X + ltxtCaption.Width, top)
        ltxtValue.Height = 0.2F
        ltxtValue.Width = 1.078
        ltxtValue.Padding = New GrapeCity.ActiveReports.PaddingEx(2, 0, 2, 0)
        ltxtValue.Style = "font-size: 10pt; text-align: right; vertical-align: bottom; white-space: nowrap; ddo-char-set: 1"
        With ltxtValue
            ' A numeric value without "(" becomes currency, e.g. 1234 → ¥1,234. Checking for "("
            ' first keeps such strings out of CDec.
            If IsNumeric(value) AndAlso Not value.ToString().Contains("(") Then
                .Value = CDec(value).ToString("c", Me.Culture)
            ElseIf value.ToString().Contains("(") Then
                ' Inserts a backslash after each "(": "(10%)" becomes "(\10%)".
                .Value = value.ToString().Replace("(", "(\")
            Else
                .Value = value.ToString()
            End If
            With .Border
                .Color = System.Drawing.Color.DarkGreen
                .Style = GrapeCity.ActiveReports.BorderLineStyle.Solid
                .TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
                .LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            End With
        End With

        GroupFooter1.Controls.Add(ltxtValue)
    End Sub

    Private Sub SetHeader()
        ' Full header height for page 1. PageHeader_Format shrinks it on later pages.
        PageHeader.Height = 2.6
        txtSalesValue.Text = ""
        txtPer.Text = ""
        txtAgreedValue.Text = ""
        txtExtraCharge.Text = ""

        ' The submit date is shown by placing the formatted date string in FormatString.
        riSubmitDate.FormatString = _Bill.SubmitDate.ToString("yyyy/MM/dd")

        lblRiderShimei.Visible = _isExhibit
        lblRiderSeal.Visible = _isExhibit
        lblRiderAddess.Visible = _isExhibit
        ' The sales columns appear only on the copy layout, and only when the system setting
        ' allows them.
        lblSales.Visible = Not _isExhibit AndAlso dss.Forms2.SystemInfo.IsDriverBillSalesVisible
        lblPer.Visible = Not _isExhibit AndAlso dss.Forms2.SystemInfo.IsDriverBillSalesVisible
        lblAgreedValue.Visible = Not _isExhibit AndAlso dss.Forms2.SystemInfo.IsDriverBillSalesVisible
        lblExtraCharge.Visible = Not _isExhibit AndAlso dss.Forms2.SystemInfo.IsDriverBillSalesVisible

        txtSalesValue.Visible = Not _isExhibit AndAlso dss.Forms2.SystemInfo.IsDriverBillSalesVisible
        txtPer.Visible = Not _isExhibit AndAlso dss.Forms2.SystemInfo.IsDriverBillSalesVisible
        txtAgreedValue.Visible = Not _isExhibit AndAlso dss.Forms2.SystemInfo.IsDriverBillSalesVisible
        txtExtraCharge.Visible = Not _isExhibit AndAlso dss.Forms2.SystemInfo.IsDriverBillSalesVisible

        If _isHiddenTax Then
            lblTaxIn.Text = ""
        End If

        If dss.Forms2.SystemInfo.IsChangeAdvanceToTollwayOfDriverBill Then
            lblAdvance2.Text = "高速料金"
        End If

        If dss.Forms2.SystemInfo.IsChangePatternToCarNumberOfDriverBill Then
            lblHaiku.Text = "車番"
            txtHaiku.DataField = "CarNumber"
            txtHaiku.MultiLine = True
            txtHaiku.WrapMode = GrapeCity.ActiveReports.Document.Section.WrapMode.WordWrap
        End If

        lblBill.Text = dss.Forms2.SystemInfo.DriverBillSummary

        ' In postal-address mode on the copy, the driver becomes the addressee and the biller's
        ' name becomes the 御中 line.
        If _isExhibit Then
            lblTitle.Text = dss.Forms2.SystemInfo.DriverBillTitle1
        Else
            lblTitle.Text = dss.Forms2.SystemInfo.DriverBillTitle2

            If dss.Forms2.SystemInfo.IsPostalAddressOfDriverBill = True Then
                lblBill.Text = _biller.Name & " 御中"
                lblBill.Style = "font-size: 14.00pt; vertical-align: middle"

                SetZipcode(_driver.Zipcode)

                txtAddress2.Value = (_driver.Address & ControlChars.NewLine & _driver.SubAddress).Trim()
                txtCompanyName.Value = _driver.Name
                customerBarcode.Text = _driver.Zipcode

                ' Moves the title 1.2 in right and aligns the zip code, address, name and barcode
                ' at x = 0.42. The rider code, name and address are hidden because the driver
                ' already appears as the addressee.
                Me.lblTitle.Location = New PointF(Me.lblTitle.Location.X + 1.2F, Me.lblTitle.Location.Y)
                Me.txtZipCode.Location = New PointF(0.42, Me.txtZipCode.Location.Y)
                Me.txtAddress2.Location = New PointF(0.42, Me.txtAddress2.Location.Y)
                Me.txtCompanyName.Location = New PointF(0.42, Me.txtCompanyName.Location.Y)
                Me.customerBarcode.Location = New PointF(0.42, Me.customerBarcode.Location.Y)

                Me.lblRiderNo.Visible = False
                Me.txtRiderCode.Visible = False
                Me.txtRiderName.Visible = False
                Me.txtDriverAddress.Visible = False
            End If
        End If

        ' Without sales columns, the address columns widen into the freed space, and the sales
        ' captions and DataFields are cleared so nothing binds there.
        If _isExhibit OrElse Not dss.Forms2.SystemInfo.IsDriverBillSalesVisible Then
            lblReceiptAddress.Width = 3.593 - txtReceiptAddress.Location.X
            lblDeliverAddress.Width = 2.219#
            lblDeliverAddress.Location = New PointF(3.591, lblDeliverAddress.Location.Y)

            lblReceiptName.Width = 2.105#
            lblDeliverName.Width = 2.105#
            txtReceiptAddress.Width = 3.593 - txtReceiptAddress.Location.X
            txtDeliverAddress.Width = 2.219#
            lblDeliverName.Location = New PointF(3.593, lblDeliverName.Location.Y)
            txtDeliverAddress.Location = New PointF(3.591, 0)

            lblSales.Text = ""
            lblPer.Text = ""
            lblAgreedValue.Text = ""
            lblExtraCharge.Text = ""
            txtSalesValue.DataField = ""
            txtPer.DataField = ""
            txtAgreedValue.DataField = ""
            txtExtraCharge.DataField = ""
        Else
            lblReceiptAddress.Width = 1.125!
            lblDeliverAddress.Width = 1.125!
            lblDeliverAddress.Location = New PointF(2.52, lblDeliverAddress.Location.Y)

            lblReceiptName.Width = 1.02!
            lblDeliverName.Width = 1.02!
            lblDeliverName.Location = New PointF(2.52, lblDeliverName.Location.Y)
            ' The delivery and receipt address widths are derived from neighbouring label
            ' positions: delivery width = lblSales.X − 2.52.
            txtDeliverAddress.Location = New PointF(lblDeliverAddress.Location.X, 0)
            txtDeliverAddress.Width = lblSales.Location.X - lblDeliverAddress.Location.X
            txtReceiptAddress.Location = New PointF(lblReceiptAddress.Location.X, 0)
            txtReceiptAddress.Width = lblDeliverAddress.Location.X - lblReceiptAddress.Location.X
            lblSales.Text = "売上金額"
            lblPer.Text = "％"
            lblAgreedValue.Text = "金額"
            lblExtraCharge.Text = "その他"
            txtSalesValue.DataField = "Sales"
            txtPer.DataField = "Rate"
            txtAgreedValue.DataField = "Agreed"
            txtExtraCharge.DataField = "ExtraSum"
        End If

        ' Runs last, so for salary or remuneration drivers the payment wording overrides the
        ' title, the lblBill text (including the postal 御中 line) and the tax label set above.
        If _driver.DriverType = DriverType.Salary OrElse _driver.DriverType = DriverType.Remuneration Then
            lblBill.Text = "下記の通りお支払いいたします"
            lblCharge.Text = "支払金額合計"
            lblTaxIn.Text = ""
            lblSubmitDate.Text = "支払日："
            If _isExhibit Then
                lblTitle.Text = "支払明細書"
            Else
                lblTitle.Text = "支払明細書（控）"
            End If
        End If
    End Sub

    Private Sub SetZipcode(zipcode As String)
        ' Nothing or an empty value clears the zip code. A 7-character value is split 3-4 around a
        ' hyphen after 〒, using Substring(3, 4) for the last four characters. Any other length is
        ' prefixed with 〒 unchanged.
        If String.IsNullOrEmpty(zipcode) Then
            txtZipCode.Value = ""
        ElseIf zipcode.Length = 7 Then
            txtZipCode.Value = "〒" & Tools.Utilities.CommonModule.Left(zipcode, 3) & "-" & zipcode.Substring(3, 4)
        Else
            txtZipCode.Value = "〒" & zipcode
        End If
    End Sub

End Class
