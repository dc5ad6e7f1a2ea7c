' Holds the state a home-delivery bill report works from: the billing customer and statement and a
' history flag, all fixed once constructed, plus a colour category and row count that can change.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public NotInheritable Class BillHomeDeliveryReport
    Inherits BaseReport

    ''' <summary>請求データ</summary>
    Private ReadOnly _customer As BillCustomer

    ''' <summary>履歴データを示します。</summary>
    Private ReadOnly _isHistory As Boolean

    ''' <summary>色区分</summary>
    Private _reportColor As BillReportColor
    ''' <summary>行数</summary>
    Private _rowCount As Integer

    ''' <summary>請求書情報</summary>
    Private ReadOnly _statement As BillStatement

    ''' <summary>
    ''' Adds no cleanup of its own and simply passes the disposing flag on to the base report's
    ''' disposal.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

End Class
