<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Public Class RiderStandByEditTemplate
    Inherits GrapeCity.Win.MultiRow.Template

    'System.Windows.Forms.Cellコンポーネントをオーバーライドして、コンポーネントの一覧をクリーンアップします。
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
        Dim ColumnHeaderCell1 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Dim CellStyle1 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim ColumnHeaderCell2 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Dim CellStyle2 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim ColumnHeaderCell3 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Dim ColumnHeaderCell4 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Dim ColumnHeaderCell5 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Dim ColumnHeaderCell6 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Dim ColumnHeaderCell7 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Dim ColumnHeaderCell8 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Dim TextBoxCell1 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
        Dim TextBoxCell2 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
        Dim CellStyle3 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim ButtonCell1 As GrapeCity.Win.MultiRow.ButtonCell = New GrapeCity.Win.MultiRow.ButtonCell()
        Dim TextBoxCell3 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
        Dim TextBoxCell4 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
        Dim TextBoxCell5 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
        Dim TextBoxCell6 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
        Dim TextBoxCell7 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
        '
        'ColumnHeaderCell1
        '
        ColumnHeaderCell1.Location = New System.Drawing.Point(0, 0)
        ColumnHeaderCell1.Name = "colHeaderCell01"
        ColumnHeaderCell1.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        ColumnHeaderCell1.Size = New System.Drawing.Size(345, 22)
        CellStyle1.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        ColumnHeaderCell1.Style = CellStyle1
        ColumnHeaderCell1.TabIndex = 0
        ColumnHeaderCell1.TabStop = False
        ColumnHeaderCell1.Value = "待機場所"
        '
        'ColumnHeaderCell2
        '
        ColumnHeaderCell2.Location = New System.Drawing.Point(345, 0)
        ColumnHeaderCell2.Name = "colHeaderCell02"
        ColumnHeaderCell2.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        ColumnHeaderCell2.Size = New System.Drawing.Size(55, 22)
        CellStyle2.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        ColumnHeaderCell2.Style = CellStyle2
        ColumnHeaderCell2.TabIndex = 1
        ColumnHeaderCell2.TabStop = False
        ColumnHeaderCell2.Value = "表示順"
        '
        'ColumnHeaderCell3
        '
        ColumnHeaderCell3.Location = New System.Drawing.Point(400, 0)
        ColumnHeaderCell3.Name = "colHeaderCell03"
        ColumnHeaderCell3.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        ColumnHeaderCell3.Size = New System.Drawing.Size(65, 22)
        ColumnHeaderCell3.TabIndex = 2
        ColumnHeaderCell3.TabStop = False
        '
        'ColumnHeaderCell4
        '
        ColumnHeaderCell4.Location = New System.Drawing.Point(464, 0)
        ColumnHeaderCell4.Name = "colHeaderCell04"
        ColumnHeaderCell4.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        ColumnHeaderCell4.Size = New System.Drawing.Size(100, 22)
        ColumnHeaderCell4.TabIndex = 3
        ColumnHeaderCell4.TabStop = False
        ColumnHeaderCell4.Value = "（登録日時）"
        '
        'ColumnHeaderCell5
        '
        ColumnHeaderCell5.Location = New System.Drawing.Point(564, 0)
        ColumnHeaderCell5.Name = "colHeaderCell05"
        ColumnHeaderCell5.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        ColumnHeaderCell5.Size = New System.Drawing.Size(100, 22)
        ColumnHeaderCell5.TabIndex = 4
        ColumnHeaderCell5.TabStop = False
        ColumnHeaderCell5.Value = "（登録者）"
        '
        'ColumnHeaderCell6
        '
        ColumnHeaderCell6.Location = New System.Drawing.Point(664, 0)
        ColumnHeaderCell6.Name = "colHeaderCell06"
        ColumnHeaderCell6.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        ColumnHeaderCell6.Size = New System.Drawing.Size(100, 22)
        ColumnHeaderCell6.TabIndex = 5
        ColumnHeaderCell6.TabStop = False
        ColumnHeaderCell6.Value = "（更新日時）"
        '
        'ColumnHeaderCell7
        '
        ColumnHeaderCell7.Location = New System.Drawing.Point(764, 0)
        ColumnHeaderCell7.Name = "colHeaderCell07"
        ColumnHeaderCell7.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        ColumnHeaderCell7.Size = New System.Drawing.Size(100, 22)
        ColumnHeaderCell7.TabIndex = 6
        ColumnHeaderCell7.TabStop = False
        ColumnHeaderCell7.Value = "（更新者）"
        '
        'ColumnHeaderCell8
        '
        ColumnHeaderCell8.Location = New System.Drawing.Point(864, 0)
        ColumnHeaderCell8.Name = "colHeaderCell08"
        ColumnHeaderCell8.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        ColumnHeaderCell8.Size = New System.Drawing.Size(49, 22)
        ColumnHeaderCell8.TabIndex = 7
        ColumnHeaderCell8.TabStop = False
        ColumnHeaderCell8.Value = "（ID）"
        '
        'columnHeaderSection1
        '
        ColumnHeaderSection1.Cells.Add(ColumnHeaderCell1)
        ColumnHeaderSection1.Cells.Add(ColumnHeaderCell2)
        ColumnHeaderSection1.Cells.Add(ColumnHeaderCell3)
        ColumnHeaderSection1.Cells.Add(ColumnHeaderCell4)
        ColumnHeaderSection1.Cells.Add(ColumnHeaderCell5)
        ColumnHeaderSection1.Cells.Add(ColumnHeaderCell6)
        ColumnHeaderSection1.Cells.Add(ColumnHeaderCell7)
        ColumnHeaderSection1.Cells.Add(ColumnHeaderCell8)
        ColumnHeaderSection1.Height = 22
        ColumnHeaderSection1.Name = "columnHeaderSection1"
        Me.ColumnHeaders.AddRange(New GrapeCity.Win.MultiRow.ColumnHeaderSection() {ColumnHeaderSection1})
        '
        'TextBoxCell1
        '
        TextBoxCell1.DataField = "standby_locate"
        TextBoxCell1.Location = New System.Drawing.Point(0, 0)
        TextBoxCell1.Name = "textBoxCell01"
        TextBoxCell1.Size = New System.Drawing.Size(345, 22)
        TextBoxCell1.TabIndex = 0
        TextBoxCell1.TabStop = False
        '
        'TextBoxCell2
        '
        TextBoxCell2.DataField = "order_no"
        TextBoxCell2.Location = New System.Drawing.Point(345, 0)
        TextBoxCell2.Name = "textBoxCell02"
        TextBoxCell2.Size = New System.Drawing.Size(55, 22)
        CellStyle3.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        TextBoxCell2.Style = CellStyle3
        TextBoxCell2.TabIndex = 1
        TextBoxCell2.TabStop = False
        '
        'ButtonCell1
        '
        ButtonCell1.Location = New System.Drawing.Point(400, 0)
        ButtonCell1.Name = "btnCellDelete"
        ButtonCell1.Size = New System.Drawing.Size(65, 22)
        ButtonCell1.TabIndex = 2
        ButtonCell1.TabStop = False
        ButtonCell1.Value = "削除"
        '
        'TextBoxCell3
        '
        TextBoxCell3.DataField = "regist_date"
        TextBoxCell3.Location = New System.Drawing.Point(464, 0)
        TextBoxCell3.Name = "textBoxCell04"
        TextBoxCell3.Size = New System.Drawing.Size(100, 22)
        TextBoxCell3.TabIndex = 3
        TextBoxCell3.TabStop = False
        '
        'TextBoxCell4
        '
        TextBoxCell4.DataField = "regist_operator_id"
        TextBoxCell4.Location = New System.Drawing.Point(564, 0)
        TextBoxCell4.Name = "textBoxCell05"
        TextBoxCell4.Size = New System.Drawing.Size(100, 22)
        TextBoxCell4.TabIndex = 4
        TextBoxCell4.TabStop = False
        '
        'TextBoxCell5
        '
        TextBoxCell5.DataField = "update_date"
        TextBoxCell5.Location = New System.Drawing.Point(664, 0)
        TextBoxCell5.Name = "textBoxCell06"
        TextBoxCell5.Size = New System.Drawing.Size(100, 22)
        TextBoxCell5.TabIndex = 5
        TextBoxCell5.TabStop = False
        '
        'TextBoxCell6
        '
        TextBoxCell6.DataField = "update_operator_id"
        TextBoxCell6.Location = New System.Drawing.Point(764, 0)
        TextBoxCell6.Name = "textBoxCell07"
        TextBoxCell6.Size = New System.Drawing.Size(100, 22)
        TextBoxCell6.TabIndex = 6
        TextBoxCell6.TabStop = False
        '
        'TextBoxCell7
        '
        TextBoxCell7.DataField = "id"
        TextBoxCell7.Location = New System.Drawing.Point(864, 0)
        TextBoxCell7.Name = "id"
        TextBoxCell7.Size = New System.Drawing.Size(49, 22)
        TextBoxCell7.TabIndex = 7
        TextBoxCell7.TabStop = False
        '
        'Row
        '
        Me.Row.Cells.Add(TextBoxCell1)
        Me.Row.Cells.Add(TextBoxCell2)
        Me.Row.Cells.Add(ButtonCell1)
        Me.Row.Cells.Add(TextBoxCell3)
        Me.Row.Cells.Add(TextBoxCell4)
        Me.Row.Cells.Add(TextBoxCell5)
        Me.Row.Cells.Add(TextBoxCell6)
        Me.Row.Cells.Add(TextBoxCell7)
        Me.Row.Height = 22
        '
        'RiderStandByEditTemplate
        '
        Me.Width = 464

    End Sub

End Class
