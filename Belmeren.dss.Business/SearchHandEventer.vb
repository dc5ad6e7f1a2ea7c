''' <summary>
''' ハンドによる輸送の情報を検索します。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class SearchHandEventer
    Inherits Eventer

    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)
        ToolTip = "ハンドによる配送の交通手段と費用を調べるため Google Map を起動します。"
    End Sub

    Public Overrides Sub Execute()
        ' SearchHand runs with the wait cursor, and the original cursor saved here is put back in
        ' Finally, so an exception inside SearchHand does not leave the wait cursor set.
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            m_orderForm.SearchHand()
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub
End Class
