' A MultiRow template, hidden from the toolbox, that builds its layout through InitializeComponent
' on construction.
#Region "Imports"
Imports GrapeCity.Win.MultiRow
#End Region
<System.ComponentModel.ToolboxItem(False)> _
Partial Public Class KaishaSearchTemplate
    Inherits GrapeCity.Win.MultiRow.Template

    Public Sub New()
        Me.InitializeComponent()
    End Sub

End Class
