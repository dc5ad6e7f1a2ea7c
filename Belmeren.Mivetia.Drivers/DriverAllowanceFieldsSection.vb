' Two classes carry a DriverGroupName text value: the section keeps it in its configuration values
' under that key, empty when unset, while the setting holds it in a private field.
Imports Belmeren.Tools.Controls2

Public Class DriverAllowanceFieldsSection
  Inherits FieldsSection

  <Configuration.ConfigurationProperty("DriverGroupName", DefaultValue:="")> _
  Public Property DriverGroupName() As String
    Get
      Return CType(Me("DriverGroupName"), String)
    End Get
    Set(ByVal value As String)
      Me("DriverGroupName") = value
    End Set
  End Property

End Class

Public Class DriverAllowanceFieldsSetting
  Inherits FieldsSetting

  Private _DriverGroupName As String = ""
  Public Property DriverGroupName() As String
    Get
      Return _DriverGroupName
    End Get
    Set(ByVal value As String)
      ' Object.Equals treats two Nothings as equal, so assigning an equal value, Nothing included,
      ' changes nothing.
      If Object.Equals(_DriverGroupName, value) Then
        Return
      End If
      _DriverGroupName = value
    End Set
  End Property
End Class
