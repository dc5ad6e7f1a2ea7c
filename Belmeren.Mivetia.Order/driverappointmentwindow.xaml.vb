' A WPF window that shows two Infragistics schedule views side by side for one day, each with its
' own data manager, and both limited to the system's opening hours. Setting OperatorInfo passes it
' to the view model and adds a calendar group to each data manager from the view model's calendar
' id lists, so calendars appear only after it is set. Picking a date moves both views and makes
' the view model reload through its update command. As each vertical calendar header loads, it is
' recorded, and headers that share an owning resource take the background of that resource's
' parent header.
Imports System.Windows.Controls
Imports Infragistics
Imports Infragistics.Controls.Schedules
Imports Infragistics.Controls.Schedules.Primitives
Imports Belmeren.dss.Forms2

''' <summary>
''' DriverAppointmentWindow.xaml の相互作用ロジック
''' </summary>
Public Class DriverAppointmentWindow
    Implements IOperatable
    Private _viewModel As DriverAppointmentViewModel
    ''' <summary>
    ''' Headers seen so far, one per calendar id; AddHeaderInfo fills it and
    ''' SetCalendarHeaderBackground reads it.
    ''' </summary>
    Private _HeaderInfos As New List(Of HeaderInfo)

#Region "Constructor"
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _viewModel = DirectCast(Me.DataContext, DriverAppointmentViewModel)

        Dim timeZoneInfoProvider As TimeZoneInfoProvider = Me.dataConnector.TimeZoneInfoProviderResolved

        Me.datePicker.SelectedDate = DateTime.Today
        '' Currently the scheduleview.TimeZoneInfoProvider property is not implemented
        Me.scheduleView.PrimaryTimeZoneLabel = timeZoneInfoProvider.LocalToken.DisplayName

        Dim settings As ScheduleSettings = Me.dataManager.Settings
        Dim ranges As New WorkingHoursCollection()
        ' Each schedule gets its own collection holding a single range from OpenStartHour to
        ' OpenEndHour.
        ranges.Add(New TimeRange(Belmeren.dss.Forms2.SystemInfo.OpenStartHour, Belmeren.dss.Forms2.SystemInfo.OpenEndHour))

        settings.WorkingHours = ranges

        '' Currently the scheduleview.TimeZoneInfoProvider property is not implemented
        Me.scheduleView2.PrimaryTimeZoneLabel = timeZoneInfoProvider.LocalToken.DisplayName

        Dim settings2 As ScheduleSettings = Me.dataManager2.Settings
        Dim ranges2 As New WorkingHoursCollection()
        ranges2.Add(New TimeRange(Belmeren.dss.Forms2.SystemInfo.OpenStartHour, Belmeren.dss.Forms2.SystemInfo.OpenEndHour))

        settings2.WorkingHours = ranges2

    End Sub
#End Region

#Region "Dispose"
#Region "Disposable"
    Private disposedValue As Boolean           ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                '明示的に呼ばれた時、Dispose関数を呼び出す
                Me.Close()
            End If
        End If
        ' The flag is set even when disposing is False, so any later call does nothing.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region
#End Region

#Region "Property"
    Public Property CloseParent As Boolean Implements IOperatable.CloseParent

    Public Property OperatorInfo As OperatorInfo Implements IOperatable.OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(value As OperatorInfo)
            _viewModel.OperatorInfo = value

            ' With Nothing the view model is cleared but no groups are added; each non-null set
            ' adds one more group to each data manager.
            If value Is Nothing Then
                Return
            End If

            Dim calenderGroup As New Infragistics.Controls.Schedules.CalendarGroup With {
                .InitialCalendarIds = _viewModel.InitialCalendarIds
            }
            Me.dataManager.CalendarGroups.Add(calenderGroup)
            Dim calenderGroup2 As New Infragistics.Controls.Schedules.CalendarGroup With {
                .InitialCalendarIds = _viewModel.InitialCalendarIds2
            }
            Me.dataManager2.CalendarGroups.Add(calenderGroup2)
        End Set
    End Property
#End Region

#Region "EventHandler"

    Private Sub datePicker_SelectedDateChanged(sender As Object, e As SelectionChangedEventArgs) Handles datePicker.SelectedDateChanged
        ' The window is not yet active when the constructor assigns today's date, so that
        ' assignment does not trigger a reload.
        If Not IsActive Then
            Return
        End If

        If Not datePicker.SelectedDate.HasValue Then
            Return
        End If

        ' Clearing first keeps exactly one visible date in each view.
        Me.scheduleView.VisibleDates.Clear()
        Me.scheduleView2.VisibleDates.Clear()
        Dim dt As DateTime = datePicker.SelectedDate.Value
        Me.scheduleView.VisibleDates.Add(dt)
        Me.scheduleView2.VisibleDates.Add(dt)

        _viewModel.SelectedDate = dt
        ' The property is set before the command runs with the same date.
        _viewModel.UpdateCommand.Execute(dt)

    End Sub
#End Region

    Private Sub CalendarHeaderVertical_Loaded(sender As Object, e As System.Windows.RoutedEventArgs)
        Dim CalenderHeader As CalendarHeaderVertical = TryCast(sender, CalendarHeaderVertical)
        AddHeaderInfo(CalenderHeader)
    End Sub

#Region "Method"

    Private Sub AddHeaderInfo(header As CalendarHeaderVertical)
        If header.Calendar Is Nothing Then
            Return
        End If

        ' The first Border found under the header is the one whose background is copied or
        ' replaced.
        Dim headerBorder As Border = TryCast(Infragistics.Windows.Utilities.GetDescendantFromType(header, GetType(Border), True), Border)
        ' A calendar counts as a parent when its id has no "J", so "A1" is a parent and "A1J" is
        ' not.
        Dim info As New HeaderInfo With {
            .Border = headerBorder,
            .CalenderId = header.Calendar.Id,
            .IsParent = Not header.Calendar.Id.Contains("J"),
            .ResourceId = header.Calendar.OwningResourceId
        }

        ' A header that loads again for a known id is not stored twice, but colors are still
        ' reapplied.
        If _HeaderInfos.Any(Function(i) i.CalenderId = info.CalenderId) Then
            SetCalendarHeaderBackground()
            Return
        End If
        _HeaderInfos.Add(info)
        SetCalendarHeaderBackground()
    End Sub

    Private Sub SetCalendarHeaderBackground()
        For Each info In _HeaderInfos
            ' Headers whose parent has not loaded yet are skipped. Each later load reruns this
            ' loop, so those headers are colored once the parent arrives.
            Dim parent = _HeaderInfos.FirstOrDefault(Function(i) i.ResourceId = info.ResourceId AndAlso i.IsParent)
            If parent Is Nothing Then
                Continue For
            End If
            info.Border.Background = parent.Border.Background
        Next
    End Sub

    Public Sub ShowWindow(parent As System.Windows.Window) Implements IOperatable.ShowWindow
        ' Shows the window modally, so the call returns only after it closes.
        Me.ShowDialog()
    End Sub

#End Region

#Region "HeaderInfoClass"
    ''' <summary>
    ''' Links a loaded header's border to its calendar and owning resource so colors can be matched.
    ''' </summary>
    Private Class HeaderInfo
        Public Property Border As Border
        Public Property CalenderId As String
        Public Property IsParent As Boolean
        Public Property ResourceId As String
    End Class
#End Region


End Class
