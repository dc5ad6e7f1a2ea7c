''' <summary>
''' 画面を閉じます。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class CloseEventer
    Inherits Eventer

    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)
        ToolTip = "画面を閉じます。"
    End Sub

    Public Overrides Sub Execute()
        ' The cursor is saved and restored around Close through Finally, so the restore runs after
        ' Close returns and also when it throws.
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            m_orderForm.Close()
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub
End Class
