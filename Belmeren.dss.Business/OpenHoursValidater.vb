' Checks whether a date-time falls within the opening hours held by SystemInfo, using only its
' hour and minute against the start and end bounds.
Imports Belmeren.dss.Forms2

''' <summary>
''' 営業時間のユーティリティクラス
''' </summary>
''' <remarks></remarks>
Public MustInherit Class OpenHoursValidater

    ''' <summary>
    ''' 営業時間をチェックする
    ''' </summary>
    ''' <param name="date"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Validate(ByVal [date] As Nullable(Of Date)) As Boolean

        ' A missing date counts as valid.
        If [date] Is Nothing Then
            Return True
        End If

        Dim result As Boolean = False

        ' Seconds are dropped, so 18:00:59 compares as 18:00 and still passes an 18:00 end bound,
        ' since both bounds are inclusive.
        Dim timeSpan As TimeSpan = New TimeSpan([date].Value.Hour, [date].Value.Minute, 0)

        If SystemInfo.OpenStartHour <= timeSpan AndAlso timeSpan <= SystemInfo.OpenEndHour Then
            result = True
        End If

        Return result

    End Function

End Class
