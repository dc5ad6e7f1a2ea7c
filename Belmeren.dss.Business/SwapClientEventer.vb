' Toolbar entry whose Execute calls the form's SwapClientRecipt under the wait cursor. Finally
' restores the cursor saved beforehand, whether the call returns normally or throws an exception.
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' 依頼主と荷受先を入れ替えます。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class SwapClientEventer
    Inherits Eventer

    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)
        ToolTip = "依頼主と荷受先の顧客情報を入れ替えます。"
    End Sub

    Public Overrides Sub Execute()
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            m_orderForm.SwapClientRecipt()
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub
End Class
