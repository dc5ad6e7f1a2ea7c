' Defines the launch option that the navigator writes to and reads from option.xml.
Imports System.Xml.Serialization

''' <summary>
''' 起動オプション情報
''' </summary>
Public NotInheritable Class MivetiaOption
    Public Property DisableHWAcceleration As String
End Class
