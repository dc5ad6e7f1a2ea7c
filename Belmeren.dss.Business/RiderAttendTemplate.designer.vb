#Region "Imports ステートメント"

Imports GrapeCity.Win.MultiRow

#End Region '========================================================================================================================
'
'   Description: MultiRow SheetView Template for Designer
'
'=========================================================================================================================
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<System.ComponentModel.ToolboxItem(False)>
Public Class RiderAttendTemplate
	Inherits GrapeCity.Win.MultiRow.Template

	Public Sub New()
		' この呼び出しは Windows フォーム デザイナで必要です。
		Me.InitializeComponent()
	End Sub

	' コンポーネント デザイナーで必要な処理
	Private components As System.ComponentModel.IContainer

	' メモ: 以下のプロシージャはコンポーネント デザイナーで必要です。
	' 変更する場合は、コンポーネント デザイナーを使用して行ってください。
	' コード エディターを使って変更しないでください。

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso Not (components Is Nothing) Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Private Sub InitializeComponent()
		Dim columnHeaderSection1 As GrapeCity.Win.MultiRow.ColumnHeaderSection = New GrapeCity.Win.MultiRow.ColumnHeaderSection()
		Dim columnHeaderCell1 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
		Dim cellStyle1 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
		Dim border1 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
		Dim columnHeaderCell2 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
		Dim cellStyle2 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
		Dim border2 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
		Dim columnHeaderCell3 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
		Dim cellStyle3 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
		Dim border3 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
		Dim columnHeaderCell4 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
		Dim cellStyle4 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
		Dim border4 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
		Dim columnHeaderCell5 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
		Dim cellStyle5 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
		Dim border5 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
		Dim columnHeaderCell6 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
		Dim cellStyle6 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
		Dim border6 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
		Dim columnHeaderCell7 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
		Dim cellStyle7 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
		Dim border7 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
		Dim columnHeaderCell8 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
		Dim cellStyle8 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
		Dim border8 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
		Dim columnHeaderCell9 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
		Dim cellStyle9 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
		Dim border9 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
		Dim textBoxCell1 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
		Dim cellStyle10 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
		Dim textBoxCell2 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
		Dim cellStyle11 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
		Dim textBoxCell3 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
		Dim cellStyle12 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
		Dim textBoxCell4 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
		Dim textBoxCell5 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
		Dim textBoxCell6 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
		Dim textBoxCell7 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
		Dim textBoxCell8 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
		Dim textBoxCell9 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
		columnHeaderCell1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		columnHeaderCell1.Location = New System.Drawing.Point(0, 0)
		columnHeaderCell1.Name = "columnHeaderCell1"
		columnHeaderCell1.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.Default
		columnHeaderCell1.Size = New System.Drawing.Size(85, 20)
		columnHeaderCell1.SortCellIndex = 0
		columnHeaderCell1.SortMode = GrapeCity.Win.MultiRow.SortMode.NotSortable
		cellStyle1.BackColor = System.Drawing.Color.Gainsboro
		border1.All = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
		cellStyle1.Border = border1
		cellStyle1.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
		columnHeaderCell1.Style = cellStyle1
		columnHeaderCell1.TabIndex = 0
		columnHeaderCell1.Value = "配送者コード"
		columnHeaderCell2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		columnHeaderCell2.Location = New System.Drawing.Point(85, 0)
		columnHeaderCell2.Name = "columnHeaderCell2"
		columnHeaderCell2.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.Default
		columnHeaderCell2.Size = New System.Drawing.Size(140, 20)
		columnHeaderCell2.SortCellIndex = 1
		columnHeaderCell2.SortMode = GrapeCity.Win.MultiRow.SortMode.NotSortable
		cellStyle2.BackColor = System.Drawing.Color.Gainsboro
		border2.All = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
		cellStyle2.Border = border2
		cellStyle2.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
		columnHeaderCell2.Style = cellStyle2
		columnHeaderCell2.TabIndex = 1
		columnHeaderCell2.Value = "配送者名"
		columnHeaderCell3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		columnHeaderCell3.Location = New System.Drawing.Point(225, 0)
		columnHeaderCell3.Name = "columnHeaderCell3"
		columnHeaderCell3.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.Default
		columnHeaderCell3.Size = New System.Drawing.Size(40, 20)
		columnHeaderCell3.SortCellIndex = 2
		columnHeaderCell3.SortMode = GrapeCity.Win.MultiRow.SortMode.NotSortable
		cellStyle3.BackColor = System.Drawing.Color.Gainsboro
		border3.All = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
		cellStyle3.Border = border3
		cellStyle3.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
		columnHeaderCell3.Style = cellStyle3
		columnHeaderCell3.TabIndex = 2
		columnHeaderCell3.Value = "勤怠"
		columnHeaderCell4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		columnHeaderCell4.Location = New System.Drawing.Point(265, 0)
		columnHeaderCell4.Name = "columnHeaderCell4"
		columnHeaderCell4.Size = New System.Drawing.Size(30, 20)
		cellStyle4.BackColor = System.Drawing.Color.Gainsboro
		border4.All = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
		cellStyle4.Border = border4
		columnHeaderCell4.Style = cellStyle4
		columnHeaderCell4.TabIndex = 3
		columnHeaderCell4.Value = "ID"
		columnHeaderCell5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		columnHeaderCell5.Location = New System.Drawing.Point(281, 0)
		columnHeaderCell5.Name = "columnHeaderCell5"
		columnHeaderCell5.Size = New System.Drawing.Size(75, 20)
		cellStyle5.BackColor = System.Drawing.Color.Gainsboro
		border5.All = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
		cellStyle5.Border = border5
		columnHeaderCell5.Style = cellStyle5
		columnHeaderCell5.TabIndex = 4
		columnHeaderCell5.Value = "勤怠ID"
		columnHeaderCell6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		columnHeaderCell6.Location = New System.Drawing.Point(345, 0)
		columnHeaderCell6.Name = "columnHeaderCell6"
		columnHeaderCell6.Size = New System.Drawing.Size(75, 20)
		cellStyle6.BackColor = System.Drawing.Color.Gainsboro
		border6.All = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
		cellStyle6.Border = border6
		columnHeaderCell6.Style = cellStyle6
		columnHeaderCell6.TabIndex = 5
		columnHeaderCell6.Value = "mailアドレス"
		columnHeaderCell7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		columnHeaderCell7.Location = New System.Drawing.Point(420, 0)
		columnHeaderCell7.Name = "columnHeaderCell7"
		columnHeaderCell7.Size = New System.Drawing.Size(75, 20)
		cellStyle7.BackColor = System.Drawing.Color.Gainsboro
		border7.All = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
		cellStyle7.Border = border7
		columnHeaderCell7.Style = cellStyle7
		columnHeaderCell7.TabIndex = 6
		columnHeaderCell7.Value = "配車ｸﾞﾙｰﾌﾟ"
		columnHeaderCell8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		columnHeaderCell8.Location = New System.Drawing.Point(495, 0)
		columnHeaderCell8.Name = "columnHeaderCell8"
		columnHeaderCell8.Size = New System.Drawing.Size(75, 20)
		cellStyle8.BackColor = System.Drawing.Color.Gainsboro
		border8.All = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
		cellStyle8.Border = border8
		columnHeaderCell8.Style = cellStyle8
		columnHeaderCell8.TabIndex = 7
		columnHeaderCell8.Value = "待機場所ID"
		columnHeaderCell9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		columnHeaderCell9.Location = New System.Drawing.Point(570, 0)
		columnHeaderCell9.Name = "columnHeaderCell9"
		columnHeaderCell9.Size = New System.Drawing.Size(60, 20)
		cellStyle9.BackColor = System.Drawing.Color.Gainsboro
		border9.All = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
		cellStyle9.Border = border9
		columnHeaderCell9.Style = cellStyle9
		columnHeaderCell9.TabIndex = 8
		columnHeaderCell9.Value = "待機場所"
		columnHeaderSection1.Cells.Add(columnHeaderCell1)
		columnHeaderSection1.Cells.Add(columnHeaderCell2)
		columnHeaderSection1.Cells.Add(columnHeaderCell3)
		columnHeaderSection1.Cells.Add(columnHeaderCell4)
		columnHeaderSection1.Cells.Add(columnHeaderCell5)
		columnHeaderSection1.Cells.Add(columnHeaderCell6)
		columnHeaderSection1.Cells.Add(columnHeaderCell7)
		columnHeaderSection1.Cells.Add(columnHeaderCell8)
		columnHeaderSection1.Cells.Add(columnHeaderCell9)
		columnHeaderSection1.Height = 20
		columnHeaderSection1.Name = "columnHeaderSection1"
		Me.ColumnHeaders.AddRange(New GrapeCity.Win.MultiRow.ColumnHeaderSection() {columnHeaderSection1})
		textBoxCell1.DataField = "rider_code"
		textBoxCell1.Location = New System.Drawing.Point(0, 0)
		textBoxCell1.Name = "rider_code"
		textBoxCell1.Size = New System.Drawing.Size(85, 21)
		cellStyle10.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
		textBoxCell1.Style = cellStyle10
		textBoxCell1.TabIndex = 0
		textBoxCell1.Value = "rider_code"
		textBoxCell2.DataField = "rider_mei"
		textBoxCell2.Location = New System.Drawing.Point(85, 0)
		textBoxCell2.Name = "rider_mei"
		textBoxCell2.Size = New System.Drawing.Size(140, 21)
		cellStyle11.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
		textBoxCell2.Style = cellStyle11
		textBoxCell2.TabIndex = 1
		textBoxCell2.Value = "rider_mei"
		textBoxCell3.DataField = "kintai"
		textBoxCell3.Location = New System.Drawing.Point(225, 0)
		textBoxCell3.Name = "kintai"
		textBoxCell3.Size = New System.Drawing.Size(40, 21)
		cellStyle12.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
		textBoxCell3.Style = cellStyle12
		textBoxCell3.TabIndex = 2
		textBoxCell3.Value = "kintai"
		textBoxCell4.DataField = "id"
		textBoxCell4.Location = New System.Drawing.Point(265, 0)
		textBoxCell4.Name = "id"
		textBoxCell4.Size = New System.Drawing.Size(30, 21)
		textBoxCell4.TabIndex = 3
		textBoxCell4.Value = "id"
		textBoxCell5.DataField = "rider_kintai_id"
		textBoxCell5.Location = New System.Drawing.Point(281, 0)
		textBoxCell5.Name = "rider_kintai_id"
		textBoxCell5.Size = New System.Drawing.Size(75, 21)
		textBoxCell5.TabIndex = 4
		textBoxCell5.Value = "rider_kintai_id"
		textBoxCell6.DataField = "cellular_mail"
		textBoxCell6.Location = New System.Drawing.Point(345, 0)
		textBoxCell6.Name = "cellular_mail"
		textBoxCell6.Size = New System.Drawing.Size(75, 21)
		textBoxCell6.TabIndex = 5
		textBoxCell6.Value = "cellular_mail"
		textBoxCell7.DataField = "group_name"
		textBoxCell7.Location = New System.Drawing.Point(420, 0)
		textBoxCell7.Name = "group_name"
		textBoxCell7.Size = New System.Drawing.Size(75, 21)
		textBoxCell7.TabIndex = 6
		textBoxCell7.Value = "group_name"
		textBoxCell8.DataField = "rider_standby_id"
		textBoxCell8.Location = New System.Drawing.Point(495, 0)
		textBoxCell8.Name = "rider_standby_id"
		textBoxCell8.Size = New System.Drawing.Size(75, 21)
		textBoxCell8.TabIndex = 7
		textBoxCell8.Value = "rider_standby_id"
		textBoxCell9.DataField = "standby_locate"
		textBoxCell9.Location = New System.Drawing.Point(570, 0)
		textBoxCell9.Name = "standby_locate"
		textBoxCell9.Size = New System.Drawing.Size(60, 21)
		textBoxCell9.TabIndex = 8
		textBoxCell9.Value = "standby_locate"
		Me.Row.Cells.Add(textBoxCell1)
		Me.Row.Cells.Add(textBoxCell2)
		Me.Row.Cells.Add(textBoxCell3)
		Me.Row.Cells.Add(textBoxCell4)
		Me.Row.Cells.Add(textBoxCell5)
		Me.Row.Cells.Add(textBoxCell6)
		Me.Row.Cells.Add(textBoxCell7)
		Me.Row.Cells.Add(textBoxCell8)
		Me.Row.Cells.Add(textBoxCell9)
		Me.Row.Height = 21
		Me.Width = 265
	End Sub

End Class
