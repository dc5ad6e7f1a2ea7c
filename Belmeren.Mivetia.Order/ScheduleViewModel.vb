' Holds the scheduled time, finish time, reserve and receiver of one order's schedule as bindable
' properties around a single Scheduler object. Assigning Scheduler copies its values into the
' properties, and every read of Scheduler writes the current property values back into that same
' object, so callers read it to collect the edited state. SetData loads that object for an order
' and customer using the current DeliveryOrderNo, which also selects the caption and tooltip
' texts. Minutes derives Schedule, Schedule sets HasSchedule and IsEnabledReserve, IsReadOnly also
' feeds IsEnabledReserve, and EditStatus lowers the Has flags.
Imports System.Collections.Generic
Imports Belmeren.dss.Forms2
Imports Belmeren.dss.Business
Imports Livet
Imports Livet.Messaging
Imports Livet.Commands
Imports Belmeren.Tools.Utilities.CommonModule
Imports Belmeren.Reports
Imports Belmeren.Tools.Utilities

Public NotInheritable Class ScheduleViewModel
    Inherits ViewModel

    Public Sub New()
        ' Without a SystemInfo instance the constructor stops before creating any Scheduler, so
        ' Scheduler reads return Nothing.
        If (Not SystemInfo.HasInstance) Then
            Return
        End If
        ' If the new Scheduler has no ScheduledDate, the setter starts Schedule at the current
        ' server time.
        Me.Scheduler = New Scheduler
        Me.Reserves = SystemInfo.Reserves
        ' The DeliveryOrderNo setter has no equality check and always runs its caption selection,
        ' so this assignment fills Caption and both tooltips even if the value is unchanged.
        Me.DeliveryOrderNo = DeliveryOrderNo.Receipt
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Base disposal runs first; afterwards the Scheduler is cleared and both references are
        ' dropped, so later Scheduler reads return Nothing.
        MyBase.Dispose(disposing)
        If (disposing) Then
            If (_ReserveList IsNot Nothing) Then
                _ReserveList = Nothing
            End If
            If (_Scheduler IsNot Nothing) Then
                _Scheduler.Clear()
                _Scheduler = Nothing
            End If
        End If
    End Sub


#Region "戻り値"

    Private _Scheduler As Scheduler
    ''' <summary>
    ''' Every read overwrites the object's ScheduledDate, FinishDate, Reserve and Receiver from the
    ''' properties, writing a date only while its Has flag is True. For example, after EditStatus
    ''' becomes Edit, HasSchedule is False while Schedule still holds a date, so the next read
    ''' stores Nothing in ScheduledDate.
    ''' </summary>
    Public Property Scheduler() As Scheduler
        Get
            If (_Scheduler Is Nothing) Then
                Return Nothing
            End If
            If (Me.HasSchedule) Then
                _Scheduler.ScheduledDate = Me.Schedule
            Else
                _Scheduler.ScheduledDate = Nothing
            End If
            If (Me.HasFinish) Then
                _Scheduler.FinishDate = Me.Finish
            Else
                _Scheduler.FinishDate = Nothing
            End If
            _Scheduler.Reserve = Me.Reserve
            _Scheduler.Receiver = Me.Receiver
            Return _Scheduler
        End Get
        Set(value As Scheduler)
            _Scheduler = value
            ' Assigning Nothing only stores it and raises the notification; the properties keep
            ' their previous values.
            If (_Scheduler IsNot Nothing) Then
                If (_Scheduler.ScheduledDate Is Nothing) Then
                    ' A missing ScheduledDate becomes the server's current time only when
                    ' SystemInfo has an instance; otherwise Schedule keeps its earlier value.
                    If (SystemInfo.HasInstance) Then
                        Me.Schedule = ServerDate.Now
                    End If
                Else
                    Me.Schedule = _Scheduler.ScheduledDate
                End If
                ' Finish, Reserve and Receiver are copied as they are, so a missing FinishDate
                ' makes HasFinish False through the Finish setter.
                Me.Finish = _Scheduler.FinishDate
                Me.Reserve = _Scheduler.Reserve
                Me.Receiver = _Scheduler.Receiver
            End If
            Me.RaisePropertyChanged("Scheduler")
        End Set
    End Property

#End Region

#Region "Caption"

    Private _Caption As String
    Public Property Caption() As String
        Get
            Return _Caption
        End Get
        Private Set(ByVal value As String)
            ' Caption changes only through the DeliveryOrderNo setter.
            If Not Equals(_Caption, value) Then
                _Caption = value
                Me.RaisePropertyChanged("Caption")
            End If
        End Set
    End Property

#End Region

#Region "DeliveryOrderNo"

    Private _DeliveryOrderNo As DeliveryOrderNo
    Public Property DeliveryOrderNo() As DeliveryOrderNo
        Get
            Return _DeliveryOrderNo
        End Get
        Set(ByVal value As DeliveryOrderNo)
            _DeliveryOrderNo = value
            Me.RaisePropertyChanged("DeliveryOrderNo")
            ' Receipt and Deliver each get their own caption and pair of tooltip texts; any other
            ' value falls back to the generic set.
            Select Case value
                Case DeliveryOrderNo.Receipt
                    Me.Caption = "引予定"
                    Me.ToolTipMinutes = "現在時刻の何分後に引き取るか設定します。"
                    Me.ToolTipSchedule = "引取予定時刻を表示/設定します。"
                Case DeliveryOrderNo.Deliver
                    Me.Caption = "届予定"
                    Me.ToolTipMinutes = "現在時刻の何分後に配送するか設定します。"
                    Me.ToolTipSchedule = "配送予定時刻を表示/設定します。"
                Case Else
                    Me.Caption = "予定"
                    Me.ToolTipMinutes = "現在時刻の何分後に配送/集荷するか設定します。"
                    Me.ToolTipSchedule = "予定時刻を表示/設定します。"
            End Select
        End Set
    End Property

#End Region

#Region "EditStatus"

    Private _EditStatus As EditState
    Public Property EditStatus() As EditState
        Get
            Return _EditStatus
        End Get
        Set(ByVal value As EditState)
            If Not Equals(_EditStatus, value) Then
                _EditStatus = value
                Me.RaisePropertyChanged("EditStatus")
                ' Started empties both dates; Edit only lowers the Has flags and keeps the dates,
                ' so the next Scheduler read writes Nothing for both. Any other state changes
                ' nothing here.
                Select Case value
                    Case EditState.Started
                        Me.Schedule = Nothing
                        Me.Finish = Nothing
                        Me.HasSchedule = False
                        Me.HasFinish = False
                    Case EditState.Edit
                        Me.HasSchedule = False
                        Me.HasFinish = False
                End Select
            End If
        End Set
    End Property

#End Region

#Region "Finish"

    Private _Finish As Date?
    Public Property Finish() As Date?
        Get
            Return _Finish
        End Get
        Set(ByVal value As Date?)
            ' The lifted comparison yields Nothing when either side is Nothing, and
            ' GetValueOrDefault turns that into False. The assignment is therefore skipped only
            ' when both sides hold the same date, and assigning Nothing over Nothing still stores
            ' it and raises the change.
            If Not (_Finish = value).GetValueOrDefault() Then
                _Finish = value
                Me.RaisePropertyChanged("Finish")
                ' HasFinish follows the new value after each accepted assignment, but it can also
                ' be set on its own, as EditStatus does.
                If IsNull(Me.Finish) Then
                    Me.HasFinish = False
                Else
                    Me.HasFinish = True
                End If
            End If
        End Set
    End Property

#End Region

#Region "HasFinish"

    Private _HasFinish As Boolean
    Public Property HasFinish() As Boolean
        Get
            Return _HasFinish
        End Get
        Set(ByVal value As Boolean)
            If (_HasFinish <> value) Then
                _HasFinish = value
                Me.RaisePropertyChanged("HasFinish")
            End If
        End Set
    End Property

#End Region

#Region "HasSchedule"

    Private _HasSchedule As Boolean
    Public Property HasSchedule() As Boolean
        Get
            Return _HasSchedule
        End Get
        Set(ByVal value As Boolean)
            If (_HasSchedule <> value) Then
                _HasSchedule = value
                Me.RaisePropertyChanged("HasSchedule")
            End If
        End Set
    End Property

#End Region

#Region "IsAccept"

    Private _IsAccept As Boolean
    Public Property IsAccept() As Boolean
        Get
            Return _IsAccept
        End Get
        Set(ByVal value As Boolean)
            If (_IsAccept <> value) Then
                _IsAccept = value
                Me.RaisePropertyChanged("IsAccept")
            End If
        End Set
    End Property

#End Region

#Region "IsEnabledReserve"

    Private _IsEnabledReserve As Boolean
    Public Property IsEnabledReserve() As Boolean
        Get
            Return _IsEnabledReserve
        End Get
        Private Set(ByVal value As Boolean)
            If (_IsEnabledReserve <> value) Then
                _IsEnabledReserve = value
                Me.RaisePropertyChanged("IsEnabledReserve")
            End If
        End Set
    End Property

#End Region

#Region "IsInterrupt"

    Private _IsInterrupt As Boolean
    Public Property IsInterrupt() As Boolean
        Get
            Return _IsInterrupt
        End Get
        Set(ByVal value As Boolean)
            If (_IsInterrupt <> value) Then
                _IsInterrupt = value
                Me.RaisePropertyChanged("IsInterrupt")
            End If
        End Set
    End Property

#End Region

#Region "IsReadOnly"

    Private _IsReadOnly As Boolean
    Public Property IsReadOnly() As Boolean
        Get
            Return _IsReadOnly
        End Get
        Set(ByVal value As Boolean)
            If (_IsReadOnly <> value) Then
                _IsReadOnly = value
                Me.RaisePropertyChanged("IsReadOnly")
                ' Whether Reserve can be edited depends on IsReadOnly and Schedule together, so
                ' both setters recompute it.
                Me.SetIsEnabledReserve()
            End If
        End Set
    End Property
#End Region

#Region "IsRegular"

    Private _IsRegular As Boolean
    Public Property IsRegular() As Boolean
        Get
            Return _IsRegular
        End Get
        Set(ByVal value As Boolean)
            If (_IsRegular <> value) Then
                _IsRegular = value
                Me.RaisePropertyChanged("IsRegular")
            End If
        End Set
    End Property

#End Region

#Region "IsRevice"

    Private _IsRevice As Boolean
    Public Property IsRevice() As Boolean
        Get
            Return _IsRevice
        End Get
        Set(ByVal value As Boolean)
            If (_IsRevice <> value) Then
                _IsRevice = value
                Me.RaisePropertyChanged("IsRevice")
            End If
        End Set
    End Property

#End Region

#Region "Minutes"

    Private _Minutes As Integer
    Public Property Minutes() As Integer
        Get
            Return _Minutes
        End Get
        Set(ByVal value As Integer)
            If (_Minutes <> value) Then
                _Minutes = value
                Me.RaisePropertyChanged("Minutes")
                If (SystemInfo.HasInstance) Then
                    ' For example, Minutes 30 at server time 10:00 makes Schedule 10:30; setting
                    ' the same Minutes again is skipped and does not refresh the time. Without a
                    ' SystemInfo instance only Minutes changes.
                    Me.Schedule = ServerDate.Now.AddMinutes(Me.Minutes)
                End If
            End If
        End Set
    End Property

#End Region

#Region "Receiver"

    Private _Receiver As String
    Public Property Receiver() As String
        Get
            Return _Receiver
        End Get
        Set(ByVal value As String)
            If Not Equals(_Receiver, value) Then
                _Receiver = value
                Me.RaisePropertyChanged("Receiver")
            End If
        End Set
    End Property

#End Region

#Region "Reserve"

    Private _Reserve As Integer
    Public Property Reserve() As Integer
        Get
            Return _Reserve
        End Get
        Set(ByVal value As Integer)
            If (_Reserve <> value) Then
                _Reserve = value
                Me.RaisePropertyChanged("Reserve")
            End If
        End Set
    End Property

#End Region

#Region "Reserves"

    Private _ReserveList As IEnumerable(Of Reserve)
    Public Property Reserves() As IEnumerable(Of Reserve)
        Get
            Return _ReserveList
        End Get
        Set(ByVal value As IEnumerable(Of Reserve))
            ' There is no equality check, so each assignment raises the change.
            _ReserveList = value
            Me.RaisePropertyChanged("Reserves")
        End Set
    End Property

#End Region

#Region "Schedule"

    Private _Schedule As Date?
    Public Property Schedule() As Date?
        Get
            Return _Schedule
        End Get
        Set(ByVal value As Date?)
            ' Uses the same comparison rule as Finish: a change is skipped only when both sides
            ' hold the same date.
            If Not (_Schedule = value).GetValueOrDefault() Then
                _Schedule = value
                Me.RaisePropertyChanged("Schedule")
                If IsNull(Me.Schedule) Then
                    Me.HasSchedule = False
                Else
                    Me.HasSchedule = True
                End If
                ' Runs after HasSchedule is updated, so IsEnabledReserve reflects the new
                ' Schedule.
                Me.SetIsEnabledReserve()
            End If
        End Set
    End Property

#End Region

#Region "ToolTipMinutes"

    Private _ToolTipMinutes As String
    Public Property ToolTipMinutes() As String
        Get
            Return _ToolTipMinutes
        End Get
        Set(ByVal value As String)
            If Not Equals(_ToolTipMinutes, value) Then
                _ToolTipMinutes = value
                Me.RaisePropertyChanged("ToolTipMinutes")
            End If
        End Set
    End Property

#End Region

#Region "ToolTipSchedule"

    Private _ToolTipSchedule As String
    Public Property ToolTipSchedule() As String
        Get
            Return _ToolTipSchedule
        End Get
        Set(ByVal value As String)
            If Not Equals(_ToolTipSchedule, value) Then
                _ToolTipSchedule = value
                Me.RaisePropertyChanged("ToolTipSchedule")
            End If
        End Set
    End Property

#End Region

#Region "メソッド"

    Public Sub Clear()
        ' Unlike the constructor and Minutes, this reads ServerDate.Now without checking
        ' SystemInfo.HasInstance.
        Me.Schedule = ServerDate.Now
        Me.Finish = Nothing
        ' Nothing becomes 0 for Integer. If Minutes was 15, this sets Schedule again to the
        ' current time plus 0; if it was already 0, the setter skips and the Schedule set above
        ' stays. Reserve likewise becomes 0, and Receiver is left untouched.
        Me.Minutes = Nothing
        Me.Reserve = Nothing
    End Sub


    Private Sub SetIsEnabledReserve()
        If (Me.IsReadOnly) Then
            Me.IsEnabledReserve = False
        Else
            ' Outside read-only mode, Reserve is enabled exactly when DbModule.IsNotNull reports a
            ' Schedule value.
            Me.IsEnabledReserve = Database.DbModule.IsNotNull(Me.Schedule)
        End If
    End Sub

    Public Sub SetData(ByVal orderId As Integer, ByVal customerId As Integer)
        ' DeliveryOrderNo is passed as its integer value, so the current mode decides which
        ' schedule is loaded for the order and customer.
        Me.Scheduler = Scheduler.Create(orderId, customerId, CInt(Me.DeliveryOrderNo))
        ' This check reads through the Scheduler getter, which first writes the properties back.
        ' For example, a loaded ScheduledDate of Nothing became the server time in the setter and
        ' HasSchedule turned True, so the getter stores that time and Schedule is set to it again.
        ' If Create returns Nothing, the setter leaves the properties alone and this block is
        ' skipped.
        If (Me.Scheduler IsNot Nothing) Then
            Me.Schedule = Me.Scheduler.ScheduledDate
            Me.Finish = Me.Scheduler.FinishDate
        End If
    End Sub
#End Region


End Class
