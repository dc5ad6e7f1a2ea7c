' General helpers the program calls: names for messages, strings, rounding, copying, checks.
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

''' <summary>
''' 共通関数。
''' </summary>
Public Module CommonModule

    ''' <summary>
    ''' メソッドの名前を「型の完全名.メソッド名」で返す (メッセージの標題用)。
    ''' </summary>
    <Extension>
    Public Function GetCurrentMethodName(method As MethodBase) As String
        If method Is Nothing Then Return ""
        Dim type = If(method.ReflectedType, method.DeclaringType)
        If type Is Nothing Then Return method.Name
        Return type.FullName & "." & method.Name
    End Function

    ''' <summary>
    ''' 文字列の左から指定した文字数を返す。文字列が短いときはそのまま、Nothing は空文字列。
    ''' </summary>
    <Extension>
    Public Function Left(value As String, length As Integer) As String
        If String.IsNullOrEmpty(value) OrElse length <= 0 Then Return ""
        If value.Length <= length Then Return value
        Return value.Substring(0, length)
    End Function

    ''' <summary>
    ''' 半角・全角の空白をすべて取り除く。Nothing は空文字列。
    ''' </summary>
    <Extension>
    Public Function TrimAllSpace(value As String) As String
        If String.IsNullOrEmpty(value) Then Return ""
        Return value.Replace(" ", "").Replace("　", "")
    End Function

    ''' <summary>
    ''' 値が Nothing か DBNull のとき True を返す。
    ''' </summary>
    Public Function IsNull(value As Object) As Boolean
        Return value Is Nothing OrElse Convert.IsDBNull(value)
    End Function

    ''' <summary>
    ''' 型が数値の型 (整数、浮動小数点、Decimal) のとき True を返す。Nothing と列挙型は False。
    ''' </summary>
    Public Function IsNumericType(type As Type) As Boolean
        If type Is Nothing OrElse type.IsEnum Then Return False
        Select Case System.Type.GetTypeCode(type)
            Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                 TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' メールアドレスとして正しい形か。
    ''' </summary>
    Public Function IsValidEmail(address As String) As Boolean
        If String.IsNullOrWhiteSpace(address) Then Return False
        Return Regex.IsMatch(address.Trim(), "^[A-Za-z0-9.!#$%&'*+/=?^_`{|}~-]+@[A-Za-z0-9](?:[A-Za-z0-9-]*[A-Za-z0-9])?(?:\.[A-Za-z0-9](?:[A-Za-z0-9-]*[A-Za-z0-9])?)+$")
    End Function

#Region " Rounding "

    ''' <summary>
    ''' 金額に率 (%) を掛け、端数を切り捨てて返す。例: 1,005 の 10% は 100。
    ''' </summary>
    Public Function GetNumericFloor(value As Decimal, rate As Decimal) As Decimal
        Return Math.Truncate(value * rate / 100D)
    End Function

    ''' <summary>
    ''' 金額に率 (%) を掛け、端数を切り上げて (0 から遠ざけて) 返す。例: 1,005 の 10% は 101。
    ''' </summary>
    Public Function GetNumericCeiling(value As Decimal, rate As Decimal) As Decimal
        Dim result = value * rate / 100D
        Return If(result >= 0D, Math.Ceiling(result), Math.Floor(result))
    End Function

    ''' <summary>
    ''' 金額に率 (%) を掛け、端数を四捨五入して返す。例: 1,005 の 10% は 101 (100.5)。
    ''' </summary>
    Public Function GetNumericRound(value As Decimal, rate As Decimal) As Decimal
        Return Math.Round(value * rate / 100D, MidpointRounding.AwayFromZero)
    End Function

#End Region

    ''' <summary>
    ''' 所要時間を「○時間○分」の形で返す。1 日以上は「○日○時間○分」。
    ''' </summary>
    Public Function GetFormatString(value As TimeSpan) As String
        Dim span = If(value < TimeSpan.Zero, value.Negate(), value)
        Dim text As String
        If span.Days > 0 Then
            text = String.Format("{0}日{1}時間{2}分", span.Days, span.Hours, span.Minutes)
        ElseIf span.Hours > 0 Then
            text = String.Format("{0}時間{1}分", span.Hours, span.Minutes)
        Else
            text = String.Format("{0}分", span.Minutes)
        End If
        Return If(value < TimeSpan.Zero, "-" & text, text)
    End Function

    ''' <summary>
    ''' レジストリの値を文字列で返す。キーや値がないときは Nothing。
    ''' </summary>
    ''' <param name="root">ルートキー (Registry.LocalMachine など)。</param>
    ''' <param name="subKey">サブキーのパス。</param>
    ''' <param name="name">値の名前。</param>
    Public Function GetKeyValue(root As RegistryKey, subKey As String, name As String) As String
        If root Is Nothing Then Return Nothing
        Try
            Using key = root.OpenSubKey(subKey, False)
                If key Is Nothing Then Return Nothing
                Dim value = key.GetValue(name)
                Return If(value Is Nothing, Nothing, value.ToString())
            End Using
        Catch ex As Exception When TypeOf ex Is Security.SecurityException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is IO.IOException
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' オブジェクトを丸ごと複製する。参照先のオブジェクト・コレクションも複製し、イベントの購読 (デリゲート) は引き継がない。
    ''' </summary>
    <Extension>
    Public Function DeepCopy(Of T)(source As T) As T
        Return DirectCast(DeepCopier.Copy(source, New Dictionary(Of Object, Object)(ReferenceComparer.Instance)), T)
    End Function

    ''' <summary>
    ''' <paramref name="source"/> を丸ごと複製する。<paramref name="receiver"/> は使わない。
    ''' </summary>
    ''' <remarks>
    ''' Visual Basic の型の中で修飾なしに <c>DeepCopy(value)</c> と書くと、拡張メソッドは Me を受け手として
    ''' 解決される。この形があるので、その書き方でも <paramref name="source"/> が複製される。
    ''' </remarks>
    <Extension>
    Public Function DeepCopy(Of T)(receiver As Object, source As T) As T
        Return DeepCopy(source)
    End Function

    ''' <summary>
    ''' 二つのオブジェクトを丸ごと (参照先のオブジェクト・コレクションも) 比べ、保存される中身が同じなら True を返す。
    ''' イベントの購読 (デリゲート) は比べない。
    ''' </summary>
    Public Function SerializedEqual(Of T)(x As T, y As T) As Boolean
        Return DeepComparer.AreEqual(x, y, New HashSet(Of Tuple(Of Object, Object))(PairComparer.Instance))
    End Function

End Module
