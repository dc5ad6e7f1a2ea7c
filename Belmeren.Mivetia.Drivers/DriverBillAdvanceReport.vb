' Lays out and fills a section report billing one driver, laid out from one bill and its detail
' rows, for the biller. The constructor stores the biller, the driver and three flags. Bill and
' Details must be set before the report runs. ReportStart fixes the culture and sizes the group
' footer to the bill's summaries, and DataInitialize fills the header, address and footer fields
' and binds Details as the data source. The Format handlers then run per row and per page: they
' stripe detail rows and keep the address block on page 1 only. Header layout, including which
' value columns show, depends on the exhibit flag and the system settings.
Imports GrapeCity.ActiveReports
Imports Belmeren.dss
Imports Belmeren.dss.Business
Imports Belmeren.Tools.Utilities

Public NotInheritable Class DriverBillAdvanceReport
    Inherits BaseReport

    Private _detailCount As Integer
    Private ReadOnly _isHistory, _isExhibit, _isReissue As Boolean
    Private ReadOnly _driver As Driver

    ''' <summary>
    ''' isExhibit selects the copy layout and hides the value columns. isHistory and isReissue only
    ''' matter together, to show the re-submit label.
    ''' </summary>
    Public Sub New(biller As Biller, driver As Driver, isHistory As Boolean, isExhibit As Boolean, isReissue As Boolean)
        InitializeComponent()
        ' The customer barcode is later given a zip code as text, so it is drawn as a Japanese
        ' postal barcode.
        customerBarcode.Style = GrapeCity.ActiveReports.SectionReportModel.BarCodeStyle.JapanesePostal
        Me._biller = biller
        Me._driver = driver
        Me._isHistory = isHistory
        Me._isExhibit = isExhibit
        Me._isReissue = isReissue
    End Sub

    Private _Bill As IDriverBill
    ''' <summary>
    ''' Read in ReportStart (GetSummaries) and in DataInitialize (Total, Memo, SubmitDate), so it
    ''' must be set before the report runs.
    ''' </summary>
    Public Property Bill() As IDriverBill
        <Diagnostics.DebuggerNonUserCode()> Get
            Return _Bill
        End Get
        Set(value As IDriverBill)
            If Not [Object].Equals(_Bill, value) Then
                _Bill = value
            End If
        End Set
    End Property

    Private _Details As IEnumerable(Of DriverBillDetail)
    ''' <summary>
    ''' Becomes the report's DataSource in DataInitialize; each element drives one Detail section.
    ''' </summary>
    Public Property Details() As IEnumerable(Of DriverBillDetail)
        <Diagnostics.DebuggerNonUserCode()> Get
            Return _Details
        End Get
        Set(value As IEnumerable(Of DriverBillDetail))
            If Not [Object].Equals(_Details, value) Then
                _Details = value
            End If
        End Set
    End Property

    Private Sub OnReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        ' Cultureの設定を変更
        Dim jaCulture = New System.Globalization.CultureInfo("ja-JP", False)
        ' Pattern 2 puts the minus sign between the yen symbol and the number, so -1000 prints as
        ' ¥-1,000.
        jaCulture.NumberFormat.CurrencyNegativePattern = 2
        Me.Culture = jaCulture
        'スペック変更指示書 No7対応ここから
        Dim summaries As List(Of KeyValuePair(Of String, Object)) = Me.Bill.GetSummaries()
        'スペック変更指示書 No7対応ここまで

        Dim top As Single = 0.0F

        ' 摘要行数分のフッターの高さを確保
        Me.GroupFooter1.KeepTogether = True
        Me.GroupFooter1.CanShrink = True
        ' Each summary takes one 0.2-inch row, so three summaries give a footer and memo height of
        ' 0.6 and rows at top 0, 0.2 and 0.4.
        Me.GroupFooter1.Height = summaries.Count * 0.2F
        Me.txtMemo.Height = summaries.Count * 0.2F
        Me.txtMemo.Width = 4.5
        For Each item As KeyValuePair(Of String, Object) In summaries
            SetFooterSummaries(top, item.Key, item.Value)
            top += 0.2F
        Next
    End Sub

    Private Sub Detail_Format(sender As Object, e As EventArgs) Handles Detail.Format
        ' The counter keeps counting across the whole run rather than per page. Rows 0, 2, 4… are
        ' transparent and rows 1, 3… are honeydew.
        If _detailCount Mod 2 = 0 Then
            Me.Detail.BackColor = Color.Transparent
        Else
            Me.Detail.BackColor = Color.Honeydew
        End If
        Me._detailCount += 1
    End Sub

    Private Sub PageHeader_Format(sender As Object, e As EventArgs) Handles PageHeader.Format
        ' The address block, title and total appear only on page 1.
        Me.txtZipCode.Visible = Me.PageNumber = 1
        Me.txtAddress2.Visible = Me.PageNumber = 1
        Me.txtCompanyName.Visible = Me.PageNumber = 1
        Me.txtCharge.Visible = Me.PageNumber = 1
        Me.lblTitle.Visible = Me.PageNumber = 1
        Me.lblBill.Visible = Me.PageNumber = 1
        Me.lblCharge.Visible = Me.PageNumber = 1
        Me.lblTaxIn.Visible = Me.PageNumber = 1
        ' The If keeps a label that SetHeader already hid from being shown again. On page 1 the
        ' label keeps the visibility SetHeader gave it.
        If Me.lblRiderShimei.Visible Then Me.lblRiderShimei.Visible = Me.PageNumber = 1
        If Me.lblRiderSeal.Visible Then Me.lblRiderSeal.Visible = Me.PageNumber = 1
        If Me.lblRiderAddess.Visible Then Me.lblRiderAddess.Visible = Me.PageNumber = 1

        ' Later pages drop the address block, so the column labels move up to Y 1.3 and the header
        ' shrinks from the 2.6 set in SetHeader to 1.45.
        If Me.PageNumber <> 1 Then
            Me.lblDate.Location = New PointF(Me.lblDate.Location.X, 1.3F)
            Me.lblAdvanceValue.Location = New PointF(Me.lblAdvanceValue.Location.X, 1.3F)
            Me.lblReceiptAddress.Location = New PointF(Me.lblReceiptAddress.Location.X, 1.3F)
            Me.lblDeliverAddress.Location = New PointF(Me.lblDeliverAddress.Location.X, 1.3F)
            Me.lblSales.Location = New PointF(Me.lblSales.Location.X, 1.3F)
            Me.lblPer.Location = New PointF(Me.lblPer.Location.X, 1.3F)
            Me.lblAgreedValue.Location = New PointF(Me.lblAgreedValue.Location.X, 1.3F)
            Me.lblExtraCharge.Location = New PointF(Me.lblExtraCharge.Location.X, 1.3F)
            Me.lblDetailSum.Location = New PointF(Me.lblDetailSum.Location.X, 1.3F)
            Me.lblAdvance2.Location = New PointF(Me.lblAdvance2.Location.X, 1.3F)
            Me.PageHeader.Height = 1.45F
        End If
    End Sub

    Private Sub PageFooter_Format(sender As Object, e As EventArgs) Handles PageFooter.Format
        ' The print date shows only on page 1, and only when the system setting allows it.
        Me.lblPrintDate.Visible = Forms2.SystemInfo.IsVisibleBillPrintDateTime AndAlso Me.PageNumber = 1
    End Sub

    Private Sub RiderBillReport_DataInitialize(sender As Object, e As EventArgs) Handles Me.DataInitialize
        ' With "c" and the report's ja-JP culture, amounts print in yen. "#0.##" prints a rate of
        ' 12.5 as 12.5 and 7 as 7.
        Me.txtDate.OutputFormat = "yyyy/MM/dd"
        Me.txtCharge.OutputFormat = "c"
        '請負の中の売上、比率、その他、金額の書式設定
        Me.txtSalesValue.OutputFormat = "c"
        Me.txtPer.OutputFormat = "#0.##"
        Me.txtAdvanceValue.OutputFormat = "c"
        Me.txtAgreedValue.OutputFormat = "c"
        Me.txtExtraCharge.OutputFormat = "c"
        Me.txtDetailSum.OutputFormat = "c"
        Me.txtAdvanceDetail.OutputFormat = "c"

        ' 送付先郵便番号
        SetZipcode(_biller.Zipcode)
        ' These biller values are written before SetHeader on purpose: in the postal layout
        ' SetHeader overwrites them with the driver's address.
        Me.txtAddress2.Value = _biller.Address + " " + _biller.SubAddress
        Me.txtCompanyName.Value = _biller.Name
        Me.customerBarcode.Text = _biller.Zipcode

        SetHeader()

        Me.txtRiderCode.Value = _driver.DriverCode
        Me.txtRiderName.Value = _driver.Name
        ' インボイス対応前の請求書、もしくはインボイス対応前～対応後にフォーマットを付番した場合は、「登録番号,住所」の場所に住所を表示する
        If (String.IsNullOrEmpty(_driver.InvoiceNumber)) Then
            ' With no invoice number, the address label and address move up to Y 1.575, into the
            ' space the hidden invoice fields would use.
            Me.lblRiderAddess.Location = New PointF(Me.lblRiderAddess.Location.X, 1.575F)
            Me.txtDriverAddress.Location = New PointF(Me.txtDriverAddress.Location.X, 1.575F)
            Me.lblInvoiceNumber.Visible = False
            Me.txtInvoiceNumber.Visible = False
        Else
            ' An invoice number is shown only on the copy layout.
            Me.lblInvoiceNumber.Visible = _isExhibit
            Me.txtInvoiceNumber.Visible = _isExhibit
            Me.txtInvoiceNumber.Text = _driver.InvoiceNumber
        End If
        ' Trim strips leading and trailing line breaks, so an empty SubAddress leaves no trailing
        ' blank line. An empty middle Address still leaves a double break.
        Me.txtDriverAddress.Value = String.Format("{0}{1}{2}{3}{4}", _driver.Zipcode, vbCrLf, _driver.Address, vbCrLf, _driver.SubAddress).Trim()
        Me.txtCharge.Value = Me._Bill.Total
        SetFooterValues()

        ' The re-submit mark needs both the history flag and the reissue flag.
        Me.lblReSubmit.Visible = Me._isHistory AndAlso Me._isReissue

        Me.DataSource = Me.Details
    End Sub

    Private Sub SetFooterValues()
        Me.txtMemo.Value = Me._Bill.Memo
        Me.lblPrintDate.Value = Me.GetPrintDateAndOperatorName()
    End Sub

    ''' <summary>
    ''' Adds one caption box and one value box to the group footer at height top. The caption starts
    ''' right after txtMemo and the value right after the caption. If txtMemo sits at X 0.1, the
    ''' caption spans 4.6 to 6.082 and the value 6.082 to 7.16.
    ''' </summary>
    Private Sub SetFooterSummaries(top As Single, caption As String, value As Object)
        ' 集計項目名を出力
        Dim txtCaption = New SectionReportModel.TextBox With {
                .Location = New PointF(Me.txtMemo.Location.X + Me.txtMemo.Width, top),
                .Height = 0.2F,
                .Width = 1.482F,
                .Padding = New PaddingEx(2, 0, 2, 0),
                .Style = "font-size: 10pt; text-align: right; vertical-align: bottom; white-space: nowrap; ddo-char-set: 1",
                .Value = caption
            }
        txtCaption.Border.Color = Color.DarkGreen
        txtCaption.Border.Style = BorderLineStyle.Solid
        ' Only the bottom and right borders stay, so stacked rows form a grid without doubled
        ' lines.
        txtCaption.Border.TopStyle = BorderLineStyle.None
        txtCaption.Border.LeftStyle = BorderLineStyle.None
        Me.GroupFooter1.Controls.Add(txtCaption)
        ' 集計項目の値を出力
        Dim txtValue = New SectionReportModel.TextBox With {
                .Culture = Me.Culture,
                .Location = New PointF(txtCaption.Location.X + txtCaption.Width, top),
                .Height = 0.2F,
                .Width = 1.078F,
                .Padding = New PaddingEx(2, 0, 2, 0),
                .Style = "font-size: 10pt; text-align: right; vertical-align: bottom; white-space: nowrap; ddo-char-set: 1"
            }
        ' Numeric values print as currency in the report culture, so 1500 becomes ¥1,500. Anything
        ' else prints through ToString.
        If (IsNumeric(value)) Then
            txtValue.Value = CDec(value).ToString("c", Me.Culture)
        Else
            txtValue.Value = value.ToString()
        End If
        txtValue.Border.Color = Color.DarkGreen
        txtValue.Border.Style = BorderLineStyle.Solid
        txtValue.Border.TopStyle = BorderLineStyle.None
        txtValue.Border.LeftStyle = BorderLineStyle.None
        Me.GroupFooter1.Controls.Add(txtValue)
    End Sub

    Private Sub SetHeader()
        ' 2.6 is the full first-page header; PageHeader_Format shrinks it on later pages.
        Me.PageHeader.Height = 2.6F
        Me.txtSalesValue.Text = ""
        Me.txtPer.Text = ""
        Me.txtAgreedValue.Text = ""
        Me.txtExtraCharge.Text = ""

        Me.riSubmitDate.FormatString = Me._Bill.SubmitDate.ToString("yyyy/MM/dd")
        Me.lblRiderShimei.Visible = _isExhibit
        Me.lblRiderSeal.Visible = _isExhibit
        Me.lblRiderAddess.Visible = _isExhibit
        ' The sales, rate, amount and other columns show only on the billing layout, and only when
        ' the sales setting is on. The else branch below mirrors this same condition.
        Me.lblSales.Visible = Not _isExhibit AndAlso Forms2.SystemInfo.IsDriverBillSalesVisible
        Me.lblAdvanceValue.Visible = Not _isExhibit AndAlso Forms2.SystemInfo.IsDriverBillSalesVisible
        Me.lblPer.Visible = Not _isExhibit AndAlso Forms2.SystemInfo.IsDriverBillSalesVisible
        Me.lblAgreedValue.Visible = Not _isExhibit AndAlso Forms2.SystemInfo.IsDriverBillSalesVisible
        Me.lblExtraCharge.Visible = Not _isExhibit AndAlso Forms2.SystemInfo.IsDriverBillSalesVisible
        Me.txtSalesValue.Visible = Not _isExhibit AndAlso Forms2.SystemInfo.IsDriverBillSalesVisible
        Me.txtAdvanceValue.Visible = Not _isExhibit AndAlso Forms2.SystemInfo.IsDriverBillSalesVisible
        Me.txtPer.Visible = Not _isExhibit AndAlso Forms2.SystemInfo.IsDriverBillSalesVisible
        Me.txtAgreedValue.Visible = Not _isExhibit AndAlso Forms2.SystemInfo.IsDriverBillSalesVisible
        Me.txtExtraCharge.Visible = Not _isExhibit AndAlso Forms2.SystemInfo.IsDriverBillSalesVisible
        lblBill.Text = Forms2.SystemInfo.DriverBillSummary
        If _isExhibit Then
            ' 控え印字
            Me.lblTitle.Text = Forms2.SystemInfo.DriverBillTitle1
        Else
            ' 請求印字
            Me.lblTitle.Text = Forms2.SystemInfo.DriverBillTitle2
            ' In the postal variant, the envelope address block names the driver and the bill line
            ' addresses the biller. The block moves to X 0.42 and the title shifts right by 1.2.
            ' The separate rider block is hidden because it would repeat the address.
            If Forms2.SystemInfo.IsPostalAddressOfDriverBill Then
                ' 送付先郵便番号
                Me.lblBill.Text = Me._biller.Name + " 御中"
                Me.lblBill.Style = "font-size: 14.00pt; vertical-align: middle"
                SetZipcode(Me._driver.Zipcode)
                Me.txtAddress2.Value = (Me._driver.Address + vbCrLf + Me._driver.SubAddress).Trim()
                Me.txtCompanyName.Value = Me._driver.Name
                Me.customerBarcode.Text = Me._driver.Zipcode
                Me.lblTitle.Location = New PointF(Me.lblTitle.Location.X + 1.2F, Me.lblTitle.Location.Y)
                Me.txtZipCode.Location = New PointF(0.42F, Me.txtZipCode.Location.Y)
                Me.txtAddress2.Location = New PointF(0.42F, Me.txtAddress2.Location.Y)
                Me.txtCompanyName.Location = New PointF(0.42F, Me.txtCompanyName.Location.Y)
                Me.customerBarcode.Location = New PointF(0.42F, Me.customerBarcode.Location.Y)
                Me.lblRiderNo.Visible = False
                Me.txtRiderCode.Visible = False
                Me.txtRiderName.Visible = False
                Me.txtDriverAddress.Visible = False
            End If
        End If
        ' Without value columns, the two address columns widen to meet at about 3.593. Receipt
        ' spans from its own X to 3.593, and delivery starts at 3.591 with width 2.219. Clearing
        ' DataField leaves the hidden columns unbound.
        If _isExhibit OrElse Not Forms2.SystemInfo.IsDriverBillSalesVisible Then
            Me.lblReceiptAddress.Width = 3.593 - Me.txtReceiptAddress.Location.X
            Me.lblDeliverAddress.Width = 3.593 - 1.374

            Me.lblDeliverAddress.Location = New PointF(3.591, Me.lblDeliverAddress.Location.Y)
            Me.lblReceiptName.Width = 2.105
            Me.lblDeliverName.Width = 2.105
            Me.txtReceiptAddress.Width = 3.593 - Me.txtReceiptAddress.Location.X
            Me.txtDeliverAddress.Width = 3.593 - 1.374
            Me.lblDeliverName.Location = New PointF(3.593, Me.lblDeliverName.Location.Y)
            Me.txtDeliverAddress.Location = New PointF(3.591, 0.0F)
            ' 控え印字(売上、比率、その他、金額の非表示)
            Me.lblSales.Text = ""
            Me.lblPer.Text = ""
            Me.lblAgreedValue.Text = ""
            Me.lblExtraCharge.Text = ""
            Me.txtSalesValue.DataField = ""
            Me.txtPer.DataField = ""
            Me.txtAgreedValue.DataField = ""
            Me.txtExtraCharge.DataField = ""
        Else
            ' With value columns, the address columns narrow to 1.145 and delivery moves to X
            ' 1.85. Each address text then fills up to the next label. If lblReceiptAddress is at
            ' X 0.7, the receipt width is 1.85 - 0.7 = 1.15.
            Me.lblReceiptAddress.Width = 1.145
            Me.lblDeliverAddress.Width = 1.145
            Me.lblDeliverAddress.Location = New PointF(1.85, Me.lblDeliverAddress.Location.Y)
            Me.lblReceiptName.Width = 1.0
            Me.lblDeliverName.Width = 1.0
            Me.lblDeliverName.Location = New PointF(1.89, Me.lblDeliverName.Location.Y)
            Me.txtDeliverAddress.Location = New PointF(Me.lblDeliverAddress.Location.X, 0.0F)
            Me.txtDeliverAddress.Width = Me.lblSales.Location.X - Me.lblDeliverAddress.Location.X
            Me.txtReceiptAddress.Location = New PointF(Me.lblReceiptAddress.Location.X, 0.0F)
            Me.txtReceiptAddress.Width = Me.lblDeliverAddress.Location.X - Me.lblReceiptAddress.Location.X
            Me.lblSales.Text = "売上金額"
            Me.lblPer.Text = "％"
            Me.lblAgreedValue.Text = "金額"
            Me.lblExtraCharge.Text = "その他"
            ' These names bind to fields of the detail rows in Details.
            Me.txtSalesValue.DataField = "Sales"
            Me.txtPer.DataField = "Rate"
            Me.txtAgreedValue.DataField = "Agreed"
            Me.txtExtraCharge.DataField = "ExtraSum"
        End If
    End Sub

    Private Sub SetZipcode(zipcode As String)
        If String.IsNullOrEmpty(zipcode) Then
            Me.txtZipCode.Value = ""
            Return
        End If
        ' A 7-character code is split 3-4, so 1234567 becomes 〒123-4567. Other lengths are printed
        ' as given after the 〒 mark.
        If zipcode.Length = 7 Then
            Me.txtZipCode.Value = "〒" + CommonModule.Left(zipcode, 3) + "-" + zipcode.Substring(3, 4)
        Else
            Me.txtZipCode.Value = "〒" + zipcode
        End If
    End Sub

End Class
