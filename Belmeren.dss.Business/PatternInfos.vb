' Builds the lists of delivery patterns (配送種別) that screens and searches offer.
Imports System.Collections.ObjectModel
Imports Belmeren.Database
Imports Belmeren.dss.Forms2

''' <summary>
''' 配送種別 (料金パターン) の一覧を作ります。
''' </summary>
Public NotInheritable Class PatternInfos

    ''' <summary>
    ''' The constructor is private because only the shared members are used.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' オペレータが使えるパターンの一覧を作ります。
    ''' </summary>
    ''' <param name="info">オペレータ情報。パターンIDリストを持つときはそのパターンに絞ります。</param>
    ''' <param name="hasBlank">先頭に未選択 (Id 0) の項目を加えるか。</param>
    Public Shared Function Create(info As OperatorInfo, hasBlank As Boolean) As ObservableCollection(Of PatternInfo)
        Dim result As New ObservableCollection(Of PatternInfo)
        ' The blank item has Id 0 and an empty Name, standing for no pattern chosen.
        If hasBlank Then result.Add(New PatternInfo())

        ' With no operator, no list or an empty list, allowed stays empty and every pattern is
        ' taken.
        Dim allowed = If(info IsNot Nothing AndAlso info.PatternIdList IsNot Nothing, info.PatternIdList.ToList(), New List(Of Integer))
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Using command = PatternInfo.GetPatternQuery(Nothing)
                Using table = db.GetDataTable(command)
                    For Each row As DataRow In table.Rows
                        Dim pattern = PatternInfo.FromRow(row)
                        ' Patterns keep the query's pattern_id order.
                        If allowed.Count = 0 OrElse allowed.Contains(pattern.Id) Then result.Add(pattern)
                    Next
                End Using
            End Using
        End Using
        Return result
    End Function

    ''' <summary>
    ''' コンボボックスにパターンの一覧を設定します。
    ''' </summary>
    Public Shared Sub SetComboBox(comboBox As System.Windows.Forms.ComboBox, info As OperatorInfo, hasBlank As Boolean)
        comboBox.DisplayMember = "Name"
        ' ValueMember makes the combo box's SelectedValue the pattern Id.
        comboBox.ValueMember = "Id"
        comboBox.DataSource = Create(info, hasBlank)
    End Sub

    ''' <summary>
    ''' 選択 (IsChecked) されたパターンの ID をカンマ区切りで返します。画面の設定に保存し、<see cref="SetSelectedInfos"/> で戻します。
    ''' </summary>
    Public Shared Function GetSelectedInfos(patterns As IEnumerable(Of PatternInfo)) As String
        If patterns Is Nothing Then Return String.Empty
        ' Ids follow the collection's order; for example, checked patterns 1 and 3 give "1,3", and
        ' none checked gives an empty string.
        Return String.Join(",", patterns.Where(Function(p) p.IsChecked).Select(Function(p) p.Id))
    End Function

    ''' <summary>
    ''' <see cref="GetSelectedInfos"/> が返した ID のパターンだけを選択します。保存された選択がない (空の) ときは何も変えません。
    ''' </summary>
    Public Shared Sub SetSelectedInfos(patterns As IEnumerable(Of PatternInfo), selectedInfos As String)
        ' An empty string is ignored, so a saved state with nothing checked leaves the current
        ' checks as they are.
        If patterns Is Nothing OrElse String.IsNullOrEmpty(selectedInfos) Then Return
        Dim ids = selectedInfos.Split(","c).Select(Function(id) id.Trim()).ToList()
        For Each pattern In patterns
            ' Ids are compared as trimmed strings, so "1, 3" matches 1 and 3. Each pattern not
            ' listed is unchecked, and while IsLocked is set these changes are not announced.
            pattern.IsChecked = ids.Contains(pattern.Id.ToString())
        Next
    End Sub

End Class
