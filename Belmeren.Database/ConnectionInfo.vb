' The program's database connection, read from the application's settings.
Imports System.Configuration

''' <summary>
''' 接続先データベースの情報。接続文字列はアプリケーション構成ファイルから読み込む。
''' </summary>
''' <remarks>
''' 読込順: connectionStrings の "Belmeren"、appSettings の "ConnectionString"、既定値 (127.0.0.1)。
''' </remarks>
Public NotInheritable Class ConnectionInfo

    ''' <summary>設定がないときの接続文字列。</summary>
    Private Const DefaultConnectionString As String =
        "Server=127.0.0.1;Port=3306;Database=belmeren;User Id=belmeren;Password=belmeren;Character Set=utf8mb4;Allow User Variables=True;Convert Zero Datetime=True"

    ''' <summary>connectionStrings の要素名。</summary>
    Private Const ConnectionStringName As String = "Belmeren"

    ''' <summary>appSettings のキー名。</summary>
    Private Const AppSettingKey As String = "ConnectionString"

    Private Shared _connectionString As String

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 接続文字列。
    ''' </summary>
    Public Shared ReadOnly Property ConnectionString As String
        Get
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
            Return Not String.IsNullOrWhiteSpace(ConnectionString)
        End Get
    End Property

    ''' <summary>
    ''' 接続先のデータベース名。
    ''' </summary>
    Friend Shared ReadOnly Property DatabaseName As String
        Get
            Try
                Return New MySqlConnectionStringBuilder(ConnectionString).Database
            Catch ex As ArgumentException
                Return ""
            End Try
        End Get
    End Property

    Private Shared Function ReadConnectionString() As String
        Try
            Dim setting = ConfigurationManager.ConnectionStrings(ConnectionStringName)
            If setting IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(setting.ConnectionString) Then
                Return setting.ConnectionString
            End If

            Dim value = ConfigurationManager.AppSettings(AppSettingKey)
            If Not String.IsNullOrWhiteSpace(value) Then Return value
        Catch ex As ConfigurationErrorsException
            ' 構成ファイルが読めないときは既定値を使う。
        End Try
        Return DefaultConnectionString
    End Function

End Class
