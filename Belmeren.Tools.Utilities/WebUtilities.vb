' Builds the web requests the program sends to its web services.
Imports System.Net

''' <summary>
''' Web 要求の作成。
''' </summary>
Public NotInheritable Class WebUtilities

    ''' <summary>要求のタイムアウト (ミリ秒)。</summary>
    Private Const Timeout As Integer = 30000

    Private Sub New()
    End Sub

    ''' <summary>
    ''' URL への要求を作る。プロキシには既定の資格情報を使う。
    ''' </summary>
    Public Shared Function CreateWebRequest(url As Uri) As WebRequest
        If url Is Nothing Then Throw New ArgumentNullException(NameOf(url))
        Dim request = WebRequest.Create(url)
        request.Timeout = Timeout
        If request.Proxy IsNot Nothing Then request.Proxy.Credentials = CredentialCache.DefaultCredentials
        Dim http = TryCast(request, HttpWebRequest)
        If http IsNot Nothing Then
            http.UserAgent = "Belmeren"
            http.ReadWriteTimeout = Timeout
        End If
        Return request
    End Function

    ''' <summary>
    ''' 区分を付けた URL への要求を作る。区分はクエリー "division" で渡す。
    ''' </summary>
    ''' <param name="url">要求先。</param>
    ''' <param name="division">区分 (4 桁の区分コードなど)。</param>
    Public Shared Function CreateWebRequest(url As Uri, division As String) As WebRequest
        If url Is Nothing Then Throw New ArgumentNullException(NameOf(url))
        If String.IsNullOrEmpty(division) Then Return CreateWebRequest(url)

        Dim builder As New UriBuilder(url)
        Dim query = builder.Query.TrimStart("?"c)
        Dim parameter = "division=" & Uri.EscapeDataString(division)
        builder.Query = If(query.Length = 0 OrElse query.EndsWith("&"), query & parameter, query & "&" & parameter)
        Return CreateWebRequest(builder.Uri)
    End Function

End Class
