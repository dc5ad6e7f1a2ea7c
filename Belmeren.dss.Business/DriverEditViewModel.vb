Imports System.Collections.ObjectModel
Imports System.Text
Imports Livet.Commands
Imports Livet.Messaging.Windows
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Win32

''' <summary>
''' ドライバー一人を登録・変更・削除します。DriverId が 0 なら新しいドライバーです。
''' </summary>
Public NotInheritable Class DriverEditViewModel
    Inherits BaseViewModel

#Region "プロパティ"

    ''' <summary>
    ''' Starts with a blank Driver, so bindings have an object and CanRegist only waits for
    ''' OperatorInfo until DriverId is set.
    ''' </summary>
    Private _Driver As Driver = New Driver

    ''' <summary>
    ''' 編集しているドライバー。読み込んだドライバーは、画面が表示されるまで保有車の欄がロックされています。
    ''' </summary>
    Public Property Driver As Driver
        Get
            Return _Driver
        End Get
        Set(value As Driver)
            If Not Object.Equals(_Driver, value) Then
                _Driver = value
                RaisePropertyChanged("Driver")
                ' CanDelete depends on Driver.DriverId, so replacing the driver must make both
                ' commands ask again.
                RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    Private _DriverId As Integer

    ''' <summary>
    ''' 編集するドライバーの ID。設定するとそのドライバーを読み込みます。0 なら空いている最小のコードの新しいドライバーです。
    ''' </summary>
    Public Property DriverId As Integer
        Get
            Return _DriverId
        End Get
        Set(value As Integer)
            ' Unlike the other setters, this one has no equality check. Setting the same ID again
            ' reloads the driver from the database and drops unsaved edits.
            _DriverId = value
            RaisePropertyChanged("DriverId")
            If value = 0 Then
                ' The Global-qualified name is needed because the Driver property of this class
                ' hides the Driver type inside it.
                Driver = New Driver With {.DriverCode = Global.Belmeren.dss.Business.Driver.GetNonUsedMinDriverCode()}
            Else
                Dim loaded = Global.Belmeren.dss.Business.Driver.Create(value)
                ' The lock set here is cleared in Regist just before the driver is written.
                loaded.IsLock = True
                Driver = loaded
            End If
        End Set
    End Property

    ''' <summary>
    ''' ドライバーの種別の一覧。
    ''' </summary>
    Public ReadOnly Property DriverTypes As IEnumerable(Of DriverType)
        Get
            ' Returns every member of DriverType, for binding a selection list.
            Return [Enum].GetValues(GetType(DriverType)).Cast(Of DriverType)()
        End Get
    End Property

    Private _Groups As ObservableCollection(Of DriverGroup)

    ''' <summary>
    ''' 配達グループの一覧。
    ''' </summary>
    Public Property Groups As ObservableCollection(Of DriverGroup)
        Get
            Return _Groups
        End Get
        Set(value As ObservableCollection(Of DriverGroup))
            If Not Object.Equals(_Groups, value) Then
                _Groups = value
                RaisePropertyChanged("Groups")
            End If
        End Set
    End Property

    Private _Places As ObservableCollection(Of StandbyPlace)

    ''' <summary>
    ''' 待機場所の一覧。
    ''' </summary>
    Public Property Places As ObservableCollection(Of StandbyPlace)
        Get
            Return _Places
        End Get
        Set(value As ObservableCollection(Of StandbyPlace))
            If Not Object.Equals(_Places, value) Then
                _Places = value
                RaisePropertyChanged("Places")
            End If
        End Set
    End Property

    Private _Vehicles As DataView

    ''' <summary>
    ''' 保有車に選べる車両 (コード code と名前 name) の一覧。
    ''' </summary>
    Public Property Vehicles As DataView
        Get
            Return _Vehicles
        End Get
        Set(value As DataView)
            ' Raises a change on every assignment, even of the same view.
            _Vehicles = value
            RaisePropertyChanged("Vehicles")
        End Set
    End Property

    Private _IsUpdate As Boolean

    ''' <summary>
    ''' 登録または削除したか。呼び出し元はこれを見て一覧を読み込み直します。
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
    ''' オペレータ情報を設定すると、配達グループ・待機場所・車両の一覧を読み込みます。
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
                ' The lists load only once there is an operator. Groups and Places are passed to
                ' Driver.Regist, so they must be loaded before a registration can succeed.
                If _OperatorInfo IsNot Nothing Then
                    Groups = DriverGroups.Create(_OperatorInfo)
                    Places = StandbyPlaces.Create()
                    Vehicles = GetVehicles()
                End If
            End If
        End Set
    End Property

#End Region

#Region "RegistCommand"

    Private _RegistCommand As ViewModelCommand

    ''' <summary>
    ''' ドライバーを登録して画面を閉じます。コードか名前が空のとき、在職中の他のドライバーとコードが重なるときは登録しません。
    ''' </summary>
    Public ReadOnly Property RegistCommand As ViewModelCommand
        Get
            If _RegistCommand Is Nothing Then
                ' Created lazily and only once. RaiseCanExecuteChanged makes it query CanRegist
                ' again later.
                _RegistCommand = New ViewModelCommand(AddressOf Regist, AddressOf CanRegist)
            End If
            Return _RegistCommand
        End Get
    End Property

    Private Function CanRegist() As Boolean
        Return Driver IsNot Nothing AndAlso OperatorInfo IsNot Nothing
    End Function

    Private Sub Regist()
        ' Validation runs before the confirmation, so invalid input never reaches the yes/no
        ' question. Its box is OK-only and closes without saving.
        Dim message = Validate()
        If message IsNot Nothing Then
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), message, "ドライバー登録", NativeMethods.MessageBoxType.MB_OK, 0, Nothing)
            Return
        End If
        Dim result = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "この内容で登録します。よろしいですか？", "ドライバー登録",
                                                     NativeMethods.MessageBoxType.MB_YESNO, 0, "Belmeren.dss.Business.DriverEditViewModel.Regist")
        ' Only No and Cancel stop the registration; any other return value goes on to save.
        If result = NativeMethods.MessageBoxReturnValue.No OrElse result = NativeMethods.MessageBoxReturnValue.Cancel Then
            Return
        End If
        Driver.IsLock = False
        Driver.Regist(OperatorInfo, Groups, Places)
        ' Set only after Regist returns. If Regist throws, the window stays open and IsUpdate
        ' stays False, so the list is not reloaded.
        IsUpdate = True
        ' The "Close" key must match the message action in the view, or the window stays open.
        Messenger.Raise(New WindowActionMessage(WindowAction.Close, "Close"))
    End Sub

    ''' <summary>
    ''' 登録できないわけ。登録できるときは Nothing です。
    ''' </summary>
    Public Function Validate() As String
        ' Checks run in order and the first failure is returned. A code of only spaces, for
        ' example, gets the code message even when the name is also empty. The duplicate check,
        ' which goes to the database through CheckDuplex, runs only after both fields are filled
        ' in.
        If String.IsNullOrWhiteSpace(Driver.DriverCode) Then
            Return "ドライバーコードを入力してください。"
        End If
        If String.IsNullOrWhiteSpace(Driver.Name) Then
            Return "ドライバー名を入力してください。"
        End If
        If Not Driver.CheckDuplex() Then
            Return $"ドライバーコード {Driver.DriverCode} は他のドライバーが使っています。"
        End If
        Return Nothing
    End Function

#End Region

#Region "DeleteCommand"

    Private _DeleteCommand As ViewModelCommand

    ''' <summary>
    ''' 登録済みのドライバーを削除して画面を閉じます。
    ''' </summary>
    Public ReadOnly Property DeleteCommand As ViewModelCommand
        Get
            If _DeleteCommand Is Nothing Then
                _DeleteCommand = New ViewModelCommand(AddressOf Delete, AddressOf CanDelete)
            End If
            Return _DeleteCommand
        End Get
    End Property

    Private Function CanDelete() As Boolean
        ' DriverId 0 is a driver that has not been saved yet, so there is nothing to delete.
        Return Driver IsNot Nothing AndAlso Driver.DriverId <> 0 AndAlso OperatorInfo IsNot Nothing
    End Function

    Private Sub Delete()
        Dim result = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), $"{Driver.Name} を削除します。よろしいですか？", "ドライバー登録",
                                                     NativeMethods.MessageBoxType.MB_YESNO, 0, "Belmeren.dss.Business.DriverEditViewModel.Delete")
        If result = NativeMethods.MessageBoxReturnValue.No OrElse result = NativeMethods.MessageBoxReturnValue.Cancel Then
            Return
        End If
        ' Like Regist, IsUpdate and the close only follow a Delete that returns without throwing.
        Driver.Delete(OperatorInfo)
        IsUpdate = True
        Messenger.Raise(New WindowActionMessage(WindowAction.Close, "Close"))
    End Sub

#End Region

#Region "メソッド"

    ''' <summary>
    ''' 削除されていない車両のコードと名前を読み込みます。
    ''' </summary>
    Private Shared Function GetVehicles() As DataView
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        ' Coalesce turns null codes and names into empty strings, so a vehicle list bound to these
        ' columns never shows a null.
        sql.AppendLine("select coalesce(code, '') as code, coalesce(name, '') as name ")
        sql.AppendLine("from m_vehicle ")
        sql.AppendLine("where sakujo_flg = 0 ")
        sql.AppendLine("order by code, id; ")
        Using cmd As New MySqlCommand(sql.ToString)
            ' Opens a connection of its own for each call. The returned view sits over an
            ' in-memory DataTable, so it stays usable after the facade is disposed.
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Return db.GetDataTable(cmd).DefaultView
            End Using
        End Using
    End Function

    Public Overrides Sub RaiseCanExecuteChanged()
        ' The base class is notified first. The null-conditional calls skip commands that have not
        ' been created yet; those evaluate their CanExecute when they are first built.
        MyBase.RaiseCanExecuteChanged()
        _RegistCommand?.RaiseCanExecuteChanged()
        _DeleteCommand?.RaiseCanExecuteChanged()
    End Sub

    Protected Overrides Sub SetTitle()
        ' Without an operator the title is left as it was.
        If _OperatorInfo IsNot Nothing Then
            Title = String.Format("ドライバー登録 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

#End Region

End Class
