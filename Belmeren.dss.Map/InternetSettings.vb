Imports Microsoft.Win32

''' <summary>
''' インターネット設定の更新確認モード
''' </summary>
''' <remarks>
''' While the map controls search, stored pages are checked for a newer version on every visit,
''' so server answers are not taken from the cache. SetSyncMode and ResetSyncMode come in pairs;
''' nested pairs keep the mode until the outermost ResetSyncMode, which restores the user's own
''' setting.
''' </remarks>
Public NotInheritable Class InternetSettings

    Private Const KeyName As String = "Software\Microsoft\Windows\CurrentVersion\Internet Settings"
    Private Const ValueName As String = "SyncMode5"
    ''' <summary>Check for newer versions of stored pages on every visit.</summary>
    Private Const EveryVisit As Integer = 3

    Private Shared ReadOnly s_lock As New Object()
    Private Shared s_depth As Integer
    Private Shared s_saved As Object

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 更新確認を「ページを表示するごと」にする
    ''' </summary>
    Public Shared Sub SetSyncMode()
        SyncLock s_lock
            s_depth += 1
            If s_depth > 1 Then Return
            Try
                Using key = Registry.CurrentUser.CreateSubKey(KeyName)
                    s_saved = key.GetValue(ValueName)
                    key.SetValue(ValueName, EveryVisit, RegistryValueKind.DWord)
                End Using
            Catch ex As Exception When TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is Security.SecurityException OrElse TypeOf ex Is IO.IOException
                ' Without access to the user's settings the searches run with the mode as it is.
                Trace.TraceWarning("InternetSettings: {0}", ex.Message)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' 更新確認を元の設定に戻す
    ''' </summary>
    Public Shared Sub ResetSyncMode()
        SyncLock s_lock
            If s_depth = 0 Then Return
            s_depth -= 1
            If s_depth > 0 Then Return
            Try
                Using key = Registry.CurrentUser.CreateSubKey(KeyName)
                    If s_saved Is Nothing Then
                        key.DeleteValue(ValueName, False)
                    Else
                        key.SetValue(ValueName, s_saved)
                    End If
                End Using
            Catch ex As Exception When TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is Security.SecurityException OrElse TypeOf ex Is IO.IOException
                Trace.TraceWarning("InternetSettings: {0}", ex.Message)
            End Try
            s_saved = Nothing
        End SyncLock
    End Sub

End Class
