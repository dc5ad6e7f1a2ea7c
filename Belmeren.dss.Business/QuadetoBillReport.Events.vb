' Fills a bill report from the customer, biller and statement given to the constructor, then
' adjusts its layout as the report engine raises events. DataInitialize runs once before the data
' is read: it copies amounts and addresses into controls, sets visibility from the
' Forms2.SystemInfo flags, hides the charge sections when the present charge is zero, widens
' columns when distance is hidden, and passes the detail table to SetTable. PageHeader_Format then
' shows the summary block only on page 1, using _isBarcodeZipCode set by DataInitialize.
' Detail_Format counts rows in _rowCount to stripe them, and SumFooter_Format compares that count
' with the data source to show the sum footer only after the last row.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section

Partial Public NotInheritable Class QuadetoBillReport
    Inherits BaseReport

    Private WithEvents txtSumPrice As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtSumPriceType As GrapeCity.ActiveReports.SectionReportModel.TextBox
    ''' <summary>
    ''' Declared WithEvents so that SumFooter_Format can attach to its Format event through a
    ''' Handles clause.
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
    Private WithEvents txtDeliverAddress As GrapeCity.ActiveReports.SectionReportModel.TextBox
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
    Private WithEvents Picture1 As GrapeCity.ActiveReports.SectionReportModel.Picture
    Private WithEvents Picture2 As GrapeCity.ActiveReports.SectionReportModel.Picture

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        SetColor()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Culture = System.Windows.Forms.Application.CurrentCulture
    End Sub

    ''' <summary>
    ''' Chains to the parameterless constructor first so the controls exist before the barcode is
    ''' set. When statement is Nothing, DataInitialize and PageHeader_Format skip all their work and
    ''' the report stays unfilled.
    ''' </summary>
    Public Sub New(ByVal isHistory As Boolean,
                   ByVal biller As Biller,
                   ByVal customer As BillCustomer,
                   ByVal statement As BillStatement)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        Me.New()
        _isHistory = isHistory
        _biller = biller
        _customer = customer
        _statement = statement
        ' Seven digits, the same length DataInitialize later writes from a matching zip code;
        ' otherwise the control is hidden there.
        Me.customerBarcode.Text = "0000000"
        ' JapanesePostal is the style the seven-digit zip code is printed in.
        Me.customerBarcode.Style = GrapeCity.ActiveReports.SectionReportModel.BarCodeStyle.JapanesePostal
    End Sub

    ' Set by DataInitialize when the zip code is one the barcode can print; the page header
    ' reads it.
    Private _isBarcodeZipCode As Boolean

    ''' <summary>
    ''' Only _statement is tested, so _customer and _biller must also be set whenever a statement is
    ''' given, because this block reads them directly.
    ''' </summary>
    Private Sub BillReport_DataInitialize(sender As Object, e As System.EventArgs) Handles Me.DataInitialize
        If _statement IsNot Nothing Then
            'ヘッダ部キャプション及び表示設定
            SetHeaderCaptionAndVisiblity()

            '値セット
            Me.txtAccountAddress.Value = _customer.AccountAddress
            Me.txtAccountTelephone.Value = _customer.AccountTelephone
            Me.txtAccountCode.Value = "お客様コード No. " & _customer.AccountCode

            '郵便BARコード領域に数字だけ場合
            Dim regexBarcode As New System.Text.RegularExpressions.Regex("^[0-9]{7}\z")
            ' The pattern is anchored at both ends, so only a ZipCode of exactly seven digits goes
            ' to the barcode. A Nothing ZipCode makes IsMatch throw.
            If regexBarcode.IsMatch(_customer.ZipCode) Then
                ' For example, "1234567" matches and is printed as a barcode, while "123-4567" or
                ' a six-digit code fails and the control is hidden.
                customerBarcode.Text = _customer.ZipCode
                _isBarcodeZipCode = True
            Else
                ' PageHeader_Format resets this visibility on every page, so the False flag is
                ' what keeps it hidden there as well.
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

            ' Without a SystemInfo instance, these payment-date, bill-period and seal controls
            ' keep their designer visibility.
            If Forms2.SystemInfo.HasInstance Then
                Me.lblPayPlanDate.Visible = Forms2.SystemInfo.IsVisiblePayPlanDate
                Me.txtPayPlanDate.Visible = Forms2.SystemInfo.IsVisiblePayPlanDate

                Me.lblBillPeriod.Visible = Forms2.SystemInfo.IsVisibleBillPeriod
                Me.txtBillPeriod.Visible = Forms2.SystemInfo.IsVisibleBillPeriod

                Me.shapeSeal.Visible = Forms2.SystemInfo.IsVisibleBillSeal
                Me.lblSeal1.Visible = Forms2.SystemInfo.IsVisibleBillSeal
                Me.lblSeal2.Visible = Forms2.SystemInfo.IsVisibleBillSeal
                Me.lblSeal3.Visible = Forms2.SystemInfo.IsVisibleBillSeal
                Me.lineSeal0.Visible = Forms2.SystemInfo.IsVisibleBillSeal
                Me.lineSeal1.Visible = Forms2.SystemInfo.IsVisibleBillSeal
                Me.lineSeal2.Visible = Forms2.SystemInfo.IsVisibleBillSeal
            End If

            ' 請求明細がない場合、一部セクションを非表示
            Me.txtPayPlanDate.Text = "： " + _statement.PaymentDate.ToString("yyyy年MM月dd日")
            Me.txtBillPeriod.Text = "： " + _statement.BeginDate.ToString("yyyy年MM月dd日") _
                                    + " ～ " + _statement.EndDate.ToString("yyyy年MM月dd日")


            ' A zero charge hides all four sections; any non-zero amount, negative included, shows
            ' them. PageHeader_Format reapplies the same rule to TitleHeader on each page.
            Me.TitleHeader.Visible = _statement.PresentCharge <> 0
            Me.DetailFooter.Visible = _statement.PresentCharge <> 0
            Me.SumLineFooter.Visible = _statement.PresentCharge <> 0
            Me.TitleFooter.Visible = _statement.PresentCharge <> 0

            ' 集計情報
            Me.txtSumPriceType.Value = _statement.StatementSum.SumPriceTypeString
            ' The type and price strings come already formatted from StatementSum and are shown as
            ' they are.
            Me.txtSumPrice.Value = _statement.StatementSum.SumPricesString

            'フッター部
            Me.txtBankAccount.Value = _biller.BankAccount
            Me.txtInformation.Value = _biller.Information

            ' 明細印刷日設定
            Me.lblPrintDate.Value = GetPrintDateAndOperatorName()

            ' 履歴タイトル設定
            SetHistoryMode()

            ' 距離を表示しない場合
            If Not Forms2.SystemInfo.IsVisibleBillDistance Then
                ' The space freed by the distance column is given to the neighbouring columns. The
                ' receipt columns widen by 0.18, and the deliver address moves 0.18 right and
                ' widens by 0.17. Line1 shifts by the same 0.18 so it stays aligned.
                Me.lblReceipt.Width += 0.18F
                Me.txtReceiptAddress.Width += 0.18F
                Me.txtDeliverAddress.Width += 0.17F
                Me.txtDeliverAddress.Location = New System.Drawing.PointF(Me.txtDeliverAddress.Location.X + 0.18F, Me.txtDeliverAddress.Location.Y)
                Me.Line1.X1 += 0.18F
                Me.Line1.X2 += 0.18F

                ' The label, the value and both vertical lines of the distance column are hidden
                ' together, so no empty column frame is left.
                Me.lblDistance.Visible = False
                Me.txtDistance.Visible = False
                Me.LineDetailVertical4.Visible = False
                Me.LineSumVertical4.Visible = False
            End If

            ' 明細ライン設定

            SetTable(_statement.DetailTable)
        End If
    End Sub

    ''' <summary>
    ''' Runs for every page. Each Visible flag is recomputed from PageNumber, so the first-page
    ''' summary block disappears on later pages without any extra state.
    ''' </summary>
    Private Sub PageHeader_Format(sender As System.Object, e As System.EventArgs) Handles PageHeader.Format
        If _statement Is Nothing Then Exit Sub

        ' ヘッダー印字
        Me.customerBarcode.Visible = (Me.PageNumber = 1) AndAlso _isBarcodeZipCode
        Me.txtBillerAddress.Visible = (Me.PageNumber = 1)
        Me.lblComment.Visible = (Me.PageNumber = 1)
        Me.lblPresentCharge.Visible = (Me.PageNumber = 1)
        Me.lblPreviousCharge.Visible = (Me.PageNumber = 1)
        Me.lblPreviousReceipt.Visible = (Me.PageNumber = 1)
        Me.lblPreviousAdjustment.Visible = (Me.PageNumber = 1)
        Me.lblCarryOver.Visible = (Me.PageNumber = 1)
        Me.lblPresentBalance.Visible = (Me.PageNumber = 1)
        Me.txtPresentCharge.Visible = (Me.PageNumber = 1)
        ' Unlike the labels above, these value boxes also need their own SystemInfo flag, so a
        ' label can show on page 1 without its amount.
        Me.txtPreviousCharge.Visible = Forms2.SystemInfo.IsVisiblePreviousCharge AndAlso (Me.PageNumber = 1)
        Me.txtPreviousReceipt.Visible = Forms2.SystemInfo.IsVisiblePreviousReceipt AndAlso (Me.PageNumber = 1)
        Me.txtPreviousAdjustment.Visible = Forms2.SystemInfo.IsVisiblePreviousAdjustment AndAlso (Me.PageNumber = 1)
        Me.txtCarryOver.Visible = Forms2.SystemInfo.IsVisibleCarryOver AndAlso (Me.PageNumber = 1)
        Me.txtPresentBalance.Visible = Forms2.SystemInfo.IsVisiblePresentBalance AndAlso (Me.PageNumber = 1)
        Me.txtBankAccount.Visible = (Me.PageNumber = 1)
        Me.ShapeHeader.Visible = (Me.PageNumber = 1)
        Me.LineHeaderHorizontal1.Visible = (Me.PageNumber = 1)
        Me.LineHeaderVertical1.Visible = (Me.PageNumber = 1)
        Me.LineHeaderVertical2.Visible = (Me.PageNumber = 1)
        Me.LineHeaderVertical3.Visible = (Me.PageNumber = 1)
        Me.LineHeaderVertical4.Visible = (Me.PageNumber = 1)
        Me.LineHeaderVertical5.Visible = (Me.PageNumber = 1)

        Me.TitleHeader.Visible = _statement.PresentCharge <> 0
        ' Page 1 keeps the designer heights. From page 2 on, the header becomes 2.5 and the footer
        ' 1, because the summary block no longer takes space there.
        If Me.PageNumber <> 1 Then
            'ページヘッダの高さを調整
            PageHeader.Height = 2.5 * 1.0F
            'ページフッタの高さを調整
            PageFooter.Height = 1 * 1.0F
        End If
    End Sub

    ''' <summary>
    ''' _rowCount is tested before it is incremented. With a count starting at zero, the first row
    ''' is transparent, the second uses EvenRowColor, and so on alternately. After the call, the
    ''' count equals the number of rows formatted so far, which SumFooter_Format relies on.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail.Format
        If _rowCount Mod 2 = 0 Then
            Me.Detail.BackColor = Drawing.Color.Transparent
        Else
            Me.Detail.BackColor = _reportColor.EvenRowColor
        End If
        _rowCount += 1
    End Sub

    ''' <summary>
    ''' The footer appears only when the formatted-row count reaches the row count of the DataTable.
    ''' For example, with 12 rows it shows only after the twelfth Detail_Format. Otherwise its
    ''' height is set to zero and it is hidden so it takes no space. The DataSource must be a
    ''' DataTable for the CType to succeed, and when there is no data source nothing is changed.
    ''' </summary>
    Private Sub SumFooter_Format(sender As Object, e As EventArgs) Handles SumFooter.Format
        If Me.DataSource IsNot Nothing Then
            If CType(Me.DataSource, System.Data.DataTable).Rows.Count = _rowCount Then
                Me.SumFooter.BackColor = _reportColor.FooterBackColor
                ' 0.236 is the height restored for the visible footer, replacing the zero that
                ' earlier passes may have set.
                Me.SumFooter.Height = 0.236F
                Me.SumFooter.Visible = True
                Me.SumLineFooter.Visible = True
            Else
                Me.SumFooter.Height = 0
                Me.SumFooter.Visible = False
                Me.SumLineFooter.Visible = False
            End If
        End If
    End Sub
End Class
