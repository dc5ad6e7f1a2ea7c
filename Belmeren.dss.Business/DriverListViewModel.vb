Imports System.Collections.ObjectModel
Imports System.Configuration
Imports Livet.Commands
Imports Livet.Messaging
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows

''' <summary>
''' ドライバーの一覧です。在職・退職・すべての絞り込みは利用者ごとの設定 (DriverListFieldsSection) に残ります。
''' 新規・変更はドライバー登録画面 (DriverEditWindow) で行います。
''' </summary>
Public NotInheritable Class DriverListViewModel
    Inherits BaseViewModel

    ''' <summary>
    ''' 絞り込みを残す構成セクションの名前。
    ''' </summary>
    Friend Const SectionName As String = "driverListFields"

#Region "プロパティ"

    ''' <summary>
    ''' Active is the filter until LoadSettings replaces it with the saved one.
    ''' </summary>
    Private _ActiveType As DriverAciveType = DriverAciveType.Active

    ''' <summary>
    ''' 一覧に出すドライバー (在職・退職・すべて)。変えると一覧を読み込み直し、設定に残します。
    ''' </summary>
    Public Property ActiveType As DriverAciveType
        Get
            Return _ActiveType
        End Get
        Set(value As DriverAciveType)
            ' The three Boolean properties derive from this value, so each one is raised. The
            ' choice is saved before the reload, and the reload is skipped until an operator is
            ' known.
            If _ActiveType <> value Then
                _ActiveType = value
                RaisePropertyChanged("ActiveType")
                RaisePropertyChanged("IsIncumbent")
                RaisePropertyChanged("IsRetired")
                RaisePropertyChanged("IsIncumbentOrRetired")
                SaveSettings()
                If _OperatorInfo IsNot Nothing Then
                    Load()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' 在職のドライバーを出すか。
    ''' </summary>
    Public Property IsIncumbent As Boolean
        Get
            Return ActiveType = DriverAciveType.Active
        End Get
        Set(value As Boolean)
            ' Setting False does nothing, as with a radio button: only the option being turned on
            ' changes ActiveType. The same holds for the two properties below.
            If value Then ActiveType = DriverAciveType.Active
        End Set
    End Property

    ''' <summary>
    ''' 退職したドライバーを出すか。
    ''' </summary>
    Public Property IsRetired As Boolean
        Get
            Return ActiveType = DriverAciveType.Retired
        End Get
        Set(value As Boolean)
            If value Then ActiveType = DriverAciveType.Retired
        End Set
    End Property

    ''' <summary>
    ''' 在職・退職のドライバーをすべて出すか。
    ''' </summary>
    Public Property IsIncumbentOrRetired As Boolean
        Get
            Return ActiveType = DriverAciveType.All
        End Get
        Set(value As Boolean)
            If value Then ActiveType = DriverAciveType.All
        End Set
    End Property

    Private _Drivers As ObservableCollection(Of Driver)

    ''' <summary>
    ''' ドライバーの一覧。
    ''' </summary>
    Public Property Drivers As ObservableCollection(Of Driver)
        Get
            Return _Drivers
        End Get
        Set(value As ObservableCollection(Of Driver))
            If Not Object.Equals(_Drivers, value) Then
                _Drivers = value
                RaisePropertyChanged("Drivers")
            End If
        End Set
    End Property

    Private _Driver As Driver

    ''' <summary>
    ''' 選択されているドライバー。
    ''' </summary>
    Public Property Driver As Driver
        Get
            Return _Driver
        End Get
        Set(value As Driver)
            If Not Object.Equals(_Driver, value) Then
                _Driver = value
                RaisePropertyChanged("Driver")
                ' Reading EditCommand here creates the command if needed, so the notification
                ' never hits a missing command.
                EditCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' オペレータ情報を設定すると、残した絞り込みでドライバーの一覧を読み込みます。
    ''' </summary>
    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set(value As OperatorInfo)
            If Not Object.Equals(_OperatorInfo, value) Then
                _OperatorInfo = value
                RaisePropertyChanged("OperatorInfo")
                SetTitle()
                If _OperatorInfo IsNot Nothing Then
                    ' LoadSettings writes the backing field directly, bypassing the ActiveType
                    ' setter. The restored filter is therefore not saved straight back, and Load
                    ' runs once here instead of twice.
                    LoadSettings()
                    Load()
                End If
            End If
        End Set
    End Property

#End Region

#Region "NewCommand"

    Private _NewCommand As ViewModelCommand

    ''' <summary>
    ''' 新しいドライバーを登録画面で登録します。
    ''' </summary>
    Public ReadOnly Property NewCommand As ViewModelCommand
        Get
            If _NewCommand Is Nothing Then
                ' ID 0 makes DriverEditViewModel start a new driver with the smallest unused code.
                _NewCommand = New ViewModelCommand(Sub() Edit(0))
            End If
            Return _NewCommand
        End Get
    End Property

#End Region

#Region "EditCommand"

    Private _EditCommand As ViewModelCommand

    ''' <summary>
    ''' 選択したドライバーを登録画面で変更します。
    ''' </summary>
    Public ReadOnly Property EditCommand As ViewModelCommand
        Get
            If _EditCommand Is Nothing Then
                ' Can run only while a driver is selected, because the action reads
                ' Driver.DriverId.
                _EditCommand = New ViewModelCommand(Sub() Edit(Driver.DriverId), Function() Driver IsNot Nothing)
            End If
            Return _EditCommand
        End Get
    End Property

#End Region

#Region "ReloadCommand"

    Private _ReloadCommand As ViewModelCommand

    ''' <summary>
    ''' ドライバーの一覧を読み込み直します。
    ''' </summary>
    Public ReadOnly Property ReloadCommand As ViewModelCommand
        Get
            If _ReloadCommand Is Nothing Then
                _ReloadCommand = New ViewModelCommand(AddressOf Load)
            End If
            Return _ReloadCommand
        End Get
    End Property

#End Region

#Region "メソッド"

    ''' <summary>
    ''' 絞り込みに合うドライバーを読み込みます。選択は同じ ID のドライバーに戻します。
    ''' </summary>
    Public Sub Load()
        ' The ID is taken before Drivers is replaced. When nothing is selected it is 0, and no
        ' driver is then reselected.
        Dim selectedId = If(Driver Is Nothing, 0, Driver.DriverId)
        Drivers = Global.Belmeren.dss.Business.Drivers.Create(OperatorInfo, ActiveType, False, ActiveType = DriverAciveType.All)
        ' If the selected driver no longer passes the filter, for example a retired driver while
        ' Active is shown, FirstOrDefault returns Nothing and the selection is cleared.
        Driver = Drivers.FirstOrDefault(Function(d) d.DriverId = selectedId)
    End Sub

    ''' <summary>
    ''' 登録画面を開き、登録・削除されたら一覧を読み込み直します。
    ''' </summary>
    Private Sub Edit(driverId As Integer)
        ' In the initializer OperatorInfo is set before DriverId, so the lists are loaded before
        ' the driver. IsUpdate is read after Raise returns, so it reflects the result only if the
        ' view opens the window modally. The view model is disposed at End Using.
        Using vm As New DriverEditViewModel With {.OperatorInfo = OperatorInfo, .DriverId = driverId}
            Messenger.Raise(New TransitionMessage(vm, "EditCommand"))
            If vm.IsUpdate Then
                Load()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' 残した絞り込みを読み込みます。設定を読めないときは在職のままです。
    ''' </summary>
    Private Sub LoadSettings()
        Dim section = OpenSection(Nothing)
        If section Is Nothing Then
            Return
        End If
        ' The all flag wins, then the retired flag, and anything else means Active. If both flags
        ' were saved as True, for example, the filter is All.
        _ActiveType = If(section.IsIncumbentOrRetired, DriverAciveType.All, If(section.IsRetired, DriverAciveType.Retired, DriverAciveType.Active))
        RaisePropertyChanged("ActiveType")
        RaisePropertyChanged("IsIncumbent")
        RaisePropertyChanged("IsRetired")
        RaisePropertyChanged("IsIncumbentOrRetired")
    End Sub

    ''' <summary>
    ''' 絞り込みを利用者ごとの設定に残します。設定を書けないときは残しません。
    ''' </summary>
    Private Sub SaveSettings()
        ' OpenSection fills config through its ByRef parameter. When it returns Nothing, config
        ' cannot be saved, so the method returns before touching it.
        Dim config As Configuration = Nothing
        Dim section = OpenSection(config)
        If section Is Nothing Then
            Return
        End If
        section.IsIncumbent = IsIncumbent
        section.IsRetired = IsRetired
        section.IsIncumbentOrRetired = IsIncumbentOrRetired
        Try
            ' A failed save is ignored. The new filter still applies in memory and is simply not
            ' remembered.
            config.Save(ConfigurationSaveMode.Modified)
        Catch ex As ConfigurationErrorsException
        End Try
    End Sub

    ''' <summary>
    ''' 利用者ごとの構成ファイルから絞り込みのセクションを開きます。なければ加えます。開けないときは Nothing です。
    ''' </summary>
    Private Shared Function OpenSection(ByRef config As Configuration) As DriverListFieldsSection
        Try
            ' Opens the configuration file kept per user in the local profile, not the
            ' application's own file.
            config = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
            Dim section = TryCast(config.GetSection(SectionName), DriverListFieldsSection)
            If section Is Nothing Then
                section = New DriverListFieldsSection()
                ' A new section is by default definable only up to the application file. Widening
                ' it to the local user level lets it be stored in the per-user file this
                ' configuration saves to.
                section.SectionInformation.AllowExeDefinition = ConfigurationAllowExeDefinition.MachineToLocalUser
                ' The added section is written only when SaveSettings saves. LoadSettings never
                ' saves, so a section it adds exists only in memory.
                config.Sections.Add(SectionName, section)
            End If
            Return section
        Catch ex As ConfigurationErrorsException
            Return Nothing
        End Try
    End Function

    Protected Overrides Sub SetTitle()
        If _OperatorInfo IsNot Nothing Then
            Title = String.Format("ドライバー一覧 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        ' The base disposal runs first, and then the list and the selection are released.
        MyBase.Dispose(disposing)
        If disposing Then
            _Driver = Nothing
            _Drivers = Nothing
        End If
    End Sub

#End Region

End Class
