' Extends BaseReport with private fields for a bill customer, statement, report color, history
' flag and row count, and leaves disposal to the base class.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class QuadetoBillReport
    Inherits BaseReport

#Region "プライベート変数"

    Private _customer As BillCustomer
    Private _isHistory As Boolean
    Private _reportColor As BillReportColor
    Private _rowCount As Integer
    Private _statement As BillStatement

#End Region

#Region "開放処理"

    ''' <summary>
    ''' Adds no cleanup of its own, so all release work happens in BaseReport.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
