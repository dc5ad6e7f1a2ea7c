' Resets the checkbox dialogs the user chose to hide. After a Yes/No confirmation, it deletes this
' program's entries from a per-user registry key that other programs also use, then reports that
' it has finished.
Imports System.Windows
Imports Microsoft.Win32

Public NotInheritable Class DoNotShowMeThisDialogAgain
    ''' <summary>
    ''' チェックボックス付きメッセージボックスの設定をクリアする。
    ''' </summary>
    Public Shared Sub Reset()

        Dim result = MessageBox.Show(String.Format("すべてのチェックボックス付きダイアログの設定を初期化して表示するようにします。{0}よろしいですか?", ControlChars.NewLine), "ダイアログの初期化", MessageBoxButton.YesNo)

        If result = MessageBoxResult.No OrElse result = MessageBoxResult.Cancel Then Return

        ' The key is opened writable so that DeleteValue is permitted; when the key is absent
        ' nothing is deleted, but the completion message still appears.
        Using regkey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\DontShowMeThisDialogAgain", True)

            If regkey IsNot Nothing Then

                For Each valueName In regkey.GetValueNames()

                    ' Other programs share this key, so only value names starting with
                    ' "Belmeren." are removed.
                    If valueName.IndexOf("Belmeren.") = 0 Then
                        regkey.DeleteValue(valueName, False)
                    End If

                Next

            End If

        End Using

        MessageBox.Show("初期化しました。", "ダイアログの初期化")

    End Sub

End Class
