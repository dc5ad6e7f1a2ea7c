' Adds no members to FieldsSetting; only the type itself differs.
Imports Belmeren.Tools.Controls2

Public Class AllowanceListFieldsSetting
  Inherits FieldsSetting

End Class
