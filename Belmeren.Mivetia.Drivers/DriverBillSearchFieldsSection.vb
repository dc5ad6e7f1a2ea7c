' Adds a DriverGroupName text value to FieldsSection, stored in the configuration values under
' that key and empty by default.
Imports Belmeren.Tools.Controls2

Public Class DriverBillSearchFieldsSection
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
