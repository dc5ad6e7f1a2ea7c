' Declares a sealed partial report class, based on BaseReport, that holds per-report state for a
' bill: the customer data, a history-print flag, the report color, the list row count and a
' supporter object.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public NotInheritable Class BillWpfReport
    Inherits BaseReport

#Region "Fields"

    ''' <summary>請求データ</summary>
    Private _customer As BillCustomer

    ''' <summary>履歴印か否か</summary>
    Private _isHistory As Boolean

    ''' <summary>帳票カラー</summary>
    Private _reportColor As BillReportColor

    ''' <summary>一覧行数</summary>
    Private _rowCount As Integer

    ''' <summary>サポート用オブジェクト</summary>
    Private _supporter As BillReportSupporter

#End Region

#Region "Dispose"

    ''' <summary>
    ''' リソースを解放する。
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' This override frees nothing of its own; it passes the disposing flag straight through so
        ' BaseReport decides what gets released.
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
