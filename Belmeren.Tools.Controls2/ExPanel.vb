Imports System.ComponentModel

''' <summary>
''' 枠線の描き方と、中の ExRadioButton の選択値 (CheckedValue) を持つパネルです。
''' </summary>
Public Class ExPanel
    Inherits Panel

    ''' <summary>
    ''' The group object tracks the selected value of the radio buttons inside the panel; the
    ''' callback below raises the change event.
    ''' </summary>
    Private ReadOnly _group As CheckedValueGroup
    Private _borderStyle As Common.BorderStyle = Common.BorderStyle.None
    Private _borderColor As Color = Color.Black

    Public Sub New()
        MyBase.New()
        ' Repaints the whole panel on resize so the border follows the new edges.
        SetStyle(ControlStyles.ResizeRedraw, True)
        ' Here the event is raised directly in the lambda, with the panel as sender.
        _group = New CheckedValueGroup(Me, Sub() RaiseEvent CheckedValueChanged(Me, EventArgs.Empty))
    End Sub

    ''' <summary>
    ''' 中のラジオボタンの選択が変わって CheckedValue が変わったときに発生します。
    ''' </summary>
    Public Event CheckedValueChanged As EventHandler

    ''' <summary>
    ''' 枠線の描き方を取得または設定します。
    ''' </summary>
    <DefaultValue(GetType(Common.BorderStyle), "None")>
    Public Shadows Property BorderStyle As Common.BorderStyle
        Get
            Return _borderStyle
        End Get
        Set(ByVal value As Common.BorderStyle)
            ' Only a real change invalidates, and the border setter follows the same pattern.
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
    ''' 選択中の ExRadioButton の CheckedValue を取得します。設定すると値の一致するボタンを選択します。
    ''' </summary>
    <Browsable(True)>
    Public Property CheckedValue As Object
        Get
            ' Reading and writing are delegated to the group object, which selects the matching
            ' button on set.
            Return _group.Value
        End Get
        Set(ByVal value As Object)
            _group.Value = value
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The base paints the background first, so the border is drawn over it.
        MyBase.OnPaint(e)
        BorderPainter.DrawBorder(e.Graphics, ClientRectangle, _borderStyle, _borderColor)
    End Sub

End Class
