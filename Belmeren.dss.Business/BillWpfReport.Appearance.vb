' Applies the bill report's color scheme and header settings to the report's designer controls.
' SetColor builds a BillReportColor palette and pushes its header, border and foreground colors
' onto labels, shapes, lines and text boxes, calling SetLabelStyle for each heading label.
' SetLabelStyle reads the shared _reportColor field, so it only works once SetColor has assigned
' it. SetHeaderCaptionAndVisiblity uses SystemInfo settings and the _supporter data to caption or
' hide each charge-breakdown cell and to build the inclusive-tax line. SetHistoryMode shows the
' resubmission label and the submit date.
Imports GrapeCity.ActiveReports.SectionReportModel
Imports Belmeren.dss.Forms2

'='------------------------------------------------------------------------------
'= ファイル名   ：BillWpfReport.vb
'= 機能名       ：請求書
'='------------------------------------------------------------------------------
Partial Public NotInheritable Class BillWpfReport
    Inherits BaseReport

    '='-------------------------------------------------------------------------
    '= フィールド定義
    '='-------------------------------------------------------------------------

    '='-------------------------------------------------------------------------
    '= コントロール定義
    '='-------------------------------------------------------------------------

    '='<Method>='----------------------------------------------------------------
    '= Name    : SetColor()
    '= Descrip : 色の設定
    '='----------------------------------------------------------------<Method>=
    Private Sub SetColor()
        ' A new palette is created on every call, and the SetLabelStyle calls below read this
        ' field, so the assignment has to come first.
        _reportColor = New BillReportColor()

        ' The title gets its background set directly rather than through SetLabelStyle, so its
        ' style string is not rewritten.
        lblTitle.BackColor = _reportColor.HeaderBackColor

        ' 請求内訳
        SetLabelStyle(lblPresentCharge)
        SetLabelStyle(lblPreviousCharge)
        SetLabelStyle(lblPreviousReceipt)
        SetLabelStyle(lblPreviousAdjustment)
        SetLabelStyle(lblCarryOver)
        SetLabelStyle(lblPresentBalance)

        ' 明細
        SetLabelStyle(lblMemo)
        ' The detail column headings get the same header colors as the charge-breakdown headings
        ' above.
        SetLabelStyle(lblDate)
        SetLabelStyle(lblPrice)
        SetLabelStyle(lblPriceType)
        SetLabelStyle(lblDistance)
        SetLabelStyle(lblReceipt)
        SetLabelStyle(lblDeliver)
        SetLabelStyle(lblDenpyouCode)

        ' 枠線
        ShapeTitle.LineColor = _reportColor.BorderColor
        ' Every frame, seal box and grid line below takes the single border color, so changing
        ' BorderColor restyles the whole grid at once.
        ShapeInformation.LineColor = _reportColor.BorderColor
        ShapeHeader.LineColor = _reportColor.BorderColor
        shapeSeal.LineColor = _reportColor.BorderColor
        lineSeal0.LineColor = _reportColor.BorderColor
        lineSeal1.LineColor = _reportColor.BorderColor
        lineSeal2.LineColor = _reportColor.BorderColor

        lineHeader01.LineColor = _reportColor.BorderColor

        '請求内訳
        LineHeaderVertical1.LineColor = _reportColor.BorderColor
        LineHeaderVertical2.LineColor = _reportColor.BorderColor
        LineHeaderVertical3.LineColor = _reportColor.BorderColor
        LineHeaderVertical4.LineColor = _reportColor.BorderColor
        LineHeaderVertical5.LineColor = _reportColor.BorderColor
        LineHeaderHorizontal1.LineColor = _reportColor.BorderColor

        '明細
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

        '合計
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

        ' 背景色：枠線の調整
        lblDate.Border.LeftColor = _reportColor.BorderColor
        ' The left, right and top edges of each detail heading cell get the border color so the
        ' shaded headings line up with the drawn grid lines.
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

        ' 前景色
        reportInfo.ForeColor = _reportColor.ForegroundColor
        ' Value and caption fields in the header area take the palette's foreground color, which
        ' is separate from the heading label text color set through SetLabelStyle.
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

        '請求内訳
        txtPresentCharge.ForeColor = _reportColor.ForegroundColor
        txtPreviousCharge.ForeColor = _reportColor.ForegroundColor
        txtPreviousReceipt.ForeColor = _reportColor.ForegroundColor
        txtPreviousAdjustment.ForeColor = _reportColor.ForegroundColor
        txtCarryOver.ForeColor = _reportColor.ForegroundColor
        txtPresentBalance.ForeColor = _reportColor.ForegroundColor

        '明細
        txtDate.ForeColor = _reportColor.ForegroundColor
        ' The detail and total fields use the same foreground color, including txtInTax, whose
        ' text is filled in by SetHeaderCaptionAndVisiblity.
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
        txtInTax.ForeColor = _reportColor.ForegroundColor
    End Sub

    '='<method>
    '= name    : SetHeaderCaptionAndVisiblity
    '= memo    : ヘッダー項目名の設定及び表示の有無を設定
    '='</method>
    Private Sub SetHeaderCaptionAndVisiblity()

        ' If there are no system settings or no supporter data, nothing changes: the labels keep
        ' their designer captions and txtInTax stays visible.
        If Not SystemInfo.HasInstance OrElse _supporter Is Nothing Then Exit Sub
        ' ヘッダ項目名設定：今回請求額・前回請求額
        Me.lblPresentCharge.Text = SystemInfo.PresentChargeName
        ' A hidden item gets an empty caption and a hidden value box, so its grid cell is still
        ' drawn but left blank; the same pattern repeats for each breakdown item below.
        Me.lblPreviousCharge.Text = If(SystemInfo.IsVisiblePreviousCharge,
                                       SystemInfo.PreviousChargeName,
                                       String.Empty)

        ' Only the value box's visibility follows the flag; the caption label stays visible with
        ' empty text.
        Me.txtPreviousCharge.Visible = SystemInfo.IsVisiblePreviousCharge

        ' ヘッダー項目名設定：前回入金額
        Me.lblPreviousReceipt.Text = If(SystemInfo.IsVisiblePreviousReceipt,
                                        SystemInfo.PreviousReceiptName,
                                        String.Empty)

        Me.txtPreviousReceipt.Visible = SystemInfo.IsVisiblePreviousReceipt

        ' ヘッダー項目名設定：調整額
        Me.lblPreviousAdjustment.Text = If(SystemInfo.IsVisiblePreviousAdjustment,
                                           SystemInfo.PreviousAdjustmentName,
                                           String.Empty)

        Me.txtPreviousAdjustment.Visible = SystemInfo.IsVisiblePreviousAdjustment

        ' ヘッダー項目名設定：繰越額
        Me.lblCarryOver.Text = If(SystemInfo.IsVisibleCarryOver,
                                  SystemInfo.CarryOverName,
                                  String.Empty)

        Me.txtCarryOver.Visible = SystemInfo.IsVisibleCarryOver

        ' ヘッダー項目名設定：差引残高
        Me.lblPresentBalance.Text = If(SystemInfo.IsVisiblePresentBalance,
                                       SystemInfo.PresentBalanceName,
                                       String.Empty)

        Me.txtPresentBalance.Visible = SystemInfo.IsVisiblePresentBalance

        ' 消費税の場合の処理
        If SystemInfo.TaxType = TaxType.Inside AndAlso
           (_supporter.Sales <> 0 OrElse Not String.IsNullOrEmpty(_supporter.FooterNotes?.ToString())) Then
            ' The tax line appears only for inside tax, and only when sales are nonzero or footer
            ' notes have text; otherwise txtInTax is hidden. The amount it is based on is Total
            ' when IsTaxInclusiveTotal is set, and Sales otherwise.
            Dim t2 As Decimal
            ' 税込みの時は税込み金額を出力
            If SystemInfo.IsTaxInclusiveTotal Then
                t2 = _supporter.Total
            Else
                t2 = _supporter.Sales
            End If
            ' Tax.Create receives the billing end date and the chosen amount, and the text below
            ' uses the Rate and Inclusive values it returns.
            Dim taxInfo As Tax = Tax.Create(_supporter.EndDate, t2)
            ' {0:0} prints the rate with no decimals and {1:C} uses the current culture's currency
            ' format; for example, a rate of 10 and an inclusive amount of 1234 give "内消費税10％
            ' (¥1,234)" under a Japanese culture.
            Dim t As String = String.Format("内消費税{0:0}％ ({1:C})", taxInfo.Rate, taxInfo.Inclusive)
            Me.txtInTax.Value = t
        Else
            ' The box is hidden instead of blanked, so no empty tax text is printed.
            Me.txtInTax.Visible = False
        End If

    End Sub

    '='<method>
    '=Name   : SetHistoryMode()
    '=Memo   : 履歴画面かを判定し必要に応じて非表示にする
    '='</method>
    Private Sub SetHistoryMode()

        ' Without supporter data, the designer's defaults for the resubmission label and the
        ' submit date stay in place.
        If _supporter Is Nothing Then Exit Sub

        ' riSubmitDate is hidden in both modes, and the submit date always comes from the
        ' supporter through txtSubmitDate.
        riSubmitDate.Visible = False
        ' The resubmission label shows only when the report is built from history.
        lblReSubmit.Visible = _isHistory
        txtSubmitDate.Value = _supporter.SubmitDate
    End Sub

    '='<method>
    '= name    : SetLabelStyle
    '= memo    : ラベルのスタイル設定(色)
    '= param   : control : ラベルコントロール
    '='</method>
    Private Sub SetLabelStyle(control As Label)

        ' The palette colors go in by their Color.Name, and the result is written back into the
        ' label's style string rather than set as properties.
        Dim strFColor As String = $"color: {_reportColor.HeaderForeColor.Name};"
        Dim strBColor As String = $"background-color: {_reportColor.HeaderBackColor.Name};"

        ' The replacement is plain text: only the exact fragments "color: MediumBlue;" and
        ' "background-color: LightBlue;" change. A label whose style uses other colors or
        ' different spacing keeps its designer colors. For a palette named White on Navy, "color:
        ' MediumBlue; background-color: LightBlue;" becomes "color: White; background-color:
        ' Navy;".
        control.Style = control.Style _
            .Replace("color: MediumBlue;", strFColor) _
            .Replace("background-color: LightBlue;", strBColor)

    End Sub
End Class
