' Holds state for a partial report class derived from BaseReport: the customer, a history flag,
' print color, rows per page and a supporter object.
Imports Belmeren.dss.Entities
Imports Belmeren.dss.ViewModels
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Reports

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class BillAllDeliverWpfReport
    Inherits BaseReport

    Private _customer As BillCustomer          '顧客
    Private _isHistory As Boolean                       '履歴フラグ
    Private _reportColor As BillReportColor     '印刷色
    Private _rowCount As Integer                        '1ページの行数
    Private _statement As BillReportSupporter '帳票サポーター

    ''' <summary>
    ''' Adds no cleanup of its own and passes the disposing flag unchanged to BaseReport.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
End Class
