' Sets up the appearance of the bill report: colours from BillReportColor, header captions and
' visibility from the SystemInfo settings, the included-tax line, and the submit-date and resubmit
' markers. SetColor assigns the _reportColor field that SetLabelStyle reads, so SetLabelStyle only
' works after SetColor has run. SetHeaderCaptionAndVisiblity and SetHistoryMode both read the
' _statement field and do nothing while it is Nothing. The page footer handler runs for each page
' and limits the information block and the print date to the first page.
Option Strict On
Imports System.Drawing
Imports GrapeCity.ActiveReports.SectionReportModel
Imports Belmeren.dss.Forms2

Partial Public NotInheritable Class QuadetoBillReport
    Inherits BaseReport

    ''' <summary>
    ''' The PageFooter Format event fires as each page's footer is laid out, so comparing against
    ''' PageNumber decides visibility page by page.
    ''' </summary>
    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageFooter.Format
        ' The information text and its frame use the same condition, so they always appear
        ' together.
        Me.txtInformation.Visible = Me.PageNumber = 1
        Me.ShapeInformation.Visible = Me.PageNumber = 1
        ' The print date needs both the system setting and page 1, so with the setting off it
        ' never shows.
        Me.lblPrintDate.Visible = Belmeren.dss.Forms2.SystemInfo.IsVisibleBillPrintDateTime AndAlso Me.PageNumber = 1
    End Sub

    ''' <summary> 
    ''' 各要素に色を設定して、枠線を描画 
    ''' </summary> 
    Private Sub SetColor()
        ' A new BillReportColor is created on each call. Every colour below is read from this one
        ' instance, and SetLabelStyle reads it too, so it must be assigned first.
        Me._reportColor = New Business.BillReportColor()

        ' lblTitle gets only its background colour here. The header labels below also get their
        ' text colour, through their style string.
        Me.lblTitle.BackColor = Me._reportColor.HeaderBackColor
        ' Each header label goes to SetLabelStyle, which rewrites colours inside its Style string
        ' rather than setting ForeColor or BackColor.
        Me.SetLabelStyle(Me.lblPresentCharge)
        Me.SetLabelStyle(Me.lblPreviousCharge)
        Me.SetLabelStyle(Me.lblPreviousReceipt)
        Me.SetLabelStyle(Me.lblPreviousAdjustment)
        Me.SetLabelStyle(Me.lblCarryOver)
        Me.SetLabelStyle(Me.lblPresentBalance)
        Me.SetLabelStyle(Me.lblMemo)
        Me.SetLabelStyle(Me.lblDate)
        Me.SetLabelStyle(Me.lblPrice)
        Me.SetLabelStyle(Me.lblPriceType)
        Me.SetLabelStyle(Me.lblDistance)
        Me.SetLabelStyle(Me.lblReceipt)
        Me.SetLabelStyle(Me.lblDenpyouCode)

        ' Every frame shape and ruling line takes the same border colour.
        Me.ShapeTitle.LineColor = Me._reportColor.BorderColor
        Me.ShapeInformation.LineColor = Me._reportColor.BorderColor
        Me.ShapeHeader.LineColor = Me._reportColor.BorderColor
        Me.shapeSeal.LineColor = Me._reportColor.BorderColor
        Me.lineSeal0.LineColor = Me._reportColor.BorderColor
        Me.lineSeal1.LineColor = Me._reportColor.BorderColor
        Me.lineSeal2.LineColor = Me._reportColor.BorderColor
        Me.lineHeader01.LineColor = Me._reportColor.BorderColor
        Me.LineHeaderVertical1.LineColor = Me._reportColor.BorderColor
        Me.LineHeaderVertical2.LineColor = Me._reportColor.BorderColor
        Me.LineHeaderVertical3.LineColor = Me._reportColor.BorderColor
        Me.LineHeaderVertical4.LineColor = Me._reportColor.BorderColor
        Me.LineHeaderVertical5.LineColor = Me._reportColor.BorderColor
        Me.LineHeaderHorizontal1.LineColor = Me._reportColor.BorderColor
        Me.LineDetailVertical1.LineColor = Me._reportColor.BorderColor
        Me.LineDetailVertical2.LineColor = Me._reportColor.BorderColor
        Me.LineDetailVertical3.LineColor = Me._reportColor.BorderColor
        Me.LineDetailVertical4.LineColor = Me._reportColor.BorderColor
        Me.LineDetailVertical5.LineColor = Me._reportColor.BorderColor
        Me.LineDetailVertical6.LineColor = Me._reportColor.BorderColor
        Me.LineDetailVertical7.LineColor = Me._reportColor.BorderColor
        Me.LineDetailVertical9.LineColor = Me._reportColor.BorderColor
        Me.LineDetailHorizontal1.LineColor = Me._reportColor.BorderColor
        Me.LineDetailHorizontal2.LineColor = Me._reportColor.BorderColor
        Me.Line1.LineColor = Me._reportColor.BorderColor
        Me.Line2.LineColor = Me._reportColor.BorderColor
        Me.Line3.LineColor = Me._reportColor.BorderColor
        Me.Line4.LineColor = Me._reportColor.BorderColor
        Me.Line5.LineColor = Me._reportColor.BorderColor
        Me.Line6.LineColor = Me._reportColor.BorderColor
        Me.Line7.LineColor = Me._reportColor.BorderColor
        Me.LineSumVertical1.LineColor = Me._reportColor.BorderColor
        Me.LineSumVertical2.LineColor = Me._reportColor.BorderColor
        Me.LineSumVertical3.LineColor = Me._reportColor.BorderColor
        Me.LineSumVertical4.LineColor = Me._reportColor.BorderColor
        Me.LineSumVertical5.LineColor = Me._reportColor.BorderColor
        Me.LineSumVertical6.LineColor = Me._reportColor.BorderColor
        Me.LineSumVertical7.LineColor = Me._reportColor.BorderColor
        Me.LineSumVertical9.LineColor = Me._reportColor.BorderColor
        Me.LineSumHorizontal1.LineColor = Me._reportColor.BorderColor
        Me.LineSumHorizontal2.LineColor = Me._reportColor.BorderColor
        Me.LineTitleFooter.LineColor = Me._reportColor.BorderColor

        ' Column header labels take the border colour on their left, right and top edges; their
        ' bottom edge keeps its designed colour.
        Me.lblDate.Border.LeftColor = Me._reportColor.BorderColor
        Me.lblDate.Border.RightColor = Me._reportColor.BorderColor
        Me.lblDate.Border.TopColor = Me._reportColor.BorderColor
        Me.lblMemo.Border.LeftColor = Me._reportColor.BorderColor
        Me.lblMemo.Border.RightColor = Me._reportColor.BorderColor
        Me.lblMemo.Border.TopColor = Me._reportColor.BorderColor
        Me.lblPrice.Border.LeftColor = Me._reportColor.BorderColor
        Me.lblPrice.Border.RightColor = Me._reportColor.BorderColor
        Me.lblPrice.Border.TopColor = Me._reportColor.BorderColor
        Me.lblPriceType.Border.LeftColor = Me._reportColor.BorderColor
        Me.lblPriceType.Border.RightColor = Me._reportColor.BorderColor
        Me.lblPriceType.Border.TopColor = Me._reportColor.BorderColor
        Me.lblDistance.Border.LeftColor = Me._reportColor.BorderColor
        Me.lblDistance.Border.RightColor = Me._reportColor.BorderColor
        Me.lblDistance.Border.TopColor = Me._reportColor.BorderColor
        Me.lblReceipt.Border.LeftColor = Me._reportColor.BorderColor
        Me.lblReceipt.Border.RightColor = Me._reportColor.BorderColor
        Me.lblReceipt.Border.TopColor = Me._reportColor.BorderColor
        Me.lblDenpyouCode.Border.LeftColor = Me._reportColor.BorderColor
        Me.lblDenpyouCode.Border.RightColor = Me._reportColor.BorderColor
        Me.lblDenpyouCode.Border.TopColor = Me._reportColor.BorderColor

        ' Data fields, captions, seal labels and the barcode take the foreground colour, which
        ' keeps printed values separate from the header colours.
        Me.reportInfo.ForeColor = Me._reportColor.ForegroundColor
        Me.txtAccountAddress.ForeColor = Me._reportColor.ForegroundColor
        Me.customerBarcode.ForeColor = Me._reportColor.ForegroundColor
        Me.txtAccountTelephone.ForeColor = Me._reportColor.ForegroundColor
        Me.txtAccountCode.ForeColor = Me._reportColor.ForegroundColor
        Me.lblComment.ForeColor = Me._reportColor.ForegroundColor
        Me.lblSubmitDate.ForeColor = Me._reportColor.ForegroundColor
        Me.lblSeikyuuNo.ForeColor = Me._reportColor.ForegroundColor
        Me.riSubmitDate.ForeColor = Me._reportColor.ForegroundColor
        Me.txtSubmitDate.ForeColor = Me._reportColor.ForegroundColor
        Me.txtSeikyuuNo.ForeColor = Me._reportColor.ForegroundColor
        Me.txtBillerAddress.ForeColor = Me._reportColor.ForegroundColor
        Me.txtBankAccount.ForeColor = Me._reportColor.ForegroundColor
        Me.lblPayPlanDate.ForeColor = Me._reportColor.ForegroundColor
        Me.txtPayPlanDate.ForeColor = Me._reportColor.ForegroundColor
        Me.lblBillPeriod.ForeColor = Me._reportColor.ForegroundColor
        Me.txtBillPeriod.ForeColor = Me._reportColor.ForegroundColor
        Me.lblSeal1.ForeColor = Me._reportColor.ForegroundColor
        Me.lblSeal2.ForeColor = Me._reportColor.ForegroundColor
        Me.lblSeal3.ForeColor = Me._reportColor.ForegroundColor
        Me.txtPresentCharge.ForeColor = Me._reportColor.ForegroundColor
        Me.txtPreviousCharge.ForeColor = Me._reportColor.ForegroundColor
        Me.txtPreviousReceipt.ForeColor = Me._reportColor.ForegroundColor
        Me.txtPreviousAdjustment.ForeColor = Me._reportColor.ForegroundColor
        Me.txtCarryOver.ForeColor = Me._reportColor.ForegroundColor
        Me.txtPresentBalance.ForeColor = Me._reportColor.ForegroundColor
        Me.txtDate.ForeColor = Me._reportColor.ForegroundColor
        Me.txtHaiku.ForeColor = Me._reportColor.ForegroundColor
        Me.txtDeliverAddress.ForeColor = Me._reportColor.ForegroundColor
        Me.txtReceiptAddress.ForeColor = Me._reportColor.ForegroundColor
        Me.txtDistance.ForeColor = Me._reportColor.ForegroundColor
        Me.txtPriceType.ForeColor = Me._reportColor.ForegroundColor
        Me.txtPrice.ForeColor = Me._reportColor.ForegroundColor
        Me.txtMemo.ForeColor = Me._reportColor.ForegroundColor
        Me.txtInformation.ForeColor = Me._reportColor.ForegroundColor
        Me.txtSumPriceType.ForeColor = Me._reportColor.ForegroundColor
        Me.txtSumPrice.ForeColor = Me._reportColor.ForegroundColor
    End Sub

    ''' <summary> 
    ''' ヘッダ部項目の Caption 設定と各 Control の表示設定 
    ''' </summary> 
    Private Sub SetHeaderCaptionAndVisiblity()
        ' Without a SystemInfo instance or a statement, the captions and visibility stay as
        ' designed.
        If Not Belmeren.dss.Forms2.SystemInfo.HasInstance Then Return
        If Me._statement Is Nothing Then Return

        ' 前回請求額・前回入金額・調整額・繰越額・今回残高名 
        Me.lblPresentCharge.Text = Belmeren.dss.Forms2.SystemInfo.PresentChargeName '請求金額
        ' A hidden amount keeps its label in place with empty text, and its value box is hidden.
        Me.lblPreviousCharge.Text = If(Belmeren.dss.Forms2.SystemInfo.IsVisiblePreviousCharge, Belmeren.dss.Forms2.SystemInfo.PreviousChargeName, "") '前回請求額 
        Me.txtPreviousCharge.Visible = Belmeren.dss.Forms2.SystemInfo.IsVisiblePreviousCharge
        Me.lblPreviousReceipt.Text = If(Belmeren.dss.Forms2.SystemInfo.IsVisiblePreviousReceipt, Belmeren.dss.Forms2.SystemInfo.PreviousReceiptName, "") '前回入金額
        Me.txtPreviousReceipt.Visible = Belmeren.dss.Forms2.SystemInfo.IsVisiblePreviousReceipt
        Me.lblPreviousAdjustment.Text = If(Belmeren.dss.Forms2.SystemInfo.IsVisiblePreviousAdjustment, Belmeren.dss.Forms2.SystemInfo.PreviousAdjustmentName, "") '調整額
        Me.txtPreviousAdjustment.Visible = Belmeren.dss.Forms2.SystemInfo.IsVisiblePreviousAdjustment
        Me.lblCarryOver.Text = If(Belmeren.dss.Forms2.SystemInfo.IsVisibleCarryOver, Belmeren.dss.Forms2.SystemInfo.CarryOverName, "") '繰越額
        Me.txtCarryOver.Visible = Belmeren.dss.Forms2.SystemInfo.IsVisibleCarryOver
        Me.lblPresentBalance.Text = If(Belmeren.dss.Forms2.SystemInfo.IsVisiblePresentBalance, Belmeren.dss.Forms2.SystemInfo.PresentBalanceName, "") '今回残高
        Me.txtPresentBalance.Visible = Belmeren.dss.Forms2.SystemInfo.IsVisiblePresentBalance

        ' The tax line prints only for TaxType.Inside with non-zero sales. Zero sales or any other
        ' tax type hides it. Rate 10 and Inclusive 1000 give "内消費税10％ (¥1,000)" under a Japanese
        ' culture, because {1:C} follows the current culture's currency format.
        If Belmeren.dss.Forms2.SystemInfo.TaxType = Belmeren.dss.Forms2.TaxType.Inside AndAlso Me._statement.Sales <> 0 Then
            Dim tax = Belmeren.dss.Forms2.Tax.Create(Me._statement.EndDate, Me._statement.Sales)
            ' {0:0} prints the rate with no decimal places.
            Dim text = String.Format("内消費税{0:0}％ ({1:C})", tax.Rate, tax.Inclusive)
            Me.txtInTax.Value = text
        Else
            ' On this path txtInTax keeps its current Value and is only hidden.
            Me.txtInTax.Visible = False
        End If
    End Sub


    ''' <summary> 
    ''' 履歴表示設定 
    ''' </summary> 
    Private Sub SetHistoryMode()
        ' Without a statement, the submit-date controls are left as designed.
        If Me._statement Is Nothing Then Return
        ' riSubmitDate is always hidden and the submit date is shown in txtSubmitDate instead.
        ' lblReSubmit shows only when _isHistory is True.
        Me.riSubmitDate.Visible = False
        Me.lblReSubmit.Visible = Me._isHistory

        ' SubmitDate is assigned as the control's Value, so the control's own output format
        ' decides how it prints.
        Me.txtSubmitDate.Value = Me._statement.SubmitDate
    End Sub

    ''' <summary>
    ''' Swaps colours by text replacement in the control's Style string. Only the exact pieces
    ''' 'color: MediumBlue;' and 'background-color: LightBlue;' are replaced, so a label designed
    ''' with other colours or other spacing keeps its style. Color.Name supplies the value; for
    ''' example, a HeaderForeColor of White gives 'color: White;'.
    ''' </summary>
    Private Sub SetLabelStyle(ByVal control As Label)
        Dim colorInfo = String.Format("color: {0};", Me._reportColor.HeaderForeColor.Name)
        Dim backColorInfo = String.Format("background-color: {0};", Me._reportColor.HeaderBackColor.Name)

        ' The foreground replacement runs first. 'background-color: LightBlue;' does not contain
        ' 'color: MediumBlue;', so the first call leaves the background piece alone and the second
        ' call replaces it.
        control.Style = control.Style.Replace("color: MediumBlue;", colorInfo).Replace("background-color: LightBlue;", backColorInfo)
    End Sub

End Class
