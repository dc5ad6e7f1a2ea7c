' Holds the state behind a map route panel and exposes it as change-notifying properties for WPF
' binding. That state covers the chosen calculation method, the route priority and options, the
' route points, and the computed distance, minutes, toll and area price. The RouteCalcPriority and
' RouteConfig setters keep each other in step: picking a priority rebuilds the configuration, and
' assigning a configuration reselects the matching entry of the two-item priority list. The three
' calculation-method flags exclude each other through their setters, and SetCalculateType maps a
' CalculateType value onto them. Commands are created lazily and lead to Clear,
' ShowRouteProperties or setting AddMinutes. Construction reads system settings only when
' SystemInfo has an instance.
Option Strict On

Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Utilities

Imports AxAMRTV20Lib
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Reflection
Imports Livet.Commands

''' <summary>
''' 地図上のルート表示クラスのViewModelを取り扱うクラス
''' </summary>
Public NotInheritable Class MapWpfControlViewModel
    Inherits BaseViewModel

#Region "内部プロパティ"

    Private _AddMinutes As Boolean

    Private _AreaPrice As Decimal

    Private _DisplayMinutes As String

    Private _Distance As Integer

    Private _IsEnabled As Boolean

    Private _IsHybrid As Boolean

    Private _IsInstruction As Boolean

    Private _IsRoute As Boolean

    Private _IsStraight As Boolean

    Private _Minutes As Integer

    Private _PatternId As Integer

    ''' <summary>
    ''' COM map control whose readable properties ShowRouteProperties lists by reflection.
    ''' </summary>
    Private _Route As AxAMRTV20

    ''' <summary>
    ''' Set from the entries of _RouteCalcPriorities by SetPriorities and by the RouteConfig setter.
    ''' </summary>
    Private _RouteCalcPriority As Priority

    Private _RouteCalcPriorities As ObservableCollection(Of Priority)

    ''' <summary>
    ''' Also the backing store for UseTollway and UseVICS, which read and write its members
    ''' directly.
    ''' </summary>
    Private _RouteConfig As RouteConfig

    ''' <summary>
    ''' Created empty so Clear and ShowRouteProperties can run before any points are assigned.
    ''' </summary>
    Private _RoutePoints As New ObservableCollection(Of RoutePoint)

    Private _RoutePropertiesInfo As String

    Private _ShowMapRoutePropertiesInfo As Boolean

    Private _ShowUseVICS As Boolean

    Private _Tollway As Decimal

#End Region

#Region "プロパティ"

    ''' <summary>
    ''' 新しいインスタンスを初期化します。
    ''' </summary>
    Public Sub New()
        ' Without a SystemInfo instance no settings are read, so priorities, RouteConfig and the
        ' display flags keep their defaults. SetPriorities must run before RouteConfig is
        ' assigned, because the RouteConfig setter indexes entries 0 and 1 of the priority list.
        If SystemInfo.HasInstance Then
            ' 計算優先タイプ設定
            SetPriorities()

            ShowMapRoutePropertiesInfo = SystemInfo.ShowMapRoutePropertiesInfo

            ShowUseVICS = SystemInfo.ShowUseVICS

            RouteConfig = RouteConfigFactory.Create()
        End If
    End Sub

    ''' <summary>
    ''' リソースの解放
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Drops references and empties both collections before the base class disposes. Clearing
        ' an ObservableCollection raises a reset notification to anything bound to it.
        If Not IsNothing(_RouteCalcPriority) Then _RouteCalcPriority = Nothing

        If Not IsNothing(_RouteCalcPriorities) Then
            _RouteCalcPriorities.Clear()
            _RouteCalcPriorities = Nothing
        End If

        If Not IsNothing(_OperatorInfo) Then _OperatorInfo = Nothing

        If Not IsNothing(_RoutePoints) Then
            _RoutePoints.Clear()
            _RoutePoints = Nothing
        End If

        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' "分後"を追加するかを示す値を取得、設定します。
    ''' </summary>
    Public Property AddMinutes As Boolean
        <DebuggerNonUserCode>
        Get
            Return _AddMinutes
        End Get

        Set(ByVal value As Boolean)
            ' Most setters here return early on an unchanged value, so PropertyChanged is raised
            ' only on a real change. Route and RoutePoints have no such check and always notify.
            If _AddMinutes = value Then Return

            _AddMinutes = value
            RaisePropertyChanged(NameOf(AddMinutes))
        End Set
    End Property

    ''' <summary>
    ''' エリア別単価を取得、設定します。
    ''' </summary>
    Public Property AreaPrice As Decimal
        <DebuggerNonUserCode>
        Get
            Return _AreaPrice
        End Get

        Set(ByVal value As Decimal)
            If _AreaPrice = value Then Return

            _AreaPrice = value
            RaisePropertyChanged(NameOf(AreaPrice))
        End Set
    End Property

    ''' <summary>
    ''' 表示用分数(例 100分 は 1時間40)を取得、設定します。
    ''' </summary>
    Public Property DisplayMinutes As String
        <DebuggerNonUserCode>
        Get
            Return _DisplayMinutes
        End Get

        Set(ByVal value As String)
            ' The shared Object.Equals is used, so Nothing on either side is handled and strings
            ' compare by value.
            If Equals(_DisplayMinutes, value) Then Return

            _DisplayMinutes = value
            RaisePropertyChanged(NameOf(DisplayMinutes))
        End Set
    End Property

    ''' <summary>
    ''' 総距離を取得、設定します。
    ''' </summary>
    Public Property Distance As Integer
        Get
            Return _Distance
        End Get

        Set(ByVal value As Integer)
            If _Distance = value Then Return

            _Distance = value
            RaisePropertyChanged(NameOf(Distance))
        End Set
    End Property

    ''' <summary>
    ''' コントロールの有効無効を取得、設定します。
    ''' </summary>
    Public Property IsEnabled As Boolean
        Get
            Return _IsEnabled
        End Get

        Set(ByVal value As Boolean)
            If _IsEnabled = value Then Return

            _IsEnabled = value
            RaisePropertyChanged(NameOf(IsEnabled))
        End Set
    End Property

    ''' <summary>
    ''' ハイブリッド計算方法かを取得、設定します。
    ''' </summary>
    Public Property IsHybrid As Boolean
        Get
            Return _IsHybrid
        End Get

        Set(ByVal value As Boolean)
            If _IsHybrid = value Then Return

            _IsHybrid = value
            RaisePropertyChanged(NameOf(IsHybrid))

            ' 計算方法は同時に一つだけ選択される
            If IsHybrid Then
                IsRoute = False
                IsStraight = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' 案内情報属性かを取得、設定します。
    ''' </summary>
    Public Property IsInstruction As Boolean
        Get
            Return _IsInstruction
        End Get

        Set(ByVal value As Boolean)
            If _IsInstruction = value Then Return

            _IsInstruction = value
            RaisePropertyChanged(NameOf(IsInstruction))
        End Set
    End Property

    ''' <summary>
    ''' ルート計算方法かを取得、設定します。
    ''' </summary>
    Public Property IsRoute As Boolean
        Get
            Return _IsRoute
        End Get

        Set(ByVal value As Boolean)
            If _IsRoute = value Then Return

            _IsRoute = value
            RaisePropertyChanged(NameOf(IsRoute))

            ' 計算方法は同時に一つだけ選択される
            If IsRoute Then
                IsHybrid = False
                IsStraight = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' 直線距離計算方法かを取得、設定します。
    ''' </summary>
    Public Property IsStraight As Boolean
        Get
            Return _IsStraight
        End Get

        Set(ByVal value As Boolean)
            If _IsStraight = value Then Return
            _IsStraight = value
            RaisePropertyChanged(NameOf(IsStraight))

            ' 計算方法は同時に一つだけ選択される
            If IsStraight Then
                IsHybrid = False
                IsRoute = False
            End If
        End Set
    End Property

    Private Shared s_serverUrl As String = ""

    ''' <summary>
    ''' 地図サーバのＵＲＬを取得します。
    ''' </summary>
    Public ReadOnly Property MapServerUrl As String
        Get
            ' After the first non-empty read, the URL is cached in a shared field for every
            ' instance. While SystemInfo returns an empty value, it is read again on each access.
            If String.IsNullOrEmpty(s_serverUrl) Then
                s_serverUrl = SystemInfo.MapServerURL
            End If

            Return s_serverUrl
        End Get
    End Property

    ''' <summary>
    ''' 分数を取得、設定します。
    ''' </summary>
    Public Property Minutes As Integer
        Get
            Return _Minutes
        End Get

        Set(ByVal value As Integer)
            If _Minutes = value Then Return

            _Minutes = value
            RaisePropertyChanged(NameOf(Minutes))

            ' Zero clears the display text rather than formatting an empty span. Any other value
            ' becomes a TimeSpan, which GetFormatString turns into text; for example, 135 gives a
            ' span of 2 hours 15 minutes.
            If value = 0 Then
                DisplayMinutes = Nothing
            Else
                Dim span = New TimeSpan(0, value, 0)
                DisplayMinutes = GetFormatString(span)
            End If
        End Set
    End Property

    ''' <summary>
    ''' エリア料金パターンIDを取得、設定します。
    ''' </summary>
    ''' <remarks>V23.1</remarks>
    Public Property PatternId As Integer
        Get
            Return _PatternId
        End Get

        Set(ByVal value As Integer)
            If _PatternId = value Then Return

            _PatternId = value
            RaisePropertyChanged(NameOf(PatternId))
        End Set
    End Property

    ''' <summary>
    ''' 地図表示用のオブジェクトを取得、設定します。
    ''' </summary>
    Public Property Route As AxAMRTV20
        Get
            Return _Route
        End Get

        Set(value As AxAMRTV20)
            ' There is no equality check, so assigning the same control again still raises
            ' PropertyChanged.
            _Route = value
            RaisePropertyChanged(NameOf(Route))
        End Set
    End Property

    ''' <summary>
    ''' 経路計算優先タイプを取得、設定します。
    ''' </summary>
    Public Property RouteCalcPriority As Priority
        Get
            Return _RouteCalcPriority
        End Get

        Set(ByVal value As Priority)
            If Equals(_RouteCalcPriority, value) Then Return

            _RouteCalcPriority = value
            ' Rebuilds RouteConfig with the new priority Id and carries over the ferry, starting
            ' point, tollway and VICS settings. The RouteConfig setter then selects a list entry
            ' from that Id. When value is itself one of the list entries, the same entry comes
            ' back, and the nested assignment stops at the equality check above.
            RouteConfig = New RouteConfig(value.Id, RouteConfig.Ferry, RouteConfig.StartingPoint, RouteConfig.UseTollway, RouteConfig.UseVICS)
            RaisePropertyChanged(NameOf(RouteCalcPriority))
        End Set
    End Property

    ''' <summary>
    ''' 経路計算優先タイプ一覧を取得、設定します。
    ''' </summary>
    Public Property RouteCalcPriorities As ObservableCollection(Of Priority)
        Get
            Return _RouteCalcPriorities
        End Get

        Set(ByVal value As ObservableCollection(Of Priority))
            If Equals(_RouteCalcPriorities, value) Then Return

            _RouteCalcPriorities = value
            RaisePropertyChanged(NameOf(RouteCalcPriorities))
        End Set
    End Property

    ''' <summary>
    ''' ルート計算を取得、設定します。
    ''' </summary>
    Public Property RouteConfig As RouteConfig
        Get
            Return _RouteConfig
        End Get

        Set(ByVal value As RouteConfig)
            If Equals(_RouteConfig, value) Then Return

            _RouteConfig = value
            RaisePropertyChanged(NameOf(RouteConfig))
            ' UseVICS and UseTollway read through _RouteConfig, so replacing it changes their
            ' values too.
            RaisePropertyChanged(NameOf(UseVICS))
            RaisePropertyChanged(NameOf(UseTollway))

            ' Maps the configuration's priority onto the list built by SetPriorities. Time selects
            ' entry 0, the Time entry. Every other value, None included, selects entry 1, the
            ' Distance entry.
            If _RouteConfig.RouteCalcPriority = CalculatePriority.Time Then
                ' 静的初期値
                RouteCalcPriority = RouteCalcPriorities(0)
            Else
                RouteCalcPriority = RouteCalcPriorities(1)
            End If
        End Set
    End Property

    ''' <summary>
    ''' 経路の集積を取得、設定します。
    ''' </summary>
    Public Property RoutePoints As ObservableCollection(Of RoutePoint)
        Get
            Return _RoutePoints
        End Get

        Set(value As ObservableCollection(Of RoutePoint))
            ' Replaces the collection without an equality check. Clear, ShowRouteProperties and
            ' Dispose then act on whichever collection is current.
            _RoutePoints = value
            RaisePropertyChanged(NameOf(RoutePoints))
        End Set
    End Property

    ''' <summary>
    ''' 経路の集積が含む情報を取得、設定します。
    ''' </summary>
    Public Property RoutePropertiesInfo As String
        Get
            Return _RoutePropertiesInfo
        End Get

        Set(ByVal value As String)
            If Equals(_RoutePropertiesInfo, value) Then Return

            _RoutePropertiesInfo = value
            RaisePropertyChanged(NameOf(RoutePropertiesInfo))
        End Set
    End Property

    ''' <summary>
    ''' マップの経路プロパティ情報を表示するかを取得、設定します。
    ''' </summary>
    Public Property ShowMapRoutePropertiesInfo As Boolean
        Get
            Return _ShowMapRoutePropertiesInfo
        End Get

        Set(ByVal value As Boolean)
            If _ShowMapRoutePropertiesInfo = value Then Return
            _ShowMapRoutePropertiesInfo = value
            RaisePropertyChanged(NameOf(ShowMapRoutePropertiesInfo))
        End Set
    End Property

    ''' <summary>
    ''' VICSの使用を表示するかを取得、設定します。
    ''' </summary>
    Public Property ShowUseVICS As Boolean
        Get
            Return _ShowUseVICS
        End Get

        Set(ByVal value As Boolean)
            If _ShowUseVICS = value Then Return
            _ShowUseVICS = value
            RaisePropertyChanged(NameOf(ShowUseVICS))
        End Set
    End Property

    ''' <summary>
    ''' 高速料金を取得、設定します。
    ''' </summary>
    Public Property Tollway As Decimal
        Get
            Return _Tollway
        End Get

        Set(value As Decimal)
            If _Tollway = value Then Return
            _Tollway = value
            RaisePropertyChanged(NameOf(Tollway))
        End Set
    End Property

    ''' <summary>
    ''' 高速を使用するか取得、設定します。
    ''' </summary>
    Public Property UseTollway As Boolean
        Get
            Return _RouteConfig.UseTollway
        End Get

        Set(value As Boolean)
            ' Writes into the current _RouteConfig instead of assigning a new one. The RouteConfig
            ' setter and its priority resync therefore do not run, and only UseTollway is
            ' announced.
            If _RouteConfig.UseTollway = value Then Return
            _RouteConfig.UseTollway = value
            RaisePropertyChanged(NameOf(UseTollway))
        End Set
    End Property

    ''' <summary>
    ''' VICSを使用するか取得、設定します。
    ''' </summary>
    Public Property UseVICS As Boolean
        Get
            Return _RouteConfig.UseVICS
        End Get

        Set(value As Boolean)
            ' Like UseTollway, this changes the current configuration in place and raises only
            ' UseVICS.
            If _RouteConfig.UseVICS = value Then Return
            _RouteConfig.UseVICS = value
            RaisePropertyChanged(NameOf(UseVICS))
        End Set
    End Property

#End Region

#Region "コマンド"

    Private _AddMinutesCommand As ViewModelCommand

    Private _ClearCommand As ViewModelCommand

    Private _RoutePropertiesCommand As ViewModelCommand

    ''' <summary>
    ''' "分後"を追加するかを示す値を設定します。
    ''' </summary>
    Public ReadOnly Property AddMinutesCommand() As ViewModelCommand
        Get
            ' Each command is created on first access, and the same instance is returned
            ' afterwards.
            If _AddMinutesCommand Is Nothing Then
                _AddMinutesCommand = New ViewModelCommand(AddressOf AddMinutesMethod)
            End If
            Return _AddMinutesCommand
        End Get
    End Property

    Private Sub AddMinutesMethod()
        AddMinutes = True
    End Sub

    ''' <summary>
    ''' 情報のクリア
    ''' </summary>
    ''' <remarks>RoutePoints 情報のクリア</remarks>
    Public ReadOnly Property ClearCommand() As ViewModelCommand
        Get
            If _ClearCommand Is Nothing Then
                _ClearCommand = New ViewModelCommand(AddressOf Clear)
            End If
            Return _ClearCommand
        End Get
    End Property

    ''' <summary>
    ''' 経路情報をクリアします。
    ''' </summary>
    Public Sub Clear()
        ' Resets the route result. Setting Minutes to 0 also sets DisplayMinutes to Nothing
        ' through its setter. AreaPrice, RoutePropertiesInfo and the calculation flags are left
        ' unchanged.
        RoutePoints.Clear()
        Distance = 0
        Minutes = 0
        Tollway = 0
    End Sub

    ''' <summary>
    ''' ルートプロパティコマンド
    ''' </summary>
    Public ReadOnly Property RoutePropertiesCommand() As ViewModelCommand
        Get
            If _RoutePropertiesCommand Is Nothing Then
                _RoutePropertiesCommand = New ViewModelCommand(AddressOf ShowRouteProperties)
            End If
            Return _RoutePropertiesCommand
        End Get
    End Property

    ''' <summary>
    ''' 経路情報表示
    ''' </summary>
    ''' <remarks>地図上に表示した経路情報を属性値の一覧にします。</remarks>
    Public Sub ShowRouteProperties()
        ' 通常は構成情報を表示しないようにする
        If Not ShowMapRoutePropertiesInfo Then Return

        ' 簡易情報の表示
        Dim builder = New System.Text.StringBuilder

        builder.AppendLine("-- 検索住所")

        ' One address per route point, in collection order. With no points, the heading is
        ' followed directly by the blank line.
        Dim addressesQuery = RoutePoints.Select(Function(point) point.Address)

        For i = 0 To addressesQuery.Count - 1
            builder.AppendLine(addressesQuery(i))
        Next

        builder.AppendLine()
        builder.AppendLine("-- 概要")
        ' AppendFormat adds no line break, so the four summary fields share one line separated by
        ' tabs. The first AppendLine below ends that line, and the second leaves a blank line.
        builder.AppendFormat("距離(Km)：{0}{1}", Distance, vbTab)
        builder.AppendFormat("時間(分)：{0}{1}", Minutes, vbTab)
        builder.AppendFormat("高速使用：{0}{1}", UseTollway, vbTab)
        builder.AppendFormat("高速料金：{0}{1}", Tollway, vbTab)

        builder.AppendLine()
        builder.AppendLine()
        builder.AppendLine("--  AxAMRTV20 オブジェクトのプロパティ一覧")

        ' 地図オブジェクトのプロパティをリフレクションで列挙する
        Dim properties = Route.GetType().GetProperties()

        ' Lists each readable property of the map control except LinkMap as a name and current
        ' value, sorted by name. Route must be set before this runs, because GetType and GetValue
        ' are both called on it.
        Dim infoQuery = From p In properties Where p.CanRead AndAlso p.Name <> "LinkMap" _
                        Select item = (p.Name, p.GetValue(Route, Nothing)) _
                        Order By item.Item1

        For Each info In infoQuery

            ' Each entry is written as the name, two tabs and the value. A Nothing value prints as
            ' the word null; any other value uses its ToString.
            If info.Item2 Is Nothing Then
                builder.AppendLine(info.Item1 + vbTab + vbTab + "null")
            Else
                builder.AppendLine(info.Item1 + vbTab + vbTab + info.Item2.ToString)
            End If
        Next

        ' Assigning the finished text raises PropertyChanged, so a bound view shows the listing.
        RoutePropertiesInfo = builder.ToString
    End Sub

#End Region

#Region "パブリックメソッド"

    ''' <summary>
    ''' エリア別単価を取得します。
    ''' </summary>
    ''' <param name="start">出発地点</param>
    ''' <param name="stops">経由地点</param>
    ''' <param name="goal">到着地点</param>
    ''' <returns>エリア別単価</returns>
    Public Function GetAreaPrice(start As RoutePoint, stops As IEnumerable(Of RoutePoint), goal As RoutePoint) As Decimal
        ' 使用しない状態である場合
        If Not SystemInfo.IsUseAreaPrice Then Return 0

        ' When area pricing is turned on in system settings, the searcher is keyed by the
        ' operator's division and the current PatternId. Addresses are added in travel order: the
        ' start, each stop, then the goal. With no stops, only the start and goal are added.
        Dim searcher = New AreaSearcher(_OperatorInfo.DivisionId, PatternId)

        searcher.Add(start.Address)

        For Each point In stops
            searcher.Add(point.Address)
        Next

        searcher.Add(goal.Address)

        ' The price is only returned; AreaPrice is not updated here.
        Dim price = searcher.GetPrice()
        Return price
    End Function

    ''' <summary>
    ''' The three known methods set their own flag to True and rely on the setters to clear the
    ''' other two; tallway is ignored for them. Any other value clears the straight and hybrid flags
    ''' and makes IsRoute depend on tallway. For example, None with tallway 500 gives IsRoute True,
    ''' while 0 leaves all three flags False.
    ''' </summary>
    Public Sub SetCalculateType(calculateType As CalculateType, tallway As Integer)
        Select Case calculateType
            Case CalculateType.StraightDistance
                ' 直線
                IsStraight = True
            Case CalculateType.Route
                ' 経路
                IsRoute = True
            Case CalculateType.Hybrid
                IsHybrid = True
            Case Else
                IsStraight = False
                IsRoute = (tallway <> 0)
                IsHybrid = False
        End Select
    End Sub

#End Region

#Region "プライベートメソッド"

    ''' <summary>
    ''' Builds the two-entry list with Time at index 0 and Distance at index 1; the RouteConfig
    ''' setter relies on this order. A RouteConfigCalcMethod setting of 1 starts with Time, and any
    ''' other value starts with Distance.
    ''' </summary>
    Private Sub SetPriorities()
        RouteCalcPriorities = New ObservableCollection(Of Priority) From {
            New Priority() With {
                                .Id = CalculatePriority.Time,
                                .Name = "時間優先"
                },
            New Priority() With {
                                .Id = CalculatePriority.Distance,
                                .Name = "距離優先"
                }
        }

        If CInt(SystemInfo.Value("RouteConfigCalcMethod")) = 1 Then
            ' 静的初期値
            RouteCalcPriority = RouteCalcPriorities(0)
        Else
            RouteCalcPriority = RouteCalcPriorities(1)
        End If
    End Sub

#End Region

End Class
