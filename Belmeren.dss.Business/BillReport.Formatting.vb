' Formats a bill report as ActiveReports section events fire, together with setup routines for
' colours, header captions and reissue display. SetColor builds the shared _reportColor palette,
' which the detail and sum-footer handlers and SetLabelStyle read, so it has to run before any
' section is formatted. Detail_Format counts rendered rows in _rowCount. SumFooter_Format compares
' that count with the bound DataTable so the totals row appears only after the last detail row.
' The page header and footer handlers show the balance summary, bank account and information block
' on page one only, and shrink both sections on later pages.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing

Imports System.Data
Imports GrapeCity.ActiveReports.SectionReportModel
Imports System.IO
Imports System.IO.Path
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Windows.Presentation

Partial Public NotInheritable Class BillReport
    Inherits BaseReport

#Region "Event"

    '-------------------------------------------------------------------------------
    Private Sub PageHeader_Format(sender As Object, e As EventArgs) Handles PageHeader.Format
        ' With no statement loaded, every header control keeps its designer visibility.
        If _statement Is Nothing Then Return

        ' The barcode (for a seven-digit zip code only), biller address, balance summary and bank
        ' account appear only on the first page.
        customerBarcode.Visible = (PageNumber = 1) AndAlso _isBarcodeZipCode
        txtBillerAddress.Visible = (PageNumber = 1)
        lblComment.Visible = (PageNumber = 1)

        ' The captions stay visible on page one even when a setting is off, because
        ' SetHeaderCaptionAndVisiblity hides an unused caption by blanking its text.
        lblPresentCharge.Visible = (PageNumber = 1)
        lblPreviousCharge.Visible = (PageNumber = 1)
        lblPreviousReceipt.Visible = (PageNumber = 1)
        lblPreviousAdjustment.Visible = (PageNumber = 1)
        lblCarryOver.Visible = (PageNumber = 1)
        lblPresentBalance.Visible = (PageNumber = 1)

        txtPresentCharge.Visible = (PageNumber = 1)
        ' The previous-charge value is also shown when tax in the header is on, because that slot
        ' is then reused for the tax figure (see SetHeaderCaptionAndVisiblity).
        txtPreviousCharge.Visible = (SystemInfo.IsVisiblePreviousCharge OrElse SystemInfo.IsShowTaxOfBillHeader) AndAlso (PageNumber = 1)
        txtPreviousReceipt.Visible = SystemInfo.IsVisiblePreviousReceipt AndAlso (PageNumber = 1)
        txtPreviousAdjustment.Visible = SystemInfo.IsVisiblePreviousAdjustment AndAlso (PageNumber = 1)
        txtCarryOver.Visible = SystemInfo.IsVisibleCarryOver AndAlso (PageNumber = 1)
        txtPresentBalance.Visible = SystemInfo.IsVisiblePresentBalance AndAlso (PageNumber = 1)

        txtBankAccount.Visible = (PageNumber = 1)

        ShapeHeader.Visible = (PageNumber = 1)
        LineHeaderHorizontal1.Visible = (PageNumber = 1)
        LineHeaderVertical1.Visible = (PageNumber = 1)
        LineHeaderVertical2.Visible = (PageNumber = 1)
        LineHeaderVertical3.Visible = (PageNumber = 1)
        LineHeaderVertical4.Visible = (PageNumber = 1)
        LineHeaderVertical5.Visible = (PageNumber = 1)
        ' This depends only on the statement's present charge, so it applies on every page, not
        ' just the first.
        TitleHeader.Visible = (_statement.PresentCharge <> 0)

        ' Later pages get a 2.5-unit header and a 1-unit footer. On page one the seal picture's
        ' visibility is left as it already was.
        If PageNumber <> 1 Then
            PageHeader.Height = 2.5F
            PageFooter.Height = 1F
            pictureSeal.Visible = SystemInfo.ShowSealAllPages
        End If
    End Sub

    ''' <summary>
    ''' 請求明細のフォーマットにする時のイベントハンドラ
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format
        ' Rows are counted from zero, so the first row is transparent and the second gets
        ' EvenRowColor. Shading and the sum-footer test both assume _rowCount is zero before the
        ' first detail row.
        If _rowCount Mod 2 = 0 Then
            Detail.BackColor = Color.Transparent
        Else
            Detail.BackColor = _reportColor.EvenRowColor
        End If
        ' Incremented after colouring, so after n rows _rowCount equals n. SumFooter_Format relies
        ' on this.
        _rowCount += 1
    End Sub

    ''' <summary>
    ''' 請求明細の集計行をフォーマットにする時のイベントハンドラ
    ''' </summary>
    ''' <remarks>
    ''' 2010/09/16 追加された請求内訳書を表示する機能をつけるために修正
    ''' </remarks>
    Private Sub SumFooter_Format(sender As Object, e As EventArgs) Handles SumFooter.Format
        ' DirectCast throws InvalidCastException if the data source is anything other than a
        ' DataTable.
        If DataSource Is Nothing Then Return
        Dim dt As DataTable = DirectCast(DataSource, DataTable)
        ' Example: a table with 5 rows shows the footer only after the fifth detail row, when
        ' _rowCount reaches 5. At any earlier point the footer is collapsed to zero height so it
        ' takes no space.
        If dt.Rows.Count = _rowCount Then
            SumFooter.BackColor = _reportColor.FooterBackColor
            SumFooter.Height = 0.236F
            SumFooter.Visible = True
            SumLineFooter.Visible = True
        Else
            SumFooter.Height = 0F
            SumFooter.Visible = False
            SumLineFooter.Visible = False
        End If
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub PageFooter_Format(sender As Object, e As EventArgs) Handles PageFooter.Format
        ' The print date needs both the system setting and page one, while the information text
        ' and its frame depend only on the page.
        txtInformation.Visible = (PageNumber = 1)
        ShapeInformation.Visible = (PageNumber = 1)
        lblPrintDate.Visible = SystemInfo.IsVisibleBillPrintDateTime AndAlso (PageNumber = 1)
    End Sub

#End Region

    Private Sub SetColor()
        ' A new palette is built on every call. The remaining lines of this method, SetLabelStyle,
        ' and the row and footer handlers all read it.
        _reportColor = New BillReportColor()

        lblTitle.BackColor = _reportColor.HeaderBackColor

        ' These are the balance-summary captions and the detail column headings. SetLabelStyle
        ' swaps their designer header colours for the palette's.
        SetLabelStyle(lblPresentCharge)
        SetLabelStyle(lblPreviousCharge)
        SetLabelStyle(lblPreviousReceipt)
        SetLabelStyle(lblPreviousAdjustment)
        SetLabelStyle(lblCarryOver)
        SetLabelStyle(lblPresentBalance)

        SetLabelStyle(lblMemo)
        SetLabelStyle(lblDate)
        SetLabelStyle(lblPrice)
        SetLabelStyle(lblPriceType)
        SetLabelStyle(lblDistance)
        SetLabelStyle(lblReceipt)
        SetLabelStyle(lblDeliver)
        SetLabelStyle(lblDenpyouCode)

        ' Every frame, divider and seal line gets the same border colour so the header, detail and
        ' sum grids match.
        ShapeTitle.LineColor = _reportColor.BorderColor
        ShapeInformation.LineColor = _reportColor.BorderColor
        ShapeHeader.LineColor = _reportColor.BorderColor
        shapeSeal.LineColor = _reportColor.BorderColor
        lineSeal0.LineColor = _reportColor.BorderColor
        lineSeal1.LineColor = _reportColor.BorderColor
        lineSeal2.LineColor = _reportColor.BorderColor

        lineHeader01.LineColor = _reportColor.BorderColor
        LineHeaderVertical1.LineColor = _reportColor.BorderColor
        LineHeaderVertical2.LineColor = _reportColor.BorderColor
        LineHeaderVertical3.LineColor = _reportColor.BorderColor
        LineHeaderVertical4.LineColor = _reportColor.BorderColor
        LineHeaderVertical5.LineColor = _reportColor.BorderColor
        LineHeaderHorizontal1.LineColor = _reportColor.BorderColor

        LineDetailVertical1.LineColor = _reportColor.BorderColor
        LineDetailVertical2.LineColor = _reportColor.BorderColor
        LineDetailVertical3.LineColor = _reportColor.BorderColor
        LineDetailVertical4.LineColor = _reportColor.BorderColor
        LineDetailVertical5.LineColor = _reportColor.BorderColor
        LineDetailVertical6.LineColor = _reportColor.BorderColor
        LineDetailVertical7.LineColor = _reportColor.BorderColor
        LineDetailVertical9.LineColor = _reportColor.BorderColor
        LineDetailHorizontal1.LineColor = _reportColor.BorderColor
        LineDetailHorizontal2.LineColor = _reportColor.BorderColor
        Line1.LineColor = _reportColor.BorderColor
        Line2.LineColor = _reportColor.BorderColor
        Line3.LineColor = _reportColor.BorderColor
        Line4.LineColor = _reportColor.BorderColor
        Line5.LineColor = _reportColor.BorderColor
        Line6.LineColor = _reportColor.BorderColor
        Line7.LineColor = _reportColor.BorderColor

        LineSumVertical1.LineColor = _reportColor.BorderColor
        LineSumVertical2.LineColor = _reportColor.BorderColor
        LineSumVertical3.LineColor = _reportColor.BorderColor
        LineSumVertical4.LineColor = _reportColor.BorderColor
        LineSumVertical5.LineColor = _reportColor.BorderColor
        LineSumVertical6.LineColor = _reportColor.BorderColor
        LineSumVertical7.LineColor = _reportColor.BorderColor
        LineSumVertical9.LineColor = _reportColor.BorderColor

        LineSumHorizontal1.LineColor = _reportColor.BorderColor
        LineSumHorizontal2.LineColor = _reportColor.BorderColor
        LineTitleFooter.LineColor = _reportColor.BorderColor

        ' Column headings get left, right and top borders only, leaving the bottom edge to the
        ' detail grid lines.
        lblDate.Border.LeftColor = _reportColor.BorderColor
        lblDate.Border.RightColor = _reportColor.BorderColor
        lblDate.Border.TopColor = _reportColor.BorderColor

        lblMemo.Border.LeftColor = _reportColor.BorderColor
        lblMemo.Border.RightColor = _reportColor.BorderColor
        lblMemo.Border.TopColor = _reportColor.BorderColor

        lblPrice.Border.LeftColor = _reportColor.BorderColor
        lblPrice.Border.RightColor = _reportColor.BorderColor
        lblPrice.Border.TopColor = _reportColor.BorderColor

        lblPriceType.Border.LeftColor = _reportColor.BorderColor
        lblPriceType.Border.RightColor = _reportColor.BorderColor
        lblPriceType.Border.TopColor = _reportColor.BorderColor

        lblDistance.Border.LeftColor = _reportColor.BorderColor
        lblDistance.Border.RightColor = _reportColor.BorderColor
        lblDistance.Border.TopColor = _reportColor.BorderColor

        lblDeliver.Border.LeftColor = _reportColor.BorderColor
        lblDeliver.Border.RightColor = _reportColor.BorderColor
        lblDeliver.Border.TopColor = _reportColor.BorderColor

        lblReceipt.Border.LeftColor = _reportColor.BorderColor
        lblReceipt.Border.RightColor = _reportColor.BorderColor
        lblReceipt.Border.TopColor = _reportColor.BorderColor

        lblDenpyouCode.Border.LeftColor = _reportColor.BorderColor
        lblDenpyouCode.Border.RightColor = _reportColor.BorderColor
        lblDenpyouCode.Border.TopColor = _reportColor.BorderColor

        ' All data and caption text outside the styled header labels uses the palette's foreground
        ' colour.
        reportInfo.ForeColor = _reportColor.ForegroundColor

        txtAccountAddress.ForeColor = _reportColor.ForegroundColor
        customerBarcode.ForeColor = _reportColor.ForegroundColor
        txtAccountTelephone.ForeColor = _reportColor.ForegroundColor
        txtAccountCode.ForeColor = _reportColor.ForegroundColor
        lblComment.ForeColor = _reportColor.ForegroundColor

        lblSubmitDate.ForeColor = _reportColor.ForegroundColor
        lblSeikyuuNo.ForeColor = _reportColor.ForegroundColor

        riSubmitDate.ForeColor = _reportColor.ForegroundColor
        txtSubmitDate.ForeColor = _reportColor.ForegroundColor
        txtSeikyuuNo.ForeColor = _reportColor.ForegroundColor

        txtBillerAddress.ForeColor = _reportColor.ForegroundColor
        txtBankAccount.ForeColor = _reportColor.ForegroundColor

        lblPayPlanDate.ForeColor = _reportColor.ForegroundColor
        txtPayPlanDate.ForeColor = _reportColor.ForegroundColor

        lblBillPeriod.ForeColor = _reportColor.ForegroundColor
        txtBillPeriod.ForeColor = _reportColor.ForegroundColor

        lblSeal1.ForeColor = _reportColor.ForegroundColor
        lblSeal2.ForeColor = _reportColor.ForegroundColor
        lblSeal3.ForeColor = _reportColor.ForegroundColor

        txtPresentCharge.ForeColor = _reportColor.ForegroundColor
        txtPreviousCharge.ForeColor = _reportColor.ForegroundColor
        txtPreviousReceipt.ForeColor = _reportColor.ForegroundColor
        txtPreviousAdjustment.ForeColor = _reportColor.ForegroundColor
        txtCarryOver.ForeColor = _reportColor.ForegroundColor
        txtPresentBalance.ForeColor = _reportColor.ForegroundColor

        txtDate.ForeColor = _reportColor.ForegroundColor
        txtHaiku.ForeColor = _reportColor.ForegroundColor
        txtDeliverAddress.ForeColor = _reportColor.ForegroundColor
        txtReceiptAddress.ForeColor = _reportColor.ForegroundColor
        txtDistance.ForeColor = _reportColor.ForegroundColor
        txtPriceType.ForeColor = _reportColor.ForegroundColor
        txtPrice.ForeColor = _reportColor.ForegroundColor
        txtMemo.ForeColor = _reportColor.ForegroundColor

        txtInformation.ForeColor = _reportColor.ForegroundColor

        txtSumPriceType.ForeColor = _reportColor.ForegroundColor
        txtSumPrice.ForeColor = _reportColor.ForegroundColor
    End Sub

    Private Sub SetHeaderCaptionAndVisiblity()

        ' Without a SystemInfo instance or a statement, captions keep their designer text and
        ' txtInTax keeps its designer visibility.
        If SystemInfo.HasInstance AndAlso _statement IsNot Nothing Then

            lblPresentCharge.Text = SystemInfo.PresentChargeName
            ' A disabled item gets an empty caption rather than a hidden label, since
            ' PageHeader_Format makes these labels visible on page one regardless.
            lblPreviousCharge.Text = If(SystemInfo.IsVisiblePreviousCharge, SystemInfo.PreviousChargeName, "")
            txtPreviousCharge.Visible = SystemInfo.IsVisiblePreviousCharge
            ' When previous charge is turned off but tax in the header is turned on, the
            ' previous-charge slot is reused for a tax caption at the rate in force on the
            ' statement's closing date.
            If Not SystemInfo.IsVisiblePreviousCharge And SystemInfo.IsShowTaxOfBillHeader Then
                ' The rate is formatted with no decimals. Tax.Create receives the closing date, so
                ' the rate shown is the one in force on that date.
                lblPreviousCharge.Text = String.Format("内消費税({0:0}%)", Tax.Create(_statement.EndDate, _statement.Sales).Rate)
                lblPreviousCharge.Visible = True
            End If
            lblPreviousReceipt.Text = If(SystemInfo.IsVisiblePreviousReceipt, SystemInfo.PreviousReceiptName, "")
            txtPreviousReceipt.Visible = SystemInfo.IsVisiblePreviousReceipt

            lblPreviousAdjustment.Text = If(SystemInfo.IsVisiblePreviousAdjustment, SystemInfo.PreviousAdjustmentName, "")
            txtPreviousAdjustment.Visible = SystemInfo.IsVisiblePreviousAdjustment

            lblCarryOver.Text = If(SystemInfo.IsVisibleCarryOver, SystemInfo.CarryOverName, "")
            txtCarryOver.Visible = SystemInfo.IsVisibleCarryOver

            lblPresentBalance.Text = If(SystemInfo.IsVisiblePresentBalance, SystemInfo.PresentBalanceName, "")
            txtPresentBalance.Visible = SystemInfo.IsVisiblePresentBalance

            ' The internal-tax line appears only for tax-inclusive pricing with nonzero sales.
            ' Otherwise the text box is hidden.
            If SystemInfo.TaxType = TaxType.Inside AndAlso _statement.Sales <> 0 Then
                Dim sales As Decimal
                ' With the tax-inclusive-total setting on, tax is derived from the statement's
                ' price total instead of raw sales.
                If SystemInfo.IsTaxInclusiveTotal Then
                    sales = _statement.StatementSum.PriceTotal
                Else
                    sales = _statement.Sales
                End If
                Dim taxInfo As Tax = Tax.Create(_statement.EndDate, sales)

                ' The rate is rounded to a whole number, and the inclusive tax amount is formatted
                ' as currency in the current culture.
                Dim str As String = String.Format("内消費税{0:0}％ ({1:C})", taxInfo.Rate, taxInfo.Inclusive)

                If SystemInfo.IsTaxInclusiveTotal Then
                    ' Only the inclusive-total mode passes the caption through the statement-sum
                    ' object before it is shown.
                    str = _statement.StatementSum.SetFooterTaxInclusivTotal(str)
                End If
                txtInTax.Value = str
            Else
                txtInTax.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' 再発行の時の表示
    ''' </summary>
    Private Sub SetHistoryMode()

        ' The date shown is always the statement's stored submit date. The reissue label appears
        ' only when _isHistory is set.
        If _statement IsNot Nothing Then
            riSubmitDate.Visible = False
            lblReSubmit.Visible = _isHistory
            txtSubmitDate.Value = _statement.SubmitDate
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the designer style string, so it only has an effect if that string contains exactly
    ''' "color: MediumBlue;" and "background-color: LightBlue;". Any other spelling or spacing
    ''' leaves the label unchanged.
    ''' </summary>
    Private Sub SetLabelStyle(ByVal control As GrapeCity.ActiveReports.SectionReportModel.Label)
        ' Color.Name gives a known colour name such as Navy for named colours, but an ARGB hex
        ' string for colours built from components.
        Dim foregroundColor = String.Format("color: {0};", _reportColor.HeaderForeColor.Name)
        Dim backgroundColor = String.Format("background-color: {0};", _reportColor.HeaderBackColor.Name)
        ' The foreground is replaced first. That replacement cannot create the background pattern,
        ' so the two substitutions do not interfere.
        control.Style = control.Style.Replace("color: MediumBlue;", foregroundColor).Replace("background-color: LightBlue;", backgroundColor)
    End Sub

End Class
