<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Public Class BillHomeDeliveryTemplate
    Inherits GrapeCity.Win.MultiRow.Template

    'Template はコンポーネント デザイン用にオーバーライドされたコードをクリーンアップするために dispose をオーバーライドします。
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'コンポーネント デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはコンポーネント デザイナで必要です。
    'コンポーネント デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Dim CellStyle1 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle2 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle3 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle4 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle5 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle6 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle7 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle8 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border1 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle9 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border2 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle10 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border3 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle11 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border4 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle12 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border5 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle13 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border6 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle14 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border7 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle15 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border8 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle16 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border9 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle17 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border10 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle18 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle19 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle20 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle21 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle22 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle23 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle24 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle25 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle26 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border11 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle27 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Me.columnFooterSection1 = New GrapeCity.Win.MultiRow.ColumnFooterSection()
        Me.txtInTax = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.txtFDenpyouCode = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.txtFDistance = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.txtFPriceKbn = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.txtFPrice = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.txtFDate = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.columnHeaderSection1 = New GrapeCity.Win.MultiRow.ColumnHeaderSection()
        Me.chcDate = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.chcDenpyouCode = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.chcCustomer = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.chcDistance = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.chcPriceKbn = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.chcPrice = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.chcMemo = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.chcDeliverType = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell1 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.txtDate = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.txtDenpyouCode = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.txtCustomerName = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.txtDistance = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.txtPriceKbn = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.txtPrice = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.txtMemo = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.ryoukin_count = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.kokyaku_count = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.txtFAddress = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.textBoxCell1 = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.ColumnHeaderCell2 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.TextBoxCell2 = New GrapeCity.Win.MultiRow.TextBoxCell()
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtDate)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtDenpyouCode)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtCustomerName)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtDistance)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtPriceKbn)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtPrice)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtMemo)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.ryoukin_count)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.kokyaku_count)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.TextBoxCell2)
        CellStyle1.Multiline = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        CellStyle1.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).DefaultCellStyle = CellStyle1
        Me.Row.Height = 15
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Width = 820
        '
        'columnFooterSection1
        '
        CType(Me.columnFooterSection1, GrapeCity.Win.MultiRow.Section).BackColor = System.Drawing.SystemColors.Window
        CType(Me.columnFooterSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtInTax)
        CType(Me.columnFooterSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtFDenpyouCode)
        CType(Me.columnFooterSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtFAddress)
        CType(Me.columnFooterSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtFDistance)
        CType(Me.columnFooterSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtFPriceKbn)
        CType(Me.columnFooterSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtFPrice)
        CType(Me.columnFooterSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtFDate)
        CType(Me.columnFooterSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.textBoxCell1)
        CellStyle2.BackColor = System.Drawing.Color.FloralWhite
        CellStyle2.Multiline = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        CellStyle2.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        CType(Me.columnFooterSection1, GrapeCity.Win.MultiRow.Section).DefaultCellStyle = CellStyle2
        CType(Me.columnFooterSection1, GrapeCity.Win.MultiRow.Section).Height = 16
        Me.columnFooterSection1.Name = "columnFooterSection1"
        CType(Me.columnFooterSection1, GrapeCity.Win.MultiRow.Section).Width = 820
        '
        'txtInTax
        '
        Me.txtInTax.Location = New System.Drawing.Point(670, 1)
        Me.txtInTax.Name = "txtInTax"
        Me.txtInTax.Size = New System.Drawing.Size(150, 15)
        Me.txtInTax.TabIndex = 7
        Me.txtInTax.Value = "内消費税10％ (\200,000)"
        '
        'txtFDenpyouCode
        '
        Me.txtFDenpyouCode.Location = New System.Drawing.Point(40, 1)
        Me.txtFDenpyouCode.Name = "txtFDenpyouCode"
        Me.txtFDenpyouCode.Size = New System.Drawing.Size(108, 15)
        CellStyle3.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.txtFDenpyouCode.Style = CellStyle3
        Me.txtFDenpyouCode.TabIndex = 1
        '
        'txtFDistance
        '
        Me.txtFDistance.Location = New System.Drawing.Point(458, 1)
        Me.txtFDistance.Name = "txtFDistance"
        Me.txtFDistance.Size = New System.Drawing.Size(39, 15)
        CellStyle4.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.txtFDistance.Style = CellStyle4
        Me.txtFDistance.TabIndex = 4
        '
        'txtFPriceKbn
        '
        Me.txtFPriceKbn.Location = New System.Drawing.Point(497, 1)
        Me.txtFPriceKbn.Name = "txtFPriceKbn"
        Me.txtFPriceKbn.Size = New System.Drawing.Size(103, 15)
        CellStyle5.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.TopRight
        CellStyle5.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.txtFPriceKbn.Style = CellStyle5
        Me.txtFPriceKbn.TabIndex = 5
        '
        'txtFPrice
        '
        Me.txtFPrice.Location = New System.Drawing.Point(600, 1)
        Me.txtFPrice.Name = "txtFPrice"
        Me.txtFPrice.Size = New System.Drawing.Size(70, 15)
        CellStyle6.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.TopRight
        Me.txtFPrice.Style = CellStyle6
        Me.txtFPrice.TabIndex = 6
        '
        'txtFDate
        '
        Me.txtFDate.Location = New System.Drawing.Point(0, 1)
        Me.txtFDate.Name = "txtFDate"
        Me.txtFDate.Size = New System.Drawing.Size(40, 15)
        CellStyle7.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.txtFDate.Style = CellStyle7
        Me.txtFDate.TabIndex = 0
        '
        'columnHeaderSection1
        '
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).BackColor = System.Drawing.Color.Gainsboro
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.chcDate)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.chcDenpyouCode)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.chcCustomer)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.chcDistance)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.chcPriceKbn)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.chcPrice)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.chcMemo)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.chcDeliverType)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.columnHeaderCell1)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.ColumnHeaderCell2)
        CellStyle8.BackColor = System.Drawing.Color.Gainsboro
        Border1.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle8.Border = Border1
        CellStyle8.LineAdjustment = GrapeCity.Win.MultiRow.LineAdjustment.Inner
        CellStyle8.Multiline = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        CellStyle8.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.BottomLeft
        CellStyle8.UseCompatibleTextRendering = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        CellStyle8.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).DefaultCellStyle = CellStyle8
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Height = 30
        Me.columnHeaderSection1.Name = "columnHeaderSection1"
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Width = 820
        '
        'chcDate
        '
        Me.chcDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chcDate.Location = New System.Drawing.Point(0, 0)
        Me.chcDate.Name = "chcDate"
        Me.chcDate.Size = New System.Drawing.Size(40, 30)
        CellStyle9.BackColor = System.Drawing.Color.Gainsboro
        Border2.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle9.Border = Border2
        CellStyle9.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.BottomLeft
        CellStyle9.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle9.UseCompatibleTextRendering = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        Me.chcDate.Style = CellStyle9
        Me.chcDate.TabIndex = 0
        Me.chcDate.TabStop = False
        Me.chcDate.Value = "日付"
        '
        'chcDenpyouCode
        '
        Me.chcDenpyouCode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chcDenpyouCode.Location = New System.Drawing.Point(40, 0)
        Me.chcDenpyouCode.Name = "chcDenpyouCode"
        Me.chcDenpyouCode.Size = New System.Drawing.Size(108, 15)
        CellStyle10.BackColor = System.Drawing.Color.Gainsboro
        Border3.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.[Shared], System.Drawing.Color.DimGray)
        Border3.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border3.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border3.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle10.Border = Border3
        CellStyle10.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.BottomLeft
        CellStyle10.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle10.UseCompatibleTextRendering = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        Me.chcDenpyouCode.Style = CellStyle10
        Me.chcDenpyouCode.TabIndex = 1
        Me.chcDenpyouCode.TabStop = False
        Me.chcDenpyouCode.Value = "伝票番号"
        '
        'chcCustomer
        '
        Me.chcCustomer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chcCustomer.Location = New System.Drawing.Point(148, 0)
        Me.chcCustomer.Name = "chcCustomer"
        Me.chcCustomer.Size = New System.Drawing.Size(261, 30)
        CellStyle11.BackColor = System.Drawing.Color.Gainsboro
        Border4.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.[Shared], System.Drawing.Color.DimGray)
        Border4.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border4.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border4.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle11.Border = Border4
        CellStyle11.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.BottomLeft
        CellStyle11.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle11.UseCompatibleTextRendering = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        Me.chcCustomer.Style = CellStyle11
        Me.chcCustomer.TabIndex = 3
        Me.chcCustomer.TabStop = False
        Me.chcCustomer.Value = "宅配便名"
        '
        'chcDistance
        '
        Me.chcDistance.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chcDistance.Location = New System.Drawing.Point(458, 0)
        Me.chcDistance.Name = "chcDistance"
        Me.chcDistance.Size = New System.Drawing.Size(39, 30)
        CellStyle12.BackColor = System.Drawing.Color.Gainsboro
        Border5.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle12.Border = Border5
        CellStyle12.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.BottomLeft
        CellStyle12.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle12.UseCompatibleTextRendering = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        Me.chcDistance.Style = CellStyle12
        Me.chcDistance.TabIndex = 5
        Me.chcDistance.TabStop = False
        Me.chcDistance.Value = "個数"
        '
        'chcPriceKbn
        '
        Me.chcPriceKbn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chcPriceKbn.Location = New System.Drawing.Point(497, 0)
        Me.chcPriceKbn.Name = "chcPriceKbn"
        Me.chcPriceKbn.Size = New System.Drawing.Size(103, 30)
        CellStyle13.BackColor = System.Drawing.Color.Gainsboro
        Border6.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle13.Border = Border6
        CellStyle13.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.BottomLeft
        CellStyle13.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle13.UseCompatibleTextRendering = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        Me.chcPriceKbn.Style = CellStyle13
        Me.chcPriceKbn.TabIndex = 6
        Me.chcPriceKbn.TabStop = False
        Me.chcPriceKbn.Value = "料金種別"
        '
        'chcPrice
        '
        Me.chcPrice.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chcPrice.Location = New System.Drawing.Point(600, 0)
        Me.chcPrice.Name = "chcPrice"
        Me.chcPrice.Size = New System.Drawing.Size(70, 30)
        CellStyle14.BackColor = System.Drawing.Color.Gainsboro
        Border7.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle14.Border = Border7
        CellStyle14.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.BottomLeft
        CellStyle14.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle14.UseCompatibleTextRendering = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        Me.chcPrice.Style = CellStyle14
        Me.chcPrice.TabIndex = 7
        Me.chcPrice.TabStop = False
        Me.chcPrice.Value = "料金"
        '
        'chcMemo
        '
        Me.chcMemo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chcMemo.Location = New System.Drawing.Point(670, 0)
        Me.chcMemo.Name = "chcMemo"
        Me.chcMemo.Size = New System.Drawing.Size(150, 30)
        CellStyle15.BackColor = System.Drawing.Color.Gainsboro
        Border8.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle15.Border = Border8
        CellStyle15.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.BottomLeft
        CellStyle15.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle15.UseCompatibleTextRendering = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        Me.chcMemo.Style = CellStyle15
        Me.chcMemo.TabIndex = 8
        Me.chcMemo.TabStop = False
        Me.chcMemo.Value = "備考"
        '
        'chcDeliverType
        '
        Me.chcDeliverType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chcDeliverType.Location = New System.Drawing.Point(40, 15)
        Me.chcDeliverType.Name = "chcDeliverType"
        Me.chcDeliverType.Size = New System.Drawing.Size(108, 15)
        CellStyle16.BackColor = System.Drawing.Color.Gainsboro
        Border9.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border9.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border9.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border9.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.[Shared], System.Drawing.Color.DimGray)
        CellStyle16.Border = Border9
        CellStyle16.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle16.UseCompatibleTextRendering = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        Me.chcDeliverType.Style = CellStyle16
        Me.chcDeliverType.TabIndex = 2
        Me.chcDeliverType.TabStop = False
        Me.chcDeliverType.Value = "料金形態／便名"
        '
        'columnHeaderCell1
        '
        Me.columnHeaderCell1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell1.Location = New System.Drawing.Point(820, 0)
        Me.columnHeaderCell1.Name = "columnHeaderCell1"
        Me.columnHeaderCell1.Size = New System.Drawing.Size(20, 30)
        CellStyle17.BackColor = System.Drawing.Color.Gainsboro
        Border10.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle17.Border = Border10
        CellStyle17.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.BottomLeft
        CellStyle17.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle17.UseCompatibleTextRendering = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        Me.columnHeaderCell1.Style = CellStyle17
        Me.columnHeaderCell1.TabIndex = 10
        Me.columnHeaderCell1.TabStop = False
        Me.columnHeaderCell1.Value = "個数"
        Me.columnHeaderCell1.Visible = False
        '
        'txtDate
        '
        Me.txtDate.DataField = "service_date"
        Me.txtDate.Location = New System.Drawing.Point(0, 0)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.ResizeMode = GrapeCity.Win.MultiRow.ResizeMode.AutoHeight
        Me.txtDate.Size = New System.Drawing.Size(40, 15)
        CellStyle18.Padding = New System.Windows.Forms.Padding(1)
        CellStyle18.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.TopCenter
        Me.txtDate.Style = CellStyle18
        Me.txtDate.TabIndex = 0
        '
        'txtDenpyouCode
        '
        Me.txtDenpyouCode.DataField = "denpyou"
        Me.txtDenpyouCode.Location = New System.Drawing.Point(40, 0)
        Me.txtDenpyouCode.Name = "txtDenpyouCode"
        Me.txtDenpyouCode.ResizeMode = GrapeCity.Win.MultiRow.ResizeMode.AutoHeight
        Me.txtDenpyouCode.Size = New System.Drawing.Size(108, 15)
        CellStyle19.Padding = New System.Windows.Forms.Padding(1)
        CellStyle19.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.TopLeft
        CellStyle19.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.txtDenpyouCode.Style = CellStyle19
        Me.txtDenpyouCode.TabIndex = 1
        '
        'txtCustomerName
        '
        Me.txtCustomerName.DataField = "takuhaibin_mei"
        Me.txtCustomerName.Location = New System.Drawing.Point(148, 0)
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.ResizeMode = GrapeCity.Win.MultiRow.ResizeMode.AutoHeight
        Me.txtCustomerName.Size = New System.Drawing.Size(261, 15)
        CellStyle20.Padding = New System.Windows.Forms.Padding(1, 2, 1, 1)
        CellStyle20.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.TopLeft
        CellStyle20.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.txtCustomerName.Style = CellStyle20
        Me.txtCustomerName.TabIndex = 2
        Me.txtCustomerName.Value = "株式会社サンプル商事"
        '
        'txtDistance
        '
        Me.txtDistance.DataField = "takuhaibin_count"
        Me.txtDistance.Location = New System.Drawing.Point(458, 0)
        Me.txtDistance.Name = "txtDistance"
        Me.txtDistance.ResizeMode = GrapeCity.Win.MultiRow.ResizeMode.AutoHeight
        Me.txtDistance.Size = New System.Drawing.Size(39, 15)
        CellStyle21.Format = "#,###,##0"
        CellStyle21.Padding = New System.Windows.Forms.Padding(1, 2, 1, 1)
        CellStyle21.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.TopRight
        Me.txtDistance.Style = CellStyle21
        Me.txtDistance.TabIndex = 4
        '
        'txtPriceKbn
        '
        Me.txtPriceKbn.DataField = "ryoukin_kubun"
        Me.txtPriceKbn.Location = New System.Drawing.Point(497, 0)
        Me.txtPriceKbn.Name = "txtPriceKbn"
        Me.txtPriceKbn.ResizeMode = GrapeCity.Win.MultiRow.ResizeMode.AutoHeight
        Me.txtPriceKbn.Size = New System.Drawing.Size(103, 15)
        CellStyle22.Padding = New System.Windows.Forms.Padding(1, 2, 1, 1)
        CellStyle22.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.TopLeft
        CellStyle22.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.txtPriceKbn.Style = CellStyle22
        Me.txtPriceKbn.TabIndex = 5
        '
        'txtPrice
        '
        Me.txtPrice.DataField = "prices"
        Me.txtPrice.Location = New System.Drawing.Point(600, 0)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.ResizeMode = GrapeCity.Win.MultiRow.ResizeMode.AutoHeight
        Me.txtPrice.Size = New System.Drawing.Size(70, 15)
        CellStyle23.Padding = New System.Windows.Forms.Padding(1, 2, 1, 1)
        CellStyle23.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.TopRight
        Me.txtPrice.Style = CellStyle23
        Me.txtPrice.TabIndex = 6
        '
        'txtMemo
        '
        Me.txtMemo.DataField = "seikyuu_bikou"
        Me.txtMemo.Location = New System.Drawing.Point(670, 0)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.ResizeMode = GrapeCity.Win.MultiRow.ResizeMode.AutoHeight
        Me.txtMemo.Size = New System.Drawing.Size(150, 15)
        CellStyle24.Padding = New System.Windows.Forms.Padding(1)
        CellStyle24.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.TopLeft
        Me.txtMemo.Style = CellStyle24
        Me.txtMemo.TabIndex = 7
        Me.txtMemo.Value = "あああああいいいいいうううううえええええ"
        '
        'ryoukin_count
        '
        Me.ryoukin_count.DataField = "ryoukin_count"
        Me.ryoukin_count.Location = New System.Drawing.Point(820, 0)
        Me.ryoukin_count.Name = "ryoukin_count"
        Me.ryoukin_count.ResizeMode = GrapeCity.Win.MultiRow.ResizeMode.AutoHeight
        Me.ryoukin_count.Size = New System.Drawing.Size(20, 15)
        CellStyle25.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.TopLeft
        Me.ryoukin_count.Style = CellStyle25
        Me.ryoukin_count.TabIndex = 8
        Me.ryoukin_count.Visible = False
        '
        'kokyaku_count
        '
        Me.kokyaku_count.DataField = "kokyaku_count"
        Me.kokyaku_count.Location = New System.Drawing.Point(840, 0)
        Me.kokyaku_count.Name = "kokyaku_count"
        Me.kokyaku_count.Size = New System.Drawing.Size(19, 15)
        Me.kokyaku_count.TabIndex = 9
        '
        'txtFAddress
        '
        Me.txtFAddress.Location = New System.Drawing.Point(148, 1)
        Me.txtFAddress.Name = "txtFAddress"
        Me.txtFAddress.Size = New System.Drawing.Size(261, 15)
        Me.txtFAddress.TabIndex = 3
        '
        'textBoxCell1
        '
        Me.textBoxCell1.Location = New System.Drawing.Point(409, 1)
        Me.textBoxCell1.Name = "textBoxCell1"
        Me.textBoxCell1.Size = New System.Drawing.Size(49, 15)
        Me.textBoxCell1.TabIndex = 8
        '
        'ColumnHeaderCell2
        '
        Me.ColumnHeaderCell2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ColumnHeaderCell2.Location = New System.Drawing.Point(409, 0)
        Me.ColumnHeaderCell2.Name = "ColumnHeaderCell2"
        Me.ColumnHeaderCell2.Size = New System.Drawing.Size(49, 30)
        CellStyle26.BackColor = System.Drawing.Color.Gainsboro
        Border11.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle26.Border = Border11
        CellStyle26.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.BottomLeft
        CellStyle26.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle26.UseCompatibleTextRendering = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        Me.ColumnHeaderCell2.Style = CellStyle26
        Me.ColumnHeaderCell2.TabIndex = 11
        Me.ColumnHeaderCell2.TabStop = False
        Me.ColumnHeaderCell2.Value = "単価"
        '
        'TextBoxCell2
        '
        Me.TextBoxCell2.DataField = "takuhaibin_tanka"
        Me.TextBoxCell2.Location = New System.Drawing.Point(409, 0)
        Me.TextBoxCell2.Name = "TextBoxCell2"
        Me.TextBoxCell2.ResizeMode = GrapeCity.Win.MultiRow.ResizeMode.AutoHeight
        Me.TextBoxCell2.Size = New System.Drawing.Size(49, 15)
        CellStyle27.Format = "#,###,##0"
        CellStyle27.Padding = New System.Windows.Forms.Padding(1, 2, 1, 1)
        CellStyle27.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.TopRight
        Me.TextBoxCell2.Style = CellStyle27
        Me.TextBoxCell2.TabIndex = 10
        '
        'BillHomeDeliveryTemplate
        '
        Me.ColumnFooters.AddRange(New GrapeCity.Win.MultiRow.ColumnFooterSection() {Me.columnFooterSection1})
        Me.ColumnHeaders.AddRange(New GrapeCity.Win.MultiRow.ColumnHeaderSection() {Me.columnHeaderSection1})
        Me.Height = 61
        Me.Width = 820

    End Sub
    Friend WithEvents txtDate As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents txtDenpyouCode As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents txtCustomerName As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents txtDistance As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents txtPriceKbn As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents txtPrice As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents txtMemo As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents ryoukin_count As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents columnFooterSection1 As GrapeCity.Win.MultiRow.ColumnFooterSection
    Friend WithEvents txtFDenpyouCode As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents txtFDistance As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents txtFPriceKbn As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents txtFPrice As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents txtFDate As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents columnHeaderSection1 As GrapeCity.Win.MultiRow.ColumnHeaderSection
    Friend WithEvents chcDate As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents chcDenpyouCode As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents chcDistance As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents chcPriceKbn As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents chcPrice As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents chcMemo As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents chcDeliverType As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell1 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents chcCustomer As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents kokyaku_count As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents txtInTax As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents TextBoxCell2 As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents txtFAddress As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents textBoxCell1 As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents ColumnHeaderCell2 As GrapeCity.Win.MultiRow.ColumnHeaderCell
End Class
