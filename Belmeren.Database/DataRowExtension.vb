' Typed reads of DataRow columns that turn DBNull into the type's empty value.

''' <summary>
''' <see cref="DataRow"/> の列値を型に変換して読む拡張メソッド。DBNull は型の既定値になる。
''' </summary>
Public Module DataRowExtension

    ''' <summary>列値を Integer で返す。DBNull は 0。</summary>
    <Extension>
    Public Function ToInt32(row As DataRow, columnName As String) As Integer
        ' Both ToInt32 overloads read the raw value and pass it to the private ToInt32(Object), so
        ' lookup by name and lookup by index handle DBNull and Boolean the same way.
        Return ToInt32(row(columnName))
    End Function

    ''' <summary>列番号で列値を Integer で返す。DBNull は 0。</summary>
    <Extension>
    Public Function ToInt32(row As DataRow, columnIndex As Integer) As Integer
        Return ToInt32(row(columnIndex))
    End Function

    ''' <summary>列値を Decimal で返す。DBNull と空の文字列は 0。</summary>
    <Extension>
    Public Function ToDecimal(row As DataRow, columnName As String) As Decimal
        Dim value = row(columnName)
        If Convert.IsDBNull(value) Then Return 0D
        ' Blank or whitespace-only text returns 0. Other text goes on to Convert.ToDecimal, which
        ' parses it with the current culture and throws FormatException if it is not a number.
        If TypeOf value Is String AndAlso String.IsNullOrWhiteSpace(CStr(value)) Then Return 0D
        ' Booleans are mapped before conversion: True gives 1 and False gives 0.
        If TypeOf value Is Boolean Then Return If(CBool(value), 1D, 0D)
        Return Convert.ToDecimal(value)
    End Function

    ''' <summary>列値を Boolean で返す。DBNull は False、数値は 0 以外が True。</summary>
    <Extension>
    Public Function ToBool(row As DataRow, columnName As String) As Boolean
        Dim value = row(columnName)
        If Convert.IsDBNull(value) Then Return False
        If TypeOf value Is Boolean Then Return CBool(value)
        If TypeOf value Is String Then
            Dim text = DirectCast(value, String).Trim()
            Dim flag As Boolean
            ' Text is first tried as a Boolean, in any letter case. Otherwise it is parsed as a
            ' number: "2" gives True, "0.0" gives False, and text such as "yes" that parses as
            ' neither gives False.
            If Boolean.TryParse(text, flag) Then Return flag
            Dim number As Decimal
            Return Decimal.TryParse(text, number) AndAlso number <> 0D
        End If
        If TypeOf value Is Byte() Then
            ' For a byte array, any nonzero byte gives True. An empty array gives False.
            Return DirectCast(value, Byte()).Any(Function(b) b <> 0)
        End If
        ' Any other type is converted to Decimal, and only zero is False. A type Convert cannot
        ' turn into Decimal throws InvalidCastException.
        Return Convert.ToDecimal(value) <> 0D
    End Function

    ''' <summary>列値を DateTime で返す。DBNull は DateTime.MinValue。</summary>
    <Extension>
    Public Function ToDateTime(row As DataRow, columnName As String) As DateTime
        Dim value = row(columnName)
        If Convert.IsDBNull(value) Then Return DateTime.MinValue
        Return Convert.ToDateTime(value)
    End Function

    ''' <summary>列番号の列値を DateTime で返す。DBNull は DateTime.MinValue。</summary>
    <Extension>
    Public Function ToDateTime(row As DataRow, columnIndex As Integer) As DateTime
        Dim value = row(columnIndex)
        If Convert.IsDBNull(value) Then Return DateTime.MinValue
        Return Convert.ToDateTime(value)
    End Function

    ''' <summary>列値を Nullable(Of DateTime) で返す。DBNull は Nothing。</summary>
    <Extension>
    Public Function ToNullableDateTime(row As DataRow, columnName As String) As DateTime?
        Dim value = row(columnName)
        ' Return Nothing in a function that returns DateTime? gives a nullable with no value, not
        ' DateTime.MinValue.
        If Convert.IsDBNull(value) Then Return Nothing
        Return Convert.ToDateTime(value)
    End Function

    Private Function ToInt32(value As Object) As Integer
        If Convert.IsDBNull(value) Then Return 0
        If TypeOf value Is Boolean Then Return If(CBool(value), 1, 0)
        ' Convert.ToInt32 rounds a fractional value half to even, so 2.5 gives 2 and 3.5 gives 4.
        ' It throws OverflowException for values outside the Integer range.
        Return Convert.ToInt32(value)
    End Function

    ''' <summary>列値を文字列で返す。DBNull は空文字列。</summary>
    <Extension>
    Public Function ToString(row As DataRow, columnName As String) As String
        Dim value = row(columnName)
        If Convert.IsDBNull(value) Then Return ""
        ' Non-null values use their own ToString, so numbers and dates come out in the current
        ' culture's format.
        Return value.ToString()
    End Function

End Module
