' An immutable map coordinate pair kept as strings, with an enabled state, a display comment and a
' mutable address, plus helpers that copy it into a route control's point object. A point whose X
' or Y is Nothing or zero-length counts as empty. Factories return such a point to signal failure,
' and both Copy overloads skip it.
Imports System.Collections.ObjectModel
Imports AMRTV20Lib

Public NotInheritable Class RoutePoint
	Private m_address As String
	Private ReadOnly m_x As String
	Private ReadOnly m_y As String
	Private ReadOnly m_enabled As Boolean
	Private ReadOnly m_comment As String
	Private ReadOnly m_commentVisible As Boolean

	''' <summary>
	''' Creates a point with an empty, hidden comment.
	''' </summary>
	Public Sub New(ByVal x As String, ByVal y As String, ByVal enabled As Boolean)
		Me.New(x, y, enabled, "", False)
	End Sub

	Public Sub New(ByVal x As String, ByVal y As String, ByVal enabled As Boolean, ByVal comment As String, ByVal commentVisible As Boolean)
		m_x = x
		m_y = y
		m_enabled = enabled
		m_comment = comment
		m_commentVisible = commentVisible
	End Sub

	Public Property Address() As String
		Get
			Return Me.m_address
		End Get
		Set(ByVal value As String)
			Me.m_address = value
		End Set
	End Property

	Public ReadOnly Property Comment() As String
		Get
			Return Me.m_comment
		End Get
	End Property

	Public ReadOnly Property CommentVisible() As Boolean
		Get
			Return Me.m_commentVisible
		End Get
	End Property

	Public ReadOnly Property Enabled() As Boolean
		Get
			Return Me.m_enabled
		End Get
	End Property

	Public ReadOnly Property X() As String
		Get
			Return Me.m_x
		End Get
	End Property

	Public ReadOnly Property Y() As String
		Get
			Return Me.m_y
		End Get
	End Property

	''' <summary>
	''' Len returns 0 for Nothing, so a missing coordinate also makes the point empty.
	''' </summary>
	Public Function Empty() As Boolean
		Return Len(Me.X) = 0 OrElse Len(Me.Y) = 0
	End Function

	''' <summary>
	''' Copies the coordinates, enabled state and comment onto pointTo. An empty source leaves
	''' pointTo untouched.
	''' </summary>
	Public Shared Sub Copy(ByVal pointFrom As RoutePoint, ByRef pointTo As RTPT)
		If Not pointFrom.Empty Then
			pointTo.X = pointFrom.X
			pointTo.Y = pointFrom.Y
			pointTo.Enabled = pointFrom.Enabled
			pointTo.Com = pointFrom.Comment
			pointTo.ComVisible = pointFrom.CommentVisible
		End If
	End Sub

	''' <summary>
	''' Adds pointFrom to points only when it was copied, so the collection lists exactly the points
	''' written to route points.
	''' </summary>
	Public Shared Sub Copy(ByVal pointFrom As RoutePoint, ByRef pointTo As RTPT, ByVal points As ObservableCollection(Of RoutePoint))
		If Not pointFrom.Empty Then
			Copy(pointFrom, pointTo)
			points.Add(pointFrom)
		End If
	End Sub
End Class
