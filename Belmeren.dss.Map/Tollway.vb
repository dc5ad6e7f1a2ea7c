' Holds route endpoints, stops, options and a fee pattern id, and reads a toll charge from a
' route-search control. GetCharge looks up the vehicle body type for PatternId in the database and
' then returns the normal charge of the first toll entry for that type from Route. Every setter
' raises a change notification, but only PatternId's skips unchanged values.
Imports AMRTV20Lib
Imports AxAMRTV20Lib
Imports System.Text

Public NotInheritable Class Tollway
	Inherits Livet.NotificationObject

	Private _GoalPoint As RoutePoint
	Private _PatternId As Integer
	Private _Route As AxAMRTV20
	Private _RouteConfig As RouteConfig
	Private _StartPoint As RoutePoint
	Private _Stops As List(Of RoutePoint)

	Public Sub New()
	End Sub

	Public Property GoalPoint() As RoutePoint
		Get
			Return _GoalPoint
		End Get
		Set(value As RoutePoint)
			_GoalPoint = value
			RaisePropertyChanged("GoalPoint")
		End Set
	End Property

	Public Property PatternId() As Integer
		Get
			Return _PatternId
		End Get
		Set(value As Integer)
			If _PatternId <> value Then
				_PatternId = value
				RaisePropertyChanged("PatternId")
			End If
		End Set
	End Property

	Public Property Route() As AxAMRTV20
		Get
			Return _Route
		End Get
		Set(value As AxAMRTV20)
			_Route = value
			RaisePropertyChanged("Route")
		End Set
	End Property

	Public Property RouteConfig() As RouteConfig
		Get
			Return _RouteConfig
		End Get
		Set(value As RouteConfig)
			_RouteConfig = value
			RaisePropertyChanged("RouteConfig")
		End Set
	End Property

	Public Property StartPoint() As RoutePoint
		Get
			Return _StartPoint
		End Get
		Set(value As RoutePoint)
			_StartPoint = value
			RaisePropertyChanged("StartPoint")
		End Set
	End Property

	Public Property StopPoints() As List(Of RoutePoint)
		Get
			Return _Stops
		End Get
		Set(value As List(Of RoutePoint))
			_Stops = value
			RaisePropertyChanged("StopPoints")
		End Set
	End Property

	''' <summary>
	''' Returns 0 in three cases: tollway use is off, the body type falls outside 1TYPE to 6TYPE, or
	''' Route has no toll entries for that type. Route must be set, or ArgumentNullException is
	''' thrown.
	''' </summary>
	Public Function GetCharge() As Decimal
		If Me.Route Is Nothing Then
			Throw New ArgumentNullException("route", "パラメーターにヌルの参照が渡されました。")
		End If
		GetCharge = 0
		If Me.RouteConfig.UseTollway Then
			Dim bodyType As BDYTYP
			bodyType = CType(GetBodyType(), BDYTYP)
			If bodyType < BDYTYP.BDYTYP_1TYPE OrElse bodyType > BDYTYP.BDYTYP_6TYPE Then
				Return GetCharge
			End If
			If Me.Route.TollWayChargeCount(bodyType) <> 0 Then
				GetCharge = CDec(Me.Route.TollWayChargeInfo(bodyType, 0).NormalCharge())
			End If
		End If
	End Function

	''' <summary>
	''' Returns the highway_toll_type of the pattern's basic fee rows. If distinct values exist,
	''' ExecuteScalar yields only the first row's value, and a Nothing scalar leaves the result at
	''' 0.
	''' </summary>
	Private Function GetBodyType() As Integer
		Dim result As Integer
		Dim sql As StringBuilder
		Dim value As Object
		result = 0
		sql = New StringBuilder
		Belmeren.Database.DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
		sql.AppendLine("select distinct ")
		sql.AppendLine(vbTab & "highway_toll_type  ")
		sql.AppendLine("from ")
		sql.AppendLine(vbTab & "m_ryoukin_kihon  ")
		sql.AppendLine("where  ")
		sql.AppendLine(vbTab & "pattern_id = @pattern_id; ")
		value = Nothing
		Using command As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
			command.Parameters.AddWithValue("pattern_id", Me.PatternId)
			Using db As MySqlFacade = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString)
				value = db.ExecuteScalar(command)
			End Using
		End Using
		If value IsNot Nothing Then
			result = CInt(value)
		End If
		Return result
	End Function
End Class
