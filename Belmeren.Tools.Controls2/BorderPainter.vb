''' <summary>
''' Common.BorderStyle の枠線を描きます (ExLabel / ExPanel 用)。
''' </summary>
Friend Module BorderPainter

    Public Sub DrawBorder(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal style As Common.BorderStyle, ByVal color As Color)
        ' An empty or negative size draws nothing.
        If bounds.Width <= 0 OrElse bounds.Height <= 0 Then
            Return
        End If
        ' Right and Bottom lie one pixel outside the rectangle, so the underline is drawn on the
        ' last row inside it.
        Dim right = bounds.Right - 1
        Dim bottom = bounds.Bottom - 1
        ' Common.BorderStyle.None, and any other value, matches no case and draws nothing.
        Select Case style
            Case Common.BorderStyle.FixedSingle
                ControlPaint.DrawBorder(graphics, bounds, SystemColors.WindowFrame, ButtonBorderStyle.Solid)
            Case Common.BorderStyle.BorderStyleSingle
                ControlPaint.DrawBorder(graphics, bounds, color, ButtonBorderStyle.Solid)
            Case Common.BorderStyle.OnlyBottom
                Using pen As New Pen(color)
                    graphics.DrawLine(pen, bounds.Left, bottom, right, bottom)
                End Using
        End Select
    End Sub

End Module
