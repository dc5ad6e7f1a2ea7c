<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Public Class OptionPriceSearchTemplate
    Inherits GrapeCity.Win.MultiRow.Template

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    '必要に応じて Dispose をオーバーライドして、コンポーネント一覧をクリーンアップします。
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはデザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使用して変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Dim CellStyle1 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle2 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle3 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle4 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle5 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle6 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle7 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle8 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Me.columnHeaderSection1 = New GrapeCity.Win.MultiRow.ColumnHeaderSection()
        Me.colHeaderCell04 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.colHeaderCell03 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.colHeaderCell02 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.colHeaderCell01 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.colHeaderCell05 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.colHeaderCell06 = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.id = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.textBoxCell02 = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.textBoxCell03 = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.textBoxCell04 = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.textBoxCell05 = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.textBoxCell06 = New GrapeCity.Win.MultiRow.TextBoxCell()
        DirectCast(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.id)
        DirectCast(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.textBoxCell02)
        DirectCast(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.textBoxCell03)
        DirectCast(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.textBoxCell04)
        DirectCast(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.textBoxCell05)
        DirectCast(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.textBoxCell06)
        Me.Row.Height = 22
        '
        'columnHeaderSection1
        '
        DirectCast(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.colHeaderCell04)
        DirectCast(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.colHeaderCell03)
        DirectCast(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.colHeaderCell02)
        DirectCast(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.colHeaderCell01)
        DirectCast(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.colHeaderCell05)
        DirectCast(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.colHeaderCell06)
        DirectCast(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Height = 22
        Me.columnHeaderSection1.Name = "columnHeaderSection1"
        '
        'colHeaderCell04
        '
        Me.colHeaderCell04.Location = New System.Drawing.Point(395, 0)
        Me.colHeaderCell04.Name = "colHeaderCell04"
        Me.colHeaderCell04.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.colHeaderCell04.Size = New System.Drawing.Size(100, 22)
        CellStyle1.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.colHeaderCell04.Style = CellStyle1
        Me.colHeaderCell04.TabIndex = 1
        Me.colHeaderCell04.TabStop = False
        Me.colHeaderCell04.Value = "数量区分"
        '
        'colHeaderCell03
        '
        Me.colHeaderCell03.Location = New System.Drawing.Point(295, 0)
        Me.colHeaderCell03.Name = "colHeaderCell03"
        Me.colHeaderCell03.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.colHeaderCell03.Size = New System.Drawing.Size(100, 22)
        CellStyle2.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.colHeaderCell03.Style = CellStyle2
        Me.colHeaderCell03.TabIndex = 2
        Me.colHeaderCell03.TabStop = False
        Me.colHeaderCell03.Value = "料金区分"
        '
        'colHeaderCell02
        '
        Me.colHeaderCell02.Location = New System.Drawing.Point(75, 0)
        Me.colHeaderCell02.Name = "colHeaderCell02"
        Me.colHeaderCell02.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.colHeaderCell02.Size = New System.Drawing.Size(220, 22)
        CellStyle3.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.colHeaderCell02.Style = CellStyle3
        Me.colHeaderCell02.TabIndex = 3
        Me.colHeaderCell02.TabStop = False
        Me.colHeaderCell02.Value = "料金種別"
        '
        'colHeaderCell01
        '
        Me.colHeaderCell01.Location = New System.Drawing.Point(0, 0)
        Me.colHeaderCell01.Name = "colHeaderCell01"
        Me.colHeaderCell01.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.colHeaderCell01.Size = New System.Drawing.Size(75, 22)
        CellStyle4.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.colHeaderCell01.Style = CellStyle4
        Me.colHeaderCell01.TabIndex = 4
        Me.colHeaderCell01.TabStop = False
        Me.colHeaderCell01.Value = "料金ID"
        '
        'colHeaderCell05
        '
        Me.colHeaderCell05.Location = New System.Drawing.Point(495, 0)
        Me.colHeaderCell05.Name = "colHeaderCell05"
        Me.colHeaderCell05.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.colHeaderCell05.Size = New System.Drawing.Size(60, 22)
        CellStyle5.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.colHeaderCell05.Style = CellStyle5
        Me.colHeaderCell05.TabIndex = 5
        Me.colHeaderCell05.TabStop = False
        Me.colHeaderCell05.Value = "単位"
        '
        'colHeaderCell06
        '
        Me.colHeaderCell06.Location = New System.Drawing.Point(555, 0)
        Me.colHeaderCell06.Name = "colHeaderCell06"
        Me.colHeaderCell06.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.None
        Me.colHeaderCell06.Size = New System.Drawing.Size(80, 22)
        CellStyle6.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.colHeaderCell06.Style = CellStyle6
        Me.colHeaderCell06.TabIndex = 6
        Me.colHeaderCell06.TabStop = False
        Me.colHeaderCell06.Value = "単価"
        '
        'id
        '
        Me.id.DataField = "id"
        Me.id.Location = New System.Drawing.Point(0, 0)
        Me.id.MaxLength = 10
        Me.id.Name = "id"
        Me.id.Size = New System.Drawing.Size(75, 22)
        CellStyle7.Format = ""
        Me.id.Style = CellStyle7
        Me.id.TabIndex = 0
        Me.id.TabStop = False
        '
        'textBoxCell02
        '
        Me.textBoxCell02.DataField = "ryoukin_shubetsu_mei"
        Me.textBoxCell02.Location = New System.Drawing.Point(75, 0)
        Me.textBoxCell02.MaxLength = 40
        Me.textBoxCell02.Name = "textBoxCell02"
        Me.textBoxCell02.Size = New System.Drawing.Size(220, 22)
        Me.textBoxCell02.TabIndex = 1
        Me.textBoxCell02.TabStop = False
        '
        'textBoxCell03
        '
        Me.textBoxCell03.DataField = "ryoukin_kubun"
        Me.textBoxCell03.Location = New System.Drawing.Point(295, 0)
        Me.textBoxCell03.MaxLength = 60
        Me.textBoxCell03.Name = "textBoxCell03"
        Me.textBoxCell03.Size = New System.Drawing.Size(100, 22)
        Me.textBoxCell03.TabIndex = 2
        Me.textBoxCell03.TabStop = False
        '
        'textBoxCell04
        '
        Me.textBoxCell04.DataField = "suuryou_kubun"
        Me.textBoxCell04.Location = New System.Drawing.Point(395, 0)
        Me.textBoxCell04.MaxLength = 60
        Me.textBoxCell04.Name = "textBoxCell04"
        Me.textBoxCell04.Size = New System.Drawing.Size(100, 22)
        Me.textBoxCell04.TabIndex = 3
        Me.textBoxCell04.TabStop = False
        '
        'textBoxCell05
        '
        Me.textBoxCell05.DataField = "unit_name"
        Me.textBoxCell05.Location = New System.Drawing.Point(495, 0)
        Me.textBoxCell05.MaxLength = 20
        Me.textBoxCell05.Name = "textBoxCell05"
        Me.textBoxCell05.Size = New System.Drawing.Size(60, 22)
        Me.textBoxCell05.TabIndex = 4
        Me.textBoxCell05.TabStop = False
        '
        'textBoxCell06
        '
        Me.textBoxCell06.DataField = "price"
        Me.textBoxCell06.Location = New System.Drawing.Point(555, 0)
        Me.textBoxCell06.MaxLength = 20
        Me.textBoxCell06.Name = "textBoxCell06"
        Me.textBoxCell06.Size = New System.Drawing.Size(80, 22)
        CellStyle8.Format = "#,##0.##"
        CellStyle8.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.textBoxCell06.Style = CellStyle8
        Me.textBoxCell06.TabIndex = 5
        Me.textBoxCell06.TabStop = False
        '
        'OptionPriceSearchTemplate
        '
        Me.ColumnHeaders.AddRange(New GrapeCity.Win.MultiRow.ColumnHeaderSection() {Me.columnHeaderSection1})
        Me.Width = 635
    End Sub
    Friend WithEvents id As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents textBoxCell02 As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents textBoxCell03 As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents textBoxCell04 As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents textBoxCell05 As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents textBoxCell06 As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents columnHeaderSection1 As GrapeCity.Win.MultiRow.ColumnHeaderSection
    Friend WithEvents colHeaderCell04 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents colHeaderCell03 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents colHeaderCell02 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents colHeaderCell01 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents colHeaderCell05 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents colHeaderCell06 As GrapeCity.Win.MultiRow.ColumnHeaderCell
End Class
