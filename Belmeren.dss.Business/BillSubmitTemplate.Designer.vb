Imports System.Drawing
Imports GrapeCity.Win.MultiRow

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(False)> _
Partial Class BillSubmitTemplate
    Inherits GrapeCity.Win.MultiRow.Template

    'Template はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Dim CellStyle6 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle7 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border9 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle8 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border10 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle9 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border11 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle10 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border12 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle11 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border13 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle12 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border14 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle13 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border15 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle14 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border16 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle15 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border17 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle16 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border18 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle17 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border19 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle18 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border20 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle19 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border21 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle20 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border22 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle21 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border23 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle22 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border24 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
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
        Dim CellStyle38 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle39 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle40 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border25 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle41 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Me.columnHeaderSection1 = New GrapeCity.Win.MultiRow.ColumnHeaderSection()
        Me.h_kokyaku_code = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_kokyaku_mei = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_shiten_mei = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_busho_mei = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_tantousha_mei = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_eigyou_tantou_mei = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_shime_bi = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_shiharai_bi = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_shiharai_site = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_shiharai_houhou = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_sum_total = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_balance = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.columnHeaderCell13 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.ColumnHeaderCell14 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_submited = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.h_receipt = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.kokyaku_code = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.kokyaku_mei = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.shiten_mei = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.busho_mei = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.tantousha_mei = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.eigyou_tantou_mei = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.shime_bi = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.shiharai_bi = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.shiharai_site = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.shiharai_houhou = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.sum_total = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.balance = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.kokyaku_id = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.checkRegist = New GrapeCity.Win.MultiRow.CheckBoxCell()
        Me.submited = New GrapeCity.Win.MultiRow.CheckBoxCell()
        Me.receipt = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.columnFooterSection1 = New GrapeCity.Win.MultiRow.ColumnFooterSection()
        Me.f_count = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.h_is_registed = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.is_registed = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.Row.Cells.Add(Me.kokyaku_code)
        Me.Row.Cells.Add(Me.kokyaku_mei)
        Me.Row.Cells.Add(Me.shiten_mei)
        Me.Row.Cells.Add(Me.busho_mei)
        Me.Row.Cells.Add(Me.tantousha_mei)
        Me.Row.Cells.Add(Me.eigyou_tantou_mei)
        Me.Row.Cells.Add(Me.shime_bi)
        Me.Row.Cells.Add(Me.shiharai_bi)
        Me.Row.Cells.Add(Me.shiharai_site)
        Me.Row.Cells.Add(Me.shiharai_houhou)
        Me.Row.Cells.Add(Me.sum_total)
        Me.Row.Cells.Add(Me.balance)
        Me.Row.Cells.Add(Me.kokyaku_id)
        Me.Row.Cells.Add(Me.checkRegist)
        Me.Row.Cells.Add(Me.submited)
        Me.Row.Cells.Add(Me.receipt)
        Me.Row.Cells.Add(Me.is_registed)
        Me.Row.Height = 22
        Me.Row.Width = 1020
        '
        'columnHeaderSection1
        '
        Me.columnHeaderSection1.Cells.Add(Me.h_kokyaku_code)
        Me.columnHeaderSection1.Cells.Add(Me.h_kokyaku_mei)
        Me.columnHeaderSection1.Cells.Add(Me.h_shiten_mei)
        Me.columnHeaderSection1.Cells.Add(Me.h_busho_mei)
        Me.columnHeaderSection1.Cells.Add(Me.h_tantousha_mei)
        Me.columnHeaderSection1.Cells.Add(Me.h_eigyou_tantou_mei)
        Me.columnHeaderSection1.Cells.Add(Me.h_shime_bi)
        Me.columnHeaderSection1.Cells.Add(Me.h_shiharai_bi)
        Me.columnHeaderSection1.Cells.Add(Me.h_shiharai_site)
        Me.columnHeaderSection1.Cells.Add(Me.h_shiharai_houhou)
        Me.columnHeaderSection1.Cells.Add(Me.h_sum_total)
        Me.columnHeaderSection1.Cells.Add(Me.h_balance)
        Me.columnHeaderSection1.Cells.Add(Me.columnHeaderCell13)
        Me.columnHeaderSection1.Cells.Add(Me.ColumnHeaderCell14)
        Me.columnHeaderSection1.Cells.Add(Me.h_submited)
        Me.columnHeaderSection1.Cells.Add(Me.h_receipt)
        Me.columnHeaderSection1.Cells.Add(Me.h_is_registed)
        CellStyle6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.columnHeaderSection1.DefaultCellStyle = CellStyle6
        Me.columnHeaderSection1.Height = 20
        Me.columnHeaderSection1.Name = "columnHeaderSection1"
        Me.columnHeaderSection1.Width = 1020
        '
        'h_kokyaku_code
        '
        Me.h_kokyaku_code.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_kokyaku_code.Location = New System.Drawing.Point(40, 0)
        Me.h_kokyaku_code.Name = "h_kokyaku_code"
        Me.h_kokyaku_code.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.Block
        Me.h_kokyaku_code.Size = New System.Drawing.Size(55, 20)
        Me.h_kokyaku_code.SortCellName = "kokyaku_code"
        Me.h_kokyaku_code.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        CellStyle7.BackColor = System.Drawing.Color.Gainsboro
        Border9.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle7.Border = Border9
        CellStyle7.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle7.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.h_kokyaku_code.Style = CellStyle7
        Me.h_kokyaku_code.TabIndex = 0
        Me.h_kokyaku_code.Value = "顧客ｺｰﾄﾞ"
        '
        'h_kokyaku_mei
        '
        Me.h_kokyaku_mei.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_kokyaku_mei.Location = New System.Drawing.Point(95, 0)
        Me.h_kokyaku_mei.Name = "h_kokyaku_mei"
        Me.h_kokyaku_mei.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.Block
        Me.h_kokyaku_mei.Size = New System.Drawing.Size(200, 20)
        Me.h_kokyaku_mei.SortCellName = "kokyaku_mei"
        Me.h_kokyaku_mei.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        CellStyle8.BackColor = System.Drawing.Color.Gainsboro
        Border10.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle8.Border = Border10
        CellStyle8.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle8.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.h_kokyaku_mei.Style = CellStyle8
        Me.h_kokyaku_mei.TabIndex = 1
        Me.h_kokyaku_mei.Value = "会社名"
        '
        'h_shiten_mei
        '
        Me.h_shiten_mei.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_shiten_mei.Location = New System.Drawing.Point(295, 0)
        Me.h_shiten_mei.Name = "h_shiten_mei"
        Me.h_shiten_mei.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.Block
        Me.h_shiten_mei.SortCellName = "shiten_mei"
        Me.h_shiten_mei.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        CellStyle9.BackColor = System.Drawing.Color.Gainsboro
        Border11.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle9.Border = Border11
        CellStyle9.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle9.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.h_shiten_mei.Style = CellStyle9
        Me.h_shiten_mei.TabIndex = 2
        Me.h_shiten_mei.Value = "支店名"
        '
        'h_busho_mei
        '
        Me.h_busho_mei.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_busho_mei.Location = New System.Drawing.Point(375, 0)
        Me.h_busho_mei.Name = "h_busho_mei"
        Me.h_busho_mei.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.Block
        Me.h_busho_mei.Size = New System.Drawing.Size(100, 20)
        Me.h_busho_mei.SortCellName = "busho_mei"
        Me.h_busho_mei.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        CellStyle10.BackColor = System.Drawing.Color.Gainsboro
        Border12.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle10.Border = Border12
        CellStyle10.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle10.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.h_busho_mei.Style = CellStyle10
        Me.h_busho_mei.TabIndex = 3
        Me.h_busho_mei.Value = "部署"
        '
        'h_tantousha_mei
        '
        Me.h_tantousha_mei.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_tantousha_mei.Location = New System.Drawing.Point(475, 0)
        Me.h_tantousha_mei.Name = "h_tantousha_mei"
        Me.h_tantousha_mei.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.Block
        Me.h_tantousha_mei.Size = New System.Drawing.Size(60, 20)
        Me.h_tantousha_mei.SortCellName = "tantousha_mei"
        Me.h_tantousha_mei.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        CellStyle11.BackColor = System.Drawing.Color.Gainsboro
        Border13.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle11.Border = Border13
        CellStyle11.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle11.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.h_tantousha_mei.Style = CellStyle11
        Me.h_tantousha_mei.TabIndex = 4
        Me.h_tantousha_mei.Value = "担当者"
        '
        'h_eigyou_tantou_mei
        '
        Me.h_eigyou_tantou_mei.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_eigyou_tantou_mei.Location = New System.Drawing.Point(535, 0)
        Me.h_eigyou_tantou_mei.Name = "h_eigyou_tantou_mei"
        Me.h_eigyou_tantou_mei.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.Block
        Me.h_eigyou_tantou_mei.Size = New System.Drawing.Size(60, 20)
        Me.h_eigyou_tantou_mei.SortCellName = "tantousha_mei"
        Me.h_eigyou_tantou_mei.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        CellStyle12.BackColor = System.Drawing.Color.Gainsboro
        Border14.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle12.Border = Border14
        CellStyle12.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle12.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.h_eigyou_tantou_mei.Style = CellStyle12
        Me.h_eigyou_tantou_mei.TabIndex = 5
        Me.h_eigyou_tantou_mei.Value = "営業担当"
        '
        'h_shime_bi
        '
        Me.h_shime_bi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_shime_bi.Location = New System.Drawing.Point(595, 0)
        Me.h_shime_bi.Name = "h_shime_bi"
        Me.h_shime_bi.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.Block
        Me.h_shime_bi.Size = New System.Drawing.Size(30, 20)
        Me.h_shime_bi.SortCellName = "shime_bi"
        Me.h_shime_bi.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        CellStyle13.BackColor = System.Drawing.Color.Gainsboro
        Border15.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle13.Border = Border15
        CellStyle13.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle13.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.h_shime_bi.Style = CellStyle13
        Me.h_shime_bi.TabIndex = 6
        Me.h_shime_bi.Value = "締日"
        '
        'h_shiharai_bi
        '
        Me.h_shiharai_bi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_shiharai_bi.Location = New System.Drawing.Point(625, 0)
        Me.h_shiharai_bi.Name = "h_shiharai_bi"
        Me.h_shiharai_bi.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.Block
        Me.h_shiharai_bi.Size = New System.Drawing.Size(45, 20)
        Me.h_shiharai_bi.SortCellName = "shiharai_bi"
        Me.h_shiharai_bi.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        CellStyle14.BackColor = System.Drawing.Color.Gainsboro
        Border16.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle14.Border = Border16
        CellStyle14.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle14.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.h_shiharai_bi.Style = CellStyle14
        Me.h_shiharai_bi.TabIndex = 7
        Me.h_shiharai_bi.Value = "支払日"
        '
        'h_shiharai_site
        '
        Me.h_shiharai_site.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_shiharai_site.Location = New System.Drawing.Point(670, 0)
        Me.h_shiharai_site.Name = "h_shiharai_site"
        Me.h_shiharai_site.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.Block
        Me.h_shiharai_site.Size = New System.Drawing.Size(50, 20)
        Me.h_shiharai_site.SortCellName = "shiharai_site"
        Me.h_shiharai_site.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        CellStyle15.BackColor = System.Drawing.Color.Gainsboro
        Border17.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle15.Border = Border17
        CellStyle15.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle15.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.h_shiharai_site.Style = CellStyle15
        Me.h_shiharai_site.TabIndex = 8
        Me.h_shiharai_site.Value = "支払ｻｲﾄ"
        '
        'h_shiharai_houhou
        '
        Me.h_shiharai_houhou.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_shiharai_houhou.Location = New System.Drawing.Point(720, 0)
        Me.h_shiharai_houhou.Name = "h_shiharai_houhou"
        Me.h_shiharai_houhou.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.Block
        Me.h_shiharai_houhou.Size = New System.Drawing.Size(60, 20)
        Me.h_shiharai_houhou.SortCellName = "shiharai_houhou"
        Me.h_shiharai_houhou.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        CellStyle16.BackColor = System.Drawing.Color.Gainsboro
        Border18.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle16.Border = Border18
        CellStyle16.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle16.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.h_shiharai_houhou.Style = CellStyle16
        Me.h_shiharai_houhou.TabIndex = 9
        Me.h_shiharai_houhou.Value = "支払方法"
        '
        'h_sum_total
        '
        Me.h_sum_total.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_sum_total.Location = New System.Drawing.Point(860, 0)
        Me.h_sum_total.Name = "h_sum_total"
        Me.h_sum_total.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.Block
        Me.h_sum_total.SortCellName = "sum_total"
        Me.h_sum_total.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        CellStyle17.BackColor = System.Drawing.Color.Gainsboro
        Border19.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle17.Border = Border19
        CellStyle17.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle17.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.h_sum_total.Style = CellStyle17
        Me.h_sum_total.TabIndex = 10
        Me.h_sum_total.Value = "当月請求額"
        '
        'h_balance
        '
        Me.h_balance.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_balance.Location = New System.Drawing.Point(940, 0)
        Me.h_balance.Name = "h_balance"
        Me.h_balance.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.Block
        Me.h_balance.SortCellName = "balance"
        Me.h_balance.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        CellStyle18.BackColor = System.Drawing.Color.Gainsboro
        Border20.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle18.Border = Border20
        CellStyle18.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle18.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.h_balance.Style = CellStyle18
        Me.h_balance.TabIndex = 11
        Me.h_balance.Value = "請求残高"
        '
        'columnHeaderCell13
        '
        Me.columnHeaderCell13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.columnHeaderCell13.Location = New System.Drawing.Point(1110, 0)
        Me.columnHeaderCell13.Name = "columnHeaderCell13"
        Me.columnHeaderCell13.Size = New System.Drawing.Size(40, 20)
        CellStyle19.BackColor = System.Drawing.Color.Gainsboro
        Border21.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle19.Border = Border21
        CellStyle19.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.columnHeaderCell13.Style = CellStyle19
        Me.columnHeaderCell13.TabIndex = 12
        Me.columnHeaderCell13.Value = "顧客ID"
        Me.columnHeaderCell13.Visible = False
        '
        'ColumnHeaderCell14
        '
        Me.ColumnHeaderCell14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ColumnHeaderCell14.Location = New System.Drawing.Point(0, 0)
        Me.ColumnHeaderCell14.Name = "ColumnHeaderCell14"
        Me.ColumnHeaderCell14.Size = New System.Drawing.Size(40, 20)
        CellStyle20.BackColor = System.Drawing.Color.Gainsboro
        Border22.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.Black)
        Border22.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.Black)
        Border22.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.Black)
        Border22.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.Black)
        CellStyle20.Border = Border22
        CellStyle20.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle20.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.ColumnHeaderCell14.Style = CellStyle20
        Me.ColumnHeaderCell14.TabIndex = 13
        Me.ColumnHeaderCell14.ToolTipText = "すべてチェック／チェック解除するには、表の上で右クリックし、メニューを選択してください。"
        '
        'h_submited
        '
        Me.h_submited.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_submited.Location = New System.Drawing.Point(1150, 0)
        Me.h_submited.Name = "h_submited"
        Me.h_submited.Size = New System.Drawing.Size(135, 20)
        CellStyle21.BackColor = System.Drawing.Color.Gainsboro
        Border23.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle21.Border = Border23
        CellStyle21.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.h_submited.Style = CellStyle21
        Me.h_submited.TabIndex = 14
        Me.h_submited.Value = "期間内に請求発行済みか"
        Me.h_submited.Visible = False
        '
        'h_receipt
        '
        Me.h_receipt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_receipt.Location = New System.Drawing.Point(780, 0)
        Me.h_receipt.Name = "h_receipt"
        Me.h_receipt.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.Block
        Me.h_receipt.SortCellName = "receipt"
        Me.h_receipt.SortMode = GrapeCity.Win.MultiRow.SortMode.None
        CellStyle22.BackColor = System.Drawing.Color.Gainsboro
        Border24.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle22.Border = Border24
        CellStyle22.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        CellStyle22.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.h_receipt.Style = CellStyle22
        Me.h_receipt.TabIndex = 15
        Me.h_receipt.Value = "入金額"
        '
        'kokyaku_code
        '
        Me.kokyaku_code.DataField = "kokyaku_code"
        Me.kokyaku_code.Location = New System.Drawing.Point(40, 0)
        Me.kokyaku_code.Name = "kokyaku_code"
        Me.kokyaku_code.ReadOnly = True
        Me.kokyaku_code.Size = New System.Drawing.Size(55, 22)
        CellStyle23.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.kokyaku_code.Style = CellStyle23
        Me.kokyaku_code.TabIndex = 0
        Me.kokyaku_code.TabStop = False
        '
        'kokyaku_mei
        '
        Me.kokyaku_mei.DataField = "kokyaku_mei"
        Me.kokyaku_mei.Location = New System.Drawing.Point(95, 0)
        Me.kokyaku_mei.Name = "kokyaku_mei"
        Me.kokyaku_mei.ReadOnly = True
        Me.kokyaku_mei.Size = New System.Drawing.Size(200, 22)
        CellStyle24.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        Me.kokyaku_mei.Style = CellStyle24
        Me.kokyaku_mei.TabIndex = 1
        Me.kokyaku_mei.TabStop = False
        '
        'shiten_mei
        '
        Me.shiten_mei.DataField = "shiten_mei"
        Me.shiten_mei.Location = New System.Drawing.Point(295, 0)
        Me.shiten_mei.Name = "shiten_mei"
        Me.shiten_mei.ReadOnly = True
        Me.shiten_mei.Size = New System.Drawing.Size(80, 22)
        CellStyle25.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        Me.shiten_mei.Style = CellStyle25
        Me.shiten_mei.TabIndex = 2
        Me.shiten_mei.TabStop = False
        '
        'busho_mei
        '
        Me.busho_mei.DataField = "busho_mei"
        Me.busho_mei.Location = New System.Drawing.Point(375, 0)
        Me.busho_mei.Name = "busho_mei"
        Me.busho_mei.ReadOnly = True
        Me.busho_mei.Size = New System.Drawing.Size(100, 22)
        CellStyle26.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        Me.busho_mei.Style = CellStyle26
        Me.busho_mei.TabIndex = 3
        Me.busho_mei.TabStop = False
        '
        'tantousha_mei
        '
        Me.tantousha_mei.DataField = "tantousha_mei"
        Me.tantousha_mei.Location = New System.Drawing.Point(475, 0)
        Me.tantousha_mei.Name = "tantousha_mei"
        Me.tantousha_mei.ReadOnly = True
        Me.tantousha_mei.Size = New System.Drawing.Size(60, 22)
        CellStyle27.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        Me.tantousha_mei.Style = CellStyle27
        Me.tantousha_mei.TabIndex = 4
        Me.tantousha_mei.TabStop = False
        '
        'eigyou_tantou_mei
        '
        Me.eigyou_tantou_mei.DataField = "eigyou_tantou_mei"
        Me.eigyou_tantou_mei.Location = New System.Drawing.Point(535, 0)
        Me.eigyou_tantou_mei.Name = "eigyou_tantou_mei"
        Me.eigyou_tantou_mei.ReadOnly = True
        Me.eigyou_tantou_mei.Size = New System.Drawing.Size(60, 22)
        CellStyle28.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        Me.eigyou_tantou_mei.Style = CellStyle28
        Me.eigyou_tantou_mei.TabIndex = 5
        Me.eigyou_tantou_mei.TabStop = False
        '
        'shime_bi
        '
        Me.shime_bi.DataField = "shime_bi"
        Me.shime_bi.Location = New System.Drawing.Point(595, 0)
        Me.shime_bi.Name = "shime_bi"
        Me.shime_bi.ReadOnly = True
        Me.shime_bi.Size = New System.Drawing.Size(30, 22)
        CellStyle29.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.shime_bi.Style = CellStyle29
        Me.shime_bi.TabIndex = 6
        Me.shime_bi.TabStop = False
        '
        'shiharai_bi
        '
        Me.shiharai_bi.DataField = "shiharai_bi"
        Me.shiharai_bi.Location = New System.Drawing.Point(625, 0)
        Me.shiharai_bi.Name = "shiharai_bi"
        Me.shiharai_bi.ReadOnly = True
        Me.shiharai_bi.Size = New System.Drawing.Size(45, 22)
        CellStyle30.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.shiharai_bi.Style = CellStyle30
        Me.shiharai_bi.TabIndex = 7
        Me.shiharai_bi.TabStop = False
        '
        'shiharai_site
        '
        Me.shiharai_site.DataField = "shiharai_site"
        Me.shiharai_site.Location = New System.Drawing.Point(670, 0)
        Me.shiharai_site.Name = "shiharai_site"
        Me.shiharai_site.ReadOnly = True
        Me.shiharai_site.Size = New System.Drawing.Size(50, 22)
        CellStyle31.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.shiharai_site.Style = CellStyle31
        Me.shiharai_site.TabIndex = 8
        Me.shiharai_site.TabStop = False
        '
        'shiharai_houhou
        '
        Me.shiharai_houhou.DataField = "shiharai_houhou"
        Me.shiharai_houhou.Location = New System.Drawing.Point(720, 0)
        Me.shiharai_houhou.Name = "shiharai_houhou"
        Me.shiharai_houhou.ReadOnly = True
        Me.shiharai_houhou.Size = New System.Drawing.Size(60, 22)
        CellStyle32.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.shiharai_houhou.Style = CellStyle32
        Me.shiharai_houhou.TabIndex = 9
        Me.shiharai_houhou.TabStop = False
        '
        'sum_total
        '
        Me.sum_total.DataField = "sum_total"
        Me.sum_total.Location = New System.Drawing.Point(860, 0)
        Me.sum_total.Name = "sum_total"
        Me.sum_total.ReadOnly = True
        Me.sum_total.Size = New System.Drawing.Size(80, 22)
        CellStyle33.Format = "c"
        CellStyle33.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.sum_total.Style = CellStyle33
        Me.sum_total.TabIndex = 10
        Me.sum_total.TabStop = False
        '
        'balance
        '
        Me.balance.DataField = "balance"
        Me.balance.Location = New System.Drawing.Point(940, 0)
        Me.balance.Name = "balance"
        Me.balance.ReadOnly = True
        Me.balance.Size = New System.Drawing.Size(80, 22)
        CellStyle34.Format = "C"
        CellStyle34.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.balance.Style = CellStyle34
        Me.balance.TabIndex = 11
        Me.balance.TabStop = False
        '
        'kokyaku_id
        '
        Me.kokyaku_id.DataField = "kokyaku_id"
        Me.kokyaku_id.Location = New System.Drawing.Point(1110, 0)
        Me.kokyaku_id.Name = "kokyaku_id"
        Me.kokyaku_id.Size = New System.Drawing.Size(40, 22)
        CellStyle35.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.kokyaku_id.Style = CellStyle35
        Me.kokyaku_id.TabIndex = 12
        Me.kokyaku_id.Visible = False
        '
        'checkRegist
        '
        Me.checkRegist.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.checkRegist.Location = New System.Drawing.Point(0, 0)
        Me.checkRegist.Name = "checkRegist"
        Me.checkRegist.Size = New System.Drawing.Size(40, 22)
        Me.checkRegist.TabIndex = 13
        Me.checkRegist.Value = False
        '
        'submited
        '
        Me.submited.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.submited.DataField = "submited"
        Me.submited.Location = New System.Drawing.Point(1150, 0)
        Me.submited.Name = "submited"
        Me.submited.Size = New System.Drawing.Size(135, 22)
        CellStyle36.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold)
        CellStyle36.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.submited.Style = CellStyle36
        Me.submited.TabIndex = 14
        '
        'receipt
        '
        Me.receipt.DataField = "receipt"
        Me.receipt.Location = New System.Drawing.Point(780, 0)
        Me.receipt.Name = "receipt"
        Me.receipt.ReadOnly = True
        Me.receipt.Size = New System.Drawing.Size(80, 22)
        CellStyle37.Format = "c"
        CellStyle37.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.receipt.Style = CellStyle37
        Me.receipt.TabIndex = 15
        Me.receipt.TabStop = False
        '
        'columnFooterSection1
        '
        Me.columnFooterSection1.Cells.Add(Me.f_count)
        CellStyle38.BackColor = System.Drawing.Color.FloralWhite
        Me.columnFooterSection1.DefaultCellStyle = CellStyle38
        Me.columnFooterSection1.Height = 28
        Me.columnFooterSection1.Name = "columnFooterSection1"
        Me.columnFooterSection1.Width = 1020
        '
        'f_count
        '
        Me.f_count.Location = New System.Drawing.Point(0, 1)
        Me.f_count.Name = "f_count"
        Me.f_count.Size = New System.Drawing.Size(1020, 28)
        CellStyle39.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        CellStyle39.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        Me.f_count.Style = CellStyle39
        Me.f_count.TabIndex = 0
        '
        'h_is_registed
        '
        Me.h_is_registed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.h_is_registed.Location = New System.Drawing.Point(1285, 0)
        Me.h_is_registed.Name = "h_is_registed"
        Me.h_is_registed.Size = New System.Drawing.Size(40, 20)
        CellStyle40.BackColor = System.Drawing.Color.Gainsboro
        Border25.Outline = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DimGray)
        CellStyle40.Border = Border25
        CellStyle40.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[False]
        Me.h_is_registed.Style = CellStyle40
        Me.h_is_registed.TabIndex = 16
        Me.h_is_registed.Value = "発行済"
        Me.h_is_registed.Visible = False
        '
        'is_registed
        '
        Me.is_registed.DataField = "is_registed"
        Me.is_registed.Location = New System.Drawing.Point(1285, 0)
        Me.is_registed.Name = "is_registed"
        Me.is_registed.Size = New System.Drawing.Size(40, 22)
        CellStyle41.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.is_registed.Style = CellStyle41
        Me.is_registed.TabIndex = 16
        Me.is_registed.Visible = False
        Me.ColumnFooters.AddRange(New GrapeCity.Win.MultiRow.ColumnFooterSection() {Me.columnFooterSection1})
        Me.ColumnHeaders.AddRange(New GrapeCity.Win.MultiRow.ColumnHeaderSection() {Me.columnHeaderSection1})
        Me.Height = 70
        Me.Width = 1020
    End Sub
    Friend WithEvents columnHeaderSection1 As GrapeCity.Win.MultiRow.ColumnHeaderSection
    Private WithEvents checkRegist As GrapeCity.Win.MultiRow.CheckBoxCell
    Private WithEvents ColumnHeaderCell14 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents submited As GrapeCity.Win.MultiRow.CheckBoxCell
    Private WithEvents receipt As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents h_receipt As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents kokyaku_code As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents kokyaku_mei As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents shiten_mei As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents busho_mei As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents tantousha_mei As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents eigyou_tantou_mei As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents shime_bi As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents shiharai_bi As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents shiharai_site As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents shiharai_houhou As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents sum_total As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents balance As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents kokyaku_id As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents h_kokyaku_code As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents h_kokyaku_mei As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents h_shiten_mei As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents h_busho_mei As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents h_tantousha_mei As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents h_eigyou_tantou_mei As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents h_shime_bi As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents h_shiharai_bi As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents h_shiharai_site As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents h_shiharai_houhou As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents h_sum_total As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents h_balance As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents columnHeaderCell13 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents h_submited As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents columnFooterSection1 As GrapeCity.Win.MultiRow.ColumnFooterSection
    Private WithEvents f_count As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents is_registed As GrapeCity.Win.MultiRow.TextBoxCell
    Private WithEvents h_is_registed As GrapeCity.Win.MultiRow.ColumnHeaderCell

End Class
