''' <summary>
''' 伝票を登録状態に変更します。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class RegistEventer
    Inherits Eventer

    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)
        ToolTip = "伝票を登録します。"
    End Sub

    Public Overrides Sub Execute()
        ' The cursor swap wraps Regist so the wait cursor shows for the whole call, and Finally
        ' restores the saved cursor even if Regist throws.
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            m_orderForm.Regist()
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub
End Class
