Imports Livet

''' <summary>
''' The program's start: opens LoginWindow (StartupUri).
''' </summary>
Partial Public Class Application

    Private Sub Application_Startup(sender As Object, e As StartupEventArgs) Handles Me.Startup
        ' Livet and WindowHelper run their UI work on this dispatcher.
        DispatcherHelper.UIDispatcher = Dispatcher
    End Sub

End Class
