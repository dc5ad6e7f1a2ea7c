' A WPF user control that hosts ActiveX map, route, figure, search and scale-bar controls inside a
' WinForms panel, and turns a start address, stop addresses and a goal address into either a
' straight red polyline or a road route from the route server. The parameterless constructor
' builds the hosted controls and takes the view model from DataContext; the OperatorInfo overload
' then connects the map using that operator's credentials. The Set*Point methods resolve addresses
' into _pointStart, _pointStops and _pointGoal, mirroring each point into a route-control slot and
' into the view model's RoutePoints. Search and SearchInstruction read those fields, compute
' distance, time and charges, and publish them through the view model, which most public
' properties simply forward to.
Imports System.Text.RegularExpressions
Imports AMRTV20Lib
Imports Belmeren.dss.Forms2

Public NotInheritable Class MapWpfControl
	Inherits System.Windows.Controls.UserControl
	''' <summary>
	''' Read from DataContext right after InitializeComponent, so the XAML must supply a
	''' MapWpfControlViewModel; DirectCast throws on any other type.
	''' </summary>
	Private ReadOnly _viewModel As MapWpfControlViewModel

	''' <summary>
	''' Built by CreatePoryLine; the previous instance is released as a COM object before each
	''' rebuild, and Unloaded releases it again.
	''' </summary>
	Private _polyline As AMFIGV20Lib.FigPolyline

	Private WithEvents PanelMap As System.Windows.Forms.Panel
	Private WithEvents MapBar As AxAMV20Lib.AxAMSBar

	Private WithEvents MapSearch As AxAMSRCHV20Lib.AxAMSRCHV20

	''' <summary>
	''' Set by CreatePoryLine or a route calculation, reset to 0 by Clear and the searches; Search
	''' divides it by 1000 and rounds up for the view model's Distance.
	''' </summary>
	Private _distance As Integer
	''' <summary>
	''' Start and goal begin as empty points and are replaced only by SetStartPoint and
	''' SetGoalPoint; Clear empties the stops but leaves these two as they are.
	''' </summary>
	Private _pointStart As New RoutePoint("", "", False, "", False)
	Private ReadOnly _pointStops As New List(Of RoutePoint)
	Private _pointGoal As New RoutePoint("", "", False, "", False)

	Public Sub New()

		' この呼び出しは、デザイナで必要です。
		InitializeComponent()

		' InitializeComponent() 呼び出しの後で初期化を追加します。

		InitializeMapOCX()

		' ビュー モデルの設定
		_viewModel = DirectCast(DataContext, MapWpfControlViewModel)
	End Sub

	''' <summary>
	''' The map stays hidden until Initialize makes it visible, and OperatorInfo must be assigned
	''' first because Initialize reads its map login and password.
	''' </summary>
	Public Sub New(operatorInfo As OperatorInfo)
		Me.New()

		_Map.Visible = False
		_viewModel.OperatorInfo = operatorInfo
		Initialize()

		Call SetEditState(EditState.Reference)
	End Sub

	Public ReadOnly Property AreaPrice As Decimal
		Get
			Return _viewModel.AreaPrice
		End Get
	End Property

	Public ReadOnly Property Distance As Integer
		Get
			Return _viewModel.Distance
		End Get
	End Property

	Public Property IsInstruction As Boolean
		Get
			Return _viewModel.IsInstruction
		End Get
		Set(value As Boolean)
			_viewModel.IsInstruction = value
		End Set
	End Property

	Public Property IsRoute As Boolean
		Get
			Return _viewModel.IsRoute
		End Get
		Set
			_viewModel.IsRoute = Value
		End Set
	End Property

	Public Property PatternId As Integer
		Get
			Return _viewModel.PatternId
		End Get
		Set(value As Integer)
			_viewModel.PatternId = value
		End Set
	End Property

	Public Property OperatorInfo As OperatorInfo
		Get
			' Returns Nothing instead of throwing while the view model is absent; the setter
			' ignores the value in the same case.
			Return If(_viewModel, Nothing)?.OperatorInfo
		End Get
		Set(value As OperatorInfo)
			If _viewModel Is Nothing Then Return
			_viewModel.OperatorInfo = value
		End Set
	End Property

	Private WithEvents _Map As AxAMV20Lib.AxAMV20
	Public ReadOnly Property Map As AxAMV20Lib.AxAMV20
		Get
			Return _Map
		End Get
	End Property

	Private WithEvents _MapFigure As AxAMFIGV20Lib.AxAMFIGV20
	Public ReadOnly Property MapFigure As AxAMFIGV20Lib.AxAMFIGV20
		Get
			Return _MapFigure
		End Get
	End Property

	Private WithEvents _MapRoute As AxAMRTV20Lib.AxAMRTV20
	Public ReadOnly Property MapRoute As AxAMRTV20Lib.AxAMRTV20
		Get
			Return _MapRoute
		End Get
	End Property

	Public Property RouteConfig As RouteConfig
		Get
			Return _viewModel.RouteConfig
		End Get
		Set
			_viewModel.RouteConfig = Value
		End Set
	End Property

	''' <summary>
	''' Handed to RouteCalculator by SearchRoute and SearchInstruction.
	''' </summary>
	Public Property StartDate As Date

	Public ReadOnly Property TollwayCharge As Decimal
		Get
			Return _viewModel.Tollway
		End Get
	End Property

	Private Sub ButtonZoom_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles buttonZoom.Click
		' ズームの有効、無効を切り替える
		MapBar.Visible = Not MapBar.Visible

		' A visible bar restores the scroll value that Initialize sets; hiding it uses the value
		' that SetEditState applies for Started.
		If MapBar.Visible Then
			_Map.MapScroll = CType(3, AMV20Lib.MAPAC)
			' ボタンのツールチップを切り替える
			buttonZoom.ToolTip = "ズームを有効にします。"
		Else
			_Map.MapScroll = CType(0, AMV20Lib.MAPAC)
			' ボタンのツールチップを切り替える
			buttonZoom.ToolTip = "ズームを無効にします。"
		End If
	End Sub

	Private Sub MapWpfControl_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
		' 表示し続けていると、しばらく後にメモリ使用量が上昇し続けました。
		' 今後起こり得る不具合を防ぐために、地図コントロールのアンロード時は明示的にオブジェクトを解放するようにします。
		' A later Unloaded (the control removed and added again, a tab switch) finds the map
		' already released and leaves it so.
		If formsHost.Child Is Nothing Then Return
		' Clear must run while the hosted controls are still attached, since it clears the route
		' and figure and moves the map.
		Call Clear()
		formsHost.Child.Controls.Clear()
		' A Nothing child is the marker the guard above checks, so this teardown runs at most
		' once.
		formsHost.Child = Nothing
		If PanelMap IsNot Nothing Then
			PanelMap.Controls.Clear()
			PanelMap.Dispose()
		End If
		' PanelMap.Dispose()では解放されていないようなので、COMオブジェクトとして削除する
		Try
			' An InvalidComObjectException, raised when the wrapper has already been released, is
			' ignored; any other exception is rethrown. _polyline is not reset to Nothing here.
			If _polyline IsNot Nothing Then
				Call Runtime.InteropServices.Marshal.ReleaseComObject(_polyline)
			End If
		Catch ex As Runtime.InteropServices.InvalidComObjectException
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Private Sub MapMouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelMap.MouseWheel
		' The wheel zooms only while the scale bar is shown.
		If Not MapBar.Visible Then Exit Sub

		' マウスの回転量に応じて、拡大値をアレンジ
		Dim scale = _Map.MapScale + Math.Sign(e.Delta)
		' Results outside 0 to 16 are ignored: at scale 16 a forward notch gives 17, and the scale
		' stays 16.
		If 0 <= scale AndAlso scale <= 16 Then
			_Map.MapScale = scale
		End If
	End Sub

	''' <summary>
	''' Returns a new list ordered start, stops, goal, so it always holds at least two entries even
	''' when start or goal is still an empty point.
	''' </summary>
	Public Function GetPoints() As List(Of RoutePoint)
		Dim result As New List(Of RoutePoint) From {_pointStart}
		result.AddRange(_pointStops)
		result.Add(_pointGoal)

		Return result
	End Function

	Public Sub Initialize()
		' Skipped in the designer, where no map server is available.
		If System.ComponentModel.DesignerProperties.GetIsInDesignMode(Me) Then Exit Sub

		'地図サーバーのURLをセット
		_Map.MapServerURL = _viewModel.MapServerUrl

		_Map.MapDataLicenceKey = "YOUR-MAP-DATA-LICENCE-KEY"

		'地図サーバーのユーザーID、パスワード
		_Map.MapServerUserID = _viewModel.OperatorInfo.MapLoginId
		_Map.MapServerPassword = _viewModel.OperatorInfo.MapPassword

		' 地図サーバーを使用する
		_Map.MapServerUsed = True

		' 現地図データバージョンの取得
		If Not _Map.CheckMapDataVersion() Then Call _Map.CheckMapDataVersion()

		' スケール、方向、説明文を表示する
		_Map.AMSBar = MapBar.GetOcx()

		' 地図コントロールの「HOMEボタン」を押せないようにする
		_Map.HomeVisible = False

		' 地図データのキャッシュを行う
		_Map.MapDataCacheUsed = True

		' 地図のスケール値
		_Map.MapScaleEx = 250

		' 地図のスクロールを許可する
		_Map.MapScroll = CType(3, AMV20Lib.MAPAC)

		' スケール表示を行う
		_Map.ScaleVisible = True

		' スクロール幅の設定
		_Map.ScrollWidth = 10

		' The figure control joins as a link layer and the route control as a route layer, so
		' their drawings appear on the map; RemoveLayer detaches both.
		Call _Map.RefreshDraw()
		Call _Map.AddLinkLayer(MapFigure.GetOcx())

		Call _Map.AddRouteLayer(_MapRoute.GetOcx())

		_Map.Visible = True
	End Sub

	''' <summary>
	''' Designer-style setup: each ActiveX control is wrapped in BeginInit and EndInit so that its
	''' OcxState is applied as one batch, and the finished panel becomes the WindowsFormsHost child.
	''' It runs before _viewModel is assigned.
	''' </summary>
	Private Sub InitializeMapOCX()

		Dim componentResourceManager As New System.ComponentModel.ComponentResourceManager(GetType(MapControl))
		PanelMap = New System.Windows.Forms.Panel
		MapSearch = New AxAMSRCHV20Lib.AxAMSRCHV20
		_MapFigure = New AxAMFIGV20Lib.AxAMFIGV20
		_MapRoute = New AxAMRTV20Lib.AxAMRTV20
		MapBar = New AxAMV20Lib.AxAMSBar
		_Map = New AxAMV20Lib.AxAMV20
		CType(_Map, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(MapBar, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.MapRoute, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.MapFigure, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(MapSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.PanelMap.SuspendLayout()
		'
		'_Map
		'
		_Map.Dock = System.Windows.Forms.DockStyle.Fill
		_Map.Location = New System.Drawing.Point(0, 0)
		_Map.Margin = New System.Windows.Forms.Padding(0)
		' Each control's saved state is loaded from the resources attached to the type given to
		' the resource manager.
		_Map.OcxState = DirectCast(componentResourceManager.GetObject("AMVMap.OcxState"), System.Windows.Forms.AxHost.State)
		'
		'MapBar
		'
		MapBar.Anchor = (CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
		MapBar.Location = New System.Drawing.Point(550, 35)
		MapBar.OcxState = DirectCast(componentResourceManager.GetObject("MapBar.OcxState"), System.Windows.Forms.AxHost.State)
		MapBar.Size = New System.Drawing.Size(40, 200)
		'
		'_MapRoute
		'
		Me._MapRoute.OcxState = DirectCast(componentResourceManager.GetObject("MapRoute.OcxState"), System.Windows.Forms.AxHost.State)
		'
		'_MapFigure
		'
		Me.MapFigure.OcxState = DirectCast(componentResourceManager.GetObject("MapFigure.OcxState"), System.Windows.Forms.AxHost.State)
		'
		'MapSearch
		'
		MapSearch.OcxState = DirectCast(componentResourceManager.GetObject("MapSearch.OcxState"), System.Windows.Forms.AxHost.State)
		'
		'pnlMap
		'
		Me.PanelMap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		' _Map is added last, so it sits at the back of the z-order and fills the panel, with
		' MapBar anchored on the right in front of it.
		Me.PanelMap.Controls.Add(MapSearch)
		Me.PanelMap.Controls.Add(Me._MapFigure)
		Me.PanelMap.Controls.Add(Me._MapRoute)
		Me.PanelMap.Controls.Add(Me.MapBar)
		Me.PanelMap.Controls.Add(Me._Map)
		Me.PanelMap.Dock = System.Windows.Forms.DockStyle.Fill
		Me.PanelMap.Location = New System.Drawing.Point(0, 0)
		Me.PanelMap.Margin = New System.Windows.Forms.Padding(0)
		Me.PanelMap.Name = "pnlMap"
		Me.PanelMap.Size = New System.Drawing.Size(610, 336)
		Me.PanelMap.TabIndex = 0
		CType(_Map, System.ComponentModel.ISupportInitialize).EndInit()
		CType(MapBar, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._MapRoute, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._MapFigure, System.ComponentModel.ISupportInitialize).EndInit()
		CType(MapSearch, System.ComponentModel.ISupportInitialize).EndInit()
		Me.PanelMap.ResumeLayout(False)

		formsHost.Child = PanelMap
	End Sub

	''' <summary>
	''' Empty or disabled points are skipped, so the polyline joins only the usable points in order.
	''' </summary>
	Private Shared Sub AddFigurePoint(poryLine As AMFIGV20Lib.FigPolyline, pt As RoutePoint)
		If pt.Empty OrElse Not pt.Enabled Then Exit Sub
		Call poryLine.AddPoint(pt.X, pt.Y)
	End Sub

	''' <summary>
	''' Also moves the map to its home position at scale 8 and installs a fresh RouteConfig from the
	''' factory.
	''' </summary>
	Public Sub Clear()
		_viewModel.Clear()

		_distance = 0

		_pointStops.Clear()

		_MapRoute.ClearRoute()
		MapFigure?.ClearFigure()

		_Map?.JumpMap(_Map.HomeX, _Map.HomeY, 8, 0)

		_viewModel.RouteConfig = RouteConfigFactory.Create()
	End Sub

	''' <summary>
	''' Builds the straight-line path through start, stops and goal without calling the route
	''' server, then places the point markers.
	''' </summary>
	Private Sub CreatePoryLine()
		_MapRoute.ClearRoute()
		MapFigure.ClearFigure()

		If _polyline IsNot Nothing Then
			Call Runtime.InteropServices.Marshal.ReleaseComObject(_polyline)
			_polyline = Nothing
		End If

		'図形オブジェクト（ポリライン）を作成
		_polyline = New AMFIGV20Lib.FigPolyline
		With _polyline
			.DetailVisible = True '詳細点を含む
			.PenColor = RGB(255, 0, 0) '赤
			.PenWidth = 4 '幅４
			.PenStyle = 1 '実線
			.ShowScale = 0 '表示しない
			.SelectFlag = False '選択不可
		End With

		AddFigurePoint(_polyline, _pointStart)

		For Each pt In _pointStops
			AddFigurePoint(_polyline, pt)
		Next

		AddFigurePoint(_polyline, _pointGoal)

		' Floored at 1000: a computed 400 becomes 1000, which Search reports as a Distance of 1.
		_distance = MapPresenter.GetDistance(_pointStart, _pointStops, _pointGoal)

		If _distance < 1000 Then
			_distance = 1000
		End If
		'図形を描画する
		Try
			' A failed draw only shows a message; the route points and the refresh below still
			' happen.
			MapFigure.AddFigure(_polyline)
		Catch ex As Exception
			System.Windows.MessageBox.Show($"ルート図形の描画に失敗しました。{vbCrLf}{vbCrLf}{ex.Message}", "ルート検索", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)
		End Try
		MapFigure.InMapVisible = True

		'ルートポイント設定（出発地点-1）
		Call RoutePoint.Copy(_pointStart, _MapRoute.RoutePoint(0), _viewModel.RoutePoints)
		Call _MapRoute.ShowRoutePoint(0, 1)

		For index = 1 To _pointStops.Count
			' ルート点を経由地点に設定する
			Call RoutePoint.Copy(_pointStops(index - 1), _MapRoute.RoutePoint(index), _viewModel.RoutePoints)
			Call _MapRoute.ShowRoutePoint(index, 1)
		Next

		' 目的地
		Call RoutePoint.Copy(_pointGoal, _MapRoute.RoutePoint(11), _viewModel.RoutePoints)
		Call _MapRoute.ShowRoutePoint(11, 1)

		'地図の表示レイヤー（上）
		_Map.LayerAbove = True

		'地図の更新
		Call _Map.RefreshDraw()

	End Sub

	Private Function GetIsTollway() As Boolean
		Dim count As Integer = 0

		' Counts crossing names that match ramp, IC, JCT or PA; counting stops after five matches,
		' and two or more mean the route uses a tollway. For example, "…IC" followed by "…JCT"
		' gives a count of 2, so True.
		If _MapRoute.GetCrossListData() <> 0 Then
			For i = 0 To _MapRoute.CrossListCount - 1
				Dim name As String = _MapRoute.CrossName(i)

				If New Regex(".*(ランプ|ＩＣ|ＪＣＴ|ＰＡ)").Match(name).Success Then
					count = count + 1
				End If

				If count > 4 Then Exit For
			Next
		End If

		Return count > 1
	End Function

	Private Function GetTollwayCharge() As Decimal
		Dim result As Decimal

		' The Tollway calculator runs only when the route settings allow tollways; otherwise the
		' charge is 0.
		If _viewModel.RouteConfig.UseTollway Then
			Dim calculator As New Tollway With {
				.Route = _MapRoute,
				.RouteConfig = _viewModel.RouteConfig,
				.StartPoint = _pointStart,
				.StopPoints = _pointStops,
				.GoalPoint = _pointGoal,
				.PatternId = PatternId
			}
			result = calculator.GetCharge()
		Else
			result = 0
		End If

		Return result
	End Function

	''' <summary>
	''' Undoes the two layer additions made by Initialize, skipping any control that is absent.
	''' </summary>
	Private Sub RemoveLayer()
		If _Map Is Nothing Then Exit Sub

		If _MapRoute IsNot Nothing Then
			Call _Map.RemoveRouteLayer(_MapRoute.GetOcx())
		End If

		If MapFigure IsNot Nothing Then
			Call _Map.RemoveLinkLayer(MapFigure.GetOcx())
		End If
	End Sub

	Public Sub Search()
		MapFigure.ClearFigure()

		Dim addresses As New List(Of String) From {_pointStart.Address}
		For Each dest In _pointStops
			addresses.Add(dest.Address)
		Next
		addresses.Add(_pointGoal.Address)

		' Every address, including empty ones from unset points, is passed to the validator.
		Dim b3cAvailable As Boolean = In23CityValidator.Validate(addresses)

		_viewModel.Clear()

		_distance = 0

		' In hybrid mode the validator's result chooses straight line or road route; otherwise
		' IsStraight takes precedence over IsRoute, and when neither is set nothing is drawn and
		' _distance stays 0.
		If _viewModel.IsHybrid Then
			If b3cAvailable Then
				CreatePoryLine()
			Else
				' The returned status is not used here; when it is non-zero, _distance stays 0 and
				' Distance is reported as 0.
				SearchRoute()
			End If
		Else
			If _viewModel.IsStraight Then
				CreatePoryLine()
			ElseIf _viewModel.IsRoute Then
				SearchRoute()
			End If
		End If

		_viewModel.AreaPrice = _viewModel.GetAreaPrice(_pointStart, _pointStops, _pointGoal)
		' Rounded up to whole thousands: 2500 gives 3, exactly 1000 gives 1.
		_viewModel.Distance = CInt(Math.Ceiling((_distance / 1000)))
		_viewModel.Route = _MapRoute

		_viewModel.ShowRouteProperties()

		Dim list As New List(Of RoutePoint)(_pointStops)
		list.Insert(0, _pointStart)
		list.Add(_pointGoal)

		MapPresenter.SetCentering(_Map, list)
	End Sub

	''' <summary>
	''' Uses the same server setup as SearchRoute but calls ExecuteInstruction, whose result is not
	''' checked, and empties the stops at the end.
	''' </summary>
	Public Sub SearchInstruction()
		MapFigure.ClearFigure()

		Dim addresses As New List(Of String) From {_pointStart.Address}
		For Each dest In _pointStops
			addresses.Add(dest.Address)
		Next
		addresses.Add(_pointGoal.Address)

		_viewModel.Clear()

		_distance = 0
		_MapRoute.RouteServerURL = _viewModel.MapServerUrl '地図サーバーのURLをセット

		'ルート探索サーバーのユーザーID、パスワード
		_MapRoute.RteServerUserID = _viewModel.OperatorInfo.MapLoginId
		_MapRoute.RteServerPassword = _viewModel.OperatorInfo.MapPassword

		'ルート探索サーバーを使用する
		_MapRoute.RouteServerUsed = True

		' ルート検索結果の開始位置の指定内容（点のみ）
		_MapRoute.StartRoad = 2

		' ルート検索結果の終了位置の指定内容（点のみ）
		_MapRoute.GoalRoad = 2

		' 経由地情報が改善されたかのチェックに使われる
		_MapRoute.ProgressVisible = True

		' ルート案内の音声ガイドを使用する
		_MapRoute.ComVisible = True

		'既存のルートをクリア
		_MapRoute.ClearRoute()

		Call SetRoutePoint()

		' RouteConfig here is this control's property, which reads the view model.
		Dim calculator As New RouteCalculator With {
			.Figure = MapFigure,
			.Route = _MapRoute,
			.RouteConfig = RouteConfig,
			.StartDate = StartDate
		}

		calculator.ExecuteInstruction()
		_distance = calculator.Distance
		_viewModel.Minutes = calculator.Minutes
		_viewModel.Tollway = GetTollwayCharge()

		' 図形の内部リストへの登録が成功した場合
		' 作成されている図形ポイントのすべてを表示する
		_MapRoute.InMapVisible = True

		' 地図の更新
		' 図形の表示レイヤー（TRUE:最上位レイヤー／FALSE:最下位レイヤー）
		If calculator.RouteConfig.RouteCalcPriority = CalculatePriority.Time Then
			_viewModel.RouteCalcPriority = _viewModel.RouteCalcPriorities(0)
		Else
			_viewModel.RouteCalcPriority = _viewModel.RouteCalcPriorities(1)
		End If
		_Map.LayerAbove = True
		_Map.RefreshDraw()

		_viewModel.AreaPrice = _viewModel.GetAreaPrice(_pointStart, _pointStops, _pointGoal)
		_viewModel.Distance = CInt(Math.Ceiling((_distance / 1000)))
		_viewModel.Route = _MapRoute

		_viewModel.ShowRouteProperties()

		Dim list As New List(Of RoutePoint)(_pointStops)
		list.Insert(0, _pointStart)
		list.Add(_pointGoal)

		MapPresenter.SetCentering(_Map, list)

		' A later call without a fresh SetStopAtPoint therefore routes from start straight to
		' goal.
		_pointStops.Clear()
	End Sub

	Public Sub SetCalculateType(calculateType As CalculateType, tallway As Integer)
		_viewModel.SetCalculateType(calculateType, tallway)
	End Sub

	''' <summary>
	''' Returns the calculator's status; 0 means success. On any other value it returns before
	''' distance, minutes, toll charge and display are updated.
	''' </summary>
	Private Function SearchRoute() As Integer
		MapFigure.ClearFigure()

		_MapRoute.RouteServerURL = _viewModel.MapServerUrl '地図サーバーのURLをセット

		'ルート探索サーバーのユーザーID、パスワード
		_MapRoute.RteServerUserID = _viewModel.OperatorInfo.MapLoginId
		_MapRoute.RteServerPassword = _viewModel.OperatorInfo.MapPassword

		'ルート探索サーバーを使用する
		_MapRoute.RouteServerUsed = True

		' ルート検索結果の開始位置の指定内容（点のみ）
		_MapRoute.StartRoad = 2

		' ルート検索結果の終了位置の指定内容（点のみ）
		_MapRoute.GoalRoad = 2

		' 経由地情報が改善されたかのチェックに使われる
		_MapRoute.ProgressVisible = True

		' ルート案内の音声ガイドを使用する
		_MapRoute.ComVisible = True

		'既存のルートをクリア
		_MapRoute.ClearRoute()

		Call SetRoutePoint()
		Dim calculator As New RouteCalculator With {
			.Figure = MapFigure,
			.Route = _MapRoute,
			.RouteConfig = RouteConfig,
			.StartDate = StartDate
		}

		Dim statusCode = calculator.Execute()


		If statusCode <> 0 Then
			Return statusCode
		Else
			_distance = calculator.Distance
			_viewModel.Minutes = calculator.Minutes
			_viewModel.Tollway = GetTollwayCharge()

			' 図形の内部リストへの登録が成功した場合
			' 作成されている図形ポイントのすべてを表示する
			_MapRoute.InMapVisible = True

			' 地図の更新
			' 図形の表示レイヤー（TRUE:最上位レイヤー／FALSE:最下位レイヤー）
			If calculator.RouteConfig.RouteCalcPriority = CalculatePriority.Time Then
				_viewModel.RouteCalcPriority = _viewModel.RouteCalcPriorities(0)
			Else
				_viewModel.RouteCalcPriority = _viewModel.RouteCalcPriorities(1)
			End If
			_Map.LayerAbove = True
			_Map.RefreshDraw()

			Return statusCode
		End If
	End Function

	Public Sub SetEditState(state As EditState)
		' Leaving Started does not restore scrolling or the bar. Only ButtonZoom turns them
		' back on.
		If state = EditState.Started Then
			Clear()
			_Map.MapScroll = CType(0, AMV20Lib.MAPAC)
			MapBar.Visible = False
		End If
		_viewModel.IsEnabled = state <> EditState.Started
		_Map.TabStop = state <> EditState.Started
	End Sub

	''' <summary>
	''' Returns True only when the goal resolves and the start is already resolved; the map still
	''' jumps to a resolved goal otherwise. With an empty start it jumps, returns False and leaves
	''' slot 11 untouched.
	''' </summary>
	Public Function SetGoalPoint(address As String) As Boolean
		Dim result As Boolean = False

		_pointGoal = RoutePointFactory.Create(_viewModel.OperatorInfo, address)

		If _pointGoal.Empty = False Then
			If _pointStart.Empty = False Then
				Call RoutePoint.Copy(_pointGoal, _MapRoute.RoutePoint(11), _viewModel.RoutePoints)
				Call _MapRoute.ShowRoutePoint(11, 1)
				result = True
			End If

			Call _Map.JumpMap(_pointGoal.X, _pointGoal.Y, _Map.MapScale, 0)
			Call _Map.Redraw()
		End If

		Return result
	End Function

	Private Sub SetRoutePoint()
		' Clearing first keeps RoutePoints in the order start, stops, goal, so its last entry is
		' the goal, which the replacement below relies on.
		_viewModel.RoutePoints.Clear()

		_MapRoute.ClearRoute()

		'ルートポイント設定（出発地点-1）
		Call RoutePoint.Copy(_pointStart, _MapRoute.RoutePoint(0), _viewModel.RoutePoints)
		Call _MapRoute.ShowRoutePoint(0, 1)

		For index = 1 To _pointStops.Count
			' ルート点を経由地点に設定する
			Call RoutePoint.Copy(_pointStops(index - 1), _MapRoute.RoutePoint(index), _viewModel.RoutePoints)
			Call _MapRoute.ShowRoutePoint(index, 1)
		Next

		' 目的地
		Call RoutePoint.Copy(_pointGoal, _MapRoute.RoutePoint(11), _viewModel.RoutePoints)
		_MapRoute.RoutePoint(11).Enabled = False
		' A RoutePoint keeps the Enabled it was made with, so the entry is replaced by a disabled copy.
		Dim goalIndex = _viewModel.RoutePoints.Count - 1
		Dim goal = _viewModel.RoutePoints(goalIndex)
		_viewModel.RoutePoints(goalIndex) = New RoutePoint(goal.X, goal.Y, False, goal.Comment, goal.CommentVisible) With {.Address = goal.Address}
		Call _MapRoute.ShowRoutePoint(11, 1)
	End Sub

	''' <summary>
	''' The route and figure are cleared even when the address fails to resolve, and _pointStart is
	''' then replaced by the empty result.
	''' </summary>
	Public Sub SetStartPoint(address As String)
		_MapRoute.ClearRoute()
		MapFigure.ClearFigure()
		_pointStart = RoutePointFactory.Create(_viewModel.OperatorInfo, address)

		If _pointStart.Empty = False Then

			Call RoutePoint.Copy(_pointStart, _MapRoute.RoutePoint(0), _viewModel.RoutePoints)
			Call _MapRoute.ShowRoutePoint(0, 1)

			Call _Map.JumpMap(_pointStart.X, _pointStart.Y, _Map.MapScale, 0)
			Call _Map.Redraw()
		End If
	End Sub

	Public Sub SetStopAtPoint(addressList As IEnumerable(Of String))
		' An empty list still clears the stops and figure, then redraws without moving the map.
		If addressList Is Nothing Then Throw New ArgumentNullException(NameOf(addressList), "パラメーターにヌルの参照が渡されました。")

		Dim result As Boolean = False

		MapFigure.ClearFigure()

		_pointStops.Clear()
		If addressList.Any() = False Then
			_Map.Redraw()
			Exit Sub
		End If


		' Slots are numbered by resolved stops, not by list position, so skipped addresses leave
		' no gaps in slots 1 upward.
		Dim index As Integer = 1
		For Each [stop] In addressList
			Dim pt = RoutePointFactory.Create(_viewModel.OperatorInfo, [stop])
			If pt.Empty = False Then
				_pointStops.Add(pt)

				Call RoutePoint.Copy(pt, _MapRoute.RoutePoint(index), _viewModel.RoutePoints)
				Call _MapRoute.ShowRoutePoint(index, 1)
				index += 1
				result = True
			End If
			' An unresolved address is skipped, the first as well as a later one: bad, "A", "B"
			' and "A", bad, "B" both give A and B.
		Next

		If result Then
			' The map centres on the last stop that resolved, keeping its current scale.
			_Map.JumpMap(_pointStops(_pointStops.Count - 1).X, _pointStops(_pointStops.Count - 1).Y, _Map.MapScale, 0)
			_Map.Redraw()
		End If
	End Sub
End Class
