' Holds one LINE post master record as a Livet NotificationObject. Every property setter first
' compares the incoming value with its backing field and raises PropertyChanged under the
' property's own name only when they differ. String properties compare with Object.Equals, while
' the numeric, date and Boolean properties use <>. Required is normalized to 0 or 1 as it is
' stored, and IsPublicValue is a read-only label computed from IsPublic.
Imports Livet
''' <summary>LINEのポストマスタVO</summary>
Public NotInheritable Class Post
	Inherits NotificationObject
	''' <summary>ID</summary>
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

	''' <summary>Message</summary>
	Private _Message As String
	Public Property Message() As String
		Get
			Return _Message
		End Get
		Set(ByVal value As String)
			' Object.Equals treats Nothing and an empty string as different values, whereas VB's
			' string <> treats them as equal, so switching between the two still raises
			' PropertyChanged.
			If Not Object.Equals(_Message, value) Then
				_Message = value
				RaisePropertyChanged("Message")
			End If
		End Set
	End Property

	''' <summary>投稿者</summary>
	Private _OperatorName As String
	Public Property OperatorName() As String
		Get
			Return _OperatorName
		End Get
		Set(ByVal value As String)
			If Not Object.Equals(_OperatorName, value) Then
				_OperatorName = value
				RaisePropertyChanged("OperatorName")
			End If
		End Set
	End Property

	''' <summary>PatternId</summary>
	Private _PatternId As Integer
	Public Property PatternId() As Integer
		Get
			Return _PatternId
		End Get
		Set(ByVal value As Integer)
			If _PatternId <> value Then
				_PatternId = value
				RaisePropertyChanged("PatternId")
			End If
		End Set
	End Property

	''' <summary>RegistDate</summary>
	Private _RegistDate As DateTime
	Public Property RegistDate() As DateTime
		Get
			Return _RegistDate
		End Get
		Set(ByVal value As DateTime)
			If _RegistDate <> value Then
				_RegistDate = value
				RaisePropertyChanged("RegistDate")
			End If
		End Set
	End Property

	''' <summary>Required</summary>
	Private _Required As Integer
	Public Property Required() As Integer
		Get
			Return _Required
		End Get
		Set(ByVal value As Integer)
			If _Required <> value Then
				' Any nonzero input is stored as 1, so 5 or -3 both become 1 and 0 stays 0; the
				' comparison above runs on the raw value before this step.
				If value <> 0 Then value = 1
				_Required = value
				RaisePropertyChanged("Required")
			End If
		End Set
	End Property

	''' <summary>TransportTypeId</summary>
	Private _TransportTypeId As Integer
	Public Property TransportTypeId() As Integer
		Get
			Return _TransportTypeId
		End Get
		Set(ByVal value As Integer)
			If _TransportTypeId <> value Then
				_TransportTypeId = value
				RaisePropertyChanged("TransportTypeId")
			End If
		End Set
	End Property

	''' <summary>公開状態</summary>
	Private _IsPublic As Boolean
	Public Property IsPublic() As Boolean
		Get
			Return _IsPublic
		End Get
		Set(ByVal value As Boolean)
			If _IsPublic <> value Then
				_IsPublic = value
				RaisePropertyChanged("IsPublic")
			End If
		End Set
	End Property

	''' <summary>公開状態表示用</summary>
	''' <returns>公開中or非公開</returns>
	Public ReadOnly Property IsPublicValue() As String
		Get
			' Evaluated from the current IsPublic on every read, so it has no backing field of its
			' own.
			Return If(Me.IsPublic, "公開中", "非公開")
		End Get
	End Property

	''' <summary>チェック状態</summary>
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
End Class
