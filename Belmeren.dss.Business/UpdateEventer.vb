' Toolbar entry that forwards a flag to the form's UpdateData under a wait cursor. The flag is
' chosen once at construction, defaults to True, and no tooltip is set here.
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' 伝票情報を更新します。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class UpdateEventer
    Inherits Eventer

    ''' <summary>
    ''' This value is passed unchanged to UpdateData on every execution.
    ''' </summary>
    Private ReadOnly _isFix As Boolean

    ''' <summary>
    ''' イベントをを生成します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(orderForm As BaseOrderForm, caption As String, _
                   Optional isFix As Boolean = True)
        MyBase.New(orderForm, caption)
        _isFix = isFix
    End Sub

    Public Overrides Sub Execute()
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            m_orderForm.UpdateData(_isFix)
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub

End Class
