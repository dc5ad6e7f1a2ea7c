''' <summary>
''' Immutable pair of a display name and a TimeSpan, both set only by the constructor and exposed
''' read-only.
''' </summary>
Public NotInheritable Class Minute
	Private _Name As String
	Private _Time As TimeSpan

	Public Sub New(name As String, time As TimeSpan)
		Me._Name = name
		Me._Time = time
	End Sub

	Public ReadOnly Property Name As String
		Get
			Return Me._Name
		End Get
	End Property

	Public ReadOnly Property Time As TimeSpan
		Get
			Return Me._Time
		End Get
	End Property

End Class
