' Represents one transport type entry with an Id, a Name, an order number and a check flag. Each
' setter raises PropertyChanged through Livet only when the new value differs from the stored one.
Imports Livet

Public NotInheritable Class TransportType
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
	Private _IsChecked As Boolean
	Public Property IsChecked() As Boolean
		Get
			Return _IsChecked
		End Get
		Set(ByVal value As Boolean)
			If _IsChecked <> value Then
				_IsChecked = value
				RaisePropertyChanged("IsChecked")
			End If
		End Set
	End Property
	Private _Name As String
	Public Property Name() As String
		Get
			Return _Name
		End Get
		Set(ByVal value As String)
			' Object.Equals keeps Nothing and an empty string distinct, so changing between them
			' still notifies.
			If Not Object.Equals(_Name, value) Then
				_Name = value
				RaisePropertyChanged("Name")
			End If
		End Set
	End Property

	Private _OrderNo As Integer
	Public Property OrderNo() As Integer
		Get
			Return _OrderNo
		End Get
		Set(ByVal value As Integer)
			If _OrderNo <> value Then
				_OrderNo = value
				RaisePropertyChanged("OrderNo")
			End If
		End Set
	End Property
End Class
