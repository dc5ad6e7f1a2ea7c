' Two FieldsSetting subtypes each hold an IsShowNoCharge flag in a private field that starts
' False. The history and submit variants have identical code.
Imports Belmeren.Tools.Controls2

Public Class DriverBillHistoryFieldsSetting
  Inherits FieldsSetting

  Private _IsShowNoCharge As Boolean
  Public Property IsShowNoCharge() As Boolean
    Get
      Return _IsShowNoCharge
    End Get
    Set(ByVal value As Boolean)
      ' Assigning the value already held returns early and leaves the field untouched.
      If _IsShowNoCharge = value Then
        Return
      End If
      _IsShowNoCharge = value
    End Set
  End Property

End Class

Public Class DriverBillSubmitFieldsSetting
  Inherits FieldsSetting

  Private _IsShowNoCharge As Boolean
  Public Property IsShowNoCharge() As Boolean
    Get
      Return _IsShowNoCharge
    End Get
    Set(ByVal value As Boolean)
      If _IsShowNoCharge = value Then
        Return
      End If
      _IsShowNoCharge = value
    End Set
  End Property

End Class
