' Adds a DriverGroupName text value to FieldsSetting, held in a private field starting empty;
' setting an equal value returns early.
Imports Belmeren.Tools.Controls2

Public Class DriverBillHistoryListFieldsSetting
  Inherits FieldsSetting

  Private _DriverGroupName As String = ""
  Public Property DriverGroupName() As String
    Get
      Return _DriverGroupName
    End Get
    Set(ByVal value As String)
      If Object.Equals(_DriverGroupName, value) Then
        Return
      End If
      _DriverGroupName = value
    End Set
  End Property
End Class
