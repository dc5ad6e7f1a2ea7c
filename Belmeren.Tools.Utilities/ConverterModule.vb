' Value conversions that treat Nothing, DBNull and empty text as "no value" instead of throwing.
Imports System.Globalization

''' <summary>
''' 値の変換。Nothing・DBNull・空文字列・変換できない文字列は例外にせず、型の既定値 (または Nothing) にする。
''' </summary>
Public Module ConverterModule

    ''' <summary>
    ''' 値を Integer に変換する。Nothing・DBNull・空文字列・数値でない文字列は 0。小数は偶数丸め (Convert と同じ)。
    ''' </summary>
    Public Function ToInt32(value As Object) As Integer
        ' Nothing, DBNull and blank text all return 0 through IsEmpty before any conversion is
        ' tried.
        If IsEmpty(value) Then Return 0
        ' Text goes to the String overload, so grouped or decimal text such as "1,234.5" is read
        ' as a Decimal there instead of being rejected by Convert's integer parsing.
        If TypeOf value Is String Then Return ToInt32(DirectCast(value, String))
        ' True gives 1 and False gives 0.
        If TypeOf value Is Boolean Then Return If(CBool(value), 1, 0)
        Try
            ' Other types use Convert's rules: Doubles round half to even (2.5 gives 2, 3.5 gives
            ' 4), and a value outside Integer's range raises OverflowException, which is not
            ' caught here.
            Return Convert.ToInt32(value, CultureInfo.CurrentCulture)
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException
            ' Only cast and format failures become 0.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' 文字列を Integer に変換する。空・数値でない文字列は 0。桁区切りと小数も読む (小数は偶数丸め)。
    ''' </summary>
    <Extension>
    Public Function ToInt32(value As String) As Integer
        If String.IsNullOrWhiteSpace(value) Then Return 0
        Dim number As Decimal
        ' NumberStyles.Number allows a sign, surrounding spaces, group separators and a decimal
        ' point in the current culture's symbols.
        If Decimal.TryParse(value.Trim(), NumberStyles.Number, CultureInfo.CurrentCulture, number) Then
            ' Rounds half to even, so 1234.5 gives 1234 and 1235.5 gives 1236. A parsed value
            ' beyond Integer's range throws OverflowException.
            Return Convert.ToInt32(number)
        End If
        ' Text that is not a number, such as "abc", gives 0.
        Return 0
    End Function

    ''' <summary>
    ''' 文字列を Boolean に変換する。"True"/"False" (大文字小文字を問わない) と数値 (0 以外が True) を読み、それ以外は False。
    ''' </summary>
    <Extension>
    Public Function ToBool(value As String) As Boolean
        If String.IsNullOrWhiteSpace(value) Then Return False
        Dim text = value.Trim()
        Dim flag As Boolean
        ' Accepts "true" and "FALSE" in any case; anything else falls through to the numeric test.
        If Boolean.TryParse(text, flag) Then Return flag
        Dim number As Decimal
        ' Numbers are read with the invariant culture, so "0.5" and "1,000" give True, "0" gives
        ' False, and words like "yes" give False.
        Return Decimal.TryParse(text, NumberStyles.Number, CultureInfo.InvariantCulture, number) AndAlso number <> 0D
    End Function

    ''' <summary>
    ''' 値を日時に変換する。Nothing・DBNull・空文字列・日時として読めない文字列は Nothing。
    ''' </summary>
    Public Function ToDateTime(value As Object) As DateTime?
        If IsEmpty(value) Then Return Nothing
        If TypeOf value Is DateTime Then Return DirectCast(value, DateTime)
        If TypeOf value Is String Then
            Dim result As DateTime
            ' Reads the text with the current culture's date patterns. Text that cannot be read
            ' gives Nothing instead of an exception.
            If DateTime.TryParse(DirectCast(value, String).Trim(), CultureInfo.CurrentCulture, DateTimeStyles.None, result) Then Return result
            Return Nothing
        End If
        Try
            ' Non-text types go through Convert; an Integer, for example, raises
            ' InvalidCastException and so gives Nothing.
            Return Convert.ToDateTime(value, CultureInfo.CurrentCulture)
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' 値を書式 (例 "yyyyMMdd") どおりの日時として読めるか。数値 (20240131 など) は文字列にして読む。
    ''' </summary>
    Public Function IsDateTime(value As Object, format As String) As Boolean
        ' Uses the same rules as the format overload; the parsed value itself is discarded.
        Return ToDateTime(value, format).HasValue
    End Function

    ''' <summary>
    ''' 値を書式 (例 "yyyyMMdd") どおりの日時に変換する。日時の値はそのまま、読めなければ Nothing。
    ''' </summary>
    Public Function ToDateTime(value As Object, format As String) As DateTime?
        If IsEmpty(value) Then Return Nothing
        If TypeOf value Is DateTime Then Return DirectCast(value, DateTime)
        ' Numbers become plain invariant digits with no grouping. An Integer in yyyyMMdd form
        ' therefore turns into text that the matching format can read.
        Dim text = Convert.ToString(value, CultureInfo.InvariantCulture).Trim()
        Dim result As DateTime
        ' The text must match the format exactly, with invariant month and day names. Any extra or
        ' missing part gives Nothing.
        If DateTime.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, result) Then Return result
        Return Nothing
    End Function

    ''' <summary>
    ''' 値を Decimal に変換する。Nothing・DBNull・空文字列・数値でない文字列は 0。文字列は桁区切りも読む。
    ''' </summary>
    Public Function ToDecimal(value As Object) As Decimal
        If IsEmpty(value) Then Return 0D
        If TypeOf value Is String Then
            Dim number As Decimal
            ' Text is parsed like ToInt32's text but keeps its fraction, so "1,234.56" gives
            ' 1234.56 when the current culture uses a comma to group digits.
            If Decimal.TryParse(DirectCast(value, String).Trim(), NumberStyles.Number, CultureInfo.CurrentCulture, number) Then Return number
            Return 0D
        End If
        Try
            ' Values outside Decimal's range, such as a huge Double, raise OverflowException,
            ' which is not caught.
            Return Convert.ToDecimal(value, CultureInfo.CurrentCulture)
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' All conversions in this module share this test, so blank text counts as no value in each of
    ''' them.
    ''' </summary>
    Private Function IsEmpty(value As Object) As Boolean
        Return value Is Nothing OrElse Convert.IsDBNull(value) OrElse
            (TypeOf value Is String AndAlso String.IsNullOrWhiteSpace(DirectCast(value, String)))
    End Function

End Module
