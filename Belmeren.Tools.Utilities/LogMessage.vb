' Shows an error message box and writes the exception to the program's log file.
Imports System.IO
Imports System.Text

''' <summary>
''' 例外をログファイルに書き、メッセージボックスを表示する。
''' </summary>
''' <remarks>ログ: %LOCALAPPDATA%\Belmeren\Logs\yyyyMMdd.log</remarks>
Public NotInheritable Class LogMessage

    ''' <summary>
    ''' Serializes appends from different threads of this process to the same file.
    ''' </summary>
    Private Shared ReadOnly _lock As New Object()

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 例外をログに書いてからメッセージボックスを表示し、押されたボタンを返す。
    ''' </summary>
    ''' <param name="text">本文。</param>
    ''' <param name="caption">標題。</param>
    ''' <param name="exception">記録する例外。本文の後にそのメッセージも表示する。</param>
    Public Shared Function Show(text As String, caption As String, exception As Exception,
                                buttons As MessageBoxButtons, icon As MessageBoxIcon,
                                defaultButton As MessageBoxDefaultButton) As DialogResult
        ' The entry is written before the dialog blocks, so the log has it whether or not the box
        ' is answered.
        Write(text, caption, exception)

        Dim message = text
        ' With no exception, only text is shown. Otherwise the exception's message follows on a
        ' new line.
        If exception IsNot Nothing Then message &= Environment.NewLine & exception.Message
        ' A hidden topmost owner form keeps the box in front of other windows. The form is
        ' disposed when the box closes.
        Using owner As New Form With {.TopMost = True}
            Return MessageBox.Show(owner, message, caption, buttons, icon, defaultButton)
        End Using
    End Function

    ''' <summary>
    ''' ログファイルのパス。
    ''' </summary>
    Friend Shared ReadOnly Property LogFilePath As String
        Get
            Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Belmeren", "Logs")
            ' One file per local day, named when each entry is written, so entries just after
            ' midnight go to the new day's file.
            Return Path.Combine(folder, DateTime.Now.ToString("yyyyMMdd") & ".log")
        End Get
    End Property

    Private Shared Sub Write(text As String, caption As String, exception As Exception)
        Dim entry As New StringBuilder()
        ' Each entry begins with one line of local time, caption and text.
        entry.AppendFormat("{0:yyyy/MM/dd HH:mm:ss} [{1}] {2}", DateTime.Now, caption, text).AppendLine()
        ' ToString adds the exception type, message, stack trace and inner exceptions.
        If exception IsNot Nothing Then entry.AppendLine(exception.ToString())
        Try
            SyncLock _lock
                Dim file = LogFilePath
                ' CreateDirectory does nothing when the folder exists. AppendAllText creates the
                ' file on the first entry of the day.
                Directory.CreateDirectory(Path.GetDirectoryName(file))
                IO.File.AppendAllText(file, entry.ToString(), Encoding.UTF8)
            End SyncLock
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            ' ログが書けなくてもメッセージは表示する。
            Trace.TraceError(entry.ToString())
        End Try
    End Sub

End Class
