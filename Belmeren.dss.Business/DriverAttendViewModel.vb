Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports Livet.Commands
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Win32

''' <summary>
''' ドライバーの出勤・退勤 (勤怠) を切り替えます。一覧の出勤欄を変えるとそのドライバーを、
''' 一括の出勤・退勤は一覧に表示されている (フィルタを通った) ドライバーを登録します。
''' </summary>
Public NotInheritable Class DriverAttendViewModel
    Inherits BaseViewModel

    ''' <summary>
    ''' 一括登録の間は、登録が書き換える出勤欄を一件ずつの登録に回しません。
    ''' </summary>
    Private _isBulkUpdating As Boolean

    ''' <summary>
    ''' 画面が一覧 (DataPresenter) を渡したか。
    ''' </summary>
    Private _hasPresenter As Boolean

#Region "プロパティ"

    Private _Drivers As ObservableCollection(Of Driver)

    ''' <summary>
    ''' 在職中のドライバーの一覧。
    ''' </summary>
    Public Property Drivers As ObservableCollection(Of Driver)
        Get
            Return _Drivers
        End Get
        Set(value As ObservableCollection(Of Driver))
            ' Setting the same collection again does nothing, so a driver's handler is never
            ' attached twice.
            If Not Object.Equals(_Drivers, value) Then
                If _Drivers IsNot Nothing Then
                    ' The old drivers are unsubscribed, so a replaced list can no longer register
                    ' attendance through this view model.
                    For Each driver In _Drivers
                        RemoveHandler driver.PropertyChanged, AddressOf OnDriverPropertyChanged
                    Next
                End If
                _Drivers = value
                If _Drivers IsNot Nothing Then
                    For Each driver In _Drivers
                        ' Only drivers present at assignment time are subscribed. Items added to
                        ' the collection later get no handler.
                        AddHandler driver.PropertyChanged, AddressOf OnDriverPropertyChanged
                    Next
                End If
                RaisePropertyChanged("Drivers")
                ' Whether Attend and Leave can run depends on the list, so they are rechecked
                ' here.
                RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' 確認メッセージの親ウィンドウのハンドル。
    ''' </summary>
    Public Property Handle As IntPtr

    Private _IsUpdate As Boolean

    ''' <summary>
    ''' 勤怠を一件でも登録したか。呼び出し元はこれを見てドライバーの一覧を読み込み直します。
    ''' </summary>
    Public Property IsUpdate As Boolean
        Get
            Return _IsUpdate
        End Get
        Set(value As Boolean)
            If _IsUpdate <> value Then
                _IsUpdate = value
                RaisePropertyChanged("IsUpdate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' オペレータ情報を設定すると、ドライバーの一覧を読み込みます。
    ''' </summary>
    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set(value As OperatorInfo)
            ' Setting the same object again neither reloads nor changes the title.
            If Not Object.Equals(_OperatorInfo, value) Then
                _OperatorInfo = value
                RaisePropertyChanged("OperatorInfo")
                SetTitle()
                ' Setting Nothing leaves the driver list as it is.
                If _OperatorInfo IsNot Nothing Then
                    Load()
                End If
            End If
        End Set
    End Property

#End Region

#Region "AttendCommand"

    Private _AttendCommand As ViewModelCommand

    ''' <summary>
    ''' 表示しているドライバーをまとめて出勤にします。
    ''' </summary>
    Public ReadOnly Property AttendCommand As ViewModelCommand
        Get
            If _AttendCommand Is Nothing Then
                ' The command is created on first access, and CanAttend is checked each time the
                ' command asks.
                _AttendCommand = New ViewModelCommand(AddressOf Attend, AddressOf CanAttend)
            End If
            Return _AttendCommand
        End Get
    End Property

    Private Function CanAttend() As Boolean
        ' Attend is enabled when nothing is running and at least one shown driver is not yet
        ' marked as attending.
        Return Not IsWorking AndAlso GetShownDrivers().Any(Function(d) Not d.IsAttend)
    End Function

    Private Sub Attend()
        ' The last argument names this dialog to the shell's "don't show again" check box, so
        ' Attend and Leave keep separate choices.
        Dim result = NativeMethods.SHMessageBoxCheck(Handle, "表示しているドライバーを出勤にします。よろしいですか？", "勤怠情報",
                                                     NativeMethods.MessageBoxType.MB_YESNO, 0, "Belmeren.dss.Business.DriverAttendViewModel.Attend")
        ' Only No or Cancel stop the action. Any other return value goes on to the update.
        If result = NativeMethods.MessageBoxReturnValue.No OrElse result = NativeMethods.MessageBoxReturnValue.Cancel Then
            Return
        End If
        ' The Global path is needed because the name Drivers inside this class means the property,
        ' not the class.
        RunBulk(Function(drivers) Global.Belmeren.dss.Business.Drivers.UpdateAttend(drivers))
    End Sub

#End Region

#Region "LeaveCommand"

    Private _LeaveCommand As ViewModelCommand

    ''' <summary>
    ''' 表示しているドライバーをまとめて退勤にします。
    ''' </summary>
    Public ReadOnly Property LeaveCommand As ViewModelCommand
        Get
            If _LeaveCommand Is Nothing Then
                _LeaveCommand = New ViewModelCommand(AddressOf Leave, AddressOf CanLeave)
            End If
            Return _LeaveCommand
        End Get
    End Property

    Private Function CanLeave() As Boolean
        ' Leave is enabled when nothing is running and at least one shown driver is marked as
        ' attending.
        Return Not IsWorking AndAlso GetShownDrivers().Any(Function(d) d.IsAttend)
    End Function

    Private Sub Leave()
        Dim result = NativeMethods.SHMessageBoxCheck(Handle, "表示しているドライバーを退勤にします。よろしいですか？", "勤怠情報",
                                                     NativeMethods.MessageBoxType.MB_YESNO, 0, "Belmeren.dss.Business.DriverAttendViewModel.Leave")
        If result = NativeMethods.MessageBoxReturnValue.No OrElse result = NativeMethods.MessageBoxReturnValue.Cancel Then
            Return
        End If
        RunBulk(Function(drivers) Global.Belmeren.dss.Business.Drivers.UpdateLeave(drivers))
    End Sub

#End Region

#Region "ReloadCommand"

    Private _ReloadCommand As ViewModelCommand

    ''' <summary>
    ''' ドライバーの一覧を読み込み直します。
    ''' </summary>
    Public ReadOnly Property ReloadCommand As ViewModelCommand
        Get
            If _ReloadCommand Is Nothing Then
                ' Reload has no CanExecute, so it stays enabled even while a bulk update runs.
                _ReloadCommand = New ViewModelCommand(AddressOf Load)
            End If
            Return _ReloadCommand
        End Get
    End Property

#End Region

#Region "メソッド"

    ''' <summary>
    ''' 在職中のドライバーを読み込みます。
    ''' </summary>
    Public Sub Load()
        ' Assigning through the property moves the IsAttend handlers from the old drivers to the
        ' new ones.
        Drivers = Global.Belmeren.dss.Business.Drivers.Create(OperatorInfo, DriverAciveType.Active)
    End Sub

    ''' <summary>
    ''' 一覧に表示されているドライバー。一覧 (DataPresenter) がなければ全員です。
    ''' </summary>
    Private Function GetShownDrivers() As IEnumerable(Of Driver)
        ' Before the first load, the list is empty, so both commands stay disabled.
        If Drivers Is Nothing Then
            Return Enumerable.Empty(Of Driver)()
        End If
        If Not _hasPresenter Then
            Return Drivers
        End If
        Return GetFilteredDrivers()
    End Function

    ''' <summary>
    ''' 一覧のフィルタを通ったドライバー。一覧 (WPF) に触れるのはここだけです。
    ''' </summary>
    Private Function GetFilteredDrivers() As IEnumerable(Of Driver)
        ' The filtered rows are read through DataPresenterHelper from the list the screen passed
        ' in.
        Return DataPresenterHelper.GetFilteredInItems(Of Driver)(DataPresenter)
    End Function

    ''' <summary>
    ''' 画面が一覧 (DataPresenter) を渡したかを覚えます。一覧のないところ (WPF のないところ) では一覧に触れません。
    ''' </summary>
    Private Sub OnPropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles Me.PropertyChanged
        ' The flag is updated only when DataPresenter changes. GetShownDrivers reads the flag
        ' instead of touching the presenter.
        If e.PropertyName = "DataPresenter" Then
            _hasPresenter = HasPresenter()
        End If
    End Sub

    Private Function HasPresenter() As Boolean
        Return DataPresenter IsNot Nothing
    End Function

    Private Sub RunBulk(update As Func(Of IEnumerable(Of Driver), Integer))
        ' IsWorking makes CanAttend and CanLeave return False while the update runs.
        IsWorking = True
        _isBulkUpdating = True
        Try
            ' ToList fixes the set of drivers before the update changes their IsAttend values.
            ' IsUpdate is set only when the returned count is above zero and is never reset here.
            If update(GetShownDrivers().ToList()) > 0 Then
                IsUpdate = True
            End If
        Finally
            ' Both flags are cleared in the Finally block, so a failed update does not leave the
            ' commands disabled.
            _isBulkUpdating = False
            IsWorking = False
        End Try
    End Sub

    ''' <summary>
    ''' 一覧で出勤欄が変わったドライバーの勤怠を登録します。
    ''' </summary>
    Private Sub OnDriverPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        ' During a bulk update the IsAttend changes come from the update itself, so they are not
        ' registered a second time.
        If e.PropertyName <> "IsAttend" OrElse _isBulkUpdating Then
            Return
        End If
        ' UpdateAttend's result decides whether the caller is told to reload.
        If DirectCast(sender, Driver).UpdateAttend() Then
            IsUpdate = True
        End If
        ' The commands are rechecked even when registration returns False, because the driver's
        ' IsAttend has already changed.
        RaiseCanExecuteChanged()
    End Sub

    Public Overrides Sub RaiseCanExecuteChanged()
        MyBase.RaiseCanExecuteChanged()
        ' The null-conditional call is needed because the commands exist only after their
        ' properties are first read.
        _AttendCommand?.RaiseCanExecuteChanged()
        _LeaveCommand?.RaiseCanExecuteChanged()
    End Sub

    Protected Overrides Sub SetTitle()
        If _OperatorInfo IsNot Nothing Then
            ' Without an operator, the title is left unchanged.
            Title = String.Format("勤怠情報 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        If disposing Then
            ' Setting Drivers to Nothing goes through the property setter, which unsubscribes from
            ' every driver.
            Drivers = Nothing
        End If
    End Sub

#End Region

End Class
