''' <summary>
''' A value-type set of route options that round-trips through an integer bit flag. Bit 0 set means
''' Time priority (otherwise Distance), bit 1 is ferry, bit 2 set means an OnRoad start (otherwise
''' OnHighway), and bit 3 is tollway; higher bits are ignored when reading. For example, 13 (1+4+8)
''' decodes to Time, no ferry, on-road start and tollway; ToBitFlag rebuilds it by packing the
''' booleans into the low bits of an Integer through BitArray.CopyTo, with the fifth element always
''' False. UseVICS is not part of the flag, so it is False after decoding and dropped on encoding.
''' Ferry and StartingPoint are fixed at construction, and ToString shows only the priority.
''' </summary>
Public Structure RouteConfig

	Private ReadOnly _Ferry As Boolean
	Private _RouteCalcPriority As CalculatePriority
	Private ReadOnly _StartingPoint As StartingPoint
	Private _UseTollway As Boolean
	Private _UseVICS As Boolean

	Public Sub New(ByVal calcPriority As CalculatePriority, ByVal ferry As Boolean, ByVal startingPoint As StartingPoint, ByVal useTollway As Boolean)
		_RouteCalcPriority = calcPriority
		_Ferry = ferry
		_StartingPoint = startingPoint
		_UseTollway = useTollway
	End Sub

	Public Sub New(ByVal calcPriority As CalculatePriority, ByVal ferry As Boolean, ByVal startingPoint As StartingPoint, ByVal useTollway As Boolean, ByVal useVICS As Boolean)
		Me.New(calcPriority, ferry, startingPoint, useTollway)
		Me.UseVICS = useVICS
	End Sub

	Public Sub New(ByVal bitFlag As Integer)
		If (bitFlag And 1) = 1 Then
			_RouteCalcPriority = CalculatePriority.Time
		Else
			_RouteCalcPriority = CalculatePriority.Distance
		End If
		_Ferry = (bitFlag And 2) = 2
		If (bitFlag And 4) = 4 Then
			_StartingPoint = StartingPoint.OnRoad
		Else
			_StartingPoint = StartingPoint.OnHighway
		End If
		_UseTollway = (bitFlag And 8) = 8
	End Sub

	Public ReadOnly Property Ferry() As Boolean
		Get
			Return _Ferry
		End Get
	End Property

	Public Property RouteCalcPriority() As CalculatePriority
		Get
			Return _RouteCalcPriority
		End Get
		Set(value As CalculatePriority)
			_RouteCalcPriority = value
		End Set
	End Property

	Public ReadOnly Property StartingPoint() As StartingPoint
		Get
			Return _StartingPoint
		End Get
	End Property

	Public Property UseTollway() As Boolean
		Get
			Return _UseTollway
		End Get
		Set(value As Boolean)
			If _UseTollway <> value Then
				_UseTollway = value
			End If
		End Set
	End Property

	Public Property UseVICS() As Boolean
		Get
			Return _UseVICS
		End Get
		Set(value As Boolean)
			_UseVICS = value
		End Set
	End Property

	Public Function ToBitFlag() As Integer
		Dim src(4) As Boolean
		Dim bits As BitArray
		Dim ints(0) As Integer
		src(0) = (_RouteCalcPriority = CalculatePriority.Time)
		src(1) = _Ferry
		src(2) = (_StartingPoint = StartingPoint.OnRoad)
		src(3) = _UseTollway
		bits = New BitArray(src)
		bits.CopyTo(ints, 0)
		Return ints(0)
	End Function

	Public Overrides Function ToString() As String
		Return _RouteCalcPriority.ToString
	End Function

End Structure
