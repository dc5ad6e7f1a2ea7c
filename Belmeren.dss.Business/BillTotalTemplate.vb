' A GrapeCity MultiRow grid template that builds its layout by calling InitializeComponent when
' constructed.
Partial Public Class BillTotalTemplate
    Inherits GrapeCity.Win.MultiRow.Template

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
