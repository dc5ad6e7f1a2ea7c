''' <summary>
''' 伝票を受付状態に変更します。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class AcceptEventer
    Inherits Eventer

    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)
        ToolTip = "伝票を登録可能な状態に移行します。"
    End Sub

    Public Overrides Sub Execute()
        ' The form's current cursor is saved first, so the Finally block restores it even when
        ' ChangeToAccept throws and the wait cursor is never left showing.
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            m_orderForm.ChangeToAccept()
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub
End Class
