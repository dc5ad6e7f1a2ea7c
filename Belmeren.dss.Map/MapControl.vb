' Combines a map viewer, a drawing layer and a routing layer into one user control. It takes a
' start address, stop addresses and a goal address, then either draws a straight polyline or
' calculates a road route between them, and reports distance, minutes, tollway charge and area
' price. Callers set the points with SetStartPoint, SetStopAtPoint and SetGoalPoint, pick a mode
' with SetCalculateType or the IsRoute, IsStraight and IsHybrid properties, and then call Search,
' which fills the totals and raises EndSearch. The point fields, _PointStops and _RouteConfig are
' shared by the drawing, routing and pricing steps. In the routing layer the start goes in slot 0,
' stops from slot 1 upward, and the goal in slot 11.
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Utilities

Public NotInheritable Class MapControl
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' AddClick passes on btnAddMinutes clicks as they are; the host decides what adding minutes
    ''' means.
    ''' </summary>
    Public Event AddClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event EndSearch(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event MaploadComplete(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' SearchClick is raised only from btnRecompute and only while LockSearchEvent is False, so the
    ''' host gets at most one request until it unlocks.
    ''' </summary>
    Public Event SearchClick(ByVal sender As Object, ByVal e As System.EventArgs)

    Private _polyline As AMFIGV20Lib.FigPolyline
    ''' <summary>
    ''' Shared across all instances: the first constructor call that finds it empty fills it from
    ''' SystemInfo, and later instances reuse that value through GetMapServerUrl.
    ''' </summary>
    Private Shared s_serverUrl As String = ""
    Private ReadOnly m_operatorInfo As OperatorInfo

    ''' <summary>
    ''' Start and goal begin as empty points, so AddFigurePoint and the Empty checks skip them until
    ''' SetStartPoint or SetGoalPoint resolves an address.
    ''' </summary>
    Dim m_pointStart As RoutePoint = New RoutePoint("", "", False, "", False) ' 出発地
    Dim m_pointGoal As RoutePoint = New RoutePoint("", "", False, "", False)  '目的地
    Dim _AreaPrice As Decimal = 0D

    Dim _Centering As Boolean = True
    Dim _Distance As Integer
    Dim _IsHybrid As Boolean
    Dim _IsRoute As Boolean
    Dim _IsStraight As Boolean

    Dim _LockSearchEvent As Boolean
    Dim _Minutes As Integer
    Dim _PatternId As Integer
    Dim _RouteConfig As RouteConfig
    ''' <summary>
    ''' Stops in the order they were resolved; index i here is written to routing slot i + 1.
    ''' </summary>
    Private ReadOnly _PointStops As New List(Of RoutePoint)
    Dim _TollwayCharge As Decimal

    ''' <summary>
    ''' Used by the designer; it leaves m_operatorInfo unset, and the double-buffer styles are set
    ''' before InitializeComponent creates the child controls.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、デザイナーで必要です。  
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' AMVMap stays hidden until MapControlLoad has configured it and drawn once, which is why
    ''' Visible is set False here and True at the end of Load.
    ''' </summary>
    Public Sub New(ByVal operatorInfo As OperatorInfo)
        MyClass.New()

        AMVMap.Visible = False
        MapControl.s_serverUrl = MapControl.GetMapServerUrl
        m_operatorInfo = operatorInfo

    End Sub

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The IsOperation bindings made in AddDataBindings listen for this event to update each
    ''' button's Enabled state.
    ''' </summary>
    Private Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Property IsOperation() As Boolean
        <DebuggerNonUserCode()>
        Get
            Return _IsOperation
        End Get
        Set(ByVal value As Boolean)
            ' Raises PropertyChanged only on a real change, so setting the same value twice does
            ' not push Enabled to the bound controls again.
            If _IsOperation = value Then
                Return
            End If
            _IsOperation = value
            RaisePropertyChanged("IsOperation")
        End Set
    End Property
    Dim _IsOperation As Boolean

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property AreaPrice() As Decimal
        Get
            Return _AreaPrice
        End Get
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Centering() As Boolean
        Get
            Return _Centering
        End Get

        Set(ByVal value As Boolean)
            _Centering = value
        End Set
    End Property


    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Distance() As Integer
        Get
            ' Reads the value shown in numDistance, not _Distance. After Search that is the
            ' rounded-up distance divided by 1000, and it is 0 when the box is empty.
            Return Convert.ToInt32(Me.numDistance.Value.GetValueOrDefault(0D))
        End Get
    End Property

    Public Property IsHybrid() As Boolean
        Get
            Return _IsHybrid
        End Get

        Set(ByVal value As Boolean)
            _IsHybrid = value
            ' Setting one of the three mode flags to True clears the other two. Setting a flag to
            ' False leaves the others alone, so all three can be False, and then Search only
            ' recalculates the area price.
            If _IsHybrid Then
                _IsRoute = False
                _IsStraight = False
            End If
        End Set
    End Property

    Public Property IsRoute() As Boolean
        Get
            Return _IsRoute
        End Get

        Set(ByVal value As Boolean)
            _IsRoute = value
            If _IsRoute Then
                _IsHybrid = False
                _IsStraight = False
            End If
        End Set
    End Property

    Public Property IsStraight() As Boolean
        Get
            Return _IsStraight
        End Get

        Set(ByVal value As Boolean)
            _IsStraight = value
            If _IsStraight Then
                _IsHybrid = False
                _IsRoute = False
            End If
        End Set
    End Property

    Public Property LockSearchEvent() As Boolean
        Get
            Return _LockSearchEvent
        End Get

        Set(ByVal value As Boolean)
            _LockSearchEvent = value
            ' Disabling the whole control while locked blocks further recompute clicks until a
            ' caller sets the property back to False.
            Me.Enabled = Not value
        End Set
    End Property
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Minutes() As Integer
        Get
            Return _Minutes
        End Get
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property PatternId() As Integer
        Get
            Return _PatternId
        End Get

        Set(ByVal value As Integer)
            _PatternId = value
        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property RouteConfig() As RouteConfig
        Get
            Return _RouteConfig
        End Get

        Set(ByVal value As RouteConfig)
            _RouteConfig = value
            ' Pushes the new configuration into the combo box and check boxes without letting
            ' their change handlers rebuild _RouteConfig.
            SetRouteConfigToContorls()
        End Set
    End Property
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property StopAtCount() As Integer
        Get
            Return _PointStops.Count
        End Get
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property TollwayCharge() As Decimal
        Get
            Return _TollwayCharge
        End Get
    End Property


    Private Sub btnAddMinutes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddMinutes.Click
        RaiseEvent AddClick(sender, e)
    End Sub

    Private Sub btnZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoom.Click
        ' MapBar visibility doubles as the zoom-enabled flag. MapMouseWheel checks it, and
        ' SetEditState hides it when editing starts.
        MapBar.Visible = Not MapBar.Visible
        If MapBar.Visible Then
            AMVMap.MapScroll = AMV20Lib.MAPAC.MAPAC_ZOOMCENTER
            ToolTip1.SetToolTip(btnZoom, "ズームを有効にします。")
        Else
            AMVMap.MapScroll = AMV20Lib.MAPAC.MAPAC_NONE
            ToolTip1.SetToolTip(btnZoom, "ズームを無効にします。")
        End If
    End Sub

    Private Sub btnRecompute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecompute.Click

        ' Locks before raising, so a handler that raises Click again in turn sees the lock and
        ' does nothing.
        If Not LockSearchEvent Then
            LockSearchEvent = True
            RaiseEvent SearchClick(sender, e)
        End If

    End Sub

    Private Sub cboCalcMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCalcMethod.SelectedIndexChanged
        Dim dd As AMRTV20Lib.CALCM
        ' Index 0 means time priority and any other index means length. This matches
        ' SetRouteConfigToContorls, which sets the index to the priority value minus 1.
        If cboCalcMethod.SelectedIndex = 0 Then
            dd = AMRTV20Lib.CALCM.CALCM_TIME
        Else
            dd = AMRTV20Lib.CALCM.CALCM_LENGTH
        End If
        ' RouteConfig is rebuilt rather than changed in place, carrying over every other setting.
        ' Only the private field is replaced, so the RouteConfig setter and its control refresh
        ' are not run.
        _RouteConfig = New RouteConfig(dd, _RouteConfig.Ferry, _RouteConfig.StartingPoint, _RouteConfig.UseTollway, _RouteConfig.UseVICS)
    End Sub

    ''' <summary>
    ''' Has no Handles clause. It is attached and detached in SetRouteConfigToContorls, so it only
    ''' reacts to user changes made after that method has run once.
    ''' </summary>
    Private Sub chkUseTollway_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _RouteConfig = New RouteConfig(_RouteConfig.RouteCalcPriority, _
                                       _RouteConfig.Ferry, _
                                       _RouteConfig.StartingPoint, _
                                       chkUseTollway.Checked, _
                                       _RouteConfig.UseVICS)
    End Sub

    Private Sub chkUseVICS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _RouteConfig = New RouteConfig(_RouteConfig.RouteCalcPriority, _
                                       _RouteConfig.Ferry, _
                                       _RouteConfig.StartingPoint, _
                                       _RouteConfig.UseTollway, _
                                       Me.lblVICS.Checked)
    End Sub

    Private Sub MapControlLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' デザインモードのカレントディレクトリは C:\WINDOWS\SYSTEM32 なので、
        ' コントロールをロードするとビルドパスから外部リソースを探そうとする。
        ' そのため、デザインモードでコントロールのロードを必要とするメソッドは呼び出さない。
        If Belmeren.Tools.Controls2.DesignerInfo.IsDesignMode() Then
            Return
        End If

        '地図データを読み込む
        Me.AddDataBindings()
        ' Server URL, licence key and credentials must be set before CheckMapDataVersion and
        ' before any drawing, because these are what the viewer uses to reach the map server.
        Me.AMVMap.MapServerURL = MapControl.s_serverUrl
        Me.AMVMap.MapDataLicenceKey = "YOUR-MAP-DATA-LICENCE-KEY"
        Me.AMVMap.MapServerUserID = m_operatorInfo.MapLoginId
        Me.AMVMap.MapServerPassword = m_operatorInfo.MapPassword
        Me.AMVMap.MapServerUsed = True

        ' The version check runs a second time when the first call returns False, and the second
        ' result is not used.
        If Not Me.AMVMap.CheckMapDataVersion() Then
            Me.AMVMap.CheckMapDataVersion()
        End If

        ' Links the zoom bar control to the viewer so that zoom actions on the bar move the map.
        Me.AMVMap.AMSBar = Me.MapBar.GetOcx()

        Me.AMVMap.HomeVisible = False

        Me.AMVMap.MapDataCacheUsed = True
        Me.AMVMap.MapScaleEx = 250
        Me.AMVMap.MapScroll = AMV20Lib.MAPAC.MAPAC_ZOOMCENTER
        Me.AMVMap.ScaleVisible = True
        Me.AMVMap.ScrollWidth = 10

        '再描画（ちらつき防止のため、コントロール表示前に実行する）
        Me.AMVMap.RefreshDraw()

        ' レイヤ追加
        Me.AMVMap.AddLinkLayer(Me.MapFigure.GetOcx())
        Me.AMVMap.AddRouteLayer(Me.MapRoute.GetOcx())

        ' コントロール表示
        Me.AMVMap.Visible = True

        lblVICS.Visible = False
        tlpSearch.ColumnStyles(2).Width = 0.0F
        ' The VICS check box and its column stay hidden and zero-width unless SystemInfo has an
        ' instance and that instance turns VICS on; when on, the column is 64 wide.
        If SystemInfo.HasInstance Then
            lblVICS.Visible = SystemInfo.UseVICS
            tlpSearch.ColumnStyles(2).Width = If(SystemInfo.UseVICS, 64, 0)
        End If

        ' Runs last so the controls reflect _RouteConfig after the bindings and layers are in
        ' place.
        SetRouteConfigToContorls()
    End Sub

    Private Sub OnMaploadComplete(ByVal sender As System.Object, ByVal e As AxAMV20Lib._DAMV20Events_MaploadCompleteEvent) Handles AMVMap.MaploadComplete

        RaiseEvent MaploadComplete(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
        ' Removes the bindings that Load added. Adding the same Enabled binding again to a control
        ' that still has it would throw.
        ClearDataBindings()
        MyBase.OnHandleDestroyed(e)
    End Sub

    Private Sub MapMouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlMap.MouseWheel
        If MapBar.Visible Then
            ' Math.Sign makes each wheel notch move the scale by exactly one step whatever the
            ' delta size. For example, scale 16 with delta +120 gives 17, which is outside 0 to 16
            ' and is ignored.
            Dim iz As Integer = AMVMap.MapScale + Math.Sign(e.Delta)
            If 0 <= iz AndAlso iz <= 16 Then AMVMap.MapScale = iz
        End If
    End Sub

    Private Shared Sub AddFigurePoint(ByVal poryLine As AMFIGV20Lib.FigPolyline, ByVal pt As RoutePoint)
        ' Empty or disabled points add no vertex, so a missing start or stop shortens the line
        ' instead of adding a zero coordinate.
        If pt.Empty OrElse Not pt.Enabled Then Return
        poryLine.AddPoint(pt.X, pt.Y)
    End Sub

    ''' <summary>
    ''' Resets totals, points, both layers and the route configuration. The map jumps back to its
    ''' home position at scale 8.
    ''' </summary>
    Public Sub Clear()
        _AreaPrice = 0
        _Distance = 0
        _Minutes = 0
        _TollwayCharge = 0

        m_pointStart = New RoutePoint("", "", False, "", False)
        m_pointGoal = New RoutePoint("", "", False, "", False)
        _PointStops.Clear()

        ' ルーティングレイヤ：クリア
        Me.MapRoute.ClearRoute()

        ' 描画レイヤ：クリア
        If Me.MapFigure IsNot Nothing Then Me.MapFigure.ClearFigure()

        ' 地図：初期の位置に戻す
        If Me.AMVMap IsNot Nothing Then Me.AMVMap.JumpMap(Me.AMVMap.HomeX, Me.AMVMap.HomeY, 8, 0)

        ' ルート設定初期化
        _RouteConfig = RouteConfigFactory.Create
        SetRouteConfigToContorls()

        numDistance.Clear()
        txtMinutes.Clear()

    End Sub

    ''' <summary>
    ''' Draws straight segments from the start through each stop to the goal, sets _Distance from
    ''' MapPresenter, and then loads the same points into the routing layer as icons.
    ''' </summary>
    Private Sub CreatePoryLine()
        ' ルーティングレイヤ：クリア
        Me.MapRoute.ClearRoute()
        MapFigure.ClearFigure()

        ' 既に LayerAboveプロパティで選択状況にあるレイヤ上にデータラインがあるので
        ' 一旦削除する必要あり
        If _polyline IsNot Nothing Then
            ' 明示的に Dispose していないとモノライティングテスト時の COM 開放で失敗
            Runtime.InteropServices.Marshal.ReleaseComObject(_polyline)
            _polyline = Nothing
        End If


        ' A new red polyline, 4 wide, is built on every call. The previous one was released above
        ' because its COM object is still tied to the drawing layer.
        Me._polyline = New AMFIGV20Lib.FigPolyline() With
            {
                .DetailVisible = True,
                .PenColor = CUInt(RGB(255, 0, 0)),  'ポリラインの色
                .PenWidth = 4, 'ポリラインの太さ
                .PenStyle = AMFIGV20Lib.FIGPENSTYLE.PENSTYLE_SOLID, '直線
                .ShowScale = 0,
                .SelectFlag = False
            }

        ' 出発地から目的地までのポイントを追加
        AddFigurePoint(Me._polyline, m_pointStart) ' 出発地
        For Each pt As RoutePoint In _PointStops
            AddFigurePoint(Me._polyline, pt)       ' 経由地
        Next
        AddFigurePoint(Me._polyline, m_pointGoal)  ' 目的地

        ' Straight-line distances below 1000 are raised to 1000. For example, 400 becomes 1000,
        ' which Search then shows as 1 in numDistance.
        _Distance = MapPresenter.GetDistance(m_pointStart, _PointStops, m_pointGoal)
        If _Distance < 1000 Then _Distance = 1000

        ' If the drawing layer rejects the figure, a warning is shown over a temporary topmost
        ' form, and the method returns before the route icons are loaded and before the map is
        ' redrawn.
        Try
            MapFigure.AddFigure(Me._polyline)
        Catch ex As Exception
            Using owner As New System.Windows.Forms.Form With {.TopMost = True}
                Windows.Forms.MessageBox.Show(owner, String.Format("ルート図形の描画に失敗しました。{0}{1}{2}", vbCrLf, vbCrLf, ex.Message), "ルート検索", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
            End Using
            Return
        End Try
        MapFigure.InMapVisible = True   ' ライン表示

        ' ■ルーティングレイヤ：読み込み
        ' 出発地
        RoutePoint.Copy(m_pointStart, MapRoute.get_RoutePoint(0))
        MapRoute.ShowRoutePoint(0, 1) 'アイコン表示

        ' 経由地
        For i As Integer = 1 To _PointStops.Count
            ' Stop i - 1 goes to slot i, so the first stop takes slot 1 and slot 0 stays the
            ' start.
            RoutePoint.Copy(_PointStops(i - 1), MapRoute.get_RoutePoint(i))
            MapRoute.ShowRoutePoint(i, 1)

        Next

        ' 目的地
        RoutePoint.Copy(m_pointGoal, MapRoute.get_RoutePoint(11))
        ' The goal always uses slot 11, however many stops come before it.
        MapRoute.ShowRoutePoint(11, 1)

        AMVMap.LayerAbove = True
        AMVMap.RefreshDraw()
    End Sub

    Private Sub GetAreaPrice()
        ' When area pricing is turned off, the price is forced to zero so an earlier search's
        ' value is not kept.
        If Not SystemInfo.IsUseAreaPrice Then
            _AreaPrice = 0D
            Return
        End If

        ' Addresses are given to the searcher in travel order: start, each stop, then goal. The
        ' price comes from the division and the current PatternId.
        Dim areaSearcher As New AreaSearcher(m_operatorInfo.DivisionId, _PatternId)
        areaSearcher.Add(m_pointStart.Address)
        For Each stopPoint As RoutePoint In _PointStops
            areaSearcher.Add(stopPoint.Address)
        Next
        areaSearcher.Add(m_pointGoal.Address)

        _AreaPrice = areaSearcher.GetPrice

    End Sub


    ''' <summary>
    ''' Counts crossing names that look like ramps, interchanges, junctions or parking areas in the
    ''' routing layer's crossing list.
    ''' </summary>
    Private Function GetIsTollway() As Boolean

        Dim tollwayCount As Integer = 0
        Dim listRecNum As Integer = Me.MapRoute.GetCrossListData()
        ' A nonzero record count is treated as True; with zero records the loop is skipped and the
        ' result is False.
        If (listRecNum) Then
            For i As Integer = 0 To Me.MapRoute.CrossListCount - 1

                Dim crossingName As String = Me.MapRoute.get_CrossName(i)
                ' The pattern matches when one of those words appears anywhere in the name, since
                ' the leading .* allows any prefix.
                If New Regex(".*(ランプ|ＩＣ|ＪＣＴ|ＰＡ)").Match(crossingName).Success Then
                    tollwayCount += 1
                End If

                '大きいとカウントに時間がかかる場合があるため目安で設定
                If tollwayCount > 4 Then
                    Exit For
                End If
            Next
        End If

        ' Counting stops once five matches are found, and the result is True only for two or more.
        ' For example, a single interchange name gives False.
        Return tollwayCount > 1
    End Function

    Public Shared Function GetMapServerUrl() As String

        ' Prefers the URL already cached in s_serverUrl and falls back to SystemInfo.MapServerURL
        ' only while the cache is empty.
        Return If(String.IsNullOrEmpty(MapControl.s_serverUrl), SystemInfo.MapServerURL, MapControl.s_serverUrl)
    End Function

    ''' <summary>
    ''' Returns zero without querying unless the current RouteConfig allows tollways; otherwise it
    ''' prices the route just calculated in MapRoute together with all the points.
    ''' </summary>
    Private Function GetTollwayCharge() As Decimal
        Dim price As Decimal = 0D
        If Me.RouteConfig.UseTollway Then
            Dim tollway As New Tollway With {.Route = MapRoute, .RouteConfig = Me.RouteConfig, .StartPoint = m_pointStart, .StopPoints = _PointStops, .GoalPoint = m_pointGoal, .PatternId = Me.PatternId}
            price = tollway.GetCharge()
        End If
        Return price
    End Function

    Private Sub RemoveLayer()
        If AMVMap IsNot Nothing Then                                       ' 地図：クリア
            If Me.MapRoute IsNot Nothing Then AMVMap.RemoveRouteLayer(Me.MapRoute.GetOcx())     ' レイヤ：削除
            If Me.MapFigure IsNot Nothing Then AMVMap.RemoveLinkLayer(Me.MapFigure.GetOcx())    ' レイヤ：削除
        End If
    End Sub

    ''' <summary>
    ''' Clears the drawing, resets distance, minutes and toll to zero, runs the chosen mode, prices
    ''' the area, writes the results to the text boxes, centres the map and raises EndSearch.
    ''' </summary>
    Public Sub Search()
        '図形レイヤクリア
        MapFigure.ClearFigure()

        Dim addresses As New List(Of String) From {m_pointStart.Address}
        For Each stopPoint As RoutePoint In _PointStops
            addresses.Add(stopPoint.Address)
        Next
        addresses.Add(m_pointGoal.Address)
        ' The address list always starts with the start address and ends with the goal address,
        ' even when either is empty.
        Dim in23City As Boolean = In23CityValidator.Validate(addresses)
        ' Zeroing here means that a failed route calculation, or a case where no mode flag is set,
        ' still shows 0 distance and 0 minutes.
        _Distance = 0
        _Minutes = 0
        _TollwayCharge = 0.0D
        ' 経路か直線か判断
        If _IsHybrid Then
            ' In hybrid mode a straight line is used only when the validator returns True for the
            ' whole list; a single address outside switches to route search.
            If in23City Then
                '全て23区内なら直線距離
                CreatePoryLine()
            Else
                SearchRoute()
            End If

        ElseIf _IsStraight Then
            '直線距離
            CreatePoryLine()

        ElseIf _IsRoute Then

            SearchRoute()

        End If

        GetAreaPrice()

        Me.txtMinutes.Text = CommonModule.GetFormatString(TimeSpan.FromMinutes(_Minutes))
        ' Divides by 1000 and rounds up. For example, 1500 gives 2 and 2000 gives 2.
        Me.numDistance.Value = Convert.ToInt32(Math.Ceiling(_Distance / 1000))

        'マップコントロールを今の中央位置にさせる
        MapPresenter.SetCentering(Me.AMVMap, m_pointStart, _PointStops, m_pointGoal)
        ' EndSearch is raised whichever mode ran and whether or not the route calculation
        ' succeeded.
        RaiseEvent EndSearch(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Configures the routing layer, loads the points, lets RouteCalculator find the route, and
    ''' copies its distance and minutes. It returns the calculator's code, where 0 means success.
    ''' </summary>
    Private Function SearchRoute() As Integer

        Dim retRoute As Integer = 0

        '使用しているコントローから AxAMFIGV20Lib.AxAMFIGV20 を得る
        ' 描画レイヤ選択と地図読み込みを１回にして地図の再描画を少なくする
        MapFigure.ClearFigure()

        With Me.MapRoute
            ' Uses the same server and operator credentials as the map viewer.
            .RouteServerURL = MapControl.s_serverUrl
            .RteServerUserID = m_operatorInfo.MapLoginId
            .RteServerPassword = m_operatorInfo.MapPassword
            .RouteServerUsed = True
            .StartRoad = 2
            .GoalRoad = 2
            .ProgressVisible = True
            .ComVisible = True

            ' ルーティングレイヤ：クリア
            .ClearRoute()
        End With

        ' SetRoutePoint clears the routing layer and reloads every slot, so points set earlier
        ' through the Set methods are written again here.
        SetRoutePoint()

        Dim routeCalculator As New RouteCalculator With { _
                                                         .Figure = Me.MapFigure, _
                                                         .Route = Me.MapRoute, _
                                                         .RouteConfig = Me.RouteConfig _
                                                       }


        retRoute = routeCalculator.Execute


        ' On failure it returns before the totals, the toll, the visible line and the combo box
        ' are updated.
        If Not retRoute = 0 Then
            '失敗
            Return retRoute
        End If

        ' Toll is calculated only after success, because GetTollwayCharge reads the route now in
        ' MapRoute.
        _Distance = routeCalculator.Distance
        _Minutes = routeCalculator.Minutes
        _TollwayCharge = GetTollwayCharge()

        ' ライン表示
        Me.MapRoute.InMapVisible = True

        ' 検索方法コンボの切り替えをイベント外で実行するため
        ' イベントハンドラの登録と登録解除を行う
        RemoveHandler cboCalcMethod.SelectedIndexChanged, AddressOf Me.cboCalcMethod_SelectedIndexChanged

        ' Handlers are removed while the index is set so that the combo box follows the
        ' calculator's priority without cboCalcMethod_SelectedIndexChanged rebuilding
        ' _RouteConfig.
        If routeCalculator.RouteConfig.RouteCalcPriority = CalculatePriority.Time Then
            cboCalcMethod.SelectedIndex = 0
        Else
            cboCalcMethod.SelectedIndex = 1
        End If
        AddHandler cboCalcMethod.SelectedIndexChanged, AddressOf Me.cboCalcMethod_SelectedIndexChanged

        AMVMap.LayerAbove = True
        AMVMap.RefreshDraw()


        Return retRoute
    End Function

    ''' <summary>
    ''' Maps a calculation type onto the three mode flags through their setters, so choosing one
    ''' clears the others.
    ''' </summary>
    Public Sub SetCalculateType(ByVal calculateType As CalculateType, ByVal tallway As Integer)

        Select Case calculateType
            Case CalculateType.StraightDistance
                IsStraight = True
            Case CalculateType.Route
                IsRoute = True
            Case CalculateType.Hybrid
                IsHybrid = True
            Case Else
                ' For any other type, the route flag is set only when tallway is nonzero; with 0,
                ' all three flags end up False.
                IsStraight = False
                ' "0" は全く使用不可のみNo
                IsRoute = (tallway <> 0)
                IsHybrid = False
        End Select

    End Sub

    ''' <summary>
    ''' Ties the Enabled property of each operating control to IsOperation, so a single property
    ''' turns all of them on or off.
    ''' </summary>
    Private Sub AddDataBindings()
        Me.cboCalcMethod.DataBindings.Add("Enabled", Me, "IsOperation")
        Me.chkUseTollway.DataBindings.Add("Enabled", Me, "IsOperation")
        Me.chkSearchDisplayedAddressNumber.DataBindings.Add("Enabled", Me, "IsOperation")
        Me.lblVICS.DataBindings.Add("Enabled", Me, "IsOperation")
        Me.btnAddMinutes.DataBindings.Add("Enabled", Me, "IsOperation")
        Me.btnRecompute.DataBindings.Add("Enabled", Me, "IsOperation")
        Me.btnZoom.DataBindings.Add("Enabled", Me, "IsOperation")
    End Sub

    Private Sub ClearDataBindings()
        Me.cboCalcMethod.DataBindings.Clear()
        Me.chkUseTollway.DataBindings.Clear()
        Me.chkSearchDisplayedAddressNumber.DataBindings.Clear()
        Me.lblVICS.DataBindings.Clear()
        Me.btnAddMinutes.DataBindings.Clear()
        Me.btnRecompute.DataBindings.Clear()
        Me.btnZoom.DataBindings.Clear()
    End Sub

    Public Sub SetEditState(ByVal state As EditState)

        If state = EditState.Started Then
            Me.Clear()
            Me.numDistance.Value = 0D
            Me.txtMinutes.Text = Nothing
        End If

        ' TabStop and IsOperation are True for every state except Started, so entering Started
        ' disables the bound controls.
        Me.TabStop = (state <> EditState.Started)
        Me.AMVMap.TabStop = (state <> EditState.Started)
        Me.IsOperation = (state <> EditState.Started)

        ' Zoom is turned off when editing starts, but no other state turns it back on.
        If state = EditState.Started Then
            Me.AMVMap.MapScroll = AMV20Lib.MAPAC.MAPAC_NONE
            Me.MapBar.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Resolves the goal address and shows it in slot 11. The map jumps to the goal whenever it
    ''' resolves, but True is returned only if a start point already exists.
    ''' </summary>
    Public Function SetGoalPoint(ByVal address As String) As Boolean
        Dim ret As Boolean = False

        '目的地を設定
        m_pointGoal = RoutePointFactory.Create(m_operatorInfo, address)
        ' The goal field is replaced even when the address fails to resolve, so a failed call
        ' leaves an empty goal.
        If Not m_pointGoal.Empty Then
            '取得したポイントがアイコン表示の対象なら目的地に設定
            ' ルーティングレイヤ：読み込み
            If Not Me.m_pointStart.Empty Then
                ' 目的地
                RoutePoint.Copy(m_pointGoal, Me.MapRoute.get_RoutePoint(11))
                Me.MapRoute.ShowRoutePoint(11, 1)

                ret = True
            End If

            ' 地図の中心を目的地に合わせる
            Me.AMVMap.JumpMap(Me.m_pointGoal.X, Me.m_pointGoal.Y, Me.AMVMap.MapScale, 0) ' MAPAC_NONE)

            ' 地図の再描画
            Me.AMVMap.Redraw()
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Handlers are detached before the controls are set and reattached in Finally, so they stay
    ''' attached even if setting the index throws.
    ''' </summary>
    Public Sub SetRouteConfigToContorls()
        Try
            RemoveHandler cboCalcMethod.SelectedIndexChanged, AddressOf Me.cboCalcMethod_SelectedIndexChanged
            RemoveHandler chkUseTollway.CheckedChanged, AddressOf Me.chkUseTollway_CheckedChanged
            RemoveHandler lblVICS.CheckedChanged, AddressOf Me.chkUseVICS_CheckedChanged
            ' Index is the priority value minus 1, so the priority whose value is 1 selects the
            ' first entry.
            cboCalcMethod.SelectedIndex = CInt(_RouteConfig.RouteCalcPriority) - 1
            chkUseTollway.Checked = _RouteConfig.UseTollway
            lblVICS.Checked = _RouteConfig.UseVICS
        Finally
            AddHandler cboCalcMethod.SelectedIndexChanged, AddressOf Me.cboCalcMethod_SelectedIndexChanged
            AddHandler chkUseTollway.CheckedChanged, AddressOf Me.chkUseTollway_CheckedChanged
            AddHandler lblVICS.CheckedChanged, AddressOf Me.chkUseVICS_CheckedChanged
        End Try


    End Sub

    ''' <summary>
    ''' Rebuilds the routing layer from scratch: start in slot 0, stops in slots 1 upward, goal in
    ''' slot 11. Layout is suspended for the whole rebuild.
    ''' </summary>
    Private Sub SetRoutePoint()

        Try
            Me.SuspendLayout()

            Me.MapRoute.ClearRoute()

            ' ルーティングレイヤ：読み込み
            ' 出発地
            RoutePoint.Copy(m_pointStart, Me.MapRoute.get_RoutePoint(0))
            Me.MapRoute.ShowRoutePoint(0, 1) 'アイコン表示
            ' 経由地
            For i As Integer = 1 To _PointStops.Count
                RoutePoint.Copy(_PointStops(i - 1), Me.MapRoute.get_RoutePoint(i))
                Me.MapRoute.ShowRoutePoint(i, 1)
            Next

            ' 目的地
            RoutePoint.Copy(m_pointGoal, Me.MapRoute.get_RoutePoint(11))
            ' After the copy, the goal in slot 11 is disabled and the same goal is also copied
            ' into slot 101.
            Me.MapRoute.get_RoutePoint(11).Enabled = False
            RoutePoint.Copy(m_pointGoal, Me.MapRoute.get_RoutePoint(101))
            Me.MapRoute.ShowRoutePoint(11, 1)

        Finally

            Me.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Clears both layers before resolving, so any earlier route or line disappears even if the new
    ''' address does not resolve.
    ''' </summary>
    Public Sub SetStartPoint(ByVal address As String)
        ' 地図の表示をクリア
        Me.MapRoute.ClearRoute()
        Me.MapFigure.ClearFigure()

        '出発地を設定
        m_pointStart = RoutePointFactory.Create(m_operatorInfo, address)
        If Not m_pointStart.Empty Then
            '取得したポイントがアイコン表示の対象なら出発地に設定
            ' ルーティングレイヤ：読み込み
            RoutePoint.Copy(m_pointStart, Me.MapRoute.get_RoutePoint(0))
            Me.MapRoute.ShowRoutePoint(0, 1) 'アイコン表示

            ' 地図の中心を出発地に合わせる
            If _Centering Then
                ' Centring follows the Centering property and keeps the current scale.
                Me.AMVMap.JumpMap(m_pointStart.X, m_pointStart.Y, Me.AMVMap.MapScale, 0) ' MAPAC_NONE)
                ' 地図の再描画
                Me.AMVMap.Redraw()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Replaces all stops with the addresses that resolve, writes each one to the next free routing
    ''' slot, and centres on the last stop that resolved.
    ''' </summary>
    Public Sub SetStopAtPoint(ByVal addresses As IEnumerable(Of String))

        Dim isValid As Boolean = False

        Try
            ' MaploadComplete is detached while stops are loaded and redrawn, so the host does not
            ' get load events from these redraws; Finally reattaches it on every path, including
            ' the early return.
            RemoveHandler AMVMap.MaploadComplete, AddressOf OnMaploadComplete

            MapFigure.ClearFigure()
            _PointStops.Clear()

            If addresses Is Nothing OrElse Not addresses.Any Then
                AMVMap.Redraw()
                Return
            End If

            ' jj advances only for resolved addresses, so slots stay contiguous. For example, if
            ' the first of three addresses fails, the other two take slots 1 and 2.
            Dim jj As Integer = 1
            For Each add As String In addresses
                Dim w As RoutePoint = RoutePointFactory.Create(m_operatorInfo, add)
                If Not w.Empty Then
                    _PointStops.Add(w)

                    'ルーティングレイヤ：読み込み
                    RoutePoint.Copy(w, MapRoute.get_RoutePoint(jj))
                    MapRoute.ShowRoutePoint(jj, 1) 'アイコン表示

                    jj += 1

                    isValid = True
                End If
                ' An address that fails to resolve is skipped, the first as well as a later one.
            Next
            ' Centring needs at least one resolved stop, and it uses the last item in _PointStops.
            If isValid AndAlso _Centering Then

                AMVMap.JumpMap(_PointStops(_PointStops.Count - 1).X, _PointStops(_PointStops.Count - 1).Y, AMVMap.MapScale, 0)    ' MAPAC_NONE)
                AMVMap.Redraw()
            End If
        Finally
            AddHandler AMVMap.MaploadComplete, AddressOf OnMaploadComplete
        End Try
    End Sub

End Class
