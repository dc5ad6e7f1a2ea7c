' Turns selections into the text of an SQL "in (...)" list.

''' <summary>
''' SQL の in 句に入れる値の並びを作ります。
''' </summary>
Public NotInheritable Class QueryInListMaker

    Private Sub New()
    End Sub

    ''' <summary>
    ''' ビットフラグの立っている位置を 1 から始まる番号の並びにします。例: 5 (1 と 4) は "1, 3"。
    ''' フラグが一つもないときは、どの番号にも一致しない "0" を返します。
    ''' </summary>
    Public Shared Function FromBitFlagToSequentialList(flags As Integer) As String
        Dim numbers As New List(Of String)
        For bit = 0 To 30
            If (flags And (1 << bit)) <> 0 Then numbers.Add((bit + 1).ToString())
        Next
        If numbers.Count = 0 Then Return "0"
        Return String.Join(", ", numbers)
    End Function

End Class
