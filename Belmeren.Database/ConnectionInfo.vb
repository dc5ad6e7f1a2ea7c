' The program's database connection, read from the application's settings.
Imports System.Configuration

''' <summary>
''' 接続先データベースの情報。接続文字列はアプリケーション構成ファイルから読み込む。
''' </summary>
''' <remarks>
''' connectionStrings の "Belmeren"。設定がなければ接続文字列は空になる。
''' </remarks>
Public NotInheritable Class ConnectionInfo

    ''' <summary>connectionStrings の要素名。</summary>
    Private Const ConnectionStringName As String = "Belmeren"

    Private Shared _connectionString As String

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 接続文字列。
    ''' </summary>
    Public Shared ReadOnly Property ConnectionString As String
        Get
            ' The cache is Nothing only until the first read. ReadConnectionString returns ""
            ' rather than Nothing when the setting is missing, so later reads reuse the cached
            ' value, even when it is empty.
            If _connectionString Is Nothing Then
                _connectionString = ReadConnectionString()
            End If
            Return _connectionString
        End Get
    End Property

    ''' <summary>
    ''' 接続文字列が設定されているか。
    ''' </summary>
    Public Shared ReadOnly Property HasConnectionString As Boolean
        Get
            ' Nothing, an empty string and whitespace-only text all count as not set.
            Return Not String.IsNullOrWhiteSpace(ConnectionString)
        End Get
    End Property

    ''' <summary>
    ''' 接続先のデータベース名。
    ''' </summary>
    Friend Shared ReadOnly Property DatabaseName As String
        Get
            Try
                ' The builder parses the whole connection string. If the string cannot be parsed,
                ' it throws ArgumentException, and the property then returns "".
                Return New MySqlConnectionStringBuilder(ConnectionString).Database
            Catch ex As ArgumentException
                Return ""
            End Try
        End Get
    End Property

    Private Shared Function ReadConnectionString() As String
        Dim setting = ConfigurationManager.ConnectionStrings(ConnectionStringName)
        ' A missing connectionStrings entry gives Nothing for setting. The ?. operator passes that
        ' Nothing on, and If turns it into "".
        Return If(setting?.ConnectionString, "")
    End Function

End Class
