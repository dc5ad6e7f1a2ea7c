' Designer part of a BaseReport-derived report, keeping the customer, statement and history flag
' fixed after construction beside a changeable color and row count.
Imports GrapeCity.ActiveReports.Document.Section

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class BillAllDeliverReport
    Inherits BaseReport

#Region "field"

    Private ReadOnly _customer As BillCustomer
    Private ReadOnly _isHistory As Boolean
    Private _reportColor As BillReportColor
    Private _rowCount As Integer
    Private ReadOnly _statement As BillStatement
#End Region

#Region "ObjectLifecycle"

    ''' <summary>
    ''' Adds no cleanup of its own; disposal goes wholly to BaseReport.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
