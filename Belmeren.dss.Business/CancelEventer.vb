''' <summary>
''' 画面を登録可能な状態に移行します。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class CancelEventer
    Inherits Eventer

    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)
        ToolTip = "画面を登録可能な状態にします。"
    End Sub

    Public Overrides Sub Execute()
        ' The cursor is captured before the swap, so Finally puts it back whether Cancel returns
        ' normally or throws, never leaving the wait cursor in place.
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            m_orderForm.Cancel()
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub
End Class
