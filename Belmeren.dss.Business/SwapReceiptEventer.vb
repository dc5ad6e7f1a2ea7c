' Toolbar entry that calls the form's SwapReciptDeliver. Execute saves the form cursor, shows the
' wait cursor for the duration of the call, and restores the saved cursor in Finally whether the
' call succeeds or throws.
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' 荷受先と荷届先を入れ替えます。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class SwapReceiptEventer
    Inherits Eventer

    ''' <summary>
    ''' イベントをを生成します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)
        ToolTip = "荷受先と荷届先の顧客情報を入れ替えます。"
    End Sub

    Public Overrides Sub Execute()
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            m_orderForm.SwapReciptDeliver()
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub
End Class
