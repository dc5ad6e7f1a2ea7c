' Draws each combo item as a small colour swatch followed by its text. The constructors and
' OnCreateControl force fixed owner-draw and a taller item height, so OnDrawItem paints every
' item. OnDrawItem takes the colour and name from a PatternInfo item when there is one, and
' otherwise falls back to the item's display text.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Public NotInheritable Class ColorBoxComboBox
	Inherits BizComboBox
	Public Property ColorBoxWidth() As Integer
		Get
			Return _ColorBoxWidth
		End Get
		Set
			' Widths under 8 are stored as 8; the default is 18.
			If Value < 8 Then
				Value = 8
			End If
			_ColorBoxWidth = Value
		End Set
	End Property
	Private _ColorBoxWidth As Integer = 18
	Public Sub New()
		Me.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		' Font.Size is in points, so a 9-point font gives CInt(16.2) = 16 pixels.
		Me.ItemHeight = CInt(Me.Font.Size * 1.8F)
	End Sub

	Public Sub New(container As IContainer)
		Me.New()
		If container IsNot Nothing Then
			container.Add(Me)
		End If
	End Sub

	Protected Overrides Sub OnCreateControl()
		MyBase.OnCreateControl()

		Me.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		' This only raises the height: a Font.Height of 12 gives a threshold of 19, and the item
		' height becomes CInt(21.6) = 22.
		If Me.ItemHeight < CInt(Me.Font.Height * 1.6) Then
			Me.ItemHeight = CInt(Me.Font.Height * 1.8)
		End If
	End Sub

	Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
		MyBase.OnDrawItem(e)
		e.DrawBackground()
		Dim g As Graphics = e.Graphics
		Dim pattern As PatternInfo
		Dim itemText As String
		' An out-of-range index such as -1 falls back to SelectedItem, or to empty text when
		' nothing is selected.
		If e.Index >= 0 AndAlso e.Index < Items.Count Then
			pattern = TryCast(Items(e.Index), PatternInfo)
			itemText = If(pattern IsNot Nothing, pattern.Name, Me.GetItemText(Items(e.Index)))
		Else
			pattern = TryCast(Me.SelectedItem, PatternInfo)
			itemText = If(pattern IsNot Nothing, pattern.Name, If((Me.SelectedItem IsNot Nothing), Me.GetItemText(Me.SelectedItem), System.String.Empty))
		End If

		Dim textColor As Color = If((e.State And DrawItemState.Selected) = DrawItemState.Selected, SystemColors.HighlightText, If((e.ForeColor = Color.Empty), ForeColor, e.ForeColor))
		Dim preferredWidth As Integer = Math.Max(8, _ColorBoxWidth)
		Dim availableWidth As Integer = Math.Max(8, e.Bounds.Width - 40)
		' Bounds of 200x22 with a width of 18 give 160 available and a height limit of 16, so the
		' swatch is 16 high and sits (22-16)\2 = 3 pixels down; its width stays ColorBoxWidth.
		Dim boxSide As Integer = Math.Min(preferredWidth, Math.Max(8, Math.Min(e.Bounds.Height - 6, availableWidth)))
		Dim colorBoxBounds As Rectangle = New Rectangle(e.Bounds.Left + 4, e.Bounds.Top + (e.Bounds.Height - boxSide) \ 2, Me.ColorBoxWidth, boxSide)
		Dim displayColor As Color = Color.Empty
		If pattern IsNot Nothing Then
			Dim mediaColor As System.Windows.Media.Color = pattern.DisplayColor
			displayColor = Color.FromArgb(mediaColor.A, mediaColor.R, mediaColor.G, mediaColor.B)
		End If

		' A missing or fully transparent colour is painted as the window background, so the
		' outlined swatch still shows.
		Using brush As SolidBrush = New SolidBrush(If((displayColor = Color.Empty OrElse displayColor.A = 0), SystemColors.Window, displayColor))
			g.FillRectangle(brush, colorBoxBounds)
		End Using

		g.DrawRectangle(Pens.Gray, colorBoxBounds)

		Dim textBounds As Rectangle = New Rectangle(colorBoxBounds.Right + 6, e.Bounds.Top, e.Bounds.Width - colorBoxBounds.Width - 10, e.Bounds.Height)
		TextRenderer.DrawText(g, itemText, e.Font, textBounds, textColor, TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter)
		e.DrawFocusRectangle()
	End Sub

End Class
