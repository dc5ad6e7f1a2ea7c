Imports System.Runtime.CompilerServices
Imports GrapeCity.Win.MultiRow

''' <summary>
''' 複数行グリッドのセクション (行・フッター) の高さを、表示する行数に合わせて変える拡張メソッドです。
''' テンプレートのセルの高さが最低行数 (minCount) 分の高さとして扱われます。
''' </summary>
Public Module GcControeExtension

    ''' <summary>
    ''' セルの高さを count 行分 (最低 minCount 行) にし、下にあるセルを下げてセクションを伸ばします。
    ''' </summary>
    <Extension()>
    Public Sub CellsVerticalResizeMultiple(ByVal grid As GcMultiRow, ByVal cell As Cell, ByVal count As Integer, ByVal minCount As Integer)
        If cell Is Nothing OrElse cell.Section Is Nothing Then
            Return
        End If
        ' Taken from the template cell of the same name, so repeated calls scale from the original
        ' height and not from an already grown one.
        Dim baseHeight = TemplateCellHeight(grid, cell)
        Dim newHeight = LinesHeight(baseHeight, count, minCount)
        ' For example, with a base of 20, minCount 1 and count 3, the new height is 60; a current
        ' height of 20 gives a delta of 40.
        Dim delta = newHeight - cell.Height
        If delta = 0 Then
            Return
        End If
        ' Only cells that start at or below this bottom edge are moved. Cells beside the resized
        ' cell keep their place.
        Dim bottom = cell.Location.Y + cell.Height
        For Each other As Cell In cell.Section.Cells
            If other IsNot cell AndAlso other.Location.Y >= bottom Then
                ' Continuing the example, a cell at Y 10 has its bottom at 30, so a cell at Y 30
                ' moves to Y 70.
                other.Location = New Point(other.Location.X, other.Location.Y + delta)
            End If
        Next
        cell.Height = newHeight
        ' The section grows by the same delta, so the moved cells stay inside it.
        cell.Section.Height += delta
    End Sub

    ''' <summary>
    ''' 行の高さを count 行分 (最低 minCount 行) にします。行の下端に接するセルが伸びます。
    ''' </summary>
    <Extension()>
    Public Sub CellsVerticalResizeMultiple(ByVal grid As GcMultiRow, ByVal row As Row, ByVal count As Integer, ByVal minCount As Integer)
        If row Is Nothing Then
            Return
        End If
        ' The template row height is the base; without a template, the row's current height is
        ' used.
        Dim baseHeight = If(grid IsNot Nothing AndAlso grid.Template IsNot Nothing, grid.Template.Row.Height, row.Height)
        Dim newHeight = LinesHeight(baseHeight, count, minCount)
        Dim delta = newHeight - row.Height
        If delta = 0 Then
            Return
        End If
        For Each cell As Cell In row.Cells
            ' Cells whose bottom reaches the row's bottom edge stretch by delta; the floor of 1
            ' keeps shrinking cells from reaching zero or a negative height.
            If cell.Location.Y + cell.Height >= row.Height Then
                cell.Height = Math.Max(1, cell.Height + delta)
            End If
        Next
        row.Height = newHeight
    End Sub

    ''' <summary>
    ''' 指定した名前の列フッターの高さとセルの位置・大きさを、テンプレートの状態に戻します。
    ''' </summary>
    <Extension()>
    Public Sub FooterVerticalResizeReset(ByVal grid As GcMultiRow, ByVal sectionName As String)
        If grid Is Nothing OrElse grid.Template Is Nothing Then
            Return
        End If
        ' The footer is matched by name in both the template and the live grid.
        Dim original = grid.Template.ColumnFooters.FirstOrDefault(Function(s) s.Name = sectionName)
        Dim footer = grid.ColumnFooters.FirstOrDefault(Function(s) s.Name = sectionName)
        ' When both lookups return the same object, there is no separate template copy to reset
        ' from.
        If original Is Nothing OrElse footer Is Nothing OrElse original Is footer Then
            Return
        End If
        footer.Height = original.Height
        For Each cell As Cell In footer.Cells
            ' Cells are matched by name, and cells without a template counterpart keep their
            ' current layout.
            Dim source = original.Cells.FirstOrDefault(Function(c) c.Name = cell.Name)
            If source IsNot Nothing Then
                cell.Location = source.Location
                cell.Size = source.Size
            End If
        Next
    End Sub

    ''' <summary>
    ''' テンプレートにある同じ名前のセルの高さ。見つからなければ今の高さ。
    ''' </summary>
    Private Function TemplateCellHeight(ByVal grid As GcMultiRow, ByVal cell As Cell) As Integer
        If grid IsNot Nothing AndAlso grid.Template IsNot Nothing Then
            Dim section As Section
            ' Row cells map to the template's single row; other sections are looked up by name
            ' among the template footers and then the headers.
            If TypeOf cell.Section Is Row Then
                section = grid.Template.Row
            Else
                section = grid.Template.ColumnFooters.Cast(Of Section)() _
                    .Concat(grid.Template.ColumnHeaders.Cast(Of Section)()) _
                    .FirstOrDefault(Function(s) s.Name = cell.Section.Name)
            End If
            ' If the cell already belongs to the template section itself, its own current height
            ' is used.
            If section IsNot Nothing AndAlso section IsNot cell.Section Then
                Dim source = section.Cells.FirstOrDefault(Function(c) c.Name = cell.Name)
                If source IsNot Nothing Then
                    Return source.Height
                End If
            End If
        End If
        Return cell.Height
    End Function

    ''' <summary>
    ''' minCount 行分が baseHeight のときの、count 行 (最低 minCount 行) 分の高さ。
    ''' </summary>
    Private Function LinesHeight(ByVal baseHeight As Integer, ByVal count As Integer, ByVal minCount As Integer) As Integer
        ' A unit of at least 1 prevents division by zero when minCount is 0 or negative.
        Dim unit = Math.Max(1, minCount)
        Dim lines = Math.Max(count, unit)
        ' Integer division: a base of 30, minCount 2 and count 5 give 30*5\2 = 75, and a count of
        ' 1 is raised to 2, giving 30.
        Return baseHeight * lines \ unit
    End Function

End Module
