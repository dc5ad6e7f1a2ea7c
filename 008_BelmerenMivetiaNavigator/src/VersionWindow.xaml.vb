''' <summary>
''' Code-behind for the version window. Its layout is a single empty grid.
''' </summary>
Public NotInheritable Class VersionWindow
End Class
