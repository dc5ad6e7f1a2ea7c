' Element access on sequences with a caller-chosen fallback.

''' <summary>
''' シーケンスの拡張メソッド。
''' </summary>
Public Module EnumerableExtension

    ''' <summary>
    ''' 指定位置の要素を返す。範囲外のときは defaultValue を返す。
    ''' </summary>
    <Extension>
    Public Function ElementAtOrDefault(Of T)(source As IEnumerable(Of T), index As Integer, defaultValue As T) As T
        If source Is Nothing OrElse index < 0 Then Return defaultValue
        For Each item In source
            If index = 0 Then Return item
            index -= 1
        Next
        Return defaultValue
    End Function

End Module
