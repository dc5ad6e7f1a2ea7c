' Applies the look of a home-delivery bill report. It sets colors, header captions and visibility,
' the history-mode submit date, and which footer items show on which page. SetColor creates the
' BillReportColor held in _reportColor, which SetLabelStyle then reads, so labels can only be
' styled after that field is assigned. SetHeaderCaptionAndVisiblity and SetHistoryMode read
' _statement, so a statement must be assigned before either runs. Most choices come from
' SystemInfo settings.
Imports Belmeren.dss.Forms2

Partial Public NotInheritable Class BillHomeDeliveryReport
    Inherits BaseReport


    ''' <summary>
    ''' Runs each time the page footer is formatted. The information text and its frame appear only
    ''' on the first page; every later page hides them.
    ''' </summary>
    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter.Format
        txtInformation.Visible = Me.PageNumber = 1
        ShapeInformation.Visible = Me.PageNumber = 1

        ' The print date needs both the system setting and page 1. If the setting is off, the date
        ' is hidden on every page.
        lblPrintDate.Visible = SystemInfo.IsVisibleBillPrintDateTime AndAlso Me.PageNumber = 1
    End Sub


    ''' <summary>
    ''' Builds a fresh BillReportColor and stores it before anything else. The SetLabelStyle calls
    ''' below read _reportColor, so moving this assignment later would make them use an unset or
    ''' stale value. Header labels get the header colors, all lines and shapes get BorderColor, and
    ''' text fields get ForegroundColor.
    ''' </summary>
    Private Sub SetColor()
        _reportColor = New BillReportColor()

        '色設定
        lblTitle.BackColor = _reportColor.HeaderBackColor

        'ヘッダー参考欄
        SetLabelStyle(lblPresentCharge)
        SetLabelStyle(lblPreviousCharge)
        SetLabelStyle(lblPreviousReceipt)
        SetLabelStyle(lblPreviousAdjustment)
        SetLabelStyle(lblCarryOver)
        SetLabelStyle(lblPresentBalance)

        '詳細ヘッダー
        SetLabelStyle(lblMemo)
        SetLabelStyle(lblDate)
        SetLabelStyle(lblPrice)
        SetLabelStyle(lblPriceType)
        SetLabelStyle(lblDistance)
        SetLabelStyle(lblCustomer)
        SetLabelStyle(lblDenpyouCode)

        ' Frames and rules of the title, information, header and seal areas all share the single
        ' border color.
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
        LineSumVertical5.LineColor = _reportColor.BorderColor
        LineSumVertical6.LineColor = _reportColor.BorderColor
        LineSumVertical7.LineColor = _reportColor.BorderColor
        LineSumVertical9.LineColor = _reportColor.BorderColor
        LineSumHorizontal1.LineColor = _reportColor.BorderColor
        LineSumHorizontal2.LineColor = _reportColor.BorderColor

        LineTitleFooter.LineColor = _reportColor.BorderColor

        ' Only the left, right and top borders of the detail column headings are recolored here;
        ' their bottom borders are left untouched.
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

        ' Header, payer, seal, reference and detail text fields all take the same foreground
        ' color, so the body text changes together when the color scheme changes.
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
        txtDeliveryName.ForeColor = _reportColor.ForegroundColor
        txtDistance.ForeColor = _reportColor.ForegroundColor
        txtPriceType.ForeColor = _reportColor.ForegroundColor
        txtPrice.ForeColor = _reportColor.ForegroundColor
        txtMemo.ForeColor = _reportColor.ForegroundColor
        txtInformation.ForeColor = _reportColor.ForegroundColor
        txtSumPriceType.ForeColor = _reportColor.ForegroundColor
        txtSumPrice.ForeColor = _reportColor.ForegroundColor
    End Sub

    ''' <summary>
    ''' Does nothing when SystemInfo has no instance, leaving the captions and visibility set in the
    ''' designer. Otherwise each reference column shows its caption and value only when its
    ''' IsVisible flag is set. A hidden column gets empty label text while the label itself stays
    ''' visible.
    ''' </summary>
    Private Sub SetHeaderCaptionAndVisiblity()
        If SystemInfo.HasInstance = False Then Return

        lblPresentCharge.Text = SystemInfo.PresentChargeName
        lblPreviousCharge.Text = If(SystemInfo.IsVisiblePreviousCharge, SystemInfo.PreviousChargeName, "")
        txtPreviousCharge.Visible = SystemInfo.IsVisiblePreviousCharge
        ' Uses And rather than AndAlso, so both flags are always read. When the previous-charge
        ' column is hidden but tax in the header is enabled, that slot is reused for the internal
        ' consumption tax. For a rate of 10 the caption reads "内消費税(10%)", and a statement tax of
        ' 12345 shows as "12,345".
        If SystemInfo.IsVisiblePreviousCharge = False And SystemInfo.IsShowTaxOfBillHeader Then
            'CaptionNameを参考欄に値が無い場合は描く
            lblPreviousCharge.Text = String.Format("内消費税({0:0}%)", Forms2.Tax.Create(_statement.EndDate, _statement.Sales).Rate)
            ' Both the label and the value are made visible explicitly, overriding the hidden
            ' state set just above.
            lblPreviousCharge.Visible = True
            txtPreviousCharge.Text = _statement.Tax.ToString("#,##0")
            txtPreviousCharge.Visible = True
        End If

        lblPreviousReceipt.Text = If(SystemInfo.IsVisiblePreviousReceipt, SystemInfo.PreviousReceiptName, "")
        txtPreviousReceipt.Visible = SystemInfo.IsVisiblePreviousReceipt
        lblPreviousAdjustment.Text = If(SystemInfo.IsVisiblePreviousAdjustment, SystemInfo.PreviousAdjustmentName, "")
        txtPreviousAdjustment.Visible = SystemInfo.IsVisiblePreviousAdjustment
        lblCarryOver.Text = If(SystemInfo.IsVisibleCarryOver, SystemInfo.CarryOverName, "")
        txtCarryOver.Visible = SystemInfo.IsVisibleCarryOver
        lblPresentBalance.Text = If(SystemInfo.IsVisiblePresentBalance, SystemInfo.PresentBalanceName, "")
        txtPresentBalance.Visible = SystemInfo.IsVisiblePresentBalance


        ' The footer tax line appears only for inside-tax billing with non-zero sales; otherwise
        ' txtInTax is hidden. The base price is the statement's PriceTotal when
        ' IsTaxInclusiveTotal is set, and Sales when it is not. The rate is chosen from the
        ' statement's end date.
        If SystemInfo.TaxType = TaxType.Inside AndAlso _statement.Sales <> 0 Then
            Dim price As Decimal = If(SystemInfo.IsTaxInclusiveTotal, _statement.StatementSum.PriceTotal, _statement.Sales)
            Dim taxInfo = Forms2.Tax.Create(_statement.EndDate, price)
            ' The {1:C} placeholder formats Inclusive as currency using the current culture. For
            ' example, a rate of 10 and an amount of 909 give "内消費税10％ (¥909)" under a Japanese
            ' culture.
            Dim s = String.Format("内消費税{0:0}％ ({1:C})", taxInfo.Rate, taxInfo.Inclusive)
            If SystemInfo.IsTaxInclusiveTotal Then
                ' The finished string is passed through StatementSum.SetFooterTaxInclusivTotal,
                ' and its return value replaces s before it is displayed.
                s = _statement.StatementSum.SetFooterTaxInclusivTotal(s)
            End If
            txtInTax.Value = s
        Else
            txtInTax.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Always hides riSubmitDate and shows the statement's own SubmitDate in txtSubmitDate. The
    ''' reissue label appears only when _isHistory is true.
    ''' </summary>
    Private Sub SetHistoryMode()
        riSubmitDate.Visible = False
        lblReSubmit.Visible = _isHistory
        txtSubmitDate.Value = _statement.SubmitDate
    End Sub

    ''' <summary>
    ''' Recolors a label by rewriting its Style text rather than setting color properties. It only
    ''' takes effect if the style contains the exact text "color: MediumBlue;" or "background-color:
    ''' LightBlue;"; any other style is left unchanged. The foreground replacement runs first, and
    ''' it also matches inside "background-color: MediumBlue;", since that contains the same text.
    ''' </summary>
    Private Sub SetLabelStyle(ByVal control As GrapeCity.ActiveReports.SectionReportModel.Label)
        Dim bColor = String.Format("color: {0};", _reportColor.HeaderForeColor.Name)
        Dim bbColor = String.Format("background-color: {0};", _reportColor.HeaderBackColor.Name)

        control.Style = control.Style.Replace("color: MediumBlue;", bColor) _
            .Replace("background-color: LightBlue;", bbColor)
    End Sub


End Class
