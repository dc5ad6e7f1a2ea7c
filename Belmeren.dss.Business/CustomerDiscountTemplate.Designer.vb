<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Public Class CustomerDiscountTemplate
    Inherits GrapeCity.Win.MultiRow.Template

    'Template は、コンポーネント一覧をクリーンアップするオーバーライドです。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Dim ColumnHeaderSection1 As GrapeCity.Win.MultiRow.ColumnHeaderSection = New GrapeCity.Win.MultiRow.ColumnHeaderSection()
        Dim LabelCell1 As GrapeCity.Win.MultiRow.LabelCell = New GrapeCity.Win.MultiRow.LabelCell()
        Dim CellStyle1 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border1 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim LabelCell2 As GrapeCity.Win.MultiRow.LabelCell = New GrapeCity.Win.MultiRow.LabelCell()
        Dim CellStyle2 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border2 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim LabelCell3 As GrapeCity.Win.MultiRow.LabelCell = New GrapeCity.Win.MultiRow.LabelCell()
        Dim CellStyle3 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border3 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim RadioGroupCell1 As GrapeCity.Win.MultiRow.RadioGroupCell = New GrapeCity.Win.MultiRow.RadioGroupCell()
        Dim CellStyle4 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border4 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim NumericUpDownCell1 As GrapeCity.Win.MultiRow.NumericUpDownCell = New GrapeCity.Win.MultiRow.NumericUpDownCell()
        Dim CellStyle5 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim NumericUpDownCell2 As GrapeCity.Win.MultiRow.NumericUpDownCell = New GrapeCity.Win.MultiRow.NumericUpDownCell()
        Dim CellStyle6 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim LabelCell8 As GrapeCity.Win.MultiRow.LabelCell = New GrapeCity.Win.MultiRow.LabelCell()
        Dim CellStyle7 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border5 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim LabelCell9 As GrapeCity.Win.MultiRow.LabelCell = New GrapeCity.Win.MultiRow.LabelCell()
        Dim CellStyle8 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border6 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim LabelCell10 As GrapeCity.Win.MultiRow.LabelCell = New GrapeCity.Win.MultiRow.LabelCell()
        Dim CellStyle9 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border7 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        '
        'LabelCell1
        '
        LabelCell1.Location = New System.Drawing.Point(0, 0)
        LabelCell1.Name = "labelCell4"
        LabelCell1.Size = New System.Drawing.Size(110, 21)
        CellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Border1.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        Border1.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        Border1.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        Border1.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        CellStyle1.Border = Border1
        CellStyle1.ImeMode = System.Windows.Forms.ImeMode.Off
        CellStyle1.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        LabelCell1.Style = CellStyle1
        LabelCell1.TabIndex = 0
        LabelCell1.Value = "輸送形態"
        '
        'LabelCell2
        '
        LabelCell2.Location = New System.Drawing.Point(110, 0)
        LabelCell2.Name = "labelCell5"
        LabelCell2.Size = New System.Drawing.Size(115, 21)
        CellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Border2.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        Border2.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        Border2.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        Border2.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        CellStyle2.Border = Border2
        CellStyle2.ImeMode = System.Windows.Forms.ImeMode.Off
        CellStyle2.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        LabelCell2.Style = CellStyle2
        LabelCell2.TabIndex = 1
        LabelCell2.Value = "割引率"
        '
        'LabelCell3
        '
        LabelCell3.Location = New System.Drawing.Point(225, 0)
        LabelCell3.Name = "labelCell6"
        LabelCell3.Size = New System.Drawing.Size(115, 21)
        CellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Border3.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        Border3.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        Border3.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        Border3.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        CellStyle3.Border = Border3
        CellStyle3.ImeMode = System.Windows.Forms.ImeMode.Off
        CellStyle3.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        LabelCell3.Style = CellStyle3
        LabelCell3.TabIndex = 2
        LabelCell3.Value = "割引額"
        '
        'ColumnHeaderSection1
        '
        ColumnHeaderSection1.Cells.Add(LabelCell1)
        ColumnHeaderSection1.Cells.Add(LabelCell2)
        ColumnHeaderSection1.Cells.Add(LabelCell3)
        ColumnHeaderSection1.Height = 21
        ColumnHeaderSection1.Name = "columnHeaderSection1"
        '
        'CustomerDiscountTemplate
        '
        Me.ColumnHeaders.AddRange(New GrapeCity.Win.MultiRow.ColumnHeaderSection() {ColumnHeaderSection1})
        '
        'RadioGroupCell1
        '
        RadioGroupCell1.ColumnCount = 2
        RadioGroupCell1.DataField = "waribiki_shiyou_kubun_id"
        RadioGroupCell1.Items.Add(" ")
        RadioGroupCell1.Items.Add(" ")
        RadioGroupCell1.Location = New System.Drawing.Point(110, 0)
        RadioGroupCell1.Name = "rdoDiscountType"
        RadioGroupCell1.Size = New System.Drawing.Size(230, 30)
        CellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Border4.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        Border4.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        Border4.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        Border4.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        CellStyle4.Border = Border4
        CellStyle4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        CellStyle4.ImeMode = System.Windows.Forms.ImeMode.Off
        CellStyle4.Margin = New System.Windows.Forms.Padding(0)
        CellStyle4.Padding = New System.Windows.Forms.Padding(5, 3, 3, 3)
        CellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        RadioGroupCell1.Style = CellStyle4
        RadioGroupCell1.TabIndex = 1
        RadioGroupCell1.Value = 0
        '
        'NumericUpDownCell1
        '
        NumericUpDownCell1.DataField = "waribiki_ritsu"
        NumericUpDownCell1.DecimalPlaces = 2
        NumericUpDownCell1.Location = New System.Drawing.Point(140, 5)
        NumericUpDownCell1.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        NumericUpDownCell1.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        NumericUpDownCell1.Name = "numRate"
        NumericUpDownCell1.Size = New System.Drawing.Size(58, 20)
        CellStyle5.BackColor = System.Drawing.SystemColors.Window
        CellStyle5.DisabledBackColor = System.Drawing.Color.AliceBlue
        CellStyle5.DisabledForeColor = System.Drawing.Color.Gray
        CellStyle5.ImeMode = System.Windows.Forms.ImeMode.Disable
        CellStyle5.Multiline = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        CellStyle5.NullValue = New Decimal(New Integer() {0, 0, 0, 0})
        CellStyle5.SelectionBackColor = System.Drawing.SystemColors.Window
        CellStyle5.SelectionForeColor = System.Drawing.SystemColors.WindowText
        CellStyle5.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        NumericUpDownCell1.Style = CellStyle5
        NumericUpDownCell1.TabIndex = 2
        '
        'NumericUpDownCell2
        '
        NumericUpDownCell2.DataField = "waribiki_gaku"
        NumericUpDownCell2.Location = New System.Drawing.Point(247, 5)
        NumericUpDownCell2.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        NumericUpDownCell2.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        NumericUpDownCell2.Name = "numPrice"
        NumericUpDownCell2.Size = New System.Drawing.Size(68, 20)
        CellStyle6.BackColor = System.Drawing.SystemColors.Window
        CellStyle6.DisabledBackColor = System.Drawing.Color.AliceBlue
        CellStyle6.DisabledForeColor = System.Drawing.Color.Gray
        CellStyle6.Format = "#,##0"
        CellStyle6.ImeMode = System.Windows.Forms.ImeMode.Disable
        CellStyle6.Multiline = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        CellStyle6.NullValue = New Decimal(New Integer() {0, 0, 0, 0})
        CellStyle6.SelectionBackColor = System.Drawing.SystemColors.Window
        CellStyle6.SelectionForeColor = System.Drawing.SystemColors.WindowText
        CellStyle6.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        NumericUpDownCell2.Style = CellStyle6
        NumericUpDownCell2.TabIndex = 4
        NumericUpDownCell2.ThousandsSeparator = True
        '
        'LabelCell8
        '
        LabelCell8.Location = New System.Drawing.Point(318, 6)
        LabelCell8.Name = "labelCell1"
        LabelCell8.Size = New System.Drawing.Size(21, 21)
        CellStyle7.BackColor = System.Drawing.Color.Transparent
        CellStyle7.Border = Border5
        CellStyle7.ImeMode = System.Windows.Forms.ImeMode.Off
        CellStyle7.SelectionBackColor = System.Drawing.Color.Transparent
        CellStyle7.SelectionForeColor = System.Drawing.SystemColors.WindowText
        LabelCell8.Style = CellStyle7
        LabelCell8.TabIndex = 5
        LabelCell8.TabStop = False
        LabelCell8.Value = "円"
        '
        'LabelCell9
        '
        LabelCell9.Location = New System.Drawing.Point(204, 6)
        LabelCell9.Name = "labelCell2"
        LabelCell9.Size = New System.Drawing.Size(13, 21)
        CellStyle8.BackColor = System.Drawing.Color.Transparent
        CellStyle8.Border = Border6
        CellStyle8.ImeMode = System.Windows.Forms.ImeMode.Off
        CellStyle8.SelectionBackColor = System.Drawing.Color.Transparent
        CellStyle8.SelectionForeColor = System.Drawing.SystemColors.WindowText
        LabelCell9.Style = CellStyle8
        LabelCell9.TabIndex = 3
        LabelCell9.TabStop = False
        LabelCell9.Value = "%"
        '
        'LabelCell10
        '
        LabelCell10.DataField = "pattern_name"
        LabelCell10.Location = New System.Drawing.Point(0, 0)
        LabelCell10.Name = "labelCell3"
        LabelCell10.Size = New System.Drawing.Size(110, 30)
        CellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Border7.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        Border7.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        Border7.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        Border7.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.RoyalBlue)
        CellStyle9.Border = Border7
        CellStyle9.ImeMode = System.Windows.Forms.ImeMode.Off
        CellStyle9.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        CellStyle9.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        CellStyle9.SelectionForeColor = System.Drawing.SystemColors.WindowText
        CellStyle9.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        LabelCell10.Style = CellStyle9
        LabelCell10.TabIndex = 0
        '
        'Row
        '
        Me.Row.Cells.Add(RadioGroupCell1)
        Me.Row.Cells.Add(NumericUpDownCell1)
        Me.Row.Cells.Add(NumericUpDownCell2)
        Me.Row.Cells.Add(LabelCell8)
        Me.Row.Cells.Add(LabelCell9)
        Me.Row.Cells.Add(LabelCell10)
        Me.Row.Height = 30
        Me.Width = 340

    End Sub
End Class
