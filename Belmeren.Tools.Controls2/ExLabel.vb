Imports System.ComponentModel

''' <summary>
''' 枠線の描き方と必須表示を持つラベルです。
''' </summary>
Public Class ExLabel
    Inherits Label

    ''' <summary>
    ''' These initial values match the DefaultValue attributes, so the designer does not write them
    ''' out.
    ''' </summary>
    Private _borderStyle As Common.BorderStyle = Common.BorderStyle.None
    Private _borderColor As Color = Color.Black
    Private _fieldType As Common.FieldTypes = Common.FieldTypes.None

    Public Sub New()
        MyBase.New()
        ' ResizeRedraw repaints the whole label on resize; without it, stale pieces of the old
        ' border or bottom line would stay on screen.
        SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    ''' <summary>
    ''' 枠線の描き方を取得または設定します。OnlyBottom は BorderColor の下線だけを描きます。
    ''' </summary>
    <DefaultValue(GetType(Common.BorderStyle), "None")>
    Public Shadows Property BorderStyle As Common.BorderStyle
        Get
            Return _borderStyle
        End Get
        Set(ByVal value As Common.BorderStyle)
            ' Skipping an unchanged value avoids a needless repaint. The same pattern is used by
            ' each setter below.
            If _borderStyle = value Then Return
            _borderStyle = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' 枠線の色を取得または設定します。
    ''' </summary>
    Public Property BorderColor As Color
        Get
            Return _borderColor
        End Get
        Set(ByVal value As Color)
            If _borderColor = value Then Return
            _borderColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' 項目の種類を取得または設定します。Required のラベルは左上に赤い * を描きます。
    ''' </summary>
    <DefaultValue(GetType(Common.FieldTypes), "None")>
    Public Property FieldType As Common.FieldTypes
        Get
            Return _fieldType
        End Get
        Set(ByVal value As Common.FieldTypes)
            If _fieldType = value Then Return
            _fieldType = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The base paints the background and text first, so the border and the star below are
        ' drawn on top of them.
        MyBase.OnPaint(e)
        ' The border is drawn over the whole client rectangle using the current style and colour.
        BorderPainter.DrawBorder(e.Graphics, ClientRectangle, _borderStyle, _borderColor)
        If _fieldType = Common.FieldTypes.Required Then
            Using brush As New SolidBrush(Color.Red)
                ' The star is drawn at the top-left corner in the label's own font and overlaps
                ' the text there; the brush is disposed after each paint.
                e.Graphics.DrawString("*", Font, brush, 0, 0)
            End Using
        End If
    End Sub

End Class
