''' <summary>
''' Code-behind for the version window. Its view model comes with the navigator's transition message.
''' </summary>
Public NotInheritable Class VersionWindow
End Class
