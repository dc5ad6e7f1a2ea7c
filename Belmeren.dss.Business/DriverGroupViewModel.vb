' A WPF view model for editing driver groups locally and writing them back to the master in one
' step. Setting OperatorInfo loads the groups through DriverGroups.Create, keeps them as
' OriginGroups and binds a deep copy as Groups. Add and Delete change only that copy, and Update
' hands both lists to DriverGroups.Update and then takes a new snapshot. Commands are created
' lazily, and their enabled state is refreshed by explicit RaiseCanExecuteChanged calls from
' NewName, from listeners attached to ActiveGroup, and at the end of Delete.
Imports System.Windows
Imports Livet
Imports Livet.Commands
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Win32

Public NotInheritable Class DriverGroupViewModel
    Inherits Mivetia.Windows.BaseViewModel

    Public Sub New()
        ' Groups starts as an empty list only when SystemInfo has no instance. Otherwise it stays
        ' Nothing until OperatorInfo is set, which is why CanDelete checks for Nothing.
        If Not SystemInfo.HasInstance Then
            Groups = New ObjectModel.ObservableCollection(Of DriverGroup)
        End If
    End Sub

#Region "ActiveGroup変更通知プロパティ"
    Private _ActiveGroup As DriverGroup

    Public Property ActiveGroup() As DriverGroup
        Get
            Return _ActiveGroup
        End Get
        Set(ByVal value As DriverGroup)
            _ActiveGroup = value
            RaisePropertyChanged("ActiveGroup")

            If _ActiveGroup IsNot Nothing Then
                ' The weak listener does not keep the group alive. Each assignment adds another
                ' listener to CompositeDisposable, and nothing here removes the ones added for
                ' earlier groups.
                Dim l As New Livet.EventListeners.WeakEvents.PropertyChangedWeakEventListener(_ActiveGroup)

                l.Add("IsChecked",
                          Sub(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
                              DeleteCommand.RaiseCanExecuteChanged()
                          End Sub)

                l.Add("Name",
                          Sub(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
                              ' The handler reads the current _ActiveGroup, not sender. A Name
                              ' change on any group that still has a listener therefore validates
                              ' whichever group is active now.
                              If String.IsNullOrEmpty(_ActiveGroup.Name) Then
                                  ' The warning is shown only when the entry changes from no error
                                  ' to an error, so repeated empty edits do not show the box
                                  ' again.
                                  If Not _errors.ContainsKey("ActiveGroup") OrElse String.IsNullOrEmpty(_errors.Item("ActiveGroup")) Then
                                      _errors("ActiveGroup") = "グループ名は空にできません。"
                                      ' A temporary topmost window serves as the message box owner
                                      ' so the box appears above other windows. It is closed as
                                      ' soon as the box returns.
                                      Dim owner As New System.Windows.Window() With {.Topmost = True}
                                      MessageBox.Show(owner, _errors.Item("ActiveGroup"), "ドライバーグループ管理", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                                      owner.Close()
                                  End If
                              Else
                                  _errors("ActiveGroup") = Nothing
                              End If
                              UpdateCommand.RaiseCanExecuteChanged()
                          End Sub)

                CompositeDisposable.Add(l)
            End If
        End Set
    End Property
#End Region

#Region "Groups変更通知プロパティ"
    Private _Groups As ObjectModel.ObservableCollection(Of DriverGroup)
    Public Property Groups As ObjectModel.ObservableCollection(Of DriverGroup)
        Get
            Return _Groups
        End Get
        Private Set(value As ObjectModel.ObservableCollection(Of DriverGroup))
            _Groups = value
            RaisePropertyChanged("Groups")
        End Set
    End Property
#End Region

#Region "NewName変更通知プロパティ"
    Private _NewName As String

    Public Property NewName() As String
        Get
            Return _NewName
        End Get
        Set(ByVal value As String)
            ' Reassigning the same value raises no notifications. Add resets this to Nothing,
            ' which disables AddCommand through CanAdd.
            If Not Equals(_NewName, value) Then
                _NewName = value
                RaisePropertyChanged("NewName")

                AddCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property
#End Region

#Region "OperatorInfo変更通知プロパティ"
    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set(value As OperatorInfo)
            _OperatorInfo = value
            RaisePropertyChanged("OperatorInfo")

            If _OperatorInfo IsNot Nothing Then
                SetTitle()

                OriginGroups = DriverGroups.Create(OperatorInfo)
                ' The copy lets edits to Groups leave OriginGroups untouched, so Update can
                ' compare the edited list against what was loaded.
                Groups = DeepCopy(OriginGroups)
            End If
        End Set
    End Property
#End Region

#Region "OriginGroups変更通知プロパティ"
    Private _OriginGroups As ObjectModel.ObservableCollection(Of DriverGroup)
    Public Property OriginGroups As ObjectModel.ObservableCollection(Of DriverGroup)
        Get
            Return _OriginGroups
        End Get
        Private Set(value As ObjectModel.ObservableCollection(Of DriverGroup))
            _OriginGroups = value
            RaisePropertyChanged("OriginGroups")
        End Set
    End Property
#End Region

#Region "UseSeelkingCar変更通知プロパティ"
    Private _UseSeelkingCar As Boolean

    Public Property UseSeelkingCar() As Boolean
        Get
            Return _UseSeelkingCar
        End Get
        Set(ByVal value As Boolean)
            _UseSeelkingCar = value
            RaisePropertyChanged("UseSeelkingCar")
        End Set
    End Property
#End Region

#Region "AddCommand"
    Private _AddCommand As ViewModelCommand
    Public ReadOnly Property AddCommand As ViewModelCommand
        Get
            If _AddCommand Is Nothing Then
                _AddCommand = New ViewModelCommand(AddressOf Add, AddressOf CanAdd)
            End If

            Return _AddCommand
        End Get
    End Property

    Private Function CanAdd() As Boolean
        Return Not String.IsNullOrEmpty(NewName)
    End Function

    Private Sub Add()
        ' SHMessageBoxCheck offers a "don't show again" option, and the last argument is the key
        ' under which that choice is remembered.
        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, $"レコードを追加します。{vbCrLf}この機能でレコードを追加しても、「更新」を実行しない限りマスタには反映されません。", "ドライバーグループ管理", 0, 0, "Belmeren.Mivetia.Order.DriverGroupViewModel.Add")

        Dim newDriver As New DriverGroup With {
            .Name = NewName,
            .OrderNo = 0
        }

        If Groups.Count <> 0 Then
            ' The new group sorts after every existing one. For example, OrderNo values 0, 3 and 5
            ' give 6, and an empty list keeps 0.
            newDriver.OrderNo = Groups.Max(Function(g) g.OrderNo) + 1
        End If

        Groups.Add(newDriver)
        NewName = Nothing
    End Sub
#End Region

#Region "DeleteCommand"
    Private _DeleteCommand As ViewModelCommand
    Public ReadOnly Property DeleteCommand As ViewModelCommand
        Get
            If _DeleteCommand Is Nothing Then
                _DeleteCommand = New ViewModelCommand(AddressOf Delete, AddressOf CanDelete)
            End If

            Return _DeleteCommand
        End Get
    End Property

    Private Function CanDelete() As Boolean
        Return If(Groups Is Nothing, False, Groups.AsParallel.Count(Function(v) v.IsChecked) <> 0)
    End Function

    Private Sub Delete()
        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, $"チェックされているレコードを削除します。{vbCrLf}この機能でレコードを削除しても、「更新」を実行しない限りマスタには反映されません。", "ドライバーグループ管理", 0, 0, "Belmeren.Mivetia.Order.DriverGroupViewModel.Delete")
        ' toRemoves is a deferred query, so each toRemoves(i) is evaluated again against the
        ' current Groups.
        Dim toRemoves = Groups.Where(Function(v) v.IsChecked)

        ' Count is fixed at the start. With three checked items, i=2 removes the third, then i=1
        ' takes the second of the two that remain, then i=0 takes the first. Going downward keeps
        ' every index valid as matches disappear.
        For i As Integer = toRemoves.Count - 1 To 0 Step -1
            Groups.Remove(toRemoves(i))
        Next

        ' No checked items remain at this point, so this disables the command.
        DeleteCommand.RaiseCanExecuteChanged()

    End Sub
#End Region

#Region "UpdateCommand"
    Private _UpdateCommand As ViewModelCommand
    Public ReadOnly Property UpdateCommand As ViewModelCommand
        Get
            If _UpdateCommand Is Nothing Then
                _UpdateCommand = New ViewModelCommand(AddressOf Update, AddressOf CanUpdate)
            End If

            Return _UpdateCommand
        End Get
    End Property

    Private Function CanUpdate() As Boolean
        ' The inherited Error text decides whether Update is allowed. The Name listener sets and
        ' clears the ActiveGroup entry it depends on.
        Return Me.Error = ""
    End Function

    Private Sub Update()
        Dim ret = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, "この内容で更新します。よろしいですか？", "ドライバーグループ管理", NativeConstants.MB_YESNO, 0, "Belmeren.Mivetia.Order.DriverGroupViewModel.Update01")

        ' Any result other than No or Cancel goes ahead, including the default 0 returned when the
        ' user has suppressed this prompt.
        If ret = NativeConstants.IDNO OrElse ret = NativeConstants.IDCANCEL Then
            Return
        End If

        ' Passing both the edited and the original list lets Update work out the differences to
        ' write.
        DriverGroups.Update(Groups, OriginGroups, OperatorInfo)
        ' A new snapshot makes the next Update compare against what was just saved.
        OriginGroups = DeepCopy(Groups)

        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, "データは正常に更新されました。", "ドライバーグループ管理", 0, 0, "Belmeren.Mivetia.Order.DriverGroupViewModel.Update02")
    End Sub
#End Region

    Public Sub Initialize()
        If SystemInfo.HasInstance Then
            ' The flag is copied only when SystemInfo exists. Otherwise it keeps its previous
            ' value, which is False on a new instance.
            UseSeelkingCar = SystemInfo.UseSeekingCar
        End If

    End Sub

    Protected Overrides Sub SetTitle()
        ' The OperatorInfo setter calls SetTitle only after a non-null assignment, but this guard
        ' also covers other callers.
        If _OperatorInfo Is Nothing Then
            Exit Sub
        End If

        Title = String.Format("ドライバーグループ管理 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
    End Sub


End Class
