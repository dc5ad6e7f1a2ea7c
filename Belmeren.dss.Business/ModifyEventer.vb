' Toolbar entry whose Execute calls the form's ChangeToModify under the wait cursor. It starts
' disabled when the current record's 削除フラグ is set.
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' 伝票を修正可能な状態に変更します。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class ModifyEventer
    Inherits Eventer

    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)
        ToolTip = "画面を編集可能な状態に変更します。"
        ' With no current record, Disabled keeps whatever the base constructor left.
        If orderForm.Current IsNot Nothing Then
            Disabled = orderForm.Current.削除フラグ
        End If
    End Sub

    Public Overrides Sub Execute()
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            m_orderForm.ChangeToModify()
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub

End Class
