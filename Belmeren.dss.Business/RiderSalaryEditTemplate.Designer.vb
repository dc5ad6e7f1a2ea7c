<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class RiderSalaryEditTemplate
    Inherits GrapeCity.Win.MultiRow.Template

    'テンプレートがコンポーネントの一覧をクリーンアップするのに使用します。
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Dim CellStyle1 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim CellStyle2 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim CellStyle3 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim CellStyle4 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim CellStyle5 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim CellStyle6 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim CellStyle7 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim CellStyle8 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim CellStyle9 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim CellStyle10 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim CellStyle11 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim CellStyle12 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim CellStyle13 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Me.columnHeaderSection1 = New GrapeCity.Win.MultiRow.ColumnHeaderSection
        Me.columnHeaderCell1 = New GrapeCity.Win.MultiRow.ColumnHeaderCell
        Me.columnHeaderCell2 = New GrapeCity.Win.MultiRow.ColumnHeaderCell
        Me.columnHeaderCell3 = New GrapeCity.Win.MultiRow.ColumnHeaderCell
        Me.columnHeaderCell4 = New GrapeCity.Win.MultiRow.ColumnHeaderCell
        Me.columnHeaderCell5 = New GrapeCity.Win.MultiRow.ColumnHeaderCell
        Me.columnHeaderCell6 = New GrapeCity.Win.MultiRow.ColumnHeaderCell
        Me.columnHeaderCell7 = New GrapeCity.Win.MultiRow.ColumnHeaderCell
        Me.columnHeaderDeleteButton = New GrapeCity.Win.MultiRow.ColumnHeaderCell
        Me.textBoxCell1 = New GrapeCity.Win.MultiRow.TextBoxCell
        Me.textBoxCell2 = New GrapeCity.Win.MultiRow.TextBoxCell
        Me.textBoxCell3 = New GrapeCity.Win.MultiRow.TextBoxCell
        Me.textBoxCell4 = New GrapeCity.Win.MultiRow.TextBoxCell
        Me.textBoxCell5 = New GrapeCity.Win.MultiRow.TextBoxCell
        Me.textBoxCell6 = New GrapeCity.Win.MultiRow.TextBoxCell
        Me.id = New GrapeCity.Win.MultiRow.TextBoxCell
        Me.btnCellDelete = New GrapeCity.Win.MultiRow.ButtonCell
        Me.ColumnHeaderCell8 = New GrapeCity.Win.MultiRow.ColumnHeaderCell
        Me.TextBoxCell7 = New GrapeCity.Win.MultiRow.TextBoxCell
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.textBoxCell1)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.textBoxCell2)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.textBoxCell3)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.textBoxCell4)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.textBoxCell5)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.textBoxCell6)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.id)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.btnCellDelete)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.TextBoxCell7)
        Me.Row.Height = 22
        '
        'columnHeaderSection1
        '
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).BackColor = System.Drawing.Color.WhiteSmoke
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.columnHeaderCell1)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.columnHeaderCell2)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.columnHeaderCell3)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.columnHeaderCell4)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.columnHeaderCell5)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.columnHeaderCell6)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.columnHeaderCell7)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.columnHeaderDeleteButton)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.ColumnHeaderCell8)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Height = 22
        Me.columnHeaderSection1.Name = "columnHeaderSection1"
        '
        'columnHeaderCell1
        '
        Me.columnHeaderCell1.Location = New System.Drawing.Point(0, 0)
        Me.columnHeaderCell1.Name = "columnHeaderCell1"
        Me.columnHeaderCell1.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.columnHeaderCell1.Size = New System.Drawing.Size(110, 22)
        CellStyle1.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell1.Style = CellStyle1
        Me.columnHeaderCell1.TabIndex = 0
        Me.columnHeaderCell1.TabStop = False
        CType(Me.columnHeaderCell1, GrapeCity.Win.MultiRow.HeaderCell).Value = "開始年月日"
        '
        'columnHeaderCell2
        '
        Me.columnHeaderCell2.Location = New System.Drawing.Point(110, 0)
        Me.columnHeaderCell2.Name = "columnHeaderCell2"
        Me.columnHeaderCell2.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.columnHeaderCell2.Size = New System.Drawing.Size(110, 22)
        CellStyle2.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell2.Style = CellStyle2
        Me.columnHeaderCell2.TabIndex = 1
        Me.columnHeaderCell2.TabStop = False
        CType(Me.columnHeaderCell2, GrapeCity.Win.MultiRow.HeaderCell).Value = "終了年月日"
        '
        'columnHeaderCell3
        '
        Me.columnHeaderCell3.Location = New System.Drawing.Point(220, 0)
        Me.columnHeaderCell3.Name = "columnHeaderCell3"
        Me.columnHeaderCell3.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.columnHeaderCell3.Size = New System.Drawing.Size(90, 22)
        CellStyle3.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell3.Style = CellStyle3
        Me.columnHeaderCell3.TabIndex = 2
        Me.columnHeaderCell3.TabStop = False
        CType(Me.columnHeaderCell3, GrapeCity.Win.MultiRow.HeaderCell).Value = "基本請負額"
        '
        'columnHeaderCell4
        '
        Me.columnHeaderCell4.Location = New System.Drawing.Point(310, 0)
        Me.columnHeaderCell4.Name = "columnHeaderCell4"
        Me.columnHeaderCell4.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.columnHeaderCell4.Size = New System.Drawing.Size(60, 22)
        CellStyle4.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell4.Style = CellStyle4
        Me.columnHeaderCell4.TabIndex = 3
        Me.columnHeaderCell4.TabStop = False
        CType(Me.columnHeaderCell4, GrapeCity.Win.MultiRow.HeaderCell).Value = "歩合"
        '
        'columnHeaderCell5
        '
        Me.columnHeaderCell5.Location = New System.Drawing.Point(370, 0)
        Me.columnHeaderCell5.Name = "columnHeaderCell5"
        Me.columnHeaderCell5.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.columnHeaderCell5.Size = New System.Drawing.Size(90, 22)
        CellStyle5.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell5.Style = CellStyle5
        Me.columnHeaderCell5.TabIndex = 4
        Me.columnHeaderCell5.TabStop = False
        CType(Me.columnHeaderCell5, GrapeCity.Win.MultiRow.HeaderCell).Value = "天引き金額"
        '
        'columnHeaderCell6
        '
        Me.columnHeaderCell6.Location = New System.Drawing.Point(634, 0)
        Me.columnHeaderCell6.Name = "columnHeaderCell6"
        Me.columnHeaderCell6.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.columnHeaderCell6.Size = New System.Drawing.Size(100, 22)
        Me.columnHeaderCell6.TabIndex = 5
        Me.columnHeaderCell6.TabStop = False
        CType(Me.columnHeaderCell6, GrapeCity.Win.MultiRow.HeaderCell).Value = "日払い上限額"
        Me.columnHeaderCell6.Visible = False
        '
        'columnHeaderCell7
        '
        Me.columnHeaderCell7.Location = New System.Drawing.Point(660, 0)
        Me.columnHeaderCell7.Name = "columnHeaderCell7"
        Me.columnHeaderCell7.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.columnHeaderCell7.Size = New System.Drawing.Size(40, 22)
        Me.columnHeaderCell7.TabIndex = 6
        Me.columnHeaderCell7.TabStop = False
        CType(Me.columnHeaderCell7, GrapeCity.Win.MultiRow.HeaderCell).Value = "ID"
        '
        'columnHeaderDeleteButton
        '
        Me.columnHeaderDeleteButton.Location = New System.Drawing.Point(550, 0)
        Me.columnHeaderDeleteButton.Name = "columnHeaderDeleteButton"
        Me.columnHeaderDeleteButton.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.columnHeaderDeleteButton.Size = New System.Drawing.Size(80, 22)
        Me.columnHeaderDeleteButton.TabIndex = 7
        Me.columnHeaderDeleteButton.TabStop = False
        '
        'textBoxCell1
        '
        Me.textBoxCell1.DataField = "begin_date"
        Me.textBoxCell1.Location = New System.Drawing.Point(0, 0)
        Me.textBoxCell1.Name = "textBoxCell1"
        Me.textBoxCell1.Size = New System.Drawing.Size(110, 22)
        CellStyle6.Format = "d"
        CellStyle6.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.textBoxCell1.Style = CellStyle6
        Me.textBoxCell1.TabIndex = 0
        Me.textBoxCell1.TabStop = False
        '
        'textBoxCell2
        '
        Me.textBoxCell2.DataField = "end_date"
        Me.textBoxCell2.Location = New System.Drawing.Point(110, 0)
        Me.textBoxCell2.Name = "textBoxCell2"
        Me.textBoxCell2.Size = New System.Drawing.Size(110, 22)
        CellStyle7.Format = "d"
        CellStyle7.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.textBoxCell2.Style = CellStyle7
        Me.textBoxCell2.TabIndex = 1
        Me.textBoxCell2.TabStop = False
        '
        'textBoxCell3
        '
        Me.textBoxCell3.DataField = "contract_base"
        Me.textBoxCell3.Location = New System.Drawing.Point(220, 0)
        Me.textBoxCell3.MaxLength = 20
        Me.textBoxCell3.Name = "textBoxCell3"
        Me.textBoxCell3.Size = New System.Drawing.Size(90, 22)
        CellStyle8.Format = "c"
        CellStyle8.Padding = New System.Windows.Forms.Padding(1, 1, 5, 1)
        CellStyle8.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.textBoxCell3.Style = CellStyle8
        Me.textBoxCell3.TabIndex = 2
        Me.textBoxCell3.TabStop = False
        '
        'textBoxCell4
        '
        Me.textBoxCell4.DataField = "rate"
        Me.textBoxCell4.Location = New System.Drawing.Point(310, 0)
        Me.textBoxCell4.Name = "textBoxCell4"
        Me.textBoxCell4.Size = New System.Drawing.Size(60, 22)
        CellStyle9.Format = "p"
        CellStyle9.Padding = New System.Windows.Forms.Padding(1, 1, 5, 1)
        CellStyle9.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.textBoxCell4.Style = CellStyle9
        Me.textBoxCell4.TabIndex = 3
        Me.textBoxCell4.TabStop = False
        '
        'textBoxCell5
        '
        Me.textBoxCell5.DataField = "deduction"
        Me.textBoxCell5.Location = New System.Drawing.Point(370, 0)
        Me.textBoxCell5.MaxLength = 20
        Me.textBoxCell5.Name = "textBoxCell5"
        Me.textBoxCell5.Size = New System.Drawing.Size(90, 22)
        CellStyle10.Format = "c"
        CellStyle10.Padding = New System.Windows.Forms.Padding(1, 1, 5, 1)
        CellStyle10.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.textBoxCell5.Style = CellStyle10
        Me.textBoxCell5.TabIndex = 4
        Me.textBoxCell5.TabStop = False
        '
        'textBoxCell6
        '
        Me.textBoxCell6.DataField = "max_daily_wages"
        Me.textBoxCell6.Location = New System.Drawing.Point(633, 0)
        Me.textBoxCell6.MaxLength = 20
        Me.textBoxCell6.Name = "textBoxCell6"
        Me.textBoxCell6.Size = New System.Drawing.Size(100, 22)
        CellStyle11.Format = "c"
        CellStyle11.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.textBoxCell6.Style = CellStyle11
        Me.textBoxCell6.TabIndex = 5
        Me.textBoxCell6.TabStop = False
        Me.textBoxCell6.Visible = False
        '
        'id
        '
        Me.id.DataField = "id"
        Me.id.Location = New System.Drawing.Point(660, 0)
        Me.id.MaxLength = 20
        Me.id.Name = "id"
        Me.id.Size = New System.Drawing.Size(40, 22)
        Me.id.TabIndex = 6
        Me.id.TabStop = False
        '
        'btnCellDelete
        '
        Me.btnCellDelete.Location = New System.Drawing.Point(550, 0)
        Me.btnCellDelete.Name = "btnCellDelete"
        Me.btnCellDelete.Size = New System.Drawing.Size(80, 22)
        Me.btnCellDelete.TabIndex = 7
        Me.btnCellDelete.TabStop = False
        Me.btnCellDelete.Value = "削除"
        '
        'ColumnHeaderCell8
        '
        Me.ColumnHeaderCell8.Location = New System.Drawing.Point(460, 0)
        Me.ColumnHeaderCell8.Name = "ColumnHeaderCell8"
        Me.ColumnHeaderCell8.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.ColumnHeaderCell8.Size = New System.Drawing.Size(90, 22)
        CellStyle12.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.ColumnHeaderCell8.Style = CellStyle12
        Me.ColumnHeaderCell8.TabIndex = 8
        Me.ColumnHeaderCell8.TabStop = False
        CType(Me.ColumnHeaderCell8, GrapeCity.Win.MultiRow.HeaderCell).Value = "日払い上限額"
        '
        'TextBoxCell7
        '
        Me.TextBoxCell7.DataField = "max_daily_wages"
        Me.TextBoxCell7.Location = New System.Drawing.Point(460, 0)
        Me.TextBoxCell7.MaxLength = 20
        Me.TextBoxCell7.Name = "TextBoxCell7"
        Me.TextBoxCell7.Size = New System.Drawing.Size(90, 22)
        CellStyle13.Format = "c"
        CellStyle13.Padding = New System.Windows.Forms.Padding(1, 1, 5, 1)
        CellStyle13.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.TextBoxCell7.Style = CellStyle13
        Me.TextBoxCell7.TabIndex = 8
        Me.TextBoxCell7.TabStop = False
        '
        'RiderSalaryEditTemplate
        '
        Me.ColumnHeaders.AddRange(New GrapeCity.Win.MultiRow.ColumnHeaderSection() {Me.columnHeaderSection1})
        Me.Width = 630

    End Sub
    Friend WithEvents textBoxCell1 As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents textBoxCell2 As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents textBoxCell3 As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents textBoxCell4 As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents textBoxCell5 As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents textBoxCell6 As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents id As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents btnCellDelete As GrapeCity.Win.MultiRow.ButtonCell
    Friend WithEvents columnHeaderSection1 As GrapeCity.Win.MultiRow.ColumnHeaderSection
    Friend WithEvents columnHeaderCell1 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell2 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell3 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell4 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell5 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell6 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell7 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderDeleteButton As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents TextBoxCell7 As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents ColumnHeaderCell8 As GrapeCity.Win.MultiRow.ColumnHeaderCell

End Class
