Imports System.Drawing
Imports GrapeCity.Win.MultiRow

''' <summary>
''' 配車画面のスポット伝票一覧の行です。伝票番号・状態・依頼主・荷受先・荷届先・予定日時・配送者・配送種別・備考を一行に並べ、
''' 伝票 ID と状態の値を隠しセルに持ちます。
''' </summary>
<System.ComponentModel.ToolboxItem(False)>
Public Class DeliverSpotTemplate
    Inherits Template

    ''' <summary>見出し、表示するセル (データの列名) と幅</summary>
    Private Shared ReadOnly Columns As (Caption As String, Field As String, Width As Integer)() = {
        ("伝票番号", "denpyou_code", 85),
        ("状態", "denpyou_status_name", 55),
        ("依頼主", "client_name", 130),
        ("荷受先", "receipt_name", 130),
        ("引取予定", "receipt_date", 95),
        ("荷届先", "deliver_name", 130),
        ("配送予定", "deliver_date", 95),
        ("配送者", "rider_name", 80),
        ("配送種別", "pattern_name", 90),
        ("備考", "bikou", 150)}

    ''' <summary>隠しセル (データの列名)</summary>
    Private Shared ReadOnly HiddenFields As String() = {"denpyou_id", "denpyou_status", "pattern_id", "rider_id", "denpyou_shubetsu_id"}

    ''' <summary>
    ''' Header cells and row cells are laid out side by side at the same x from Columns. For
    ''' example, 伝票番号 sits at 0 with width 85 and 状態 at 85; the widths sum to 1040.
    ''' </summary>
    Public Sub New()
        Dim header As New ColumnHeaderSection() With {.Name = "columnHeaderSection1", .Height = 20}
        Dim x = 0
        For Each column In Columns
            ' The header cell is named "h_" plus the field name, and it sorts by the row cell that
            ' carries the field's name.
            header.Cells.Add(New ColumnHeaderCell() With {
                .Name = "h_" & column.Field, .Value = column.Caption, .Location = New Point(x, 0), .Size = New Size(column.Width, 20),
                .SortCellName = column.Field, .SortMode = SortMode.Automatic})
            Row.Cells.Add(New LabelCell() With {.Name = column.Field, .DataField = column.Field, .Location = New Point(x, 0), .Size = New Size(column.Width, 20)})
            x += column.Width
        Next
        For Each field In HiddenFields
            ' The hidden cells all sit at the right edge, at x = 1040, 1 pixel wide. Their widths
            ' are not added, so the template stays 1040 wide.
            Row.Cells.Add(New LabelCell() With {.Name = field, .DataField = field, .Location = New Point(x, 0), .Size = New Size(1, 20), .Visible = False})
        Next
        header.Width = x
        ColumnHeaders.Add(header)
        Row.Height = 20
        Width = x
        ' The height of 40 is the 20-pixel header plus the 20-pixel row.
        Height = 40
    End Sub

End Class
