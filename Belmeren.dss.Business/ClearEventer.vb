''' <summary>
''' 設定されたパラメータを初期化します。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class ClearEventer
    Inherits Eventer

    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)
        ToolTip = "設定された伝票情報を初期化します。"
    End Sub

    Public Overrides Sub Execute()
        ' The prior cursor is kept in a local because Clear may raise; Finally then restores
        ' exactly that cursor rather than a default one.
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            m_orderForm.Clear()
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub
End Class
