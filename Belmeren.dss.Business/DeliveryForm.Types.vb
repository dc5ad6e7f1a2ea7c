Imports GrapeCity.Win.MultiRow

''' <summary>配車画面に表示する伝票の種別 (値は伝票種別 ID)</summary>
Public Enum eDisplayMode
    ''' <summary>スポット</summary>
    Spot = 100
    ''' <summary>常駐便</summary>
    Charter = 120
End Enum

''' <summary>一覧の並べ替えの指定: セルの名前と向き</summary>
Public NotInheritable Class SortItem

    ''' <summary>
    ''' Both values are fixed when the item is made. There are no setters.
    ''' </summary>
    Public Sub New(ByVal cellName As String, ByVal order As SortOrder)
        Me.CellName = cellName
        Me.Order = order
    End Sub

    ''' <summary>並べ替えるセルの名前</summary>
    Public ReadOnly Property CellName As String

    ''' <summary>昇順か降順か</summary>
    Public ReadOnly Property Order As SortOrder

End Class

''' <summary>
''' 一覧の列幅の保存形式 ("セル名=幅;セル名=幅...")。配車画面の設定 (DeliveryFormSetting) に一覧ごとに保存します。
''' </summary>
Public NotInheritable Class Positions

    ''' <summary>一覧の見える列の幅を文字列にします。</summary>
    Public Function GetText(ByVal grid As GcMultiRow) As String
        ' Only visible cells are written, each with the width of the column that has the same
        ' name. Two cells give text such as "colA=80;colB=120".
        Return String.Join(";", grid.Template.Row.Cells.Where(Function(c) c.Visible).Select(Function(c) c.Name & "=" & grid.Columns(c.Name).Width))
    End Function

    ''' <summary>保存した列幅を一覧に戻します。知らないセルと数でない幅は無視します。</summary>
    Public Sub Apply(ByVal grid As GcMultiRow, ByVal text As String)
        ' Nothing or empty text leaves the grid's widths as they are.
        If String.IsNullOrEmpty(text) Then
            Return
        End If
        ' The names come from every template cell, hidden ones included, so a saved width for a
        ' hidden column is still applied.
        Dim names = grid.Template.Row.Cells.Select(Function(c) c.Name).ToList()
        For Each pair In text.Split(";"c)
            Dim parts = pair.Split("="c)
            Dim width As Integer
            ' An entry needs exactly one "=", a known cell name and a positive whole number.
            ' "colA=abc", "colB=0" and "x=1=2" are all skipped.
            If parts.Length = 2 AndAlso names.Contains(parts(0)) AndAlso Integer.TryParse(parts(1), width) AndAlso width > 0 Then
                grid.Columns(parts(0)).Width = width
            End If
        Next
    End Sub

End Class
