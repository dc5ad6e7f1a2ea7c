' Sets the visual appearance of a billing report section layout: header and summary captions,
' border and text colors, first-page-only footer items, and the history/resubmission markers.
' SetColor creates the shared _reportColor and then calls SetLabelStyle, which reads that field,
' so the field must be assigned before any label is styled. SetHeaderCaptionAndVisiblity and
' SetHistoryMode read the statement held in _statement, and SetHistoryMode also reads _isHistory.
' Captions and visibility come from the Forms2.SystemInfo settings, and the tax lines come from
' Forms2.Tax built from the statement's closing date and sales.
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' すべて直送（得意先）用の請求レポートを提供します
''' </summary>
Partial Public NotInheritable Class BillAllDeliverReport
    Inherits BaseReport


    ''' <summary>
    ''' Runs as each page footer is laid out, so these visibility flags are recomputed for every
    ''' page rather than set once for the report.
    ''' </summary>
    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter.Format
        ' The information text and its frame appear only on page 1; on page 2 and later both
        ' comparisons are False and they are hidden.
        Me.txtInformation.Visible = (Me.PageNumber = 1)
        Me.ShapeInformation.Visible = (Me.PageNumber = 1)
        '20110201 印字時刻を可変に
        If Forms2.SystemInfo.IsVisibleBillPrintDateTime AndAlso Me.PageNumber = 1 Then
            Me.lblPrintDate.Visible = True
        Else
            Me.lblPrintDate.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Applies one BillReportColor scheme throughout: header background on the title, header
    ''' styling on caption labels, border color on shapes and lines, and foreground color on text
    ''' fields and the barcode.
    ''' </summary>
    Private Sub SetColor()
        ' Must be assigned before the SetLabelStyle calls below, because SetLabelStyle reads the
        ' header colors from this field.
        _reportColor = New BillReportColor()
        ' Title
        Me.lblTitle.BackColor = _reportColor.HeaderBackColor
        ' Charge
        SetLabelStyle(Me.lblPresentCharge)
        SetLabelStyle(Me.lblPreviousCharge)
        SetLabelStyle(Me.lblPreviousReceipt)
        SetLabelStyle(Me.lblPreviousAdjustment)
        SetLabelStyle(Me.lblCarryOver)
        SetLabelStyle(Me.lblPresentBalance)
        '明細ヘッダ
        SetLabelStyle(Me.lblMemo)
        SetLabelStyle(Me.lblDate)
        SetLabelStyle(Me.lblPrice)
        SetLabelStyle(Me.lblPriceType)
        SetLabelStyle(Me.lblDistance)
        SetLabelStyle(Me.lblCustomer)
        SetLabelStyle(Me.lblDenpyouCode)
        ' Color
        Me.ShapeTitle.LineColor = _reportColor.BorderColor
        Me.ShapeInformation.LineColor = _reportColor.BorderColor
        Me.ShapeHeader.LineColor = _reportColor.BorderColor

        Me.shapeSeal.LineColor = _reportColor.BorderColor
        Me.lineSeal0.LineColor = _reportColor.BorderColor
        Me.lineSeal1.LineColor = _reportColor.BorderColor
        Me.lineSeal2.LineColor = _reportColor.BorderColor
        Me.lineHeader01.LineColor = _reportColor.BorderColor

        ' Left
        Me.LineHeaderVertical1.LineColor = _reportColor.BorderColor

        ' Middle
        Me.LineHeaderVertical2.LineColor = _reportColor.BorderColor
        ' Right
        Me.LineHeaderVertical3.LineColor = _reportColor.BorderColor
        Me.LineHeaderVertical4.LineColor = _reportColor.BorderColor
        Me.LineHeaderVertical5.LineColor = _reportColor.BorderColor
        ' Horizontal
        Me.LineHeaderHorizontal1.LineColor = _reportColor.BorderColor
        ' Left
        Me.LineDetailVertical1.LineColor = _reportColor.BorderColor
        ' Right
        Me.LineDetailVertical2.LineColor = _reportColor.BorderColor
        Me.LineDetailVertical3.LineColor = _reportColor.BorderColor
        Me.LineDetailVertical4.LineColor = _reportColor.BorderColor
        Me.LineDetailVertical5.LineColor = _reportColor.BorderColor
        Me.LineDetailVertical6.LineColor = _reportColor.BorderColor
        Me.LineDetailVertical7.LineColor = _reportColor.BorderColor
        Me.LineDetailVertical9.LineColor = _reportColor.BorderColor
        ' Horizontal
        Me.LineDetailHorizontal1.LineColor = _reportColor.BorderColor
        Me.LineDetailHorizontal2.LineColor = _reportColor.BorderColor
        '20110912
        Me.Line2.LineColor = _reportColor.BorderColor
        Me.Line3.LineColor = _reportColor.BorderColor
        Me.Line4.LineColor = _reportColor.BorderColor
        Me.Line5.LineColor = _reportColor.BorderColor
        Me.Line6.LineColor = _reportColor.BorderColor
        Me.Line7.LineColor = _reportColor.BorderColor
        ' Bottom
        Me.LineSumVertical1.LineColor = _reportColor.BorderColor
        Me.LineSumVertical2.LineColor = _reportColor.BorderColor
        Me.LineSumVertical3.LineColor = _reportColor.BorderColor
        Me.LineSumVertical4.LineColor = _reportColor.BorderColor
        Me.LineSumVertical5.LineColor = _reportColor.BorderColor
        Me.LineSumVertical6.LineColor = _reportColor.BorderColor
        Me.LineSumVertical7.LineColor = _reportColor.BorderColor
        Me.LineSumVertical9.LineColor = _reportColor.BorderColor
        ' Bottom Sum
        Me.LineSumHorizontal1.LineColor = _reportColor.BorderColor
        Me.LineSumHorizontal2.LineColor = _reportColor.BorderColor
        Me.LineTitleFooter.LineColor = _reportColor.BorderColor

        ' Only the left, right and top borders of the detail header labels are recolored; their
        ' bottom borders keep the color from the layout.
        Me.lblDate.Border.LeftColor = _reportColor.BorderColor
        Me.lblDate.Border.RightColor = _reportColor.BorderColor
        Me.lblDate.Border.TopColor = _reportColor.BorderColor
        Me.lblMemo.Border.LeftColor = _reportColor.BorderColor
        Me.lblMemo.Border.RightColor = _reportColor.BorderColor
        Me.lblMemo.Border.TopColor = _reportColor.BorderColor
        Me.lblPrice.Border.LeftColor = _reportColor.BorderColor
        Me.lblPrice.Border.RightColor = _reportColor.BorderColor
        Me.lblPrice.Border.TopColor = _reportColor.BorderColor
        Me.lblPriceType.Border.LeftColor = _reportColor.BorderColor
        Me.lblPriceType.Border.RightColor = _reportColor.BorderColor
        Me.lblPriceType.Border.TopColor = _reportColor.BorderColor
        Me.lblDistance.Border.LeftColor = _reportColor.BorderColor
        Me.lblDistance.Border.RightColor = _reportColor.BorderColor
        Me.lblDistance.Border.TopColor = _reportColor.BorderColor
        Me.lblCustomer.Border.LeftColor = _reportColor.BorderColor
        Me.lblCustomer.Border.RightColor = _reportColor.BorderColor
        Me.lblCustomer.Border.TopColor = _reportColor.BorderColor
        Me.lblDenpyouCode.Border.LeftColor = _reportColor.BorderColor
        Me.lblDenpyouCode.Border.RightColor = _reportColor.BorderColor
        Me.lblDenpyouCode.Border.TopColor = _reportColor.BorderColor


        ' ForeColor
        Me.reportInfo.ForeColor = _reportColor.ForegroundColor
        ' The customer barcode is recolored together with the text so that all printed content
        ' uses the same foreground color.
        Me.txtAccountAddress.ForeColor = _reportColor.ForegroundColor
        Me.customerBarcode.ForeColor = _reportColor.ForegroundColor
        Me.txtAccountTelephone.ForeColor = _reportColor.ForegroundColor
        Me.txtAccountCode.ForeColor = _reportColor.ForegroundColor
        Me.lblComment.ForeColor = _reportColor.ForegroundColor
        Me.lblSubmitDate.ForeColor = _reportColor.ForegroundColor
        Me.lblSeikyuuNo.ForeColor = _reportColor.ForegroundColor
        Me.riSubmitDate.ForeColor = _reportColor.ForegroundColor
        Me.txtSubmitDate.ForeColor = _reportColor.ForegroundColor
        Me.txtSeikyuuNo.ForeColor = _reportColor.ForegroundColor
        Me.txtBillerAddress.ForeColor = _reportColor.ForegroundColor
        Me.txtBankAccount.ForeColor = _reportColor.ForegroundColor
        Me.lblPayPlanDate.ForeColor = _reportColor.ForegroundColor
        Me.txtPayPlanDate.ForeColor = _reportColor.ForegroundColor
        Me.lblBillPeriod.ForeColor = _reportColor.ForegroundColor
        Me.txtBillPeriod.ForeColor = _reportColor.ForegroundColor
        Me.lblSeal1.ForeColor = _reportColor.ForegroundColor
        Me.lblSeal2.ForeColor = _reportColor.ForegroundColor
        Me.lblSeal3.ForeColor = _reportColor.ForegroundColor
        Me.txtPresentCharge.ForeColor = _reportColor.ForegroundColor
        Me.txtPreviousCharge.ForeColor = _reportColor.ForegroundColor
        Me.txtPreviousReceipt.ForeColor = _reportColor.ForegroundColor
        Me.txtPreviousAdjustment.ForeColor = _reportColor.ForegroundColor
        Me.txtCarryOver.ForeColor = _reportColor.ForegroundColor
        Me.txtPresentBalance.ForeColor = _reportColor.ForegroundColor
        Me.txtDate.ForeColor = _reportColor.ForegroundColor
        Me.txtHaiku.ForeColor = _reportColor.ForegroundColor
        Me.txtCustomerName.ForeColor = _reportColor.ForegroundColor
        Me.txtDistance.ForeColor = _reportColor.ForegroundColor
        Me.txtPriceType.ForeColor = _reportColor.ForegroundColor
        Me.txtPrice.ForeColor = _reportColor.ForegroundColor
        Me.txtMemo.ForeColor = _reportColor.ForegroundColor
        Me.txtInformation.ForeColor = _reportColor.ForegroundColor
        Me.txtSumPriceType.ForeColor = _reportColor.ForegroundColor
        Me.txtSumPrice.ForeColor = _reportColor.ForegroundColor
    End Sub

    ''' <summary>
    ''' 隠し項目を表示します..
    ''' </summary>
    Private Sub SetHeaderCaptionAndVisiblity()
        ' Without a SystemInfo instance nothing here runs, and every caption, value box and the
        ' tax-included line keep their designer text and visibility.
        If Forms2.SystemInfo.HasInstance Then
            '今回請求額は20110228にて復活
            Me.lblPresentCharge.Text = Forms2.SystemInfo.PresentChargeName
            ' A disabled item gets an empty caption rather than a hidden label, while its value
            ' box is hidden through the same flag, so the row slot stays in place but shows
            ' nothing.
            Me.lblPreviousCharge.Text = If(Forms2.SystemInfo.IsVisiblePreviousCharge, Forms2.SystemInfo.PreviousChargeName, "")
            Me.txtPreviousCharge.Visible = Forms2.SystemInfo.IsVisiblePreviousCharge

            ' When the previous-charge row is disabled and header tax display is on, that row is
            ' reused to show the statement's tax. The non-short-circuit And evaluates both
            ' settings.
            If Not Forms2.SystemInfo.IsVisiblePreviousCharge And Forms2.SystemInfo.IsShowTaxOfBillHeader Then
                ' The caption takes the rate in force on the statement's closing date.
                Me.lblPreviousCharge.Text = String.Format("内消費税({0:0}%)", Forms2.Tax.Create(_statement.EndDate, _statement.Sales).Rate)
                ' Visible is set explicitly because this branch may run right after the value box
                ' was hidden by the IsVisiblePreviousCharge flag above.
                Me.lblPreviousCharge.Visible = True
                ' The tax amount is formatted with thousands separators and no decimals, so a tax
                ' of 12345 prints as "12,345".
                Me.txtPreviousCharge.Text = _statement.Tax.ToString("#,##0")
                Me.txtPreviousCharge.Visible = True
            End If
            ' Receipt, adjustment, carry-over and present balance follow the same pattern:
            ' configured caption or empty text, with the value box visibility following the same
            ' flag.
            Me.lblPreviousReceipt.Text = If(Forms2.SystemInfo.IsVisiblePreviousReceipt, Forms2.SystemInfo.PreviousReceiptName, "")
            Me.txtPreviousReceipt.Visible = Forms2.SystemInfo.IsVisiblePreviousReceipt
            Me.lblPreviousAdjustment.Text = If(Forms2.SystemInfo.IsVisiblePreviousAdjustment, Forms2.SystemInfo.PreviousAdjustmentName, "")
            Me.txtPreviousAdjustment.Visible = Forms2.SystemInfo.IsVisiblePreviousAdjustment
            Me.lblCarryOver.Text = If(Forms2.SystemInfo.IsVisibleCarryOver, Forms2.SystemInfo.CarryOverName, "")
            Me.txtCarryOver.Visible = Forms2.SystemInfo.IsVisibleCarryOver
            Me.lblPresentBalance.Text = If(Forms2.SystemInfo.IsVisiblePresentBalance, Forms2.SystemInfo.PresentBalanceName, "")
            Me.txtPresentBalance.Visible = Forms2.SystemInfo.IsVisiblePresentBalance

            '20110523 内消費税の印字
            '消費税が０のときには表示しない
            If Forms2.SystemInfo.TaxType = 1 AndAlso _statement.Sales <> 0 Then
                ' 消費税
                ' Tax.Create メソッドに請求締日と売上額を渡し、消費税オブジェクトを取得
                Dim taxInfo As Forms2.Tax = Forms2.Tax.Create(_statement.EndDate, _statement.Sales)
                ' 消費税オブジェクトの内消費税額を表示 (例: 内消費税10% (￥4,000))
                Dim strLine As String = String.Format("内消費税{0}％ ({1:C})", taxInfo.Rate, taxInfo.Inclusive)
                ' Only the value is assigned here; the box keeps whatever visibility the layout
                ' gives it. The {1:C} part uses the current culture's currency format for the
                ' included tax amount.
                Me.txtInTax.Value = strLine
            Else
                ' Hidden when the tax type is anything other than 1, or when sales are zero, so a
                ' zero-sales statement prints no tax-included line.
                Me.txtInTax.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The riSubmitDate control is always hidden. The resubmission label follows _isHistory, and
    ''' the submit date is filled from the statement in both modes.
    ''' </summary>
    Private Sub SetHistoryMode()
        Me.riSubmitDate.Visible = False
        Me.lblReSubmit.Visible = _isHistory
        ' Assigned even when not in history mode, so the printed submit date always comes from the
        ' statement.
        Me.txtSubmitDate.Value = _statement.SubmitDate
    End Sub


    ''' <summary>
    ''' Recolors a caption label by text substitution in its style string, not by setting color
    ''' properties.
    ''' </summary>
    Private Sub SetLabelStyle(ByVal control As Label)
        ' Headerの色を代入
        Dim color As String = String.Format("color: {0};", _reportColor.HeaderForeColor.Name)
        Dim bcolor As String = String.Format("background-color: {0};", _reportColor.HeaderBackColor.Name)
        ' Only the exact substrings "color: MediumBlue;" and "background-color: LightBlue;" are
        ' replaced. The first replacement cannot touch the background entry, because that entry
        ' contains "color: LightBlue;". After one call the original names are gone, so calling
        ' again changes nothing. A label whose style has different spacing or different colors is
        ' left unchanged.
        control.Style = control.Style.Replace("color: MediumBlue;", color).Replace("background-color: LightBlue;", bcolor)
    End Sub
End Class
