''' <summary>
''' 伝票を削除状態に変更します。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class DeleteEventer
    Inherits Eventer

    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)

        ForeColor = System.Drawing.Color.Red
        ToolTip = "伝票を削除します。"

        ' The disabled state is decided once here, when the entry is built; Execute itself checks
        ' no status and calls DeleteOrder directly under the wait cursor.
        SetDisableByStatus()
    End Sub

    Public Overrides Sub Execute()
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            m_orderForm.DeleteOrder()
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub
End Class
