' Toolbar entry that advances the form with MoveNext under a wait cursor. It starts disabled when
' the form reports Last at construction time.
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' 次の伝票に移動します。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class NextEventer
    Inherits Eventer

    ''' <summary>
    ''' イベントをを生成します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(orderForm As BaseOrderForm, name As String)
        MyBase.New(orderForm, name)
        ' The field is set only once here, so later moves do not re-evaluate it within this class.
        m_disabled = m_orderForm.Last
        ToolTip = "次の伝票を表示します。"
    End Sub

    Public Overrides Sub Execute()
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            m_orderForm.MoveNext()
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub
End Class
