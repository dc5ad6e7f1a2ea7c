Imports System.ComponentModel

''' <summary>
''' デザイナーの実行状態を提供します。
''' </summary>
Public NotInheritable Class DesignerInfo

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Visual Studio のデザイナー上で実行されているかを取得します。
    ''' </summary>
    Public Shared Function IsDesignMode() As Boolean
        ' When UsageMode does not report design time, the process name is checked instead; devenv
        ' is Visual Studio's own process.
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then
            Return True
        End If
        ' Using disposes the Process object returned for the current process.
        Using current = Process.GetCurrentProcess()
            Return String.Equals(current.ProcessName, "devenv", StringComparison.OrdinalIgnoreCase)
        End Using
    End Function

End Class
