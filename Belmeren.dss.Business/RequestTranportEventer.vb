''' <summary>
''' 配車指示の設定
''' </summary>
''' <remarks></remarks>
Public Class RequestTranportEventer
    Inherits Eventer

    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)
        ToolTip = "配車指示書設定画面を表示します。"
    End Sub

    Public Overrides Sub Execute()
        ' Unlike most entries, this class is inheritable. Execute wraps RequestTranport in the
        ' same pattern: save the cursor, show the wait cursor, restore the saved cursor in
        ' Finally.
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            m_orderForm.RequestTranport()
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub

End Class
