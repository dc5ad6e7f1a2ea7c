' Holds a billing report's state on top of BaseReport: customer, statement and history flag are
' ReadOnly, so only constructors may set them, while the report color and row count can change
' later.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class QuadetoBillAllDeliverReport
    Inherits BaseReport

    ''' <summary>
    ''' Adds no cleanup of its own and leaves all disposal to BaseReport.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'REPORT DESIGNER によって必要です

    Private ReadOnly _customer As BillCustomer
    Private ReadOnly _isHistory As Boolean
    Private ReadOnly _statement As BillStatement

    Private _reportColor As BillReportColor

    Private _rowCount As Integer

End Class
