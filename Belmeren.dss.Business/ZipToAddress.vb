Imports System.Net
Imports Belmeren.dss.Forms2

''' <summary>
''' 郵便番号から住所を引きます。郵便番号検索のサービス (システム設定 ZipcodeSearchUrl の URL、{0} に郵便番号) に問い合わせ、
''' 1 行目に都道府県名、2 行目にそれに続く住所を受け取ります。
''' </summary>
Public NotInheritable Class ZipToAddress

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 郵便番号 (ハイフンは無視) の住所を返します。見つからなければ False です。
    ''' 7 桁でない郵便番号と、サービスが設定されていないときは ArgumentException、通信の失敗は WebException です。
    ''' </summary>
    Public Shared Function GetAddress(ByVal zipcode As String, <Runtime.InteropServices.Out> ByRef prefecture As String, <Runtime.InteropServices.Out> ByRef address As String) As Boolean
        ' Only digits are kept, so "123-4567" becomes "1234567" and passes the length check below.
        Dim digits = New String(zipcode.Where(Function(c) Char.IsDigit(c)).ToArray())
        If digits.Length <> 7 Then
            Throw New ArgumentException("郵便番号は 7 桁の数字で入力してください。")
        End If
        ' Without a SystemInfo instance the URL counts as not set, so the same ArgumentException
        ' is thrown as for an empty setting.
        Dim url = If(SystemInfo.HasInstance, SystemInfo.Value("ZipcodeSearchUrl"), Nothing)
        If String.IsNullOrEmpty(url) Then
            Throw New ArgumentException("郵便番号検索の接続先 (システム設定 ZipcodeSearchUrl) が設定されていません。")
        End If
        Dim lines As String()
        Using client As New WebClient With {.Encoding = Text.Encoding.UTF8}
            ' The reply is split on either CRLF or LF. vbCrLf is listed first, so a CRLF pair
            ' counts as a single separator.
            lines = client.DownloadString(String.Format(url, digits)).Split({vbCrLf, vbLf}, StringSplitOptions.None)
        End Using
        ' Fewer than two lines, or a blank first line, means the service found no address.
        If lines.Length < 2 OrElse String.IsNullOrWhiteSpace(lines(0)) Then
            Return False
        End If
        prefecture = lines(0).Trim()
        address = lines(1).Trim()
        Return True
    End Function

End Class
