' Toggles the form between two panels: Execute reads IsShowMap, calls SetAccountControl or
' SetMapControl to match, then rewrites the tooltip so it names the other panel.
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' 地図画面を開きます。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class MapEventer
    Inherits Eventer

    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)
        ' Spaces are stripped from the caption, so a caption of "地 図" yields the tooltip
        ' "地図を表示します。".
        ToolTip = caption.Replace(" ", "") + "を表示します。"
    End Sub

    Public Overrides Sub Execute()
        Dim cursor As System.Windows.Forms.Cursor = m_orderForm.Cursor
        m_orderForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            If m_orderForm.IsShowMap Then
                m_orderForm.SetAccountControl("地 図")
                ToolTip = "地図を表示します。"
            Else
                m_orderForm.SetMapControl("請 求 先")
                ToolTip = "請求先を表示します。"
            End If
        Finally
            m_orderForm.Cursor = cursor
        End Try
    End Sub
End Class
