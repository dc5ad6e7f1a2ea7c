''' <summary>
''' 依頼主の配送履歴を表示します。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class HistoryEventer
    Inherits Eventer

    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)
        ToolTip = "依頼主の配送履歴を表示します。"
    End Sub

    Public Overrides Sub Execute()
        ' SetHistoryControl runs under the wait cursor, and the cursor captured beforehand is
        ' reinstated in Finally, so a failure inside SetHistoryControl still restores the form's
        ' cursor.
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            m_orderForm.SetHistoryControl()
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub
End Class
