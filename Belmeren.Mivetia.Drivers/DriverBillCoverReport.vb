' Builds a paged report that lists DriverBill rows under a first-page cover showing the biller's
' zip code, address and name, the subcontractor name with an honorific, and the total charge. The
' constructor stores the biller, name and submit date. Bills must be set before the report runs,
' because DataInitialize sums it and binds it as the data source. The section Format handlers hide
' the cover fields after page one, move the column labels up, and alternate the detail row
' colours.
Imports DDCssLib
Imports Belmeren.dss.Forms2
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Document.Drawing
Imports System.Drawing
Imports System.Globalization

Public NotInheritable Class DriverBillCoverReport
    Inherits dss.Business.BaseReport

    ''' <summary>
    ''' Running count of formatted detail rows. Even counts give transparent rows and odd counts
    ''' give Honeydew, so the first row is transparent. It is never reset, so the alternation
    ''' carries across pages.
    ''' </summary>
    Private _detailCount As Integer
    Private _subcontracterName As String
    Private _submitDate As Date

    Sub New(biller As dss.Business.Biller, subcontracterName As String, submitDate As Date)
        MyBase.New()
        InitializeComponent()
        _biller = biller
        _subcontracterName = subcontracterName
        _submitDate = submitDate
    End Sub

    Private _Bills As IEnumerable(Of DriverBill)
    Public Property Bills() As IEnumerable(Of DriverBill)
        Get
            Return _Bills
        End Get
        Set(ByVal aValue As IEnumerable(Of DriverBill))
            If Object.Equals(_Bills, aValue) = False Then
                _Bills = aValue
            End If
        End Set
    End Property

    Private Sub OnReportStart(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ReportStart
        Dim ci As New CultureInfo("ja-JP", False)
        ' Pattern 2 places the minus sign after the currency symbol, so -1500 prints as ¥-1,500 in
        ' every field using the "c" format.
        ci.NumberFormat.CurrencyNegativePattern = 2
        Culture = ci

        Me.SumFooter.KeepTogether = True
        Me.SumFooter.CanShrink = True
    End Sub

    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        If Me._detailCount Mod 2 = 0 Then
            Me.Detail.BackColor = Color.Transparent
        Else
            Me.Detail.BackColor = Color.Honeydew
        End If
        Me._detailCount += 1
    End Sub

    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageHeader.Format
        Me.txtZipCode.Visible = (PageNumber = 1)
        Me.txtAddress2.Visible = (PageNumber = 1)
        Me.txtCompanyName.Visible = (PageNumber = 1)

        Me.txtCharge.Visible = (PageNumber = 1)
        Me.lblTitle.Visible = (PageNumber = 1)
        Me.lblCharge.Visible = (PageNumber = 1)
        Me.lblTaxIn.Visible = (PageNumber = 1)
        ' This only ever hides the label; it never turns it back on.
        If Me.lblRiderShimei.Visible = True Then Me.lblRiderShimei.Visible = (PageNumber = 1)
        ' On later pages the cover fields are hidden, so the column labels move up to 1.3 and the
        ' header shrinks to 1.45. These values are not restored afterwards.
        If PageNumber <> 1 Then
            Me.lblDriverName.Location = New PointF(Me.lblDriverName.Location.X, 1.3F)
            Me.lblAgreedValue.Location = New PointF(Me.lblAgreedValue.Location.X, 1.3F)
            Me.lblExtraCharge.Location = New PointF(Me.lblExtraCharge.Location.X, 1.3F)
            Me.lblDetailSum.Location = New PointF(Me.lblDetailSum.Location.X, 1.3F)
            Me.lblAdvance2.Location = New PointF(Me.lblAdvance2.Location.X, 1.3F)

            Me.PageHeader.Height = 1.45F

        End If
    End Sub

    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageFooter.Format
        ' Shown only on page one, and only when the system setting allows it.
        Me.lblPrintDate.Visible = (SystemInfo.IsVisibleBillPrintDateTime = True AndAlso PageNumber = 1)
    End Sub

    Private Sub RiderBillReport_DataInitialize(sender As Object, e As EventArgs) Handles Me.DataInitialize
        Me.txtCharge.OutputFormat = "c"
        Me.txtAgreedValue.OutputFormat = "c"
        Me.txtExtraCharge.OutputFormat = "c"
        Me.txtDetailSum.OutputFormat = "c"
        Me.txtAdvanceDetail.OutputFormat = "c"

        SetZipcode(_biller.Zipcode)
        Me.riSubmitDate.FormatString = _submitDate.ToString("yyyy/MM/dd")
        Me.txtAddress2.Value = _biller.Address & " " & _biller.SubAddress
        Me.txtCompanyName.Value = _biller.Name
        Me.lblRiderShimei.Text = _subcontracterName & " 様"

        ' Bills is enumerated here and again as the data source. A null Bills makes Sum throw.
        Me.txtCharge.Value = Bills.Sum(Function(bill) bill.Total)

        Me.SetFooterValues()

        Me.DataSource = Bills

    End Sub

    Private Sub SetFooterValues()
        Me.lblPrintDate.Value = MyBase.GetPrintDateAndOperatorName()
    End Sub

    Private Sub SetZipcode(zipcode As String)
        If String.IsNullOrEmpty(zipcode) = True Then
            Me.txtZipCode.Value = ""
        ElseIf zipcode.Length = 7 Then
            ' A 7-character code such as 1234567 becomes 〒123-4567. Any other non-empty value only
            ' gets the 〒 prefix.
            Me.txtZipCode.Value = "〒" & Belmeren.Tools.Utilities.CommonModule.Left(zipcode, 3) & "-" & zipcode.Substring(3, 4)
        Else
            Me.txtZipCode.Value = "〒" & zipcode
        End If

    End Sub
End Class
