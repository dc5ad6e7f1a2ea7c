' Builds the data behind a driver schedule screen with two parallel scheduler views. The first
' view has one set of resources, calendars, appointments and journals per driver. The second view
' is the same, except that each driver also owns an extra calendar. Assigning OperatorInfo drives
' setup: it sets the title, loads the active drivers sorted by name, then fills both sets from the
' driver list and SelectedDate. Afterwards, UpdateCommand replaces only the appointment and
' journal collections, and the Driver and IsVisibleHasAppointment setters switch the IsVisible
' flag of resources in both sets.
Imports System.Collections.ObjectModel
Imports Infragistics.Controls.Schedules
Imports Livet
Imports Livet.Commands
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows

Public NotInheritable Class DriverAppointmentViewModel
    Inherits BaseViewModel

#Region "Function"

    ''' <summary>
    ''' Currently chosen driver; a driver whose Name is empty makes every resource visible instead
    ''' of just one.
    ''' </summary>
    Private _Driver As Driver
    Private _Drivers As IEnumerable(Of Driver)
    ''' <summary>
    ''' Backing flag for the appointment filter; the Driver setter clears it through the field so
    ''' that no visibility reset is triggered.
    ''' </summary>
    Private _IsVisibleHasAppointment As Boolean
    ''' <summary>
    ''' Selected interval length; it starts at 15 minutes once SetMinutes picks Minutes(3).
    ''' </summary>
    Private _Minute As TimeSpan
    Private _Minutes As ObservableCollection(Of Minute)
    ''' <summary>
    ''' Starts at today's date and feeds only the initial load in SetCalenders and SetCalenders2,
    ''' because Update takes its date from the command parameter.
    ''' </summary>
    Private _SelectedDate As Date = Date.Today
    Private _ShowWorkingHoursOnly As Boolean
    Private _WorkingHoursText As String

#End Region

#Region "Interface"

    'Driver
    Private _Appointments As New ObservableCollection(Of Appointment)
    ''' <summary>
    ''' One ResourceCalendar per resource in Resources, with the same Id as its owning resource.
    ''' </summary>
    Private _Calenders As New ObservableCollection(Of ResourceCalendar)
    ''' <summary>
    ''' Comma-separated owner[calendar] list built from Calenders; it stays Nothing while no
    ''' calendar exists.
    ''' </summary>
    Private _InitialCalendarIds As String
    Private _Journals As New ObservableCollection(Of Journal)
    Private _Resources As New ObservableCollection(Of Resource)

    'Driver2
    Private _Appointments2 As New ObservableCollection(Of Appointment)
    ''' <summary>
    ''' Two calendars per resource: one with the resource Id and one with the Id plus "-J".
    ''' </summary>
    Private _Calenders2 As New ObservableCollection(Of ResourceCalendar)
    Private _InitialCalendarIds2 As String
    Private _Journals2 As New ObservableCollection(Of Journal)
    Private _Resources2 As New ObservableCollection(Of Resource)

#End Region

    ''' <summary>
    ''' Minutes is filled before anything binds to Minute; the working-hours text is built only when
    ''' SystemInfo has an instance, otherwise it stays Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        SetMinutes()
        If SystemInfo.HasInstance Then SetWorkingHoursText()
    End Sub

#Region "Property"

    Public Property Driver As Driver
        Get
            Return _Driver
        End Get
        Set
            ' Value must not be Nothing, because its Name is read below.
            If Not Equals(_Driver, Value) Then
                _Driver = Value
                RaisePropertyChanged(NameOf(Driver))
                If Value.Name = "" Then
                    SetVisibleAllDrivers()
                Else
                    ' Only resources whose Id equals the new DriverCode stay visible; the filter
                    ' flag is cleared through the field so SetVisibleAllDrivers does not run and
                    ' undo this single-driver view.
                    SetSelectedDriver()
                    _IsVisibleHasAppointment = False
                    RaisePropertyChanged(NameOf(IsVisibleHasAppointment))
                End If
            End If
        End Set
    End Property

    Public Property Drivers As IEnumerable(Of Driver)
        Get
            Return _Drivers
        End Get
        Set
            If Not Equals(_Drivers, Value) Then
                _Drivers = Value
                RaisePropertyChanged(NameOf(Drivers))
            End If
        End Set
    End Property

    Public Property IsVisibleHasAppointment As Boolean
        Get
            Return _IsVisibleHasAppointment
        End Get
        Set
            If _IsVisibleHasAppointment <> Value Then
                _IsVisibleHasAppointment = Value
                RaisePropertyChanged(NameOf(IsVisibleHasAppointment))
                ' Only resources with an appointment in the loaded collections stay visible, and
                ' Update recomputes the result when it reloads another date.
                If Value Then
                    SetHiddenNonAppointmentDrivers()
                    ' Set through the field, so SetSelectedDriver does not run and the visibility
                    ' just computed stays; after the name sort, an entry with an empty Name, if
                    ' any, is the first one.
                    _Driver = Drivers(0)
                    RaisePropertyChanged(NameOf(Driver))
                Else
                    ' Turning the filter off shows every resource in both sets again, whatever
                    ' Driver holds.
                    SetVisibleAllDrivers()
                End If
            End If
        End Set
    End Property

    Public Property Minute As TimeSpan
        Get
            Return _Minute
        End Get
        Set
            If _Minute <> Value Then
                _Minute = Value
                RaisePropertyChanged(NameOf(Minute))
            End If
        End Set
    End Property

    Public Property Minutes As ObservableCollection(Of Minute)
        Get
            Return _Minutes
        End Get
        Set
            If Not Equals(_Minutes, Value) Then
                _Minutes = Value
                RaisePropertyChanged(NameOf(Minutes))
            End If
        End Set
    End Property

    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set
            ' There is no equality check: every non-Nothing assignment runs the whole setup again,
            ' and the two calendar builders add to the existing collections.
            _OperatorInfo = Value
            RaisePropertyChanged(NameOf(OperatorInfo))
            If _OperatorInfo IsNot Nothing Then
                SetTitle()
                ' Drivers must be assigned before SetCalenders and SetCalenders2, which read
                ' Me.Drivers to create the resources.
                Drivers = Dss.Business.Drivers.Create(OperatorInfo, DriverAciveType.Active, True, False).OrderBy(Function(d) d.Name)
                SetCalenders()
                SetCalenders2()
            End If
        End Set
    End Property

    Public Property SelectedDate As Date
        Get
            Return _SelectedDate
        End Get
        Set
            ' Only stores the date; no appointments are reloaded here.
            If _SelectedDate <> Value Then
                _SelectedDate = Value
                RaisePropertyChanged(NameOf(SelectedDate))
            End If
        End Set
    End Property

    Public Property ShowWorkingHoursOnly As Boolean
        Get
            Return _ShowWorkingHoursOnly
        End Get
        Set
            If _ShowWorkingHoursOnly <> Value Then
                _ShowWorkingHoursOnly = Value
                RaisePropertyChanged(NameOf(ShowWorkingHoursOnly))
            End If
        End Set
    End Property

    Public Property WorkingHoursText As String
        Get
            Return _WorkingHoursText
        End Get
        Set
            If Not Equals(_WorkingHoursText, Value) Then
                _WorkingHoursText = Value
                RaisePropertyChanged(NameOf(WorkingHoursText))
            End If
        End Set
    End Property

#End Region

#Region "Property Interface"

    Public Property Appointments As ObservableCollection(Of Appointment)
        Get
            Return _Appointments
        End Get
        Set
            ' The collection setters in this region raise PropertyChanged on every assignment,
            ' even with the same instance, so each reload notifies the bindings.
            _Appointments = Value
            RaisePropertyChanged(NameOf(Appointments))
        End Set
    End Property

    Public Property Calenders As ObservableCollection(Of ResourceCalendar)
        Get
            Return _Calenders
        End Get
        Set
            _Calenders = Value
            RaisePropertyChanged(NameOf(Calenders))
        End Set
    End Property

    Public Property InitialCalendarIds As String
        Get
            Return _InitialCalendarIds
        End Get
        Set
            If Not Equals(_InitialCalendarIds, Value) Then
                _InitialCalendarIds = Value
                RaisePropertyChanged(NameOf(InitialCalendarIds))
            End If
        End Set
    End Property

    Public Property Journals As ObservableCollection(Of Journal)
        Get
            Return _Journals
        End Get
        Set
            _Journals = Value
            RaisePropertyChanged(NameOf(Journals))
        End Set
    End Property

    Public Property Resources As ObservableCollection(Of Resource)
        Get
            Return _Resources
        End Get
        Set
            _Resources = Value
            RaisePropertyChanged(NameOf(Resources))
        End Set
    End Property

    Public Property Appointments2 As ObservableCollection(Of Appointment)
        Get
            Return _Appointments2
        End Get
        Set
            _Appointments2 = Value
            RaisePropertyChanged(NameOf(Appointments2))
        End Set
    End Property

    Public Property Calenders2 As ObservableCollection(Of ResourceCalendar)
        Get
            Return _Calenders2
        End Get
        Set
            _Calenders2 = Value
            RaisePropertyChanged(NameOf(Calenders2))
        End Set
    End Property

    Public Property InitialCalendarIds2 As String
        Get
            Return _InitialCalendarIds2
        End Get
        Set
            If Not Equals(_InitialCalendarIds2, Value) Then
                _InitialCalendarIds2 = Value
                RaisePropertyChanged(NameOf(InitialCalendarIds2))
            End If
        End Set
    End Property

    Public Property Journals2 As ObservableCollection(Of Journal)
        Get
            Return _Journals2
        End Get
        Set
            _Journals2 = Value
            RaisePropertyChanged(NameOf(Journals2))
        End Set
    End Property

    Public Property Resources2 As ObservableCollection(Of Resource)
        Get
            Return _Resources2
        End Get
        Set
            _Resources2 = Value
            RaisePropertyChanged(NameOf(Resources2))
        End Set
    End Property

#End Region

#Region "Command"

    Private _UpdateCommand As ListenerCommand(Of DateTime)

    Public ReadOnly Property UpdateCommand As ListenerCommand(Of DateTime)
        Get
            If _UpdateCommand Is Nothing Then
                ' Created on first access and reused afterwards; it hands the DateTime passed by
                ' the view straight to Update.
                _UpdateCommand = New ListenerCommand(Of DateTime)(AddressOf Update)
            End If
            Return _UpdateCommand
        End Get
    End Property

    ''' <summary>
    ''' Only the appointment and journal collections are replaced. Resources, calendars and
    ''' SelectedDate stay as they were; visibility is recomputed while the appointment filter is on.
    ''' </summary>
    Private Sub Update(selectedDate As DateTime)
        ' Both appointment collections come from the same query but as separate instances, while
        ' the two journal collections come from different sources.
        Appointments = DriverAppointments.Create(selectedDate)
        Journals = DriverJournals.Create(selectedDate)
        Appointments2 = DriverAppointments.Create(selectedDate)
        Journals2 = DriverJournals2.Create(selectedDate)
        If IsVisibleHasAppointment Then SetHiddenNonAppointmentDrivers()
    End Sub

#End Region

#Region "Private"

    ''' <summary>
    ''' Fills the first set: one locked resource and one calendar per named driver, then the
    ''' appointments and journals for SelectedDate, then the initial calendar id list. Drivers with
    ''' an empty Name get no resource.
    ''' </summary>
    Private Sub SetCalenders()
        If _OperatorInfo IsNot Nothing Then
            'Driver
            Dim drivers1 = Me.Drivers.Where(Function(driver) driver.Name <> "")
            ' The resource Id is the driver code, which DriverAppointments also uses as
            ' OwningResourceId and OwningCalendarId, so appointments land on this resource.
            For Each driver As Driver In drivers1
                Resources.Add(New Resource With {.Id = driver.DriverCode, .Name = driver.Name, .PrimaryTimeZoneId = "Tokyo Standard Time", .IsLocked = True})
            Next
            For Each resource As Resource In Resources
                Calenders.Add(New ResourceCalendar With {.Id = resource.Id, .OwningResourceId = resource.Id, .Name = resource.Name})
            Next
            Appointments = DriverAppointments.Create(Me.SelectedDate)
            Journals = DriverJournals.Create(Me.SelectedDate)

            ' Each calendar appends owner[id] and a comma; with drivers D1 and D2 this gives
            ' "D1[D1],D2[D2]," and the trailing comma is cut below.
            Dim initialIds = ""
            For Each calender In Calenders
                initialIds = initialIds & calender.OwningResourceId & "[" & calender.Id & "],"
            Next
            ' With no calendars the string stays empty, and InitialCalendarIds keeps its previous
            ' value.
            If Not String.IsNullOrEmpty(initialIds) Then
                InitialCalendarIds = initialIds.Substring(0, initialIds.Length - 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same steps as SetCalenders for the second set, except that each resource owns two calendars
    ''' and the journals come from DriverJournals2.
    ''' </summary>
    Private Sub SetCalenders2()
        If _OperatorInfo IsNot Nothing Then
            'Driver2
            Dim drivers2 = Me.Drivers.Where(Function(driver) driver.Name <> "")
            For Each driver As Driver In drivers2
                Resources2.Add(New Resource With {.Id = driver.DriverCode, .Name = driver.Name, .PrimaryTimeZoneId = "Tokyo Standard Time", .IsLocked = True})
            Next
            For Each resource As Resource In Resources2
                Calenders2.Add(New ResourceCalendar With {.Id = resource.Id, .OwningResourceId = resource.Id, .Name = resource.Name})
                ' The extra calendar is named "実績" and takes the Id plus "-J", so for driver D1
                ' the id list reads "D1[D1],D1[D1-J]".
                Calenders2.Add(New ResourceCalendar With {.Id = resource.Id & "-J", .OwningResourceId = resource.Id, .Name = "実績"})
            Next
            Appointments2 = DriverAppointments.Create(Me.SelectedDate)
            Journals2 = DriverJournals2.Create(Me.SelectedDate)

            Dim initialIds = ""
            For Each calender In Calenders2
                initialIds = initialIds & calender.OwningResourceId & "[" & calender.Id & "],"
            Next
            If Not String.IsNullOrEmpty(initialIds) Then
                InitialCalendarIds2 = initialIds.Substring(0, initialIds.Length - 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Interval choices from 1 minute to 1 week, each pairing a label with its TimeSpan; longer
    ''' entries are still given in minutes, such as 10080 minutes for the 1週間 entry.
    ''' </summary>
    Private Sub SetMinutes()
        Minutes = New ObservableCollection(Of Minute) From {
            New Minute("1", New TimeSpan(0, 1, 0)),
            New Minute("5", New TimeSpan(0, 5, 0)),
            New Minute("10", New TimeSpan(0, 10, 0)),
            New Minute("15", New TimeSpan(0, 15, 0)),
            New Minute("20", New TimeSpan(0, 20, 0)),
            New Minute("30", New TimeSpan(0, 30, 0)),
            New Minute("60", New TimeSpan(0, 60, 0)),
            New Minute("2時間", New TimeSpan(0, 120, 0)),
            New Minute("3時間", New TimeSpan(0, 180, 0)),
            New Minute("4時間", New TimeSpan(0, 240, 0)),
            New Minute("6時間", New TimeSpan(0, 360, 0)),
            New Minute("半日", New TimeSpan(0, 720, 0)),
            New Minute("1日", New TimeSpan(0, 1440, 0)),
            New Minute("1週間", New TimeSpan(0, 10080, 0))
        }
        ' Index 3 is the "15" entry, so the default interval is 15 minutes; reordering the list
        ' changes this default.
        Minute = Minutes(3).Time
    End Sub

    Private Sub SetHiddenNonAppointmentDrivers()
        ' A resource stays visible only when some appointment in its own set has an
        ' OwningResourceId equal to its Id; journals are not considered. The Where is lazy, so it
        ' is evaluated again for each Contains call below.
        Dim driverResources = Resources.Where(Function(resource) Appointments.Any(Function(appointment) appointment.OwningResourceId = resource.Id))
        For Each resource In Resources
            resource.IsVisible = driverResources.Contains(resource)
        Next
        Dim driverResources2 = Resources2.Where(Function(resource) Appointments2.Any(Function(appointment) appointment.OwningResourceId = resource.Id))
        For Each resource In Resources2
            resource.IsVisible = driverResources2.Contains(resource)
        Next
    End Sub

    ''' <summary>
    ''' Compares against Driver, so it must run after the field holds the new driver; the same rule
    ''' is applied to both sets.
    ''' </summary>
    Private Sub SetSelectedDriver()
        For Each resource In Resources
            resource.IsVisible = (resource.Id = Driver.DriverCode)
        Next
        For Each resource In Resources2
            resource.IsVisible = (resource.Id = Driver.DriverCode)
        Next
    End Sub

    ''' <summary>
    ''' Without OperatorInfo the title is left unchanged.
    ''' </summary>
    Protected Overrides Sub SetTitle()
        If _OperatorInfo IsNot Nothing Then
            Title = String.Format("配送予定表 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

    Private Sub SetVisibleAllDrivers()
        For Each resource In Resources
            resource.IsVisible = True
        Next
        For Each resource In Resources2
            resource.IsVisible = True
        Next
    End Sub

    ''' <summary>
    ''' Called only from the constructor after the SystemInfo.HasInstance check, because it reads
    ''' SystemInfo's opening and closing hours.
    ''' </summary>
    Private Sub SetWorkingHoursText()
        WorkingHoursText = $"営業時間 ({SystemInfo.OpenStartHour.ToString("h\:mm")}～{SystemInfo.OpenEndHour.ToString("h\:mm")}) のみ表示"
    End Sub

#End Region

End Class
