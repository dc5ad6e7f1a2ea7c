Imports Belmeren.Tools.Controls2
''' <remarks>移動</remarks>
Public Class CustomerListFieldsSection
    Inherits FieldsSection
End Class
''' <remarks>移動</remarks>
Public Class CustomerListFieldsSetting
    Inherits fieldssetting
End Class
