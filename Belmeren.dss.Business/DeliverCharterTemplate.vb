''' <summary>
''' Defines a MultiRow grid template with one 20-pixel header section of ten header cells above an
''' 18-cell row, both 900 pixels wide. Every row cell except driver_name is bound to a record column
''' through DataField. Nine label cells are shown, driver_name is the one editable text box, and
''' eight further labels are hidden. The constructor runs InitializeComponent and then numbers the
''' row cells, and the header sort settings rely on those numbers.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(False)> _
Public Class DeliverCharterTemplate
    Inherits GrapeCity.Win.MultiRow.Template

    'Template overrides Dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call, but MyBase.Dispose runs in
        ' both cases so the base Template's own cleanup is not skipped.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the GcMultiRow Template Designer
    Private components As System.ComponentModel.IContainer

    'Design code is modifiable using GcMultiRow Template Designer
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Dim cellBorder1 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border
        Dim sectionStyle1 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellBorder2 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border
        Dim columnHeaderCellStyle1 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellBorder3 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border
        Dim columnHeaderCellStyle2 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellBorder4 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border
        Dim columnHeaderCellStyle3 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim columnHeaderCellStyle4 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellBorder5 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border
        Dim columnHeaderCellStyle5 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellBorder6 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border
        Dim columnHeaderCellStyle6 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellBorder7 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border
        Dim columnHeaderCellStyle7 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellBorder8 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border
        Dim columnHeaderCellStyle8 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellBorder9 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border
        Dim columnHeaderCellStyle9 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellBorder10 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border
        Dim columnHeaderCellStyle10 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellStyle1 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellStyle2 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellStyle3 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellStyle4 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellStyle5 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellStyle6 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellStyle7 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellStyle8 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellStyle9 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellStyle10 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellStyle11 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellStyle12 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim cellStyle13 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Me.columnHeaderSection1 = New GrapeCity.Win.MultiRow.ColumnHeaderSection()
        Me.h_denpyou_code = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_rider_name = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_denpyou_status_name = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_client_name = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_denpyou_shubetsu_name = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_begin_time = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_end_time = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_address = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_bikou = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_rider_code = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.denpyou_code = New GrapeCity.Win.MultiRow.LabelCell()
        Me.rider_name = New GrapeCity.Win.MultiRow.LabelCell()
        Me.denpyou_status_name = New GrapeCity.Win.MultiRow.LabelCell()
        Me.client_name = New GrapeCity.Win.MultiRow.LabelCell()
        Me.denpyou_shubetsu_name = New GrapeCity.Win.MultiRow.LabelCell()
        Me.begin_date = New GrapeCity.Win.MultiRow.LabelCell()
        Me.end_date = New GrapeCity.Win.MultiRow.LabelCell()
        Me.address = New GrapeCity.Win.MultiRow.LabelCell()
        Me.bikou = New GrapeCity.Win.MultiRow.LabelCell()
        Me.driver_name = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.denpyou_id = New GrapeCity.Win.MultiRow.LabelCell()
        Me.pattern_id = New GrapeCity.Win.MultiRow.LabelCell()
        Me.denpyou_status = New GrapeCity.Win.MultiRow.LabelCell()
        Me.touroku_date = New GrapeCity.Win.MultiRow.LabelCell()
        Me.rider_id = New GrapeCity.Win.MultiRow.LabelCell()
        Me.rider_id_nominate = New GrapeCity.Win.MultiRow.LabelCell()
        Me.now_datetime = New GrapeCity.Win.MultiRow.LabelCell()
        Me.denpyou_shubetsu_id = New GrapeCity.Win.MultiRow.LabelCell()
        cellBorder1.Outline = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Border = cellBorder1
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.denpyou_code)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.rider_name)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.denpyou_status_name)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.client_name)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.denpyou_shubetsu_name)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.begin_date)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.end_date)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.address)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.bikou)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.driver_name)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.denpyou_id)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.pattern_id)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.denpyou_status)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.touroku_date)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.rider_id)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.rider_id_nominate)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.now_datetime)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.denpyou_shubetsu_id)
        cellBorder2.Outline = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        sectionStyle1.Border = cellBorder2
        sectionStyle1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).DefaultCellStyle = sectionStyle1
        Me.Row.Height = 20
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Width = 900
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.h_denpyou_code)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.h_rider_name)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.h_denpyou_status_name)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.h_client_name)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.h_denpyou_shubetsu_name)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.h_begin_time)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.h_end_time)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.h_address)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.h_bikou)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.h_rider_code)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Height = 20
        Me.columnHeaderSection1.Name = "columnHeaderSection1"
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Width = 900
        CType(Me.h_denpyou_code, GrapeCity.Win.MultiRow.HeaderCell).FlatStyle = System.Windows.Forms.FlatStyle.Flat
        CType(Me.h_denpyou_code, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(0, 0)
        CType(Me.h_denpyou_code, GrapeCity.Win.MultiRow.Cell).Name = "h_denpyou_code"
        Me.h_denpyou_code.SelectionMode = CType(0, GrapeCity.Win.MultiRow.MultiRowSelectionMode)
        CType(Me.h_denpyou_code, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(85, 20)
        Me.h_denpyou_code.SortCellIndex = 0
        Me.h_denpyou_code.SortMode = CType(0, GrapeCity.Win.MultiRow.SortMode)
        columnHeaderCellStyle1.BackColor = System.Drawing.Color.Gainsboro
        cellBorder3.Bottom = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder3.Left = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder3.Right = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder3.Top = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        columnHeaderCellStyle1.Border = cellBorder3
        columnHeaderCellStyle1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        columnHeaderCellStyle1.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.h_denpyou_code, GrapeCity.Win.MultiRow.Cell).Style = columnHeaderCellStyle1
        CType(Me.h_denpyou_code, GrapeCity.Win.MultiRow.Cell).TabIndex = 0
        CType(Me.h_denpyou_code, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.h_denpyou_code, GrapeCity.Win.MultiRow.HeaderCell).Value = "伝票番号"
        CType(Me.h_rider_name, GrapeCity.Win.MultiRow.HeaderCell).FlatStyle = System.Windows.Forms.FlatStyle.Flat
        CType(Me.h_rider_name, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(85, 0)
        CType(Me.h_rider_name, GrapeCity.Win.MultiRow.Cell).Name = "h_rider_name"
        Me.h_rider_name.SelectionMode = CType(0, GrapeCity.Win.MultiRow.MultiRowSelectionMode)
        CType(Me.h_rider_name, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(65, 20)
        Me.h_rider_name.SortCellName = "rider_name"
        Me.h_rider_name.SortMode = CType(0, GrapeCity.Win.MultiRow.SortMode)
        columnHeaderCellStyle2.BackColor = System.Drawing.Color.Gainsboro
        cellBorder4.Bottom = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder4.Left = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder4.Right = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder4.Top = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        columnHeaderCellStyle2.Border = cellBorder4
        columnHeaderCellStyle2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        columnHeaderCellStyle2.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.h_rider_name, GrapeCity.Win.MultiRow.Cell).Style = columnHeaderCellStyle2
        CType(Me.h_rider_name, GrapeCity.Win.MultiRow.Cell).TabIndex = 1
        CType(Me.h_rider_name, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.h_rider_name, GrapeCity.Win.MultiRow.HeaderCell).Value = "配送者"
        CType(Me.h_denpyou_status_name, GrapeCity.Win.MultiRow.HeaderCell).FlatStyle = System.Windows.Forms.FlatStyle.Flat
        CType(Me.h_denpyou_status_name, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(295, 0)
        CType(Me.h_denpyou_status_name, GrapeCity.Win.MultiRow.Cell).Name = "h_denpyou_status_name"
        Me.h_denpyou_status_name.SelectionMode = CType(0, GrapeCity.Win.MultiRow.MultiRowSelectionMode)
        CType(Me.h_denpyou_status_name, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(50, 20)
        Me.h_denpyou_status_name.SortCellIndex = 12
        Me.h_denpyou_status_name.SortMode = CType(0, GrapeCity.Win.MultiRow.SortMode)
        columnHeaderCellStyle3.BackColor = System.Drawing.Color.Gainsboro
        columnHeaderCellStyle3.Border = cellBorder4
        columnHeaderCellStyle3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        columnHeaderCellStyle3.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.h_denpyou_status_name, GrapeCity.Win.MultiRow.Cell).Style = columnHeaderCellStyle3
        CType(Me.h_denpyou_status_name, GrapeCity.Win.MultiRow.Cell).TabIndex = 2
        CType(Me.h_denpyou_status_name, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.h_denpyou_status_name, GrapeCity.Win.MultiRow.HeaderCell).Value = "状態"
        CType(Me.h_client_name, GrapeCity.Win.MultiRow.HeaderCell).FlatStyle = System.Windows.Forms.FlatStyle.Flat
        CType(Me.h_client_name, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(345, 0)
        CType(Me.h_client_name, GrapeCity.Win.MultiRow.Cell).Name = "h_client_name"
        Me.h_client_name.SelectionMode = CType(0, GrapeCity.Win.MultiRow.MultiRowSelectionMode)
        CType(Me.h_client_name, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(160, 20)
        Me.h_client_name.SortCellIndex = 3
        Me.h_client_name.SortMode = CType(0, GrapeCity.Win.MultiRow.SortMode)
        columnHeaderCellStyle4.BackColor = System.Drawing.Color.Gainsboro
        cellBorder5.Bottom = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder5.Left = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder5.Right = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder5.Top = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        columnHeaderCellStyle4.Border = cellBorder5
        columnHeaderCellStyle4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        columnHeaderCellStyle4.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.h_client_name, GrapeCity.Win.MultiRow.Cell).Style = columnHeaderCellStyle4
        CType(Me.h_client_name, GrapeCity.Win.MultiRow.Cell).TabIndex = 3
        CType(Me.h_client_name, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.h_client_name, GrapeCity.Win.MultiRow.HeaderCell).Value = "ご依頼主"
        CType(Me.h_denpyou_shubetsu_name, GrapeCity.Win.MultiRow.HeaderCell).FlatStyle = System.Windows.Forms.FlatStyle.Flat
        CType(Me.h_denpyou_shubetsu_name, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(150, 0)
        CType(Me.h_denpyou_shubetsu_name, GrapeCity.Win.MultiRow.Cell).Name = "h_denpyou_shubetsu_name"
        Me.h_denpyou_shubetsu_name.SelectionMode = CType(0, GrapeCity.Win.MultiRow.MultiRowSelectionMode)
        CType(Me.h_denpyou_shubetsu_name, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(145, 20)
        Me.h_denpyou_shubetsu_name.SortCellIndex = 17
        Me.h_denpyou_shubetsu_name.SortMode = CType(0, GrapeCity.Win.MultiRow.SortMode)
        columnHeaderCellStyle5.BackColor = System.Drawing.Color.Gainsboro
        cellBorder6.Bottom = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder6.Left = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder6.Right = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder6.Top = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        columnHeaderCellStyle5.Border = cellBorder6
        columnHeaderCellStyle5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        columnHeaderCellStyle5.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.h_denpyou_shubetsu_name, GrapeCity.Win.MultiRow.Cell).Style = columnHeaderCellStyle5
        CType(Me.h_denpyou_shubetsu_name, GrapeCity.Win.MultiRow.Cell).TabIndex = 4
        CType(Me.h_denpyou_shubetsu_name, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.h_denpyou_shubetsu_name, GrapeCity.Win.MultiRow.HeaderCell).Value = "便名"
        CType(Me.h_begin_time, GrapeCity.Win.MultiRow.HeaderCell).FlatStyle = System.Windows.Forms.FlatStyle.Flat
        CType(Me.h_begin_time, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(505, 0)
        CType(Me.h_begin_time, GrapeCity.Win.MultiRow.Cell).Name = "h_begin_time"
        Me.h_begin_time.SelectionMode = CType(0, GrapeCity.Win.MultiRow.MultiRowSelectionMode)
        CType(Me.h_begin_time, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(55, 20)
        Me.h_begin_time.SortCellIndex = 5
        Me.h_begin_time.SortMode = CType(0, GrapeCity.Win.MultiRow.SortMode)
        columnHeaderCellStyle6.BackColor = System.Drawing.Color.Gainsboro
        cellBorder7.Bottom = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder7.Left = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder7.Right = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder7.Top = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        columnHeaderCellStyle6.Border = cellBorder7
        columnHeaderCellStyle6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        columnHeaderCellStyle6.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        columnHeaderCellStyle6.WordWrap = CType(2, GrapeCity.Win.MultiRow.MultiRowTriState)
        CType(Me.h_begin_time, GrapeCity.Win.MultiRow.Cell).Style = columnHeaderCellStyle6
        CType(Me.h_begin_time, GrapeCity.Win.MultiRow.Cell).TabIndex = 5
        CType(Me.h_begin_time, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.h_begin_time, GrapeCity.Win.MultiRow.HeaderCell).Value = "開始時間"
        CType(Me.h_end_time, GrapeCity.Win.MultiRow.HeaderCell).FlatStyle = System.Windows.Forms.FlatStyle.Flat
        CType(Me.h_end_time, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(560, 0)
        CType(Me.h_end_time, GrapeCity.Win.MultiRow.Cell).Name = "h_end_time"
        Me.h_end_time.SelectionMode = CType(0, GrapeCity.Win.MultiRow.MultiRowSelectionMode)
        CType(Me.h_end_time, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(55, 20)
        Me.h_end_time.SortCellIndex = 6
        Me.h_end_time.SortMode = CType(0, GrapeCity.Win.MultiRow.SortMode)
        columnHeaderCellStyle7.BackColor = System.Drawing.Color.Gainsboro
        cellBorder8.Bottom = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder8.Left = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder8.Right = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder8.Top = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        columnHeaderCellStyle7.Border = cellBorder8
        columnHeaderCellStyle7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        columnHeaderCellStyle7.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        columnHeaderCellStyle7.WordWrap = CType(2, GrapeCity.Win.MultiRow.MultiRowTriState)
        CType(Me.h_end_time, GrapeCity.Win.MultiRow.Cell).Style = columnHeaderCellStyle7
        CType(Me.h_end_time, GrapeCity.Win.MultiRow.Cell).TabIndex = 6
        CType(Me.h_end_time, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.h_end_time, GrapeCity.Win.MultiRow.HeaderCell).Value = "終了時間"
        CType(Me.h_address, GrapeCity.Win.MultiRow.HeaderCell).FlatStyle = System.Windows.Forms.FlatStyle.Flat
        CType(Me.h_address, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(615, 0)
        CType(Me.h_address, GrapeCity.Win.MultiRow.Cell).Name = "h_address"
        Me.h_address.SelectionMode = CType(0, GrapeCity.Win.MultiRow.MultiRowSelectionMode)
        CType(Me.h_address, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(200, 20)
        Me.h_address.SortCellIndex = 7
        Me.h_address.SortMode = CType(0, GrapeCity.Win.MultiRow.SortMode)
        columnHeaderCellStyle8.BackColor = System.Drawing.Color.Gainsboro
        cellBorder9.Bottom = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder9.Left = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder9.Right = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder9.Top = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        columnHeaderCellStyle8.Border = cellBorder9
        columnHeaderCellStyle8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        columnHeaderCellStyle8.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.h_address, GrapeCity.Win.MultiRow.Cell).Style = columnHeaderCellStyle8
        CType(Me.h_address, GrapeCity.Win.MultiRow.Cell).TabIndex = 7
        CType(Me.h_address, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.h_address, GrapeCity.Win.MultiRow.HeaderCell).Value = "住所"
        CType(Me.h_bikou, GrapeCity.Win.MultiRow.HeaderCell).FlatStyle = System.Windows.Forms.FlatStyle.Flat
        CType(Me.h_bikou, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(815, 0)
        CType(Me.h_bikou, GrapeCity.Win.MultiRow.Cell).Name = "h_bikou"
        Me.h_bikou.SelectionMode = CType(0, GrapeCity.Win.MultiRow.MultiRowSelectionMode)
        CType(Me.h_bikou, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(35, 20)
        Me.h_bikou.SortCellIndex = 8
        Me.h_bikou.SortMode = CType(0, GrapeCity.Win.MultiRow.SortMode)
        columnHeaderCellStyle9.BackColor = System.Drawing.Color.Gainsboro
        cellBorder10.Bottom = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder10.Left = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder10.Right = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        cellBorder10.Top = New GrapeCity.Win.MultiRow.Line(CType(6, GrapeCity.Win.MultiRow.LineStyle), System.Drawing.Color.DimGray)
        columnHeaderCellStyle9.Border = cellBorder10
        columnHeaderCellStyle9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        columnHeaderCellStyle9.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        columnHeaderCellStyle9.WordWrap = CType(2, GrapeCity.Win.MultiRow.MultiRowTriState)
        CType(Me.h_bikou, GrapeCity.Win.MultiRow.Cell).Style = columnHeaderCellStyle9
        CType(Me.h_bikou, GrapeCity.Win.MultiRow.Cell).TabIndex = 8
        CType(Me.h_bikou, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.h_bikou, GrapeCity.Win.MultiRow.HeaderCell).Value = "備考"
        CType(Me.h_rider_code, GrapeCity.Win.MultiRow.HeaderCell).FlatStyle = System.Windows.Forms.FlatStyle.Flat
        CType(Me.h_rider_code, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(850, 0)
        CType(Me.h_rider_code, GrapeCity.Win.MultiRow.Cell).Name = "h_rider_code"
        Me.h_rider_code.SelectionMode = CType(0, GrapeCity.Win.MultiRow.MultiRowSelectionMode)
        CType(Me.h_rider_code, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(50, 20)
        Me.h_rider_code.SortCellIndex = 9
        Me.h_rider_code.SortMode = CType(0, GrapeCity.Win.MultiRow.SortMode)
        columnHeaderCellStyle10.BackColor = System.Drawing.Color.Gainsboro
        columnHeaderCellStyle10.Border = cellBorder10
        columnHeaderCellStyle10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        columnHeaderCellStyle10.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.h_rider_code, GrapeCity.Win.MultiRow.Cell).Style = columnHeaderCellStyle10
        CType(Me.h_rider_code, GrapeCity.Win.MultiRow.Cell).TabIndex = 9
        CType(Me.h_rider_code, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.h_rider_code, GrapeCity.Win.MultiRow.HeaderCell).Value = "配送者"
        CType(Me.denpyou_code, GrapeCity.Win.MultiRow.Cell).DataField = "denpyou_code"
        CType(Me.denpyou_code, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(0, 0)
        CType(Me.denpyou_code, GrapeCity.Win.MultiRow.Cell).Name = "denpyou_code"
        CType(Me.denpyou_code, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(85, 20)
        CType(Me.denpyou_code, GrapeCity.Win.MultiRow.Cell).TabIndex = 0
        CType(Me.denpyou_code, GrapeCity.Win.MultiRow.Cell).TabStop = False
        Me.denpyou_code.Value = "J000000-000"
        CType(Me.rider_name, GrapeCity.Win.MultiRow.Cell).DataField = "rider_name"
        CType(Me.rider_name, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(85, 0)
        CType(Me.rider_name, GrapeCity.Win.MultiRow.Cell).Name = "rider_name"
        CType(Me.rider_name, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(65, 20)
        CType(Me.rider_name, GrapeCity.Win.MultiRow.Cell).TabIndex = 1
        CType(Me.rider_name, GrapeCity.Win.MultiRow.Cell).TabStop = False
        Me.rider_name.Value = "あいうえおかきくけこ"
        CType(Me.denpyou_status_name, GrapeCity.Win.MultiRow.Cell).DataField = "denpyou_status_name"
        CType(Me.denpyou_status_name, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(295, 0)
        CType(Me.denpyou_status_name, GrapeCity.Win.MultiRow.Cell).Name = "denpyou_status_name"
        CType(Me.denpyou_status_name, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(50, 20)
        cellStyle1.ImeMode = System.Windows.Forms.ImeMode.Off
        cellStyle1.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.denpyou_status_name, GrapeCity.Win.MultiRow.Cell).Style = cellStyle1
        CType(Me.denpyou_status_name, GrapeCity.Win.MultiRow.Cell).TabIndex = 2
        CType(Me.denpyou_status_name, GrapeCity.Win.MultiRow.Cell).TabStop = False
        Me.denpyou_status_name.Value = "未配車"
        CType(Me.client_name, GrapeCity.Win.MultiRow.Cell).DataField = "client_name"
        CType(Me.client_name, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(345, 0)
        CType(Me.client_name, GrapeCity.Win.MultiRow.Cell).Name = "client_name"
        CType(Me.client_name, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(160, 20)
        CType(Me.client_name, GrapeCity.Win.MultiRow.Cell).TabIndex = 3
        CType(Me.client_name, GrapeCity.Win.MultiRow.Cell).TabStop = False
        Me.client_name.Value = "あいうえおかきくけこ"
        CType(Me.denpyou_shubetsu_name, GrapeCity.Win.MultiRow.Cell).DataField = "denpyou_shubetsu_name"
        CType(Me.denpyou_shubetsu_name, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(150, 0)
        CType(Me.denpyou_shubetsu_name, GrapeCity.Win.MultiRow.Cell).Name = "denpyou_shubetsu_name"
        CType(Me.denpyou_shubetsu_name, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(145, 20)
        CType(Me.denpyou_shubetsu_name, GrapeCity.Win.MultiRow.Cell).TabIndex = 4
        CType(Me.denpyou_shubetsu_name, GrapeCity.Win.MultiRow.Cell).TabStop = False
        Me.denpyou_shubetsu_name.Value = "スポット"
        CType(Me.begin_date, GrapeCity.Win.MultiRow.Cell).DataField = "begin_date"
        CType(Me.begin_date, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(505, 0)
        CType(Me.begin_date, GrapeCity.Win.MultiRow.Cell).Name = "begin_date"
        CType(Me.begin_date, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(55, 20)
        cellStyle2.Format = "t"
        cellStyle2.ImeMode = System.Windows.Forms.ImeMode.Off
        cellStyle2.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.begin_date, GrapeCity.Win.MultiRow.Cell).Style = cellStyle2
        CType(Me.begin_date, GrapeCity.Win.MultiRow.Cell).TabIndex = 5
        CType(Me.begin_date, GrapeCity.Win.MultiRow.Cell).TabStop = False
        Me.begin_date.Value = "00：00"
        CType(Me.end_date, GrapeCity.Win.MultiRow.Cell).DataField = "end_date"
        CType(Me.end_date, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(560, 0)
        CType(Me.end_date, GrapeCity.Win.MultiRow.Cell).Name = "end_date"
        CType(Me.end_date, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(55, 20)
        cellStyle3.Format = "t"
        cellStyle3.ImeMode = System.Windows.Forms.ImeMode.Off
        cellStyle3.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.end_date, GrapeCity.Win.MultiRow.Cell).Style = cellStyle3
        CType(Me.end_date, GrapeCity.Win.MultiRow.Cell).TabIndex = 6
        CType(Me.end_date, GrapeCity.Win.MultiRow.Cell).TabStop = False
        Me.end_date.Value = "23：59"
        CType(Me.address, GrapeCity.Win.MultiRow.Cell).DataField = "address"
        CType(Me.address, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(615, 0)
        CType(Me.address, GrapeCity.Win.MultiRow.Cell).Name = "address"
        CType(Me.address, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(200, 20)
        CType(Me.address, GrapeCity.Win.MultiRow.Cell).TabIndex = 7
        CType(Me.address, GrapeCity.Win.MultiRow.Cell).TabStop = False
        Me.address.Value = "○○区○○町１－２－３"
        CType(Me.bikou, GrapeCity.Win.MultiRow.Cell).DataField = "bikou"
        CType(Me.bikou, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(815, 0)
        CType(Me.bikou, GrapeCity.Win.MultiRow.Cell).Name = "bikou"
        CType(Me.bikou, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(35, 20)
        cellStyle4.ImeMode = System.Windows.Forms.ImeMode.Off
        cellStyle4.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.bikou, GrapeCity.Win.MultiRow.Cell).Style = cellStyle4
        CType(Me.bikou, GrapeCity.Win.MultiRow.Cell).TabIndex = 8
        CType(Me.bikou, GrapeCity.Win.MultiRow.Cell).TabStop = False
        Me.bikou.Value = "有"
        CType(Me.driver_name, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(850, 0)
        Me.driver_name.MaxLength = 10
        CType(Me.driver_name, GrapeCity.Win.MultiRow.Cell).Name = "driver_name"
        CType(Me.driver_name, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(50, 20)
        cellStyle5.ImeMode = System.Windows.Forms.ImeMode.Disable
        cellStyle5.Multiline = CType(2, GrapeCity.Win.MultiRow.MultiRowTriState)
        cellStyle5.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        cellStyle5.WordWrap = CType(2, GrapeCity.Win.MultiRow.MultiRowTriState)
        CType(Me.driver_name, GrapeCity.Win.MultiRow.Cell).Style = cellStyle5
        CType(Me.driver_name, GrapeCity.Win.MultiRow.Cell).TabIndex = 9
        CType(Me.driver_name, GrapeCity.Win.MultiRow.Cell).ToolTipText = "配送者コードを入力してください"
        CType(Me.denpyou_id, GrapeCity.Win.MultiRow.Cell).DataField = "denpyou_id"
        CType(Me.denpyou_id, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(900, 0)
        CType(Me.denpyou_id, GrapeCity.Win.MultiRow.Cell).Name = "denpyou_id"
        CType(Me.denpyou_id, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(25, 20)
        cellStyle6.ImeMode = System.Windows.Forms.ImeMode.Off
        cellStyle6.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.denpyou_id, GrapeCity.Win.MultiRow.Cell).Style = cellStyle6
        CType(Me.denpyou_id, GrapeCity.Win.MultiRow.Cell).TabIndex = 10
        CType(Me.denpyou_id, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.denpyou_id, GrapeCity.Win.MultiRow.Cell).Visible = False
        CType(Me.pattern_id, GrapeCity.Win.MultiRow.Cell).DataField = "pattern_id"
        CType(Me.pattern_id, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(925, 0)
        CType(Me.pattern_id, GrapeCity.Win.MultiRow.Cell).Name = "pattern_id"
        CType(Me.pattern_id, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(25, 20)
        cellStyle7.ImeMode = System.Windows.Forms.ImeMode.Off
        cellStyle7.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.pattern_id, GrapeCity.Win.MultiRow.Cell).Style = cellStyle7
        CType(Me.pattern_id, GrapeCity.Win.MultiRow.Cell).TabIndex = 11
        CType(Me.pattern_id, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.pattern_id, GrapeCity.Win.MultiRow.Cell).Visible = False
        CType(Me.denpyou_status, GrapeCity.Win.MultiRow.Cell).DataField = "denpyou_status"
        CType(Me.denpyou_status, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(950, 0)
        CType(Me.denpyou_status, GrapeCity.Win.MultiRow.Cell).Name = "denpyou_status"
        CType(Me.denpyou_status, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(25, 20)
        cellStyle8.ImeMode = System.Windows.Forms.ImeMode.Off
        cellStyle8.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.denpyou_status, GrapeCity.Win.MultiRow.Cell).Style = cellStyle8
        CType(Me.denpyou_status, GrapeCity.Win.MultiRow.Cell).TabIndex = 12
        CType(Me.denpyou_status, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.denpyou_status, GrapeCity.Win.MultiRow.Cell).Visible = False
        CType(Me.touroku_date, GrapeCity.Win.MultiRow.Cell).DataField = "touroku_date"
        CType(Me.touroku_date, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(975, 0)
        CType(Me.touroku_date, GrapeCity.Win.MultiRow.Cell).Name = "touroku_date"
        CType(Me.touroku_date, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(25, 20)
        cellStyle9.ImeMode = System.Windows.Forms.ImeMode.Off
        cellStyle9.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.touroku_date, GrapeCity.Win.MultiRow.Cell).Style = cellStyle9
        CType(Me.touroku_date, GrapeCity.Win.MultiRow.Cell).TabIndex = 13
        CType(Me.touroku_date, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.touroku_date, GrapeCity.Win.MultiRow.Cell).Visible = False
        CType(Me.rider_id, GrapeCity.Win.MultiRow.Cell).DataField = "rider_id"
        CType(Me.rider_id, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(1000, 0)
        CType(Me.rider_id, GrapeCity.Win.MultiRow.Cell).Name = "rider_id"
        CType(Me.rider_id, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(25, 20)
        cellStyle10.ImeMode = System.Windows.Forms.ImeMode.Off
        cellStyle10.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.rider_id, GrapeCity.Win.MultiRow.Cell).Style = cellStyle10
        CType(Me.rider_id, GrapeCity.Win.MultiRow.Cell).TabIndex = 16
        CType(Me.rider_id, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.rider_id, GrapeCity.Win.MultiRow.Cell).Visible = False
        CType(Me.rider_id_nominate, GrapeCity.Win.MultiRow.Cell).DataField = "rider_id_nominate"
        CType(Me.rider_id_nominate, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(1025, 0)
        CType(Me.rider_id_nominate, GrapeCity.Win.MultiRow.Cell).Name = "rider_id_nominate"
        CType(Me.rider_id_nominate, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(25, 20)
        cellStyle11.ImeMode = System.Windows.Forms.ImeMode.Off
        cellStyle11.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.rider_id_nominate, GrapeCity.Win.MultiRow.Cell).Style = cellStyle11
        CType(Me.rider_id_nominate, GrapeCity.Win.MultiRow.Cell).TabIndex = 18
        CType(Me.rider_id_nominate, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.rider_id_nominate, GrapeCity.Win.MultiRow.Cell).Visible = False
        CType(Me.now_datetime, GrapeCity.Win.MultiRow.Cell).DataField = "now_datetime"
        CType(Me.now_datetime, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(1050, 0)
        CType(Me.now_datetime, GrapeCity.Win.MultiRow.Cell).Name = "now_datetime"
        CType(Me.now_datetime, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(25, 20)
        cellStyle12.ImeMode = System.Windows.Forms.ImeMode.Off
        cellStyle12.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.now_datetime, GrapeCity.Win.MultiRow.Cell).Style = cellStyle12
        CType(Me.now_datetime, GrapeCity.Win.MultiRow.Cell).TabIndex = 20
        CType(Me.now_datetime, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.now_datetime, GrapeCity.Win.MultiRow.Cell).Visible = False
        CType(Me.denpyou_shubetsu_id, GrapeCity.Win.MultiRow.Cell).DataField = "denpyou_shubetsu_id"
        CType(Me.denpyou_shubetsu_id, GrapeCity.Win.MultiRow.Cell).Location = New System.Drawing.Point(1075, 0)
        CType(Me.denpyou_shubetsu_id, GrapeCity.Win.MultiRow.Cell).Name = "denpyou_shubetsu_id"
        CType(Me.denpyou_shubetsu_id, GrapeCity.Win.MultiRow.Cell).Size = New System.Drawing.Size(25, 20)
        cellStyle13.ImeMode = System.Windows.Forms.ImeMode.Off
        cellStyle13.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CType(Me.denpyou_shubetsu_id, GrapeCity.Win.MultiRow.Cell).Style = cellStyle13
        CType(Me.denpyou_shubetsu_id, GrapeCity.Win.MultiRow.Cell).TabIndex = 21
        CType(Me.denpyou_shubetsu_id, GrapeCity.Win.MultiRow.Cell).TabStop = False
        CType(Me.denpyou_shubetsu_id, GrapeCity.Win.MultiRow.Cell).Visible = False
        Me.ColumnHeaders.AddRange(New GrapeCity.Win.MultiRow.ColumnHeaderSection() {Me.columnHeaderSection1})
        Me.Height = 40
        Me.Width = 900
    End Sub

    ''' <summary>
    ''' Each visible label shares its header cell's Location and width, for example
    ''' denpyou_shubetsu_name and h_denpyou_shubetsu_name both at x 150 and width 145, so moving one
    ''' without the other misaligns the columns; screen order therefore differs from Cells.Add
    ''' order.
    ''' </summary>
    Friend WithEvents denpyou_code As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents rider_name As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents denpyou_status_name As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents client_name As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents denpyou_shubetsu_name As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents begin_date As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents end_date As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents address As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents bikou As GrapeCity.Win.MultiRow.LabelCell
    ''' <summary>
    ''' driver_name has no DataField, so the typed courier code (up to 10 characters) stays in the
    ''' cell and is not written to the bound record.
    ''' </summary>
    Friend WithEvents driver_name As GrapeCity.Win.MultiRow.TextBoxCell
    ''' <summary>
    ''' Hidden bound cells sit at x 900 to 1075, past the 900-wide row, and hold record values
    ''' without display; h_denpyou_shubetsu_name sorts by index 17, the hidden denpyou_shubetsu_id,
    ''' not by the visible name.
    ''' </summary>
    Friend WithEvents denpyou_id As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents pattern_id As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents denpyou_status As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents touroku_date As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents rider_id As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents rider_id_nominate As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents now_datetime As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents denpyou_shubetsu_id As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents columnHeaderSection1 As GrapeCity.Win.MultiRow.ColumnHeaderSection
    ''' <summary>
    ''' Headers sort by row-cell index except h_rider_name, which targets "rider_name" by name and
    ''' so survives a Cells.Add reorder; h_rider_code's index 9 is the unbound driver_name box.
    ''' </summary>
    Friend WithEvents h_denpyou_code As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_rider_name As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_denpyou_status_name As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_client_name As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_denpyou_shubetsu_name As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_begin_time As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_end_time As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_address As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_bikou As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents h_rider_code As GrapeCity.Win.MultiRow.ColumnHeaderCell

    ''' <summary>
    ''' InitializeComponent must run first, because the loop can only number cells already added to
    ''' Row.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        'Set cell index
        For i As Integer = 0 To CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Count - 1
            ' CellIndex follows the order of the Cells.Add calls on Row, so denpyou_code is 0,
            ' driver_name 9 and denpyou_shubetsu_id 17. Header SortCellIndex values point at these
            ' numbers (h_denpyou_status_name's 12 is the hidden denpyou_status), so reordering the
            ' Cells.Add calls changes what each header sorts by.
            CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells(i).CellIndex = i
        Next i
    End Sub

End Class
