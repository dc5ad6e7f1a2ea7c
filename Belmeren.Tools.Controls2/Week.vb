''' <summary>
''' 曜日の選択をビットの組み合わせで表します。日曜 1、月曜 2、火曜 4、水曜 8、木曜 16、金曜 32、土曜 64 です。
''' </summary>
Public NotInheritable Class Week

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 選ばれた曜日 (日曜から土曜の順) のビットを合わせた値を返します。日曜と土曜なら 65 です。
    ''' </summary>
    Public Shared Function GetBitcode(ByVal sunday As Boolean, ByVal monday As Boolean, ByVal tuesday As Boolean,
                                      ByVal wednesday As Boolean, ByVal thursday As Boolean, ByVal friday As Boolean,
                                      ByVal saturday As Boolean) As Integer
        Dim days = {sunday, monday, tuesday, wednesday, thursday, friday, saturday}
        Dim code = 0
        For index = 0 To days.Length - 1
            If days(index) Then
                code = code Or (1 << index)
            End If
        Next
        Return code
    End Function

End Class

''' <summary>
''' 曜日の選択のビット (Week と同じ並び) です。
''' </summary>
<Flags>
Public Enum DaysOfWeek As Integer
    ''' <summary>日曜から土曜まですべて</summary>
    ALL = 127
End Enum
