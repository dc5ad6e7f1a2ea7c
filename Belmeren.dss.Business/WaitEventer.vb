''' <summary>
''' 伝票を待機状態に変更します。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class WaitEventer
    Inherits Eventer

    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)
        ToolTip = "待機状態に移行します。"
    End Sub

    Public Overrides Sub Execute()
        ' Saving the cursor before ChangeToWait lets Finally restore the form's own cursor rather
        ' than a default, whether the state change completes or raises.
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            m_orderForm.ChangeToWait()
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub
End Class
