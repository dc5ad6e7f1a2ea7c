' Defines a selectable Id and Name pair with change notification. Create builds the fixed list of
' two choices, whose Ids 0 and 1 match the only values Post.Required can hold after normalization.
Imports Livet
Public NotInheritable Class Required
	Inherits NotificationObject

	Private _Id As Integer
	Public Property Id() As Integer
		Get
			Return _Id
		End Get
		Set(ByVal value As Integer)
			If _Id <> value Then
				_Id = value
				RaisePropertyChanged("Id")
			End If
		End Set
	End Property

	Private _Name As String
	Public Property Name() As String
		Get
			Return _Name
		End Get
		Set(ByVal value As String)
			If Not Object.Equals(_Name, value) Then
				_Name = value
				RaisePropertyChanged("Name")
			End If
		End Set
	End Property

	''' <summary>
	''' Builds and returns a new collection on each call.
	''' </summary>
	Public Shared Function Create() As ObjectModel.ObservableCollection(Of Required)
		Return New ObjectModel.ObservableCollection(Of Required) From { _
			New Required With {.Id = 0, .Name = "求貨"}, _
			New Required With {.Id = 1, .Name = "求車"}
		}
	End Function
End Class
