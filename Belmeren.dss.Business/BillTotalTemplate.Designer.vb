<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Public Class BillTotalTemplate
    Inherits GrapeCity.Win.MultiRow.Template

    'コンポーネント デザイナのために必要です。
    Private components As System.ComponentModel.IContainer

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' メモ: 以下のプロシージャは Template Designer に必要です。
    ' Template Designer を使用して変更できます。
    ' コード エディターを使って変更しないで下さい。
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Dim Border42 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle43 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim CellStyle44 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border45 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle46 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border47 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle48 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border49 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle50 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border51 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle52 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border53 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle54 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border55 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle56 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border57 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Dim CellStyle58 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle()
        Dim Border59 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border()
        Me.columnHeaderSection1 = New GrapeCity.Win.MultiRow.ColumnHeaderSection()
        Me.chcCustomerCode = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.chcCustomerName = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.chcBalance = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.chcVisible = New GrapeCity.Win.MultiRow.ColumnHeaderCell()
        Me.txtCustomerCode = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.txtCustomerName = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.txtPresentCharge = New GrapeCity.Win.MultiRow.TextBoxCell()
        Me.chkVisible = New GrapeCity.Win.MultiRow.CheckBoxCell()
        Border42.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border42.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border42.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border42.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Border = Border42
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtCustomerCode)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtCustomerName)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.txtPresentCharge)
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.chkVisible)
        CellStyle43.SelectionBackColor = System.Drawing.Color.Transparent
        CellStyle43.SelectionForeColor = System.Drawing.SystemColors.WindowText
        CType(Me.Row, GrapeCity.Win.MultiRow.Section).DefaultCellStyle = CellStyle43
        Me.Row.Height = 21
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.chcCustomerCode)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.chcCustomerName)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.chcBalance)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Cells.Add(Me.chcVisible)
        CType(Me.columnHeaderSection1, GrapeCity.Win.MultiRow.Section).Height = 20
        Me.columnHeaderSection1.Name = "columnHeaderSection1"
        Me.chcCustomerCode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chcCustomerCode.Location = New System.Drawing.Point(1, 0)
        Me.chcCustomerCode.Name = "chcCustomerCode"
        CellStyle44.BackColor = System.Drawing.Color.Gainsboro
        Border45.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border45.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border45.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border45.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        CellStyle44.Border = Border45
        CellStyle44.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.chcCustomerCode.Style = CellStyle44
        Me.chcCustomerCode.TabIndex = 0
        Me.chcCustomerCode.Value = "顧客番号"
        Me.chcCustomerName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chcCustomerName.Location = New System.Drawing.Point(81, 0)
        Me.chcCustomerName.Name = "chcCustomerName"
        Me.chcCustomerName.Size = New System.Drawing.Size(366, 20)
        CellStyle46.BackColor = System.Drawing.Color.Gainsboro
        Border47.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border47.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border47.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border47.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        CellStyle46.Border = Border47
        CellStyle46.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        CellStyle46.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.chcCustomerName.Style = CellStyle46
        Me.chcCustomerName.TabIndex = 1
        Me.chcCustomerName.Value = "顧客名前"
        Me.chcBalance.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chcBalance.Location = New System.Drawing.Point(447, 0)
        Me.chcBalance.Name = "chcBalance"
        Me.chcBalance.Size = New System.Drawing.Size(136, 20)
        CellStyle48.BackColor = System.Drawing.Color.Gainsboro
        Border49.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border49.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border49.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border49.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        CellStyle48.Border = Border49
        CellStyle48.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        CellStyle48.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.chcBalance.Style = CellStyle48
        Me.chcBalance.TabIndex = 2
        Me.chcBalance.Value = "請求金額"
        Me.chcVisible.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chcVisible.Location = New System.Drawing.Point(583, 0)
        Me.chcVisible.Name = "chcVisible"
        Me.chcVisible.Size = New System.Drawing.Size(63, 20)
        CellStyle50.BackColor = System.Drawing.Color.Gainsboro
        Border51.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border51.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border51.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border51.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        CellStyle50.Border = Border51
        CellStyle50.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.chcVisible.Style = CellStyle50
        Me.chcVisible.TabIndex = 3
        Me.chcVisible.Value = "表示"
        Me.txtCustomerCode.DataField = "kokyaku_code"
        Me.txtCustomerCode.Location = New System.Drawing.Point(1, 0)
        Me.txtCustomerCode.Name = "txtCustomerCode"
        Me.txtCustomerCode.ReadOnly = True
        Border53.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border53.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border53.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border53.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        CellStyle52.Border = Border53
        CellStyle52.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleCenter
        Me.txtCustomerCode.Style = CellStyle52
        Me.txtCustomerCode.TabIndex = 0
        Me.txtCustomerName.DataField = "kokyaku_mei"
        Me.txtCustomerName.Location = New System.Drawing.Point(81, 0)
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.ReadOnly = True
        Me.txtCustomerName.Size = New System.Drawing.Size(366, 21)
        Border55.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border55.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border55.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border55.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        CellStyle54.Border = Border55
        CellStyle54.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        Me.txtCustomerName.Style = CellStyle54
        Me.txtCustomerName.TabIndex = 1
        Me.txtPresentCharge.DataField = "present_charge"
        Me.txtPresentCharge.Location = New System.Drawing.Point(447, 0)
        Me.txtPresentCharge.Name = "txtPresentCharge"
        Me.txtPresentCharge.ReadOnly = True
        Me.txtPresentCharge.Size = New System.Drawing.Size(136, 21)
        Border57.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border57.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border57.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border57.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        CellStyle56.Border = Border57
        CellStyle56.Format = "c"
        CellStyle56.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        Me.txtPresentCharge.Style = CellStyle56
        Me.txtPresentCharge.TabIndex = 2
        Me.chkVisible.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkVisible.Location = New System.Drawing.Point(583, 0)
        Me.chkVisible.Name = "chkVisible"
        Me.chkVisible.Size = New System.Drawing.Size(63, 21)
        Border59.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border59.Left = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border59.Right = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        Border59.Top = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        CellStyle58.Border = Border59
        CellStyle58.ImeMode = System.Windows.Forms.ImeMode.Off
        CellStyle58.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleLeft
        Me.chkVisible.Style = CellStyle58
        Me.chkVisible.TabIndex = 3
        Me.chkVisible.Value = True
        Me.ColumnHeaders.AddRange(New GrapeCity.Win.MultiRow.ColumnHeaderSection() {Me.columnHeaderSection1})
        Me.Width = 646
    End Sub
    Friend WithEvents txtCustomerCode As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents txtCustomerName As GrapeCity.Win.MultiRow.TextBoxCell
    Friend WithEvents chkVisible As GrapeCity.Win.MultiRow.CheckBoxCell
    Friend WithEvents columnHeaderSection1 As GrapeCity.Win.MultiRow.ColumnHeaderSection
    Friend WithEvents chcCustomerCode As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents chcCustomerName As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents chcBalance As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents chcVisible As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Private WithEvents txtPresentCharge As GrapeCity.Win.MultiRow.TextBoxCell
End Class
