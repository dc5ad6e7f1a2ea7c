' Day boundaries of a date, used for date ranges in queries.

''' <summary>
''' 日付の範囲指定に使う拡張メソッド。
''' </summary>
Public Module DateTimeExtension

    ''' <summary>
    ''' その日の始まり (00:00:00) を返す。
    ''' </summary>
    <Extension>
    Public Function [Date](value As DateTime) As DateTime
        Return value.Date
    End Function

    ''' <summary>
    ''' その日の終わり (23:59:59) を返す。データベースの日時は秒までなので、秒の端数は付けない。
    ''' </summary>
    <Extension>
    Public Function DateEnd(value As DateTime) As DateTime
        ' Added to the day's start, so the last day of the calendar (9999-12-31) has its end too.
        Return value.Date.Add(New TimeSpan(23, 59, 59))
    End Function

    ''' <summary>
    ''' その日の始まり (00:00:00) を返す。値がなければ例外。
    ''' </summary>
    <Extension>
    Public Function [Date](value As DateTime?) As DateTime
        Return value.Value.Date
    End Function

    ''' <summary>
    ''' その日の終わり (23:59:59) を返す。値がなければ例外。
    ''' </summary>
    <Extension>
    Public Function DateEnd(value As DateTime?) As DateTime
        Return value.Value.DateEnd()
    End Function

    ''' <summary>
    ''' 二つの日付が同じ年の同じ月なら True を返す。
    ''' </summary>
    <Extension>
    Public Function EqualsYearMonth(value As DateTime, other As DateTime) As Boolean
        Return value.Year = other.Year AndAlso value.Month = other.Month
    End Function

    ''' <summary>
    ''' この日付に、time の時刻 (時・分・秒) を付けた日時を返す。
    ''' </summary>
    <Extension>
    Public Function TimeJoin(value As DateTime, time As DateTime) As DateTime
        Return value.Date.Add(time.TimeOfDay)
    End Function

End Module
