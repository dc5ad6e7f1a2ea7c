' A borderless-text 22 by 22 image button on a WhiteSmoke background, double-buffered and painted
' entirely by the control.
Imports System.ComponentModel
Imports Belmeren.Tools.Controls2
Imports Belmeren.Tools.Controls2.Editors

Public NotInheritable Class SearchButton 
	Inherits ExButton

	Public Sub New()
		SetStyle(ControlStyles.DoubleBuffer, True)
		SetStyle(ControlStyles.UserPaint, True)
		SetStyle(ControlStyles.AllPaintingInWmPaint, True)
		SuspendLayout()
		DirectCast(Me, ButtonBase).BackColor = System.Drawing.Color.WhiteSmoke
		Image = My.Resources.pen
		Margin = New System.Windows.Forms.Padding(0)
		Size = New System.Drawing.Size(22, 22)
		DirectCast(Me, ButtonBase).Text = ""
		ResumeLayout(False)
	End Sub

	Public Sub New(ByVal container As IContainer)
		' Runs the default setup first, then joins the container so it is disposed along with it.
		MyClass.New
		If Not (container Is Nothing) Then
			container.Add(Me)
		End If
	End Sub

End Class
