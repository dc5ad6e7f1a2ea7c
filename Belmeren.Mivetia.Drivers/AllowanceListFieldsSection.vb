' Adds no members to FieldsSection; only the type itself differs.
Imports Belmeren.Tools.Controls2

Public Class AllowanceListFieldsSection
  Inherits FieldsSection

End Class
