' Holds the delivery form's window size, position, splitter, font and three text fields. The
' numeric and font getters replace an out-of-range stored value with a default and write it back
' to the field. A freshly constructed instance therefore already reads as a usable layout. The
' setters store any value and raise no notification.
Imports System.Diagnostics.CodeAnalysis
Imports System.Drawing

''' <summary>DeliveryFormSetting クラス<para />
''' About: 配送表表示設定 <br />
''' </summary>
Public NotInheritable Class DeliveryFormSetting
	Public Property Charter() As String
		Get
			Return m_Charter
		End Get
		Set
			If m_Charter <> Value Then
				m_Charter = Value
			End If
		End Set
	End Property
	Private m_Charter As String
	Public Property Driver() As String
		Get
			Return m_Driver
		End Get
		Set
			If m_Driver <> Value Then
				m_Driver = Value
			End If
		End Set
	End Property
	Private m_Driver As String
	Public Property FontName() As String
		Get
			' VB treats Nothing like an empty string here, so an unset name becomes MS UI Gothic.
			If m_FontName = "" Then
				m_FontName = "MS UI Gothic"
			End If

			Return m_FontName
		End Get
		Set
			If Not [String].Equals(m_FontName, value) Then
				m_FontName = Value
			End If
		End Set
	End Property
	Private m_FontName As String
	Public Property FontSize() As Single
		Get
			If m_FontSize <= 0.0F Then
				m_FontSize = 9
			End If
			Return m_FontSize
		End Get
		Set
			If m_FontSize <> Value Then
				m_FontSize = Value
			End If
		End Set
	End Property
	Private m_FontSize As Single
	Public Property FontStyle() As FontStyle
		Get
			' IsDefined accepts only named values, so a combination such as Bold Or Italic reads
			' back as Regular.
			If [Enum].IsDefined(GetType(FontStyle), m_FontStyle) = False Then
				m_FontStyle = FontStyle.Regular
			End If
			Return m_FontStyle
		End Get
		Set
			If m_FontStyle <> Value Then
				m_FontStyle = Value
			End If
		End Set
	End Property
	Private m_FontStyle As FontStyle
	Public Property Height() As Integer
		Get
			' 200 and below count as unset; Width uses the same limit with a default of 1280.
			If m_Height <= 200 Then
				m_Height = 980
			End If
			Return m_Height
		End Get
		Set
			If m_Height <> Value Then
				m_Height = Value
			End If
		End Set
	End Property
	Private m_Height As Integer
	Public Property LocationX() As Integer
		Get
			' Position has no default, and 0 is a valid coordinate.
			Return m_LocationX
		End Get
		Set
			If m_LocationX <> Value Then
				m_LocationX = Value
			End If
		End Set
	End Property
	Private m_LocationX As Integer
	Public Property LocationY() As Integer
		Get
			Return m_LocationY
		End Get
		Set
			If m_LocationY <> Value Then
				m_LocationY = Value
			End If
		End Set
	End Property
	Private m_LocationY As Integer
	Public Property SplitterDistance() As Integer
		Get
			' Only values strictly below 700 are replaced, so exactly 700 is kept.
			If m_SplitterDistance < 700 Then
				m_SplitterDistance = 922
			End If
			Return m_SplitterDistance
		End Get
		Set
			If m_SplitterDistance <> Value Then
				m_SplitterDistance = Value
			End If
		End Set
	End Property
	Private m_SplitterDistance As Integer
	Public Property Spot() As String
		Get
			Return m_Spot
		End Get
		Set
			If m_Spot <> Value Then
				m_Spot = Value
			End If
		End Set
	End Property
	Private m_Spot As String
	Public Property Width() As Integer
		Get
			If m_Width <= 200 Then
				m_Width = 1280
			End If
			Return m_Width
		End Get
		Set
			If m_Width <> Value Then
				m_Width = Value
			End If
		End Set
	End Property
	Private m_Width As Integer
End Class
