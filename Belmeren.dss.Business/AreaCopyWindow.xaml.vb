' Declares the area copy window's class, which has no members of its own.
Imports System.Windows

Public NotInheritable Class AreaCopyWindow
End Class
