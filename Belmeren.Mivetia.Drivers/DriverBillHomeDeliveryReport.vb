' Builds a driver's home-delivery bill as an ActiveReports section report, filled from a biller, a
' driver and three flags passed to the constructor. The data-initialize handler sets output
' formats and fills the addressee and driver blocks. It then picks a header layout from the flags
' and system settings, and binds Details as the row source. The report-start handler applies a
' Japanese culture and appends one caption/value pair per bill summary to the group footer.
' Per-page format handlers show the address and title items only on page 1, pull the column labels
' up on later pages and stripe the detail rows. Bill and Details must be assigned before the
' report runs, because both handlers read them.
Imports Belmeren.Mivetia.Common
Imports Belmeren.Tools.Utilities
Imports Belmeren.dss.Forms2
Imports System.Globalization

Imports GrapeCity.ActiveReports

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public NotInheritable Class DriverBillHomeDeliveryReport
    Inherits Belmeren.dss.Business.BaseReport

    'セクション行数
    Private _detailCount As Integer

    ''' <summary>
    ''' True when printing from history; together with _isReissue it shows the reissue label.
    ''' </summary>
    Private ReadOnly _isHistory As Boolean
    ''' <summary>
    ''' Selects title 1 and shows the recipient name, seal and address labels and the invoice
    ''' number; when false, title 2 and the optional postal-address layout are used.
    ''' </summary>
    Private ReadOnly _isExhibit As Boolean
    Private ReadOnly _isReissue As Boolean

    Private ReadOnly _driver As dss.Business.Driver

#Region " Data Binding Source "
    ''' <summary>
    ''' Supplies the total, memo, submit date and footer summaries.
    ''' </summary>
    Public Property Bill As IDriverBill
    Public Property Details As IEnumerable(Of DriverBillDetail)
#End Region

    Public Sub New(biller As dss.Business.Biller, driver As dss.Business.Driver, isHistory As Boolean, isExhibit As Boolean, isReissue As Boolean)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        customerBarcode.Style = SectionReportModel.BarCodeStyle.JapanesePostal

        Me._biller = biller
        Me._driver = driver
        Me._isHistory = isHistory
        Me._isExhibit = isExhibit
        Me._isReissue = isReissue
    End Sub

    Private Sub OnReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        '数値書式用カルチャ
        Dim nfi = New CultureInfo("ja-JP", False)
        ' Pattern 2 puts the minus sign between the currency symbol and the digits, so summaries
        ' formatted with this culture read like ¥-1,500.
        nfi.NumberFormat.CurrencyNegativePattern = 2 '#,##0 円
        Me.Culture = nfi

        Dim summaries = Bill.GetSummaries
        Dim footerHeight As Single = 0

        GroupFooter1.KeepTogether = True
        GroupFooter1.CanShrink = True
        ' The footer and memo grow 0.2 per summary row, e.g. three summaries give a height of 0.6.
        GroupFooter1.Height = summaries.Count * 0.2!
        txtMemo.Height = summaries.Count * 0.2!
        txtMemo.Width = 4.5

        For Each summary As KeyValuePair(Of String, Object) In summaries
            SetFooterSummaries(footerHeight, summary.Key, summary.Value)
            ' Each pair sits 0.2 below the previous one, matching the height given to each textbox
            ' in SetFooterSummaries.
            footerHeight += 0.2!
        Next
    End Sub

    'Detail の Format イベント
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format
        '背景色を 1行おきに設定
        If _detailCount Mod 2 = 0 Then
            ' The counter starts at 0, so the first row is transparent and the second Honeydew. It
            ' is never reset, so the striping continues across pages.
            Detail.BackColor = Color.Transparent
        Else
            Detail.BackColor = Color.Honeydew
        End If
        _detailCount += 1
    End Sub

    'PageHeader の Format イベント
    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageHeader.Format
        ' Addressee, charge and title items belong only to the first page's header.
        Me.txtZipCode.Visible = (PageNumber = 1)
        Me.txtAddress2.Visible = (PageNumber = 1)
        Me.txtCompanyName.Visible = (PageNumber = 1)
        Me.txtCharge.Visible = (PageNumber = 1)
        Me.lblTitle.Visible = (PageNumber = 1)
        Me.lblBill.Visible = (PageNumber = 1)
        Me.lblCharge.Visible = (PageNumber = 1)
        Me.lblTaxIn.Visible = (PageNumber = 1)
        '乗務員の住所を表示する時、受取人データ（氏名、住所、印）表示の制御

        If lblRiderShimei.Visible Then Me.lblRiderShimei.Visible = (PageNumber = 1)
        ' Guarded so labels hidden by SetHeader (non-exhibit) stay hidden. Once page 2 hides them,
        ' later pages keep them hidden.
        If lblRiderSeal.Visible Then Me.lblRiderSeal.Visible = (PageNumber = 1)
        If lblRiderAddess.Visible Then Me.lblRiderAddess.Visible = (PageNumber = 1)

        ' Later pages have no address block, so the column labels move up to 1.3 and the header
        ' shrinks to 1.45. These values persist for every remaining page.
        If PageNumber <> 1 Then
            Me.lblDate.Location = New System.Drawing.PointF(lblDate.Location.X, 1.3)
            Me.lblHaiku.Location = New System.Drawing.PointF(lblHaiku.Location.X, 1.3)
            Me.lblReceiptAddress.Location = New System.Drawing.PointF(lblReceiptAddress.Location.X, 1.3)
            Me.lblSales.Location = New System.Drawing.PointF(lblSales.Location.X, 1.3)
            Me.lblPer.Location = New System.Drawing.PointF(lblPer.Location.X, 1.3)
            Me.lblAgreedValue.Location = New System.Drawing.PointF(lblAgreedValue.Location.X, 1.3)
            Me.lblExtraCharge.Location = New System.Drawing.PointF(lblExtraCharge.Location.X, 1.3)
            Me.lblDetailSum.Location = New System.Drawing.PointF(lblDetailSum.Location.X, 1.3)
            Me.lblAdvance2.Location = New System.Drawing.PointF(lblAdvance2.Location.X, 1.3)
            Me.PageHeader.Height = 1.45
        End If
    End Sub

    'PageFooter の Format イベント
    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageFooter.Format
        ' The print-date line needs the system setting and appears on page 1 only.
        Me.lblPrintDate.Visible = SystemInfo.IsVisibleBillPrintDateTime AndAlso PageNumber = 1
    End Sub

    Private Sub RiderBillReport_DataInitialize(sender As Object, e As EventArgs) Handles MyBase.DataInitialize
        txtDate.OutputFormat = "yyyy/MM/dd"
        txtCharge.OutputFormat = "c"
        txtSalesValue.OutputFormat = "c"
        txtPer.OutputFormat = "#0.##"
        txtAgreedValue.OutputFormat = "c"
        txtExtraCharge.OutputFormat = "c"
        txtDetailSum.OutputFormat = "c"
        txtAdvanceDetail.OutputFormat = "c"

        ' The biller's details go into the addressee block first; SetHeader may then overwrite
        ' them with the driver's, so the call order matters.
        SetZipcode(Me._biller.Zipcode)
        txtAddress2.Value = Me._biller.Address & " " & Me._biller.SubAddress
        txtCompanyName.Value = Me._biller.Name

        'バーコードを設定しておく
        customerBarcode.Text = Me._biller.Zipcode

        SetHeader()

        txtRiderCode.Value = Me._driver.DriverCode
        txtRiderName.Value = Me._driver.Name

        ' With no invoice number, the driver address moves up to 1.575 into the space the invoice
        ' fields would use, and those fields are hidden.
        If String.IsNullOrEmpty(Me._driver.InvoiceNumber) Then
            lblRiderAddess.Location = New System.Drawing.PointF(lblRiderAddess.Location.X, 1.575)
            txtDriverAddress.Location = New System.Drawing.PointF(txtDriverAddress.Location.X, 1.575)

            lblInvoiceNumber.Visible = False
            txtInvoiceNumber.Visible = False
        Else
            lblInvoiceNumber.Visible = _isExhibit
            txtInvoiceNumber.Visible = _isExhibit
            txtInvoiceNumber.Text = Me._driver.InvoiceNumber
        End If

        ' Zipcode, address and sub-address go on separate lines. Trim drops the leading or
        ' trailing line breaks left by an empty first or last part.
        txtDriverAddress.Value = String.Format("{0}{1}{2}{3}{4}", Me._driver.Zipcode, vbCrLf, Me._driver.Address, vbCrLf, Me._driver.SubAddress).Trim()
        txtCharge.Value = Me._Bill.Total

        SetFooterValues()

        '「再発行」NO.12594
        Me.lblReSubmit.Visible = _isHistory AndAlso _isReissue
        ' Binding Details last makes each element one detail row.
        Me.DataSource = Details
    End Sub

    Private Sub SetFooterValues()
        txtMemo.Value = Me._Bill.Memo
        lblPrintDate.Value = GetPrintDateAndOperatorName()
    End Sub

    ''' <summary>
    ''' Adds a caption textbox at the right edge of txtMemo and a value textbox right after it, both
    ''' at the given top. With the memo at X 0.1 and width 4.5, the caption starts at 4.6 and the
    ''' value at 6.082.
    ''' </summary>
    Private Sub SetFooterSummaries(top As Single, caption As String, value As Object)
        Dim lbl As New SectionReportModel.TextBox With {
            .Location = New System.Drawing.PointF(txtMemo.Location.X + txtMemo.Width, top),
            .Height = 0.2!,
            .Width = 1.482!,
            .Padding = New PaddingEx(2, 0, 2, 0),
            .Style = "font-size: 10pt; text-align: right; vertical-align: bottom; white-space: nowrap; ddo-char-set: 1",
            .Value = caption
        }

        With lbl
            .Border.Color = Color.DarkGreen
            .Border.Style = BorderLineStyle.Solid
            .Border.TopStyle = BorderLineStyle.None
            .Border.LeftStyle = BorderLineStyle.None
        End With

        GroupFooter1.Controls.Add(lbl)

        Dim txt As New SectionReportModel.TextBox With {
            .Culture = Culture,
            .Location = New System.Drawing.PointF(lbl.Location.X + lbl.Width, top),
            .Height = 0.2!,
            .Width = 1.078!,
            .Padding = New PaddingEx(2, 0, 2, 0),
            .Style = "font-size: 10pt; text-align: right; vertical-align: bottom; white-space: nowrap; ddo-char-set: 1"
        }

        ' Numeric values become currency in the report culture, e.g. 1500 becomes ¥1,500. Anything
        ' else uses its own ToString.
        If IsNumeric(value) Then
            txt.Value = CDec(value).ToString("c", Culture)
        Else
            txt.Value = value.ToString()
        End If

        With txt
            .Border.Color = Color.DarkGreen
            .Border.Style = BorderLineStyle.Solid
            .Border.TopStyle = BorderLineStyle.None
            .Border.LeftStyle = BorderLineStyle.None
        End With

        GroupFooter1.Controls.Add(txt)
    End Sub

    Private Sub SetHeader()

        ' Resets the header to its full first-page height and blanks the column texts before the
        ' flag-based layout is applied.
        PageHeader.Height = 2.6
        txtSalesValue.Text = ""
        txtPer.Text = ""
        txtAgreedValue.Text = ""
        txtExtraCharge.Text = ""
        Me.riSubmitDate.FormatString = Me._Bill.SubmitDate.ToString("yyyy/MM/dd")
        lblRiderShimei.Visible = _isExhibit
        lblRiderSeal.Visible = _isExhibit
        lblRiderAddess.Visible = _isExhibit

        ' This default summary text is replaced by the biller name with 御中 when the postal-address
        ' layout applies.
        Me.lblBill.Text = SystemInfo.DriverBillSummary

        If _isExhibit Then
            lblTitle.Text = SystemInfo.DriverBillTitle1
        Else
            'タイトルⅡの場合、郵送住所コメントを追加 NO.11430
            lblTitle.Text = SystemInfo.DriverBillTitle2
            ' In the postal layout the addressee block carries the driver's zip, address, name and
            ' barcode. The block moves to X 0.42 and the title shifts right by 1.2. The separate
            ' driver code, name and address fields are hidden because they would repeat the
            ' addressee.
            If SystemInfo.IsPostalAddressOfDriverBill Then
                Me.lblBill.Text = Me._biller.Name & " 御中"
                Me.lblBill.Style = "font-size: 14.00pt; vertical-align: middle"
                SetZipcode(_driver.Zipcode)
                txtAddress2.Value = (_driver.Address & vbCrLf & _driver.SubAddress).Trim()
                txtCompanyName.Value = _driver.Name
                'バーコードを設定しておく
                customerBarcode.Text = _driver.Zipcode

                Me.lblTitle.Location = New System.Drawing.PointF(lblTitle.Location.X + 1.2!, lblTitle.Location.Y)
                Me.txtZipCode.Location = New System.Drawing.PointF(0.42, txtZipCode.Location.Y)
                Me.txtAddress2.Location = New System.Drawing.PointF(0.42, txtAddress2.Location.Y)
                Me.txtCompanyName.Location = New System.Drawing.PointF(0.42, txtCompanyName.Location.Y)
                Me.customerBarcode.Location = New System.Drawing.PointF(0.42, customerBarcode.Location.Y)
                Me.lblRiderNo.Visible = False
                Me.txtRiderCode.Visible = False
                Me.txtRiderName.Visible = False
                Me.txtDriverAddress.Visible = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' A null or empty zipcode prints nothing. For seven characters, Substring(3, 4) supplies the
    ''' four digits after the hyphen. Any other length is printed as given after the 〒 mark, e.g.
    ''' "123-4567" gives 〒123-4567.
    ''' </summary>
    Private Sub SetZipcode(zipcode As String)
        If String.IsNullOrEmpty(zipcode) Then
            txtZipCode.Value = ""
        Else
            If zipcode.Length = 7 Then
                txtZipCode.Value = "〒" & CommonModule.Left(zipcode, 3) & "-" & zipcode.Substring(3, 4)
            Else
                txtZipCode.Value = "〒" & zipcode
            End If
        End If
    End Sub
End Class
