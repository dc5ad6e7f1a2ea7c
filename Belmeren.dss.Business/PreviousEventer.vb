' Calls MovePrevious under a wait cursor, the same way the forward entry calls MoveNext. It starts
' disabled when the form reports First at the moment this instance is built.
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' 前の伝票に移動します。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class PreviousEventer
    Inherits Eventer

    ''' <summary>
    ''' イベントをを生成します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(orderForm As BaseOrderForm, name As String)
        MyBase.New(orderForm, name)
        ' The field is written directly and only once, so the flag reflects First at construction.
        m_disabled = m_orderForm.First
        ToolTip = "前の伝票を表示します。"
    End Sub

    Public Overrides Sub Execute()
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            m_orderForm.MovePrevious()
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub
End Class
