<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Public Class RiderStateTemplate
    Inherits GrapeCity.Win.MultiRow.Template

    'コンポーネント デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnRiderCode As GrapeCity.Win.MultiRow.ButtonCell
    Friend WithEvents lblRiderName As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblStat01 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblStat02 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblStat03 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblStat04 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblDelayTime As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblPrice As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblWaitTime As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents btnStandBy As GrapeCity.Win.MultiRow.ButtonCell
    Friend WithEvents rider_id As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents cellular_mail As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents rider_state_id As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblDeliverGroup As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblCount As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblConfirm As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents standby_locate As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents charter_count As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents standby_locate_all As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents columnHeaderSection1 As GrapeCity.Win.MultiRow.ColumnHeaderSection
    Friend WithEvents columnHeaderCell1 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell2 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell3 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell4 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell5 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell11 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell6 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell7 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell8 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell9 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell10 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents columnHeaderCell12 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Dim Border1 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle1 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border2 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle2 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border3 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle3 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border4 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle4 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border5 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle5 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border6 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle6 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border7 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle7 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border8 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle8 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border9 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle9 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border10 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle10 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border11 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle11 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border12 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle12 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border13 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle13 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border14 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle14 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border15 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle15 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle16 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle17 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle18 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle19 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle20 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle21 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle22 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle23 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle24 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle25 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle26 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle27 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle28 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle29 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle30 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle31 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle32 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle33 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle34 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle35 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle36 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle37 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Me.columnHeaderSection1 = New GrapeCity.Win.MultiRow.ColumnHeaderSection()
        Me.columnHeaderCell1 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell2 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell3 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell4 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell5 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell11 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell6 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell7 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell8 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell9 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell10 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell12 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell15 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.btnRiderCode = New GrapeCity.Win.MultiRow.ButtonCell()
        Me.lblRiderName = New GrapeCity.Win.MultiRow.LabelCell()
        Me.lblStat01 = New GrapeCity.Win.MultiRow.LabelCell()
        Me.lblStat02 = New GrapeCity.Win.MultiRow.LabelCell()
        Me.lblStat03 = New GrapeCity.Win.MultiRow.LabelCell()
        Me.lblStat04 = New GrapeCity.Win.MultiRow.LabelCell()
        Me.lblDelayTime = New GrapeCity.Win.MultiRow.LabelCell()
        Me.lblPrice = New GrapeCity.Win.MultiRow.LabelCell()
        Me.lblWaitTime = New GrapeCity.Win.MultiRow.LabelCell()
        Me.btnStandBy = New GrapeCity.Win.MultiRow.ButtonCell()
        Me.rider_id = New GrapeCity.Win.MultiRow.LabelCell()
        Me.cellular_mail = New GrapeCity.Win.MultiRow.LabelCell()
        Me.rider_state_id = New GrapeCity.Win.MultiRow.LabelCell()
        Me.lblDeliverGroup = New GrapeCity.Win.MultiRow.LabelCell()
        Me.lblCount = New GrapeCity.Win.MultiRow.LabelCell()
        Me.lblConfirm = New GrapeCity.Win.MultiRow.LabelCell()
        Me.standby_locate = New GrapeCity.Win.MultiRow.LabelCell()
        Me.charter_count = New GrapeCity.Win.MultiRow.LabelCell()
        Me.standby_locate_all = New GrapeCity.Win.MultiRow.LabelCell()
        Me.rider_mei_kana = New GrapeCity.Win.MultiRow.LabelCell()
        Me.car_number = New GrapeCity.Win.MultiRow.LabelCell()
        Me.car_number2 = New GrapeCity.Win.MultiRow.LabelCell()
        Me.lblPassage = New GrapeCity.Win.MultiRow.LabelCell()
        '
        'Row
        '
        Border1.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border1.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border1.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border1.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Me.Row.Border = Border1
        Me.Row.Cells.Add(Me.btnRiderCode)
        Me.Row.Cells.Add(Me.lblRiderName)
        Me.Row.Cells.Add(Me.lblStat01)
        Me.Row.Cells.Add(Me.lblStat02)
        Me.Row.Cells.Add(Me.lblStat03)
        Me.Row.Cells.Add(Me.lblStat04)
        Me.Row.Cells.Add(Me.lblDelayTime)
        Me.Row.Cells.Add(Me.lblPrice)
        Me.Row.Cells.Add(Me.lblWaitTime)
        Me.Row.Cells.Add(Me.btnStandBy)
        Me.Row.Cells.Add(Me.rider_id)
        Me.Row.Cells.Add(Me.rider_mei_kana)
        Me.Row.Cells.Add(Me.cellular_mail)
        Me.Row.Cells.Add(Me.rider_state_id)
        Me.Row.Cells.Add(Me.lblDeliverGroup)
        Me.Row.Cells.Add(Me.lblCount)
        Me.Row.Cells.Add(Me.lblConfirm)
        Me.Row.Cells.Add(Me.standby_locate)
        Me.Row.Cells.Add(Me.charter_count)
        Me.Row.Cells.Add(Me.standby_locate_all)
        Me.Row.Cells.Add(Me.car_number)
        Me.Row.Cells.Add(Me.car_number2)
        Me.Row.Cells.Add(Me.lblPassage)
        Border2.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.Maroon)
        Border2.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.Maroon)
        Border2.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.Maroon)
        Border2.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.Maroon)
        CellStyle1.Border = Border2
        CellStyle1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CellStyle1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.Row.DefaultCellStyle = CellStyle1
        Me.Row.Height = 20
        Me.Row.Width = 360
        '
        'columnHeaderSection1
        '
        Me.columnHeaderSection1.Cells.AddRange(New GrapeCity.Win.MultiRow.Cell() {Me.columnHeaderCell1, Me.columnHeaderCell2, Me.columnHeaderCell3, Me.columnHeaderCell4, Me.columnHeaderCell5, Me.columnHeaderCell11, Me.columnHeaderCell6, Me.columnHeaderCell7, Me.columnHeaderCell8, Me.columnHeaderCell9, Me.columnHeaderCell10, Me.columnHeaderCell12, Me.columnHeaderCell15})
        Me.columnHeaderSection1.Height = 20
        Me.columnHeaderSection1.Name = "columnHeaderSection1"
        Me.columnHeaderSection1.Width = 360
        '
        'columnHeaderCell1
        '
        Me.columnHeaderCell1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell1.Location = New System.Drawing.Point(0, 0)
        Me.columnHeaderCell1.Name = "columnHeaderCell1"
        Me.columnHeaderCell1.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.columnHeaderCell1.Size = New System.Drawing.Size(113, 20)
        Me.columnHeaderCell1.SortCellName = "rider_mei_kana"
        Me.columnHeaderCell1.SortMode = GrapeCity.Win.MultiRow.SortMode.Automatic
        CellStyle2.BackColor = System.Drawing.Color.Gainsboro
        Border3.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border3.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border3.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border3.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle2.Border = Border3
        CellStyle2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CellStyle2.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell1.Style = CellStyle2
        Me.columnHeaderCell1.TabIndex = 0
        Me.columnHeaderCell1.TabStop = False
        Me.columnHeaderCell1.Value = "配送者　氏名"
        '
        'columnHeaderCell2
        '
        Me.columnHeaderCell2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell2.Location = New System.Drawing.Point(113, 0)
        Me.columnHeaderCell2.Name = "columnHeaderCell2"
        Me.columnHeaderCell2.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.columnHeaderCell2.SortCellIndex = 15
        Me.columnHeaderCell2.SortMode = GrapeCity.Win.MultiRow.SortMode.Automatic
        CellStyle3.BackColor = System.Drawing.Color.Gainsboro
        Border4.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border4.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border4.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border4.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle3.Border = Border4
        CellStyle3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CellStyle3.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell2.Style = CellStyle3
        Me.columnHeaderCell2.TabIndex = 0
        Me.columnHeaderCell2.TabStop = False
        Me.columnHeaderCell2.Value = "状態"
        '
        'columnHeaderCell3
        '
        Me.columnHeaderCell3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell3.Location = New System.Drawing.Point(193, 0)
        Me.columnHeaderCell3.Name = "columnHeaderCell3"
        Me.columnHeaderCell3.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.columnHeaderCell3.Size = New System.Drawing.Size(45, 20)
        Me.columnHeaderCell3.SortCellName = "lblPrice"
        Me.columnHeaderCell3.SortMode = GrapeCity.Win.MultiRow.SortMode.Automatic
        CellStyle4.BackColor = System.Drawing.Color.Gainsboro
        Border5.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border5.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border5.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border5.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle4.Border = Border5
        CellStyle4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CellStyle4.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell3.Style = CellStyle4
        Me.columnHeaderCell3.TabIndex = 0
        Me.columnHeaderCell3.TabStop = False
        Me.columnHeaderCell3.Value = "売上"
        '
        'columnHeaderCell4
        '
        Me.columnHeaderCell4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell4.Location = New System.Drawing.Point(238, 0)
        Me.columnHeaderCell4.Name = "columnHeaderCell4"
        Me.columnHeaderCell4.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.columnHeaderCell4.Size = New System.Drawing.Size(62, 20)
        Me.columnHeaderCell4.SortCellName = "btnStandBy"
        Me.columnHeaderCell4.SortMode = GrapeCity.Win.MultiRow.SortMode.Automatic
        CellStyle5.BackColor = System.Drawing.Color.Gainsboro
        Border6.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border6.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border6.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border6.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle5.Border = Border6
        CellStyle5.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell4.Style = CellStyle5
        Me.columnHeaderCell4.TabIndex = 0
        Me.columnHeaderCell4.TabStop = False
        Me.columnHeaderCell4.Value = "場所"
        '
        'columnHeaderCell5
        '
        Me.columnHeaderCell5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell5.Location = New System.Drawing.Point(385, 0)
        Me.columnHeaderCell5.Name = "columnHeaderCell5"
        Me.columnHeaderCell5.Size = New System.Drawing.Size(47, 20)
        CellStyle6.BackColor = System.Drawing.Color.Gainsboro
        Border7.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border7.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border7.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border7.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle6.Border = Border7
        CellStyle6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CellStyle6.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.NoWrap
        CellStyle6.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell5.Style = CellStyle6
        Me.columnHeaderCell5.TabIndex = 0
        Me.columnHeaderCell5.TabStop = False
        Me.columnHeaderCell5.Value = "ID"
        '
        'columnHeaderCell11
        '
        Me.columnHeaderCell11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell11.Location = New System.Drawing.Point(432, 0)
        Me.columnHeaderCell11.Name = "columnHeaderCell11"
        Me.columnHeaderCell11.Size = New System.Drawing.Size(47, 20)
        CellStyle7.BackColor = System.Drawing.Color.Gainsboro
        Border8.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border8.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border8.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border8.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle7.Border = Border8
        CellStyle7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CellStyle7.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.NoWrap
        CellStyle7.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell11.Style = CellStyle7
        Me.columnHeaderCell11.TabIndex = 0
        Me.columnHeaderCell11.TabStop = False
        Me.columnHeaderCell11.Value = "カナ"
        '
        'columnHeaderCell6
        '
        Me.columnHeaderCell6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell6.Location = New System.Drawing.Point(479, 0)
        Me.columnHeaderCell6.Name = "columnHeaderCell6"
        Me.columnHeaderCell6.Size = New System.Drawing.Size(47, 20)
        CellStyle8.BackColor = System.Drawing.Color.Gainsboro
        Border9.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border9.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border9.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border9.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle8.Border = Border9
        CellStyle8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CellStyle8.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.NoWrap
        CellStyle8.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell6.Style = CellStyle8
        Me.columnHeaderCell6.TabIndex = 0
        Me.columnHeaderCell6.TabStop = False
        Me.columnHeaderCell6.Value = "メール"
        '
        'columnHeaderCell7
        '
        Me.columnHeaderCell7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell7.Location = New System.Drawing.Point(526, 0)
        Me.columnHeaderCell7.Name = "columnHeaderCell7"
        Me.columnHeaderCell7.Size = New System.Drawing.Size(47, 20)
        CellStyle9.BackColor = System.Drawing.Color.Gainsboro
        Border10.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border10.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border10.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border10.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle9.Border = Border10
        CellStyle9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CellStyle9.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.NoWrap
        CellStyle9.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell7.Style = CellStyle9
        Me.columnHeaderCell7.TabIndex = 0
        Me.columnHeaderCell7.TabStop = False
        Me.columnHeaderCell7.Value = "状態"
        '
        'columnHeaderCell8
        '
        Me.columnHeaderCell8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell8.Location = New System.Drawing.Point(573, 0)
        Me.columnHeaderCell8.Name = "columnHeaderCell8"
        Me.columnHeaderCell8.Size = New System.Drawing.Size(47, 20)
        CellStyle10.BackColor = System.Drawing.Color.Gainsboro
        Border11.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border11.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border11.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border11.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle10.Border = Border11
        CellStyle10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CellStyle10.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.NoWrap
        CellStyle10.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell8.Style = CellStyle10
        Me.columnHeaderCell8.TabIndex = 0
        Me.columnHeaderCell8.TabStop = False
        Me.columnHeaderCell8.Value = "ｸﾞﾙｰﾌﾟ"
        '
        'columnHeaderCell9
        '
        Me.columnHeaderCell9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell9.Location = New System.Drawing.Point(620, 0)
        Me.columnHeaderCell9.Name = "columnHeaderCell9"
        Me.columnHeaderCell9.Size = New System.Drawing.Size(47, 20)
        CellStyle11.BackColor = System.Drawing.Color.Gainsboro
        Border12.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border12.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border12.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border12.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle11.Border = Border12
        CellStyle11.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CellStyle11.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.NoWrap
        CellStyle11.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell9.Style = CellStyle11
        Me.columnHeaderCell9.TabIndex = 0
        Me.columnHeaderCell9.TabStop = False
        Me.columnHeaderCell9.Value = "件数"
        '
        'columnHeaderCell10
        '
        Me.columnHeaderCell10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell10.Location = New System.Drawing.Point(667, 0)
        Me.columnHeaderCell10.Name = "columnHeaderCell10"
        Me.columnHeaderCell10.Size = New System.Drawing.Size(47, 20)
        CellStyle12.BackColor = System.Drawing.Color.Gainsboro
        Border13.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border13.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border13.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border13.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle12.Border = Border13
        CellStyle12.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CellStyle12.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.NoWrap
        CellStyle12.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell10.Style = CellStyle12
        Me.columnHeaderCell10.TabIndex = 0
        Me.columnHeaderCell10.TabStop = False
        Me.columnHeaderCell10.Value = "確認"
        '
        'columnHeaderCell12
        '
        Me.columnHeaderCell12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell12.Location = New System.Drawing.Point(714, 0)
        Me.columnHeaderCell12.Name = "columnHeaderCell12"
        Me.columnHeaderCell12.Size = New System.Drawing.Size(47, 20)
        CellStyle13.BackColor = System.Drawing.Color.Gainsboro
        Border14.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border14.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border14.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border14.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle13.Border = Border14
        CellStyle13.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CellStyle13.TextAdjustment = GrapeCity.Win.MultiRow.TextAdjustment.NoWrap
        CellStyle13.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell12.Style = CellStyle13
        Me.columnHeaderCell12.TabIndex = 1
        Me.columnHeaderCell12.TabStop = False
        Me.columnHeaderCell12.Value = "待機場所"
        '
        'columnHeaderCell15
        '
        Me.columnHeaderCell15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell15.Location = New System.Drawing.Point(300, 0)
        Me.columnHeaderCell15.Name = "columnHeaderCell15"
        Me.columnHeaderCell15.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.columnHeaderCell15.Size = New System.Drawing.Size(60, 20)
        Me.columnHeaderCell15.SortCellName = "lblPassage"
        Me.columnHeaderCell15.SortMode = GrapeCity.Win.MultiRow.SortMode.Automatic
        CellStyle14.BackColor = System.Drawing.Color.Gainsboro
        Border15.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border15.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border15.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        Border15.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle14.Border = Border15
        CellStyle14.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.columnHeaderCell15.Style = CellStyle14
        Me.columnHeaderCell15.TabIndex = 2
        Me.columnHeaderCell15.TabStop = False
        Me.columnHeaderCell15.Value = "出勤時間"
        '
        'btnRiderCode
        '
        Me.btnRiderCode.DataField = "rider_code"
        Me.btnRiderCode.Location = New System.Drawing.Point(0, 0)
        Me.btnRiderCode.Name = "btnRiderCode"
        Me.btnRiderCode.Size = New System.Drawing.Size(57, 20)
        CellStyle15.BackColor = System.Drawing.SystemColors.Control
        CellStyle15.SelectionForeColor = System.Drawing.SystemColors.ControlText
        CellStyle15.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.btnRiderCode.Style = CellStyle15
        Me.btnRiderCode.TabIndex = 0
        Me.btnRiderCode.Value = "12345678"
        '
        'lblRiderName
        '
        Me.lblRiderName.DataField = "rider_mei"
        Me.lblRiderName.Location = New System.Drawing.Point(57, 0)
        Me.lblRiderName.Name = "lblRiderName"
        Me.lblRiderName.Size = New System.Drawing.Size(56, 20)
        CellStyle16.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        Me.lblRiderName.Style = CellStyle16
        Me.lblRiderName.TabIndex = 1
        Me.lblRiderName.TabStop = False
        Me.lblRiderName.Value = "あいうえおかきくけこ"
        '
        'lblStat01
        '
        Me.lblStat01.DataField = "box1"
        Me.lblStat01.Location = New System.Drawing.Point(113, 0)
        Me.lblStat01.Name = "lblStat01"
        Me.lblStat01.Size = New System.Drawing.Size(20, 20)
        CellStyle17.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.lblStat01.Style = CellStyle17
        Me.lblStat01.TabIndex = 2
        Me.lblStat01.TabStop = False
        Me.lblStat01.Value = "待"
        '
        'lblStat02
        '
        Me.lblStat02.DataField = "box2"
        Me.lblStat02.Location = New System.Drawing.Point(133, 0)
        Me.lblStat02.Name = "lblStat02"
        Me.lblStat02.Size = New System.Drawing.Size(20, 20)
        CellStyle18.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.lblStat02.Style = CellStyle18
        Me.lblStat02.TabIndex = 3
        Me.lblStat02.TabStop = False
        Me.lblStat02.Value = "移"
        '
        'lblStat03
        '
        Me.lblStat03.DataField = "box3"
        Me.lblStat03.Location = New System.Drawing.Point(153, 0)
        Me.lblStat03.Name = "lblStat03"
        Me.lblStat03.Size = New System.Drawing.Size(20, 20)
        CellStyle19.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.lblStat03.Style = CellStyle19
        Me.lblStat03.TabIndex = 4
        Me.lblStat03.TabStop = False
        Me.lblStat03.Value = "手"
        '
        'lblStat04
        '
        Me.lblStat04.DataField = "box4"
        Me.lblStat04.Location = New System.Drawing.Point(173, 0)
        Me.lblStat04.Name = "lblStat04"
        Me.lblStat04.Size = New System.Drawing.Size(20, 20)
        CellStyle20.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.lblStat04.Style = CellStyle20
        Me.lblStat04.TabIndex = 5
        Me.lblStat04.TabStop = False
        Me.lblStat04.Value = "配"
        '
        'lblDelayTime
        '
        Me.lblDelayTime.DataField = "delay_time"
        Me.lblDelayTime.Location = New System.Drawing.Point(133, 0)
        Me.lblDelayTime.Name = "lblDelayTime"
        Me.lblDelayTime.Size = New System.Drawing.Size(60, 20)
        CellStyle21.Format = "#,##0分"
        CellStyle21.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.lblDelayTime.Style = CellStyle21
        Me.lblDelayTime.TabIndex = 16
        Me.lblDelayTime.TabStop = False
        '
        'lblPrice
        '
        Me.lblPrice.DataField = "sales"
        Me.lblPrice.Location = New System.Drawing.Point(193, 0)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(45, 20)
        CellStyle22.Format = "c"
        CellStyle22.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.lblPrice.Style = CellStyle22
        Me.lblPrice.TabIndex = 6
        Me.lblPrice.TabStop = False
        Me.lblPrice.Value = "99999"
        '
        'lblWaitTime
        '
        Me.lblWaitTime.DataField = "wait_minute"
        Me.lblWaitTime.Location = New System.Drawing.Point(133, 0)
        Me.lblWaitTime.Name = "lblWaitTime"
        Me.lblWaitTime.Size = New System.Drawing.Size(60, 20)
        CellStyle23.Format = "#,##0分"
        CellStyle23.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.lblWaitTime.Style = CellStyle23
        Me.lblWaitTime.TabIndex = 2
        Me.lblWaitTime.TabStop = False
        '
        'btnStandBy
        '
        Me.btnStandBy.DataField = "standby_locate_all"
        Me.btnStandBy.Location = New System.Drawing.Point(238, 0)
        Me.btnStandBy.Name = "btnStandBy"
        Me.btnStandBy.Size = New System.Drawing.Size(62, 20)
        CellStyle24.BackColor = System.Drawing.SystemColors.Control
        CellStyle24.SelectionForeColor = System.Drawing.SystemColors.ControlText
        CellStyle24.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        Me.btnStandBy.Style = CellStyle24
        Me.btnStandBy.TabIndex = 7
        Me.btnStandBy.Value = "待機場所"
        '
        'rider_id
        '
        Me.rider_id.DataField = "rider_id"
        Me.rider_id.Location = New System.Drawing.Point(385, 0)
        Me.rider_id.Name = "rider_id"
        Me.rider_id.Size = New System.Drawing.Size(47, 20)
        CellStyle25.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.rider_id.Style = CellStyle25
        Me.rider_id.TabIndex = 8
        Me.rider_id.TabStop = False
        Me.rider_id.Value = "rider_id"
        '
        'cellular_mail
        '
        Me.cellular_mail.DataField = "cellular_mail"
        Me.cellular_mail.Location = New System.Drawing.Point(479, 0)
        Me.cellular_mail.Name = "cellular_mail"
        Me.cellular_mail.Size = New System.Drawing.Size(47, 20)
        CellStyle26.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.cellular_mail.Style = CellStyle26
        Me.cellular_mail.TabIndex = 10
        Me.cellular_mail.TabStop = False
        Me.cellular_mail.Value = "cellular_mail"
        '
        'rider_state_id
        '
        Me.rider_state_id.DataField = "rider_state_id"
        Me.rider_state_id.Location = New System.Drawing.Point(526, 0)
        Me.rider_state_id.Name = "rider_state_id"
        Me.rider_state_id.Size = New System.Drawing.Size(47, 20)
        CellStyle27.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.rider_state_id.Style = CellStyle27
        Me.rider_state_id.TabIndex = 11
        Me.rider_state_id.TabStop = False
        Me.rider_state_id.Value = "rider_state_id"
        '
        'lblDeliverGroup
        '
        Me.lblDeliverGroup.DataField = "group_name"
        Me.lblDeliverGroup.Location = New System.Drawing.Point(573, 0)
        Me.lblDeliverGroup.Name = "lblDeliverGroup"
        Me.lblDeliverGroup.Size = New System.Drawing.Size(47, 20)
        CellStyle28.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.lblDeliverGroup.Style = CellStyle28
        Me.lblDeliverGroup.TabIndex = 12
        Me.lblDeliverGroup.TabStop = False
        Me.lblDeliverGroup.Value = "group_name"
        '
        'lblCount
        '
        Me.lblCount.DataField = "cnt"
        Me.lblCount.Location = New System.Drawing.Point(620, 0)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(47, 20)
        CellStyle29.Format = ""
        CellStyle29.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.lblCount.Style = CellStyle29
        Me.lblCount.TabIndex = 13
        Me.lblCount.TabStop = False
        Me.lblCount.Value = "cnt"
        '
        'lblConfirm
        '
        Me.lblConfirm.DataField = "rider_standby_confirm_flg"
        Me.lblConfirm.Location = New System.Drawing.Point(667, 0)
        Me.lblConfirm.Name = "lblConfirm"
        Me.lblConfirm.Size = New System.Drawing.Size(47, 20)
        CellStyle30.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.lblConfirm.Style = CellStyle30
        Me.lblConfirm.TabIndex = 14
        Me.lblConfirm.TabStop = False
        Me.lblConfirm.Value = "rider_standby_confirm_flg"
        '
        'standby_locate
        '
        Me.standby_locate.DataField = "standby_locate"
        Me.standby_locate.Location = New System.Drawing.Point(714, 0)
        Me.standby_locate.Name = "standby_locate"
        Me.standby_locate.Size = New System.Drawing.Size(47, 20)
        CellStyle31.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.standby_locate.Style = CellStyle31
        Me.standby_locate.TabIndex = 15
        Me.standby_locate.TabStop = False
        Me.standby_locate.Value = "standby_locate"
        '
        'charter_count
        '
        Me.charter_count.DataField = "charter_count"
        Me.charter_count.Location = New System.Drawing.Point(761, 0)
        Me.charter_count.Name = "charter_count"
        Me.charter_count.Size = New System.Drawing.Size(47, 20)
        CellStyle32.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.charter_count.Style = CellStyle32
        Me.charter_count.TabIndex = 17
        Me.charter_count.TabStop = False
        Me.charter_count.Value = "charter_count"
        '
        'standby_locate_all
        '
        Me.standby_locate_all.DataField = "standby_locate_all"
        Me.standby_locate_all.Location = New System.Drawing.Point(808, 0)
        Me.standby_locate_all.Name = "standby_locate_all"
        Me.standby_locate_all.Size = New System.Drawing.Size(47, 20)
        CellStyle33.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.standby_locate_all.Style = CellStyle33
        Me.standby_locate_all.TabIndex = 18
        Me.standby_locate_all.TabStop = False
        Me.standby_locate_all.Value = "standby_locate_all"
        '
        'rider_mei_kana
        '
        Me.rider_mei_kana.DataField = "rider_mei_kana"
        Me.rider_mei_kana.Location = New System.Drawing.Point(432, 0)
        Me.rider_mei_kana.Name = "rider_mei_kana"
        Me.rider_mei_kana.Size = New System.Drawing.Size(47, 20)
        CellStyle34.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.rider_mei_kana.Style = CellStyle34
        Me.rider_mei_kana.TabIndex = 9
        Me.rider_mei_kana.TabStop = False
        Me.rider_mei_kana.Value = "rider_mei_kana"
        '
        'car_number
        '
        Me.car_number.DataField = "car_number"
        Me.car_number.Location = New System.Drawing.Point(855, 0)
        Me.car_number.Name = "car_number"
        Me.car_number.Size = New System.Drawing.Size(47, 20)
        CellStyle35.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.car_number.Style = CellStyle35
        Me.car_number.TabIndex = 19
        Me.car_number.TabStop = False
        Me.car_number.Value = "car_number"
        '
        'car_number2
        '
        Me.car_number2.DataField = "car_number2"
        Me.car_number2.Location = New System.Drawing.Point(902, 0)
        Me.car_number2.Name = "car_number2"
        Me.car_number2.Size = New System.Drawing.Size(47, 20)
        CellStyle36.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.car_number2.Style = CellStyle36
        Me.car_number2.TabIndex = 20
        Me.car_number2.TabStop = False
        Me.car_number2.Value = "car_number2"
        '
        'lblPassage
        '
        Me.lblPassage.DataField = "passage"
        Me.lblPassage.Location = New System.Drawing.Point(300, 0)
        Me.lblPassage.Name = "lblPassage"
        Me.lblPassage.Size = New System.Drawing.Size(60, 20)
        CellStyle37.Format = "t"
        CellStyle37.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.lblPassage.Style = CellStyle37
        Me.lblPassage.TabIndex = 21
        Me.lblPassage.TabStop = False
        Me.lblPassage.Value = "99999"
        '
        'RiderStateTemplate
        '
        Me.ColumnHeaders.AddRange(New GrapeCity.Win.MultiRow.ColumnHeaderSection() {Me.columnHeaderSection1})
        Me.Height = 40
        Me.Width = 360

    End Sub
    Private WithEvents lblPassage As GrapeCity.Win.MultiRow.LabelCell
    Private WithEvents columnHeaderCell15 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents rider_mei_kana As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents car_number As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents car_number2 As GrapeCity.Win.MultiRow.LabelCell
End Class
