' Applies the bill report's look: colors from a fresh BillReportColor, header captions and
' visibility from Forms2.SystemInfo, and the submit-date display for the history mode. SetColor
' assigns _reportColor before its first call to SetLabelStyle, which reads that field to rewrite
' each header label's style string. SetHeaderCaptionAndVisiblity reads _statement's sales and end
' date, and SetHistoryMode reads _statement and _isHistory, so both need those fields set before
' they run.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel

Partial Public NotInheritable Class QuadetoBillAllDeliverReport
    Inherits BaseReport

#Region "Controls"

#End Region

#Region "Fields"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Paints every listed control from one palette: header labels get header colors, shapes and
    ''' lines get the border color, and text controls get the foreground color.
    ''' </summary>
    Private Sub SetColor()
        ' A new palette is built on each call, and SetLabelStyle reads this field, so this
        ' assignment has to come before the SetLabelStyle calls below.
        _reportColor = New BillReportColor

        ' The title gets its back color directly, while the other header labels are recolored by
        ' editing their style text.
        lblTitle.BackColor = _reportColor.HeaderBackColor

        ' SetLabelStyle changes a label only if its style holds the exact default color text;
        ' otherwise the label keeps its designer colors.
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
        SetLabelStyle(lblCustomer)
        SetLabelStyle(lblDenpyouCode)

        ' Every frame, shape and grid line shares the one border color, so the table reads as a
        ' single grid.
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

        ' Only the left, right and top edges of these column headers are recolored; their bottom
        ' edges keep the designer color.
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
        lblCustomer.Border.LeftColor = _reportColor.BorderColor
        lblCustomer.Border.RightColor = _reportColor.BorderColor
        lblCustomer.Border.TopColor = _reportColor.BorderColor
        lblDenpyouCode.Border.LeftColor = _reportColor.BorderColor
        lblDenpyouCode.Border.RightColor = _reportColor.BorderColor
        lblDenpyouCode.Border.TopColor = _reportColor.BorderColor

        ' Foreground color goes to both captions and values, including the barcode and report-info
        ' controls.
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
        txtCustomerName.ForeColor = _reportColor.ForegroundColor
        txtDistance.ForeColor = _reportColor.ForegroundColor
        txtPriceType.ForeColor = _reportColor.ForegroundColor
        txtPrice.ForeColor = _reportColor.ForegroundColor
        txtMemo.ForeColor = _reportColor.ForegroundColor
        txtInformation.ForeColor = _reportColor.ForegroundColor
        txtSumPriceType.ForeColor = _reportColor.ForegroundColor
        txtSumPrice.ForeColor = _reportColor.ForegroundColor
    End Sub

    ''' <summary>
    ''' Does nothing when SystemInfo has no instance, so every caption, visibility and the tax note
    ''' then keep their designer settings.
    ''' </summary>
    Private Sub SetHeaderCaptionAndVisiblity()
        If Forms2.SystemInfo.HasInstance Then
            ' The present charge caption has no visibility flag here, so it is always renamed and
            ' its value always stays visible.
            Me.lblPresentCharge.Text = Forms2.SystemInfo.PresentChargeName

            ' A hidden amount blanks its caption text but hides its value box, so the caption
            ' cell's frame keeps its place in the header. For example, with
            ' IsVisiblePreviousCharge False the label shows "" and txtPreviousCharge is hidden.
            Me.lblPreviousCharge.Text = If(Forms2.SystemInfo.IsVisiblePreviousCharge, Forms2.SystemInfo.PreviousChargeName, "")
            Me.txtPreviousCharge.Visible = Forms2.SystemInfo.IsVisiblePreviousCharge

            Me.lblPreviousReceipt.Text = If(Forms2.SystemInfo.IsVisiblePreviousReceipt, Forms2.SystemInfo.PreviousReceiptName, "")
            Me.txtPreviousReceipt.Visible = Forms2.SystemInfo.IsVisiblePreviousReceipt

            Me.lblPreviousAdjustment.Text = If(Forms2.SystemInfo.IsVisiblePreviousAdjustment, Forms2.SystemInfo.PreviousAdjustmentName, "")
            Me.txtPreviousAdjustment.Visible = Forms2.SystemInfo.IsVisiblePreviousAdjustment

            Me.lblCarryOver.Text = If(Forms2.SystemInfo.IsVisibleCarryOver, Forms2.SystemInfo.CarryOverName, "")
            Me.txtCarryOver.Visible = Forms2.SystemInfo.IsVisibleCarryOver

            Me.lblPresentBalance.Text = If(Forms2.SystemInfo.IsVisiblePresentBalance, Forms2.SystemInfo.PresentBalanceName, "")
            Me.txtPresentBalance.Visible = Forms2.SystemInfo.IsVisiblePresentBalance

            ' The included-tax note appears only for prices that hold their tax, with nonzero sales.
            ' Negative sales still show it. Zero sales, or any other tax type, hide the note.
            If (Forms2.SystemInfo.TaxType = Forms2.TaxType.Inside) AndAlso (_statement.Sales <> 0) Then
                ' The tax is built from the statement's end date and its sales amount; only its
                ' Rate and Inclusive values are used below.
                Dim salesTax = Forms2.Tax.Create(_statement.EndDate, _statement.Sales)
                ' The "0" format prints the rate as a whole number, rounding any fraction, and "C"
                ' prints the amount as currency in the current culture; for Rate 10 and Inclusive
                ' 1000 under ja-JP it gives "内消費税10％ (￥1,000)".
                Dim separate As String = String.Format("内消費税{0:0}％ ({1:C})", salesTax.Rate, salesTax.Inclusive)
                Me.txtInTax.Value = separate
            Else
                ' Only hides the note; its value is left as it was.
                Me.txtInTax.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' riSubmitDate is hidden in every mode and the submit date comes from the statement instead;
    ''' only the re-submit label depends on the history flag.
    ''' </summary>
    Private Sub SetHistoryMode()
        Me.riSubmitDate.Visible = False
        Me.lblReSubmit.Visible = _isHistory

        ' The value is the statement's stored SubmitDate, so reprints show the original date
        ' rather than one computed at print time.
        Me.txtSubmitDate.Value = _statement.SubmitDate
    End Sub

    ''' <summary>
    ''' Recolors a label by text substitution on its style string, using each palette color's Name.
    ''' For "color: MediumBlue; background-color: LightBlue;" with a White fore color and a Navy
    ''' back color, the result is "color: White; background-color: Navy;".
    ''' </summary>
    Private Sub SetLabelStyle(control As Label)
        Dim foreColor As String = String.Format("color: {0};", Me._reportColor.HeaderForeColor.Name)
        Dim backColor As String = String.Format("background-color: {0};", Me._reportColor.HeaderBackColor.Name)

        ' Matching is exact, so any change in case, spacing or the default color names leaves the
        ' style unchanged. The first pattern would also match inside "background-color:
        ' MediumBlue;", and it runs before the background replacement.
        control.Style = control.Style.Replace("color: MediumBlue;", foreColor).Replace("background-color: LightBlue;", backColor)
    End Sub

#End Region

End Class
