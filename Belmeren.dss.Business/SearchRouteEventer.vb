''' <summary>
''' 経路検索機能
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class SearchRouteEventer
    Inherits Eventer

    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)
        ToolTip = "地図経路検索画面を起動します。"
    End Sub

    Public Overrides Sub Execute()
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            ' MessageBox.Show blocks until dismissed, so m_orderForm.Cursor stays WaitCursor until
            ' the user closes the box; only then does Finally restore the saved cursor.
            System.Windows.Forms.MessageBox.Show("経路検索機能は未実装です。", "情報", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)

        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub
End Class
