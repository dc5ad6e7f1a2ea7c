Imports Belmeren.dss.Common
Imports Belmeren.dss.Business.DBCommon

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public NotInheritable Class BillReport
    Inherits BaseReport

    Private ReadOnly _customer As BillCustomer
    Private ReadOnly _isHistory As Boolean
    Private _reportColor As BillReportColor
    Private _rowCount As Integer
    Private ReadOnly _statement As BillStatement

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
End Class
