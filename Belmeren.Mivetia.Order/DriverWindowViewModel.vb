' View model for the dispatch screen. Setting OperatorInfo builds the group list, selects the
' first group, loads the deliverer list from DriverDelivererModel and starts the reload timer.
' SetData is the one reload path: the timer, SelectCommand and the Attend, Detail and StandBy
' dialogs all use it, and it restores the selected row by rider_id. The group and the IsSpot and
' IsCharter flags feed SetFilter, which rebuilds the RowFilter string from both parts. Detail,
' StandBy and Update act on DataItem, the selected row.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Threading
Imports Belmeren.dss
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Utilities

''' <summary>
''' Drives the dispatch screen. Rows come from the model as one DataView, and the group and
''' spot/charter choices only change its RowFilter. Reloading starts once OperatorInfo is set and
''' then repeats every minute until the view model is disposed.
''' </summary>
Public NotInheritable Class DriverWindowViewModel
    Inherits BaseViewModel

    ''' <summary>
    ''' SetDispatcherTimer replaces this instance on every OperatorInfo set. This first instance is
    ''' never started, so stopping it does nothing.
    ''' </summary>
    Dim _dispatcherTimer As New DispatcherTimer()
    ''' <summary>
    ''' Created only when SystemInfo.HasInstance is true, and otherwise left as Nothing. SetData and
    ''' Update call it directly.
    ''' </summary>
    Private ReadOnly _model As DriverDelivererModel

#Region "Fields"

    Private _DataItem As System.Data.DataRowView
    Private _DriverGroup As DriverGroup
    Private _DriverGroups As System.Collections.ObjectModel.ObservableCollection(Of DriverGroup)
    Private _DriverList As DataView
    Private _IsCharter As Boolean
    Private _IsSpot As Boolean
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' The selected row. SetData swaps it for the matching row of each reloaded view, Detail and
    ''' StandBy read its rider_id, and Update passes it to the model.
    ''' </summary>
    Public Property DataItem As System.Data.DataRowView
        Get
            Return _DataItem
        End Get
        Set(ByVal value As System.Data.DataRowView)
            _DataItem = value
            RaisePropertyChanged("DataItem")
        End Set
    End Property

    Public Property DriverGroup As DriverGroup
        Get
            Return _DriverGroup
        End Get
        Set(ByVal value As DriverGroup)
            ' Unlike IsSpot and IsCharter, there is no equality check here, so every assignment
            ' refilters. This includes the first group chosen before any list exists, when
            ' SetFilter does nothing.
            _DriverGroup = value
            RaisePropertyChanged("DriverGroup")
            SetFilter()
        End Set
    End Property

    Public Property DriverGroups As ObservableCollection(Of DriverGroup)
        Get
            Return _DriverGroups
        End Get
        Private Set(ByVal value As ObservableCollection(Of DriverGroup))
            _DriverGroups = value
            RaisePropertyChanged("DriverGroups")
        End Set
    End Property

    Public Property DriverList As DataView
        Get
            Return _DriverList
        End Get
        Private Set(ByVal value As DataView)
            _DriverList = value
            RaisePropertyChanged("DriverList")
        End Set
    End Property

    Public Property IsCharter As Boolean
        Get
            Return _IsCharter
        End Get
        Set(ByVal value As Boolean)
            If _IsCharter <> value Then
                _IsCharter = value
                RaisePropertyChanged("IsCharter")
                SetFilter()
            End If
        End Set
    End Property

    Public Property IsSpot As Boolean
        Get
            Return _IsSpot
        End Get
        Set(ByVal value As Boolean)
            If _IsSpot <> value Then
                _IsSpot = value
                RaisePropertyChanged("IsSpot")
                SetFilter()
            End If
        End Set
    End Property

    Public Overrides Property OperatorInfo As Forms2.OperatorInfo
        Get
            Return (MyBase.OperatorInfo)
        End Get
        Set(ByVal value As Forms2.OperatorInfo)
            ' Order matters here. The groups need the operator, and selecting group 0 sets the
            ' group half of the filter before SetData loads the list and applies it. The timer
            ' starts last. DriverGroups.Create must return at least one group, or index 0 throws.
            MyBase.OperatorInfo = value
            RaisePropertyChanged("OperatorInfo")
            SetTitle()
            DriverGroups = Belmeren.dss.Business.DriverGroups.Create(_OperatorInfo)
            DriverGroup = _DriverGroups(0)
            SetData()
            SetDispatcherTimer()
        End Set
    End Property

#End Region

#Region "Constructor and Initialize Methods"
    Public Sub New()
        ' IsSpot starts True and IsCharter False, so the first filter shows only rows with
        ' charter_count = 0. SetFilter does nothing yet because DriverList is still Nothing.
        IsSpot = True
        If SystemInfo.HasInstance Then
            _model = New DriverDelivererModel
        End If
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        ' The window is closed: the reload timer stops with it.
        _dispatcherTimer.Stop()
    End Sub

#End Region

#Region "AttendCommand"
    Private _AttendCommand As Livet.Commands.ViewModelCommand

    Public ReadOnly Property AttendCommand() As Livet.Commands.ViewModelCommand
        Get
            If _AttendCommand Is Nothing Then
                _AttendCommand = New Livet.Commands.ViewModelCommand(AddressOf Attend)
            End If
            Return _AttendCommand
        End Get
    End Property

    ''' <summary>
    ''' The list is reloaded in Finally whether the dialog closed normally or threw.
    ''' </summary>
    Private Sub Attend()
        Try
            Using win = New DriverAttendWindow
                win.OperatorInfo = OperatorInfo
                win.ShowDialog()
            End Using
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            SetData()
        End Try
    End Sub
#End Region

#Region "DetailCommand"
    Private _DetailCommand As Livet.Commands.ViewModelCommand

    Public ReadOnly Property DetailCommand() As Livet.Commands.ViewModelCommand
        Get
            If _DetailCommand Is Nothing Then
                _DetailCommand = New Livet.Commands.ViewModelCommand(AddressOf Detail)
            End If
            Return _DetailCommand
        End Get
    End Property

    Private Sub Detail()
        ' Without a selected row nothing opens: the user is told, and the method returns.
        If DataItem Is Nothing Then
            Dim owner As New Window With {.Topmost = True}
            MessageBox.Show(owner, "処理対象となる配送者が選択されていません。", "配車エラー")
            owner.Close()
            Return
        End If

        ' update starts False, so a failure before IsUpdate is read skips the reload. The list
        ' reloads only when the edit window reports a change.
        Dim update As Boolean = False
        Try
            Using frm As New DriverEditWindow
                frm.OperatorInfo = OperatorInfo
                frm.DriverId = DataItem("rider_id")
                frm.ShowDialog()
                update = frm.IsUpdate
            End Using
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If update Then
                SetData()
            End If
        End Try
    End Sub
#End Region

#Region "SelectCommand"
    Private _SelectCommand As Livet.Commands.ViewModelCommand

    Public ReadOnly Property SelectCommand() As Livet.Commands.ViewModelCommand
        Get
            If _SelectCommand Is Nothing Then
                _SelectCommand = New Livet.Commands.ViewModelCommand(AddressOf SetData)
            End If
            Return _SelectCommand
        End Get
    End Property
#End Region

#Region "StandByCommand"
    Private _StandByCommand As Livet.Commands.ViewModelCommand

    Public ReadOnly Property StandByCommand() As Livet.Commands.ViewModelCommand
        Get
            If _StandByCommand Is Nothing Then
                _StandByCommand = New Livet.Commands.ViewModelCommand(AddressOf StandBy)
            End If
            Return _StandByCommand
        End Get
    End Property

    Private Sub StandBy()
        If DataItem Is Nothing Then
            Dim owner As New Window With {.Topmost = True}
            MessageBox.Show(owner, "処理対象となる配送者が選択されていません。", "配車エラー")
            owner.Close()
            Return
        End If
        Dim update As Boolean = False
        Try
            Using win As New DriverStandbyWindow
                ' The driver id goes straight to the standby window's view model, so its
                ' DataContext must be a DriverStandbyViewModel or CType throws.
                CType(win.DataContext, DriverStandbyViewModel).DriverId = DataItem("rider_id")
                win.OperatorInfo = OperatorInfo
                win.ShowDialog()
                update = win.IsUpdate
            End Using
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If update Then
                SetData()
            End If
        End Try
    End Sub
#End Region

#Region "UpdateCommand"
    Private _UpdateCommand As Livet.Commands.ViewModelCommand

    Public ReadOnly Property UpdateCommand() As Livet.Commands.ViewModelCommand
        Get
            If _UpdateCommand Is Nothing Then
                _UpdateCommand = New Livet.Commands.ViewModelCommand(AddressOf Update)
            End If
            Return _UpdateCommand
        End Get
    End Property

    ''' <summary>
    ''' Passes the selected row to the model and does not reload afterwards. With no selection it
    ''' does nothing.
    ''' </summary>
    Private Sub Update()
        If DataItem IsNot Nothing Then
            _model.Update(DataItem)
        End If
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Worked cases: both flags True give an empty string, so there is no restriction. IsSpot alone
    ''' gives "(charter_count = 0) ", IsCharter alone gives "(charter_count &gt; 0) ", and both
    ''' False give "(charter_count = 99) ".
    ''' </summary>
    Private Function GetFilterDriverOrderType() As String
        Dim filter As String = ""
        If IsSpot = False OrElse _
             IsCharter = False Then
            If IsSpot = False AndAlso _
                 IsCharter = False Then
                filter &= "(charter_count = 99) "
            ElseIf IsSpot Then
                filter &= "(charter_count = 0) "
            Else
                filter &= "(charter_count > 0) "
            End If
        End If
        Return filter
    End Function

    Private Function GetFilterDriverGroup() As String
        Dim filter As String = ""
        If DriverGroup IsNot Nothing Then
            ' Single quotes are doubled for the RowFilter literal, so a name A'B becomes
            ' (group_name = 'A''B'). A Nothing name filters on an empty string.
            filter &= String.Format("(group_name = '{0}')", If(DriverGroup.Name, "").Replace("'", "''"))
        End If
        Return filter
    End Function

    Protected Overrides Sub SetTitle()
        ' ServerDate.Now is read on each call, and SetData calls this on every reload, so the
        ' title shows the time of the last reload.
        Title = String.Format("配車　（{0:G}）", ServerDate.Now)
        If _OperatorInfo IsNot Nothing Then
            Title &= String.Format(" - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

    Private Sub SetData()
        ' Reloads are skipped while SystemInfo.PowerMode reports Suspend; the next tick or command
        ' loads again.
        If SystemInfo.PowerMode = Microsoft.Win32.PowerModes.Suspend Then Exit Sub
        Dim _rider_id As Integer
        If DataItem IsNot Nothing Then
            _rider_id = DataItem("rider_id")
        End If
        SetTitle()
        DriverList = _model.GetDelivererList
        ' The new DataView from the model does not carry the old RowFilter, so the filter is
        ' applied again before the selection is searched.
        SetFilter()
        ' _rider_id stays 0 when nothing was selected, and 0 converts to False, so the search runs
        ' only for a real id. It walks only the filtered rows, so a row hidden by the filter is
        ' not reselected.
        If _rider_id Then
            For Each dr As System.Data.DataRowView In DriverList
                If dr("rider_id") = _rider_id Then
                    DataItem = dr
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub SetDispatcherTimer()
        ' 配車画面更新タイマ (a second sign-in stops the timer it replaces)
        _dispatcherTimer.Stop()
        ' The interval is 0 h 1 min 0 s. Tick runs on the dispatcher thread, so SetData can update
        ' bound properties directly.
        _dispatcherTimer = New DispatcherTimer(DispatcherPriority.Normal)
        _dispatcherTimer.Interval = New TimeSpan(0, 1, 0)
        AddHandler _dispatcherTimer.Tick, New EventHandler(Sub(obj, e)
                                                               SetData()
                                                           End Sub)

        _dispatcherTimer.Start()
    End Sub

    Private Sub SetFilter()
        If DriverList IsNot Nothing Then
            Dim f1 As String = GetFilterDriverGroup()
            Dim f2 As String = GetFilterDriverOrderType()

            Dim filter As String = ""
            ' Example: group East with only IsSpot gives "(group_name = 'East') and (charter_count
            ' = 0) ". When both parts are empty the filter is "", which clears it.
            If Not String.IsNullOrEmpty(f1) Then
                filter = f1
            End If
            If Not String.IsNullOrEmpty(f2) Then
                If filter.Length = 0 Then
                    filter = f2
                Else
                    filter &= " and " & f2
                End If
            End If
            DriverList.RowFilter = filter
        End If
    End Sub

    Private Overloads Sub ShowErrorMessage(ex As Exception)
        ' A Topmost owner keeps the message above the other open windows; it is closed afterwards.
        Dim owner As New Window With {.Topmost = True}
        MessageBox.Show(owner,
            String.Format("エラーが発生しました。{0}{1}", vbCrLf, ex.Message),
            Belmeren.Tools.Utilities.Message.Caption.ErrorNormal, MessageBoxButton.OK, MessageBoxImage.Error)
        owner.Close()
    End Sub

#End Region

End Class
