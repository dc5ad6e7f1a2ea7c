' Japanese telephone numbers written with hyphens, as lists and forms show them.
Imports System.Text.RegularExpressions

''' <summary>
''' 電話番号の表示形式。
''' </summary>
Public NotInheritable Class PhoneNumber

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 数字だけの電話番号をハイフン区切りにして返す。携帯・IP (070/080/090/050) は 3-4-4、
    ''' フリーダイヤル (0120/0800) は 4-3-3、東京・大阪 (03/06) は 2-4-4、その他の固定電話は 3-3-4。
    ''' どれにも当たらない番号（ハイフン入り、桁数違いなど）はそのまま返す。
    ''' </summary>
    Public Shared Function Format(number As String) As String
        ' Only text of "0" followed by 9 or 10 more digits is formatted. Nothing, hyphenated
        ' numbers and other lengths come back unchanged.
        If number Is Nothing OrElse Not Regex.IsMatch(number, "^0\d{9,10}$") Then Return number
        ' An 11-digit number starting 050, 070, 080 or 090 splits as 3-4-4, for example 090 plus
        ' eight digits gives 090-XXXX-XXXX.
        If number.Length = 11 AndAlso Regex.IsMatch(number, "^0[5789]0") Then
            Return $"{number.Substring(0, 3)}-{number.Substring(3, 4)}-{number.Substring(7)}"
        End If
        ' This test comes before the area-code rules so that 0120 and 0800 numbers split 4-3-3
        ' instead of 3-3-4.
        If number.Length = 10 AndAlso (number.StartsWith("0120") OrElse number.StartsWith("0800")) Then
            Return $"{number.Substring(0, 4)}-{number.Substring(4, 3)}-{number.Substring(7)}"
        End If
        ' 03 and 06 numbers split 2-4-4; this must come before the general 10-digit rule.
        If number.Length = 10 AndAlso (number.StartsWith("03") OrElse number.StartsWith("06")) Then
            Return $"{number.Substring(0, 2)}-{number.Substring(2, 4)}-{number.Substring(6)}"
        End If
        If number.Length = 10 Then
            Return $"{number.Substring(0, 3)}-{number.Substring(3, 3)}-{number.Substring(6)}"
        End If
        ' Reached only by 11-digit numbers that do not start 050, 070, 080 or 090.
        Return number
    End Function

End Class
