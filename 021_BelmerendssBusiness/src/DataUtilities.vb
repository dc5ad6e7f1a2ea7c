' Empty tables shaped like the order tables, which charge rows are added to before they are saved.
Imports Belmeren.Database

''' <summary>
''' 伝票のデータ構造 (空の表) を作ります。
''' </summary>
Public NotInheritable Class DataUtilities

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 伝票料金 (d_denpyou_ryoukin) と同じ列を持つ空の表を返します。接続を開いて閉じます。
    ''' </summary>
    Public Shared Function GetOrderChargeStructure() As DataTable
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Return GetOrderChargeStructure(db)
        End Using
    End Function

    ''' <summary>
    ''' 伝票料金 (d_denpyou_ryoukin) と同じ列を持つ空の表を返します。
    ''' </summary>
    Public Shared Function GetOrderChargeStructure(db As MySqlFacade) As DataTable
        Return db.GetDataTable(OrderSelector.GetOrderChargeStructure())
    End Function

End Class
