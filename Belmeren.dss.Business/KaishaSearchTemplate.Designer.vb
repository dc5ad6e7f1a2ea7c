<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KaishaSearchTemplate
    Inherits GrapeCity.Win.MultiRow.Template

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'コンポーネント デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはコンポーネント デザイナーで必要です。
    'コンポーネント デザイナーを使用して変更できます。  
    'コードエディターを使って変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Dim ColumnHeaderSection1 As GrapeCity.Win.MultiRow.ColumnHeaderSection = New GrapeCity.Win.MultiRow.ColumnHeaderSection()
        Dim ColumnHeaderCell13 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Dim CellStyle136 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim ColumnHeaderCell16 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Dim CellStyle137 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim ColumnHeaderCell18 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Dim CellStyle138 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim ColumnHeaderCell20 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Dim CellStyle139 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim ColumnHeaderCell21 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Dim ColumnHeaderCell1 As GrapeCity.Win.MultiRow.ColumnHeaderCell = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Dim TextBoxCell6 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
        Dim CellStyle141 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim TextBoxCell5 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
        Dim TextBoxCell7 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
        Dim CellStyle142 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim TextBoxCell8 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
        Dim CellStyle143 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim TextBoxCell9 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
        Dim TextBoxCell10 As GrapeCity.Win.MultiRow.TextBoxCell = New GrapeCity.Win.MultiRow.TextBoxCell()
        '
        'ColumnHeaderCell13
        '
        ColumnHeaderCell13.Location = New System.Drawing.Point(0, 0)
        ColumnHeaderCell13.Name = "colHeaderCell01"
        ColumnHeaderCell13.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.CellOnly
        ColumnHeaderCell13.Size = New System.Drawing.Size(90, 22)
        CellStyle136.BackColor = System.Drawing.Color.WhiteSmoke
        CellStyle136.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        ColumnHeaderCell13.Style = CellStyle136
        ColumnHeaderCell13.TabIndex = 0
        ColumnHeaderCell13.TabStop = False
        ColumnHeaderCell13.Value = "グループコード"
        '
        'ColumnHeaderCell16
        '
        ColumnHeaderCell16.Location = New System.Drawing.Point(90, 0)
        ColumnHeaderCell16.Name = "colHeaderCell02"
        ColumnHeaderCell16.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.CellOnly
        ColumnHeaderCell16.Size = New System.Drawing.Size(220, 22)
        CellStyle137.BackColor = System.Drawing.Color.WhiteSmoke
        CellStyle137.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        ColumnHeaderCell16.Style = CellStyle137
        ColumnHeaderCell16.TabIndex = 1
        ColumnHeaderCell16.TabStop = False
        ColumnHeaderCell16.Value = "グループ名"
        '
        'ColumnHeaderCell18
        '
        ColumnHeaderCell18.Location = New System.Drawing.Point(312, 0)
        ColumnHeaderCell18.Name = "colHeaderCell03"
        ColumnHeaderCell18.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.CellOnly
        ColumnHeaderCell18.Size = New System.Drawing.Size(75, 22)
        CellStyle138.BackColor = System.Drawing.Color.WhiteSmoke
        CellStyle138.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        ColumnHeaderCell18.Style = CellStyle138
        ColumnHeaderCell18.TabIndex = 2
        ColumnHeaderCell18.TabStop = False
        ColumnHeaderCell18.Value = "TEL"
        '
        'ColumnHeaderCell20
        '
        ColumnHeaderCell20.Location = New System.Drawing.Point(388, 0)
        ColumnHeaderCell20.Name = "colHeaderCell04"
        ColumnHeaderCell20.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.CellOnly
        ColumnHeaderCell20.Size = New System.Drawing.Size(335, 22)
        CellStyle139.BackColor = System.Drawing.Color.WhiteSmoke
        CellStyle139.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        ColumnHeaderCell20.Style = CellStyle139
        ColumnHeaderCell20.TabIndex = 3
        ColumnHeaderCell20.TabStop = False
        ColumnHeaderCell20.Value = "住所2"
        '
        'ColumnHeaderCell21
        '
        ColumnHeaderCell21.Location = New System.Drawing.Point(805, 0)
        ColumnHeaderCell21.Name = "colHeaderCell05"
        ColumnHeaderCell21.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.CellOnly
        ColumnHeaderCell21.Size = New System.Drawing.Size(40, 22)
        ColumnHeaderCell21.TabIndex = 4
        ColumnHeaderCell21.TabStop = False
        ColumnHeaderCell21.Value = "ID"
        ColumnHeaderCell21.Visible = False
        '
        'ColumnHeaderCell1
        '
        ColumnHeaderCell1.Location = New System.Drawing.Point(760, 0)
        ColumnHeaderCell1.Name = "columnHeaderCell1"
        ColumnHeaderCell1.SelectionMode = GrapeCity.Win.MultiRow.MultiRowSelectionMode.CellOnly
        ColumnHeaderCell1.Size = New System.Drawing.Size(45, 22)
        ColumnHeaderCell1.TabIndex = 5
        ColumnHeaderCell1.TabStop = False
        ColumnHeaderCell1.Value = "最新"
        '
        'ColumnHeaderSection1
        '
        ColumnHeaderSection1.Cells.Add(ColumnHeaderCell13)
        ColumnHeaderSection1.Cells.Add(ColumnHeaderCell16)
        ColumnHeaderSection1.Cells.Add(ColumnHeaderCell18)
        ColumnHeaderSection1.Cells.Add(ColumnHeaderCell20)
        ColumnHeaderSection1.Cells.Add(ColumnHeaderCell21)
        ColumnHeaderSection1.Cells.Add(ColumnHeaderCell1)
        ColumnHeaderSection1.Height = 22
        ColumnHeaderSection1.Name = "columnHeaderSection1"
        Me.ColumnHeaders.AddRange(New GrapeCity.Win.MultiRow.ColumnHeaderSection() {ColumnHeaderSection1})
        '
        'TextBoxCell6
        '
        TextBoxCell6.DataField = "kaisha_code"
        TextBoxCell6.Location = New System.Drawing.Point(0, 0)
        TextBoxCell6.MaxLength = 5
        TextBoxCell6.Name = "kaisha_code"
        TextBoxCell6.Size = New System.Drawing.Size(90, 18)
        CellStyle141.Format = "D5"
        TextBoxCell6.Style = CellStyle141
        TextBoxCell6.TabIndex = 0
        TextBoxCell6.TabStop = False
        '
        'TextBoxCell5
        '
        TextBoxCell5.DataField = "kaisha_mei"
        TextBoxCell5.Location = New System.Drawing.Point(90, 0)
        TextBoxCell5.MaxLength = 60
        TextBoxCell5.Name = "textBoxCell02"
        TextBoxCell5.Size = New System.Drawing.Size(220, 18)
        TextBoxCell5.TabIndex = 1
        TextBoxCell5.TabStop = False
        '
        'TextBoxCell7
        '
        TextBoxCell7.DataField = "tel"
        TextBoxCell7.Location = New System.Drawing.Point(310, 0)
        TextBoxCell7.MaxLength = 11
        TextBoxCell7.Name = "textBoxCell03"
        TextBoxCell7.Size = New System.Drawing.Size(75, 18)
        CellStyle142.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        TextBoxCell7.Style = CellStyle142
        TextBoxCell7.TabIndex = 2
        TextBoxCell7.TabStop = False
        TextBoxCell7.Value = "00000000000"
        '
        'TextBoxCell8
        '
        TextBoxCell8.DataField = "juusho2"
        TextBoxCell8.Location = New System.Drawing.Point(385, 0)
        TextBoxCell8.MaxLength = 60
        TextBoxCell8.Name = "textAddress"
        TextBoxCell8.Size = New System.Drawing.Size(335, 18)
        CellStyle143.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        TextBoxCell8.Style = CellStyle143
        TextBoxCell8.TabIndex = 3
        TextBoxCell8.TabStop = False
        '
        'TextBoxCell9
        '
        TextBoxCell9.DataField = "id"
        TextBoxCell9.Location = New System.Drawing.Point(805, 0)
        TextBoxCell9.Name = "id"
        TextBoxCell9.Size = New System.Drawing.Size(40, 18)
        TextBoxCell9.TabIndex = 5
        TextBoxCell9.TabStop = False
        TextBoxCell9.Visible = False
        '
        'TextBoxCell10
        '
        TextBoxCell10.DataField = "current_flg"
        TextBoxCell10.Location = New System.Drawing.Point(760, 0)
        TextBoxCell10.MaxLength = 60
        TextBoxCell10.Name = "current_flg"
        TextBoxCell10.Size = New System.Drawing.Size(45, 18)
        TextBoxCell10.TabIndex = 4
        TextBoxCell10.TabStop = False
        '
        'KaishaSearchTemplate
        '
        Me.Row.Cells.Add(TextBoxCell6)
        Me.Row.Cells.Add(TextBoxCell5)
        Me.Row.Cells.Add(TextBoxCell7)
        Me.Row.Cells.Add(TextBoxCell8)
        Me.Row.Cells.Add(TextBoxCell9)
        Me.Row.Cells.Add(TextBoxCell10)
        Me.Row.Height = 18
        Me.Width = 720

    End Sub
End Class
