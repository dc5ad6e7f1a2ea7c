' The application's own configuration file, where screens keep their options and layouts.
Imports System.Configuration

''' <summary>
''' アプリケーション構成ファイルを開く。
''' </summary>
Public NotInheritable Class ConfigurationExpress

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 実行中のアプリケーションの構成ファイル (*.exe.config) を開く。開けないときは Nothing。
    ''' </summary>
    Public Shared Function GetConfiguration() As Configuration
        Try
            Return ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        Catch ex As ConfigurationErrorsException
            Return Nothing
        End Try
    End Function

End Class
