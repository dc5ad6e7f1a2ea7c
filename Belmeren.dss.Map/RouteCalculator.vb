' Wraps a route-search control (Route) to compute travel time and distance, and publishes the
' results as the change-notifying Minutes and Distance properties. Assigning RouteConfig pushes
' priority, ferry, starting point and tollway options into Route, so Route must be set before
' RouteConfig, and both must be set before Execute or ExecuteInstruction runs. Execute picks one
' of three strategies, depending on RouteConfig.UseVICS and SystemInfo settings: a traffic-aware
' comparison, a time-versus-distance comparison, or a single search. A failed search asks the user
' whether to retry once. AddPolyline separately draws a list of points onto a figure control.
Imports AMRTV20Lib
Imports AMFIGV20Lib
Imports AxAMFIGV20Lib
Imports AxAMRTV20Lib
Imports System.Windows
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities

Public NotInheritable Class RouteCalculator
	Inherits Livet.NotificationObject

	Private _Distance As Integer
	Private _Figure As AxAMFIGV20
	Private _Minutes As Integer
	Private _Route As AxAMRTV20
	Private _RouteConfig As RouteConfig
	Private _Section As Integer
	Private _StartDate As Date

	Public Sub New()
	End Sub

	''' <summary>
	''' Builds a 4-wide polyline in the given color, adding the points in enumeration order with
	''' their X and Y strings unchanged. The figure is added only after every point is in. Any
	''' exception is shown in a message box instead of propagating.
	''' </summary>
	Public Shared Sub AddPolyline(ByVal figure As AxAMFIGV20, ByVal points As IEnumerable(Of RoutePoint), ByVal color As Integer)
		Try
			Dim waypoints As FigPolyline
			Dim polyline As New FigPolylineClass
			polyline.DetailVisible = True
			polyline.PenColor = CType(color, UInteger)
			polyline.PenWidth = 4
			polyline.PenStyle = CType(1, FIGPENSTYLE)
			polyline.ShowScale = 0
			polyline.SelectFlag = False
			waypoints = polyline
			For Each x As RoutePoint In points
				waypoints.AddPoint(x.X, x.Y)
			Next
			waypoints.FigureVisible = True
			figure.AddFigure(waypoints)
			figure.InMapVisible = True
		Catch ex As Exception
			MessageBox.Show(String.Format("ルート図形の描画に失敗しました。{0}{1}", ControlChars.NewLine, ex.Message), "ルート検索", MessageBoxButton.OK, MessageBoxImage.Exclamation)
		End Try
	End Sub

	''' <summary>
	''' Runs one search with the given method and RouteConfig's ferry option, always passing 0 as
	''' the start argument rather than Section. Time and distance come back through the ByRef
	''' parameters. A nonzero code shows an error box and is still returned to the caller.
	''' </summary>
	Private Function CalcRoute(ByVal calcMethod As CALCM, ByRef minutes As Integer, ByRef distance As Integer) As Integer
		Dim start As Integer
		start = 0
		Me.Route.UseFerry = RouteConfig.Ferry
		Me.Route.CalcMethod = calcMethod
		Dim retCode As Integer
		retCode = Me.Route.CalcRoute(minutes, distance, start)
		If retCode <> 0 Then
			MessageBox.Show(String.Format("経路検索に失敗しました。{0}住所情報を確認するか、しばらくしてからもう一度検索してみて下さい。(コード {1})", ControlChars.NewLine, retCode), "経路検索", MessageBoxButton.OK, MessageBoxImage.Exclamation)
		End If
		Return retCode
	End Function

	''' <summary>
	''' Divides the raw value by 60 and scales it by 1.25 for dates before a fixed cutoff, and by 1
	''' from the cutoff on; Convert.ToInt32 rounds half to even. For example, 3600 gives 75 before
	''' the cutoff and 60 after it, and 30 with factor 1 gives 0.5, which rounds to 0.
	''' </summary>
	Public Shared Function GetReviseTime(ByVal minutes As Integer, ByVal [date] As Date) As Integer
		Dim revisePercentage As Double
		revisePercentage = 1.25
		If [date] >= #6/25/2014 10:05:00 PM# Then
			revisePercentage = 1
		End If
		Return Convert.ToInt32(minutes / 60 * revisePercentage)
	End Function

	''' <summary>
	''' Sets the shared options (ferry, departure at noon today), chooses a strategy, then stores
	''' Distance and the corrected Minutes. It returns the search code, where 0 means success; any
	''' early return on a nonzero code leaves Minutes and Distance as they were.
	''' </summary>
	Public Function Execute() As Integer
		Dim retCode As Integer
		Dim resultMinutes As Integer
		resultMinutes = 0
		Me.Route.UseFerry = Me.RouteConfig.Ferry
		Me.Route.Time = String.Format("{0:yyyyMMdd}1200", Date.Today)
		Me.Route.TimeKind = TIMEK.TIMEK_DEPART_AT
		' With UseVICS and a positive allowance, two searches are compared here. With UseVICS but
		' no allowance, the code only switches to the current time with DRGSF_USE and falls
		' through to the single search at the end.
		If Me.RouteConfig.UseVICS Then
			Dim allowedMinutes As Integer
			allowedMinutes = If(SystemInfo.UseAllowedMinutes, SystemInfo.AllowedMinutes, 0)
			If allowedMinutes > 0 Then
				Dim diffMinutes As Integer
				Dim diffDistance As Integer
				Dim vicsRoute As Integer
				Dim vicsRoute_distance As Integer
				vicsRoute = 0
				vicsRoute_distance = 0
				' The first search runs with DRGSF_NON at noon today and the second with DRGSF_USE
				' at the current time. Because Me.Section is passed ByRef, VB writes the control's
				' value back into Section through its setter.
				Me.Route.DrgsFlag = DRGSF.DRGSF_NON
				retCode = Me.Route.CalcRoute(vicsRoute, vicsRoute_distance, Me.Section)
				If retCode <> 0 Then
					Return retCode
				End If
				diffMinutes = 0
				diffDistance = 0
				Me.Route.Time = Date.Now.ToString("yyyyMMddHHmm")
				Me.Route.DrgsFlag = DRGSF.DRGSF_USE
				retCode = Me.Route.CalcRoute(diffMinutes, diffDistance, Me.Section)
				If retCode <> 0 Then
					Return retCode
				End If
				Dim spp As RTPT
				spp = Me.Route.RoutePoint(11)
				spp.Enabled = True
				' Keeps the DRGSF_USE result only when its time is within allowedMinutes of the
				' other. For example, 40 and 55 with an allowance of 10 differ by 15, so the first
				' search's time and distance are used.
				If Math.Abs(vicsRoute - diffMinutes) > allowedMinutes Then
					Me.Distance = vicsRoute_distance
					Me.Minutes = GetReviseTime(vicsRoute, ServerDate.Now)
				Else
					Me.Distance = diffDistance
					Me.Minutes = GetReviseTime(diffMinutes, ServerDate.Now)
				End If
				Return retCode
			Else
				Me.Route.TimeKind = CType(0, TIMEK)
				Me.Route.Time = Date.Now.ToString("yyyyMMddHHmm")
				Me.Route.DrgsFlag = DRGSF.DRGSF_USE
			End If
		Else
			If SystemInfo.IsSearchDoubleRoute Then
				Me.Route.DrgsFlag = DRGSF.DRGSF_NON
				' Both searches write their distance into the third argument, so
				' timePriorityMinutes and distancePriorityMinutes hold distances. resultMinutes is
				' overwritten and ends holding the distance-priority time.
				Dim timePriorityMinutes As Integer
				timePriorityMinutes = 0
				retCode = CalcRoute(AMRTV20Lib.CALCM.CALCM_TIME, resultMinutes, timePriorityMinutes)
				If retCode <> 0 Then
					Return retCode
				End If
				Dim distancePriorityMinutes As Integer
				distancePriorityMinutes = 0
				retCode = CalcRoute(AMRTV20Lib.CALCM.CALCM_DISTANCE, resultMinutes, distancePriorityMinutes)
				If retCode <> 0 Then
					Return retCode
				End If
				' If the time-priority route is shorter, the config switches to Time, whose setter
				' reapplies every option to Route, and control falls to the final search to
				' recompute. Otherwise the distance-priority results are stored directly and the
				' method returns without searching again. Either rebuilt config has UseVICS False.
				If timePriorityMinutes < distancePriorityMinutes Then
					Me.RouteConfig = New RouteConfig(CalculatePriority.Time, Me.RouteConfig.Ferry, Me.RouteConfig.StartingPoint, Me.RouteConfig.UseTollway)
					Me.Route.CalcMethod = CALCM.CALCM_TIME
				Else
					Me.RouteConfig = New RouteConfig(CalculatePriority.Distance, Me.RouteConfig.Ferry, Me.RouteConfig.StartingPoint, Me.RouteConfig.UseTollway)
					Me.Distance = distancePriorityMinutes
					Dim spp As RTPT
					spp = Me.Route.RoutePoint(11)
					spp.Enabled = True
					Me.Minutes = GetReviseTime(resultMinutes, ServerDate.Now)
					Return retCode
				End If
			Else
				Me.Route.DrgsFlag = DRGSF.DRGSF_NON
			End If
		End If
		' Distance is passed ByRef, so the result is written back through its private setter,
		' which notifies only on change.
		retCode = Me.Route.CalcRoute(resultMinutes, Me.Distance, Me.Section)
		If retCode <> 0 Then
			Dim msgBoxRes As Windows.MessageBoxResult
			' A code of -82 with ferry off is treated as an unreachable destination, and answering
			' Yes turns the ferry on. That Yes also rebuilds the config with Distance priority,
			' whose setter reapplies the calc method, starting point and tollway to Route. Any
			' other failure just asks whether to retry with unchanged settings.
			If retCode = -82 AndAlso Not Route.UseFerry Then
				msgBoxRes = MessageBox.Show(String.Format("目的地に到達可能な経路が見つかりません。{0}フェリーの使用を有効にして再検索を行いますか？", ControlChars.NewLine), "経路検索", MessageBoxButton.YesNo, MessageBoxImage.Exclamation, MessageBoxResult.No)
				If msgBoxRes = Windows.MessageBoxResult.Yes Then
					Route.UseFerry = True
					Me.RouteConfig = New RouteConfig(CalculatePriority.Distance, True, Me.RouteConfig.StartingPoint, Me.RouteConfig.UseTollway)
				End If
			Else
				msgBoxRes = MessageBox.Show(String.Format("経路検索に失敗しました。{0}住所が正しいか確認ください。{1}再検索を行いますか？", ControlChars.NewLine, ControlChars.NewLine), "経路検索", MessageBoxButton.YesNo, MessageBoxImage.Exclamation, MessageBoxResult.No)
			End If
			' Only one retry is made. If it fails too, the user is not prompted again and the code
			' is returned with Minutes unchanged.
			If msgBoxRes = Windows.MessageBoxResult.Yes Then
				retCode = Me.Route.CalcRoute(resultMinutes, Me.Distance, Me.Section)
			Else
				MessageBox.Show(String.Format("経路検索に失敗しました。{0}住所が正しいか確認するか、しばらくしてからもう一度検索してみて下さい。(コード {1})", ControlChars.NewLine, retCode), "経路検索", MessageBoxButton.OK, MessageBoxImage.Exclamation)
				Return retCode
			End If
		End If
		' On success the route point at index 11 is enabled before Minutes is published.
		If retCode = 0 Then
			Dim spp As RTPT
			spp = Me.Route.RoutePoint(11)
			spp.Enabled = True
			Me.Minutes = GetReviseTime(resultMinutes, ServerDate.Now)
		End If
		Return retCode
	End Function

	''' <summary>
	''' Follows the same single-search flow as the end of Execute, including the ferry retry prompt.
	''' It always departs at noon today with DRGSF_NON and ignores UseVICS and the double-route
	''' setting.
	''' </summary>
	Public Function ExecuteInstruction() As Integer
		Dim retCode As Integer
		Dim resultMinutes As Integer
		resultMinutes = 0
		Me.Route.UseFerry = Me.RouteConfig.Ferry
		Me.Route.Time = String.Format("{0:yyyyMMdd}1200", Date.Today)
		Me.Route.TimeKind = TIMEK.TIMEK_DEPART_AT
		Me.Route.DrgsFlag = DRGSF.DRGSF_NON
		retCode = Me.Route.CalcRoute(resultMinutes, Me.Distance, Me.Section)
		If retCode <> 0 Then
			Dim msgBoxRes As Windows.MessageBoxResult
			If retCode = -82 AndAlso Not Route.UseFerry Then
				msgBoxRes = MessageBox.Show(String.Format("目的地に到達可能な経路が見つかりません。{0}フェリーの使用を有効にして再検索を行いますか？", ControlChars.NewLine), "経路検索", MessageBoxButton.YesNo, MessageBoxImage.Exclamation, MessageBoxResult.No)
				If msgBoxRes = Windows.MessageBoxResult.Yes Then
					Route.UseFerry = True
					Me.RouteConfig = New RouteConfig(CalculatePriority.Distance, True, Me.RouteConfig.StartingPoint, Me.RouteConfig.UseTollway)
				End If
			Else
				msgBoxRes = MessageBox.Show(String.Format("経路検索に失敗しました。{0}住所が正しいか確認ください。{1}再検索を行いますか？", ControlChars.NewLine, ControlChars.NewLine), "経路検索", MessageBoxButton.YesNo, MessageBoxImage.Exclamation, MessageBoxResult.No)
			End If
			If msgBoxRes = Windows.MessageBoxResult.Yes Then
				retCode = Me.Route.CalcRoute(resultMinutes, Me.Distance, Me.Section)
			Else
				MessageBox.Show(String.Format("経路検索に失敗しました。{0}住所が正しいか確認するか、しばらくしてからもう一度検索してみて下さい。(コード {1})", ControlChars.NewLine, retCode), "経路検索", MessageBoxButton.OK, MessageBoxImage.Exclamation)
				Return retCode
			End If
		End If
		If retCode = 0 Then
			Dim spp As RTPT
			spp = Me.Route.RoutePoint(11)
			spp.Enabled = True
			Me.Minutes = GetReviseTime(resultMinutes, ServerDate.Now)
		End If
		Return retCode
	End Function

	''' <summary>
	''' Copies every option except UseVICS onto Route, so Route must not be Nothing. Any
	''' StartingPoint other than OnRoad maps to STRPT_KOUSOKU.
	''' </summary>
	Private Sub SetRouteConfig(ByVal config As RouteConfig)
		Me.Route.CalcMethod = config.RouteCalcPriority
		Me.Route.UseFerry = config.Ferry
		Me.Route.StartingPt = If(config.StartingPoint = StartingPoint.OnRoad, STRPT.STRPT_DORO, STRPT.STRPT_KOUSOKU)
		Me.Route.UseTallWay = config.UseTollway
	End Sub

	''' <summary>
	''' Written only by the calculation methods.
	''' </summary>
	Public Property Distance() As Integer
		Get
			Return _Distance
		End Get
		Private Set(value As Integer)
			If _Distance <> value Then
				_Distance = value
				RaisePropertyChanged("Distance")
			End If
		End Set
	End Property

	Public Property Figure() As AxAMFIGV20
		Get
			Return _Figure
		End Get
		Set(value As AxAMFIGV20)
			If Not Object.Equals(_Figure, value) Then
				_Figure = value
				RaisePropertyChanged("Figure")
			End If
		End Set
	End Property

	Public Property Minutes() As Integer
		Get
			Return _Minutes
		End Get
		Private Set(value As Integer)
			If _Minutes <> value Then
				_Minutes = value
				RaisePropertyChanged("Minutes")
			End If
		End Set
	End Property

	Public Property Route() As AxAMRTV20
		Get
			Return _Route
		End Get
		Set(value As AxAMRTV20)
			If Not Object.Equals(_Route, value) Then
				_Route = value
				RaisePropertyChanged("Route")
			End If
		End Set
	End Property

	''' <summary>
	''' The setter compares the whole structure by value. Assigning an equal config therefore
	''' neither reapplies options to Route nor raises a notification.
	''' </summary>
	Public Property RouteConfig() As RouteConfig
		Get
			Return _RouteConfig
		End Get
		Set(value As RouteConfig)
			If Not Object.Equals(_RouteConfig, value) Then
				_RouteConfig = value
				SetRouteConfig(_RouteConfig)
				RaisePropertyChanged("RouteConfig")
			End If
		End Set
	End Property

	Public Property Section() As Integer
		Get
			Return _Section
		End Get
		Set(value As Integer)
			If _Section <> value Then
				_Section = value
				RaisePropertyChanged("Section")
			End If
		End Set
	End Property

	''' <summary>
	''' Stores the value without raising a change notification, unlike the other properties.
	''' </summary>
	Public Property StartDate() As Date
		Get
			Return _StartDate
		End Get
		Set(value As Date)
			If _StartDate <> value Then
				_StartDate = value
			End If
		End Set
	End Property
End Class
