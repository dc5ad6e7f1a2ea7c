' Two FieldsSection subtypes each expose an IsShowNoCharge flag, stored in the section's
' configuration values under that key. The history and submit variants have identical code.
Imports Belmeren.Tools.Controls2

Public Class DriverBillHistoryFieldsSection
  Inherits FieldsSection

  <Configuration.ConfigurationProperty("IsShowNoCharge", DefaultValue:=False)> _
  Public Property IsShowNoCharge() As Boolean
    Get
      ' CType unboxes the stored object, and the DefaultValue attribute supplies False when the
      ' key was never set.
      Return CType(Me("IsShowNoCharge"), Boolean)
    End Get
    Set(ByVal value As Boolean)
      Me("IsShowNoCharge") = value
    End Set
  End Property

End Class

Public Class DriverBillSubmitFieldsSection
  Inherits FieldsSection

  <Configuration.ConfigurationProperty("IsShowNoCharge", DefaultValue:=False)> _
  Public Property IsShowNoCharge() As Boolean
        Get
            Return CType(Me("IsShowNoCharge"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("IsShowNoCharge") = value
        End Set
    End Property

End Class
