' Edits the driver allowance master through an in-memory list that is kept apart from a
' deep-copied snapshot of what was last loaded. Add and Delete change only the list, and Add also
' appends a copy of its row to the snapshot. Update writes the difference to the master: snapshot
' rows whose Id is gone from the list are deleted, rows with Id 0 are registered and the rest are
' updated. It then reloads both the list and the snapshot. Per-row Name listeners record an empty
' or duplicated name under the "Allowances" error key and re-query UpdateCommand, whose CanUpdate
' refuses while Error is non-empty.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading
Imports Livet
Imports Livet.Commands
Imports Livet.EventListeners.WeakEvents
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Win32

Public NotInheritable Class AllowanceListViewModel
    Inherits BaseViewModel

#Region "Fields"

    ''' <summary>
    ''' Deep copy of the rows as last loaded, plus a copy of each row added since. Delete leaves it
    ''' untouched, so Update can find removed rows by comparing its Ids with those in Allowances.
    ''' </summary>
    Private _originAllowances As ObservableCollection(Of Allowance)

    ''' <summary>
    ''' Working rows bound to the view. Update replaces this field with a fresh load, which is why
    ''' it raises PropertyChanged for Allowances itself.
    ''' </summary>
    Private _Allowances As ObservableCollection(Of Allowance)

    Private _NewName As String

    Private _SelectedAllowance As Allowance

#End Region

#Region "Command fields"

    Private _AddCommand As ViewModelCommand
    Private _AllCheckCommand As ViewModelCommand
    Private _AllUncheckCommand As ViewModelCommand
    Private _DeleteCommand As ViewModelCommand
    Private _UpdateCommand As ViewModelCommand

#End Region

#Region "Constructor"

    Public Sub New()

        ' Without SystemInfo the list and its snapshot start empty, so CanUpdate returns False
        ' until a row is added.
        If (Not SystemInfo.HasInstance) Then
            _Allowances = New ObservableCollection(Of Allowance)()
            _originAllowances = New ObservableCollection(Of Allowance)()
            Return
        End If

        ' Listeners are attached before the snapshot is taken, and the snapshot is a deep copy, so
        ' later edits to these rows leave the snapshot's values as loaded.
        _Allowances = Global.Belmeren.dss.Business.Allowances.Create()
        For Each loaded In _Allowances
            AddNameListener(loaded)
        Next
        ' Nothing when the master has no rows.
        SelectedAllowance = _Allowances.FirstOrDefault()
        _originAllowances = CommonModule.DeepCopy(_Allowances)
    End Sub

#End Region

#Region "Allowances"

    Public ReadOnly Property Allowances As ObservableCollection(Of Allowance)
        Get
            Return Me._Allowances
        End Get
    End Property

#End Region

#Region "NewName"

    Public Property NewName As String
        <DebuggerNonUserCode>
        Get
            Return _NewName
        End Get
        Set(value As String)
            If Not Object.Equals(_NewName, value) Then
                _NewName = value
                RaisePropertyChanged("NewName")
                ' CanAdd depends on NewName, so Add is re-queried on every real change. The Equals
                ' check skips notifications when the value is the same.
                AddCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

#End Region

#Region "SelectedAllowance"

    Public Property SelectedAllowance As Allowance
        Get
            Return _SelectedAllowance
        End Get
        Set(value As Allowance)
            If Not Object.Equals(_SelectedAllowance, value) Then
                _SelectedAllowance = value
                RaisePropertyChanged("SelectedAllowance")
            End If
        End Set
    End Property

#End Region

#Region "AddCommand"

    Public ReadOnly Property AddCommand() As ViewModelCommand
        Get
            If _AddCommand Is Nothing Then
                _AddCommand = New ViewModelCommand(AddressOf Add, AddressOf CanAdd)
            End If
            Return _AddCommand
        End Get
    End Property

#End Region

#Region "AddCommand-CanAdd"

    Private Function CanAdd() As Boolean
        ' Null and empty both disable Add. A name made only of spaces still passes here.
        Return Not String.IsNullOrEmpty(NewName)
    End Function

#End Region

#Region "AddCommand-Add"

    Private Sub Add()

        ' A duplicate is refused before anything changes, so the list, the snapshot and NewName
        ' stay as they were.
        If ExistsNewName() Then
            MessageBox.Show(
                    String.Format("その手当名はすでに使用されているため追加できません。{0}名前を変更してください。", vbCrLf),
                    "ドライバー手当管理", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        ' Informational only: the result is ignored and the row is added regardless. The last
        ' argument names the setting under which the shell remembers a don't-show-again choice.
        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), String.Format("レコードを追加します。{0}この機能でレコードを追加しても、「更新」を実行しない限りマスタには反映されません。", vbCrLf), "ドライバー手当管理", 0, 0, "Belmeren.dss.Business.AllowanceListViewModel.Add")

        Dim newAllowance = New Allowance With {.Name = NewName}
        ' New rows go after the highest priority in the list. Priorities 1, 2 and 5 give 6, and an
        ' empty list yields DefaultIfEmpty's 0, so the first row gets 1.
        newAllowance.Priority = Me.Allowances.Select(Function(t As Allowance) t.Priority).DefaultIfEmpty().Max() + 1

        Allowances.Add(newAllowance)

        ' The copy also goes into the snapshot, which keeps it non-empty so CanUpdate can pass
        ' even when the master started empty.
        _originAllowances.Add(CommonModule.DeepCopy(newAllowance))

        ' Clearing the name disables Add again through the NewName setter.
        NewName = Nothing

        Dim wpclType = New PropertyChangedWeakEventListener(newAllowance)

        ' Checking or unchecking this row re-queries every command, since AllCheck, AllUncheck and
        ' Delete depend on the check states.
        wpclType.Add("IsChecked", Sub(sender As Object, e As PropertyChangedEventArgs)
                                      RaiseCanExecuteChanged()
                                  End Sub)

        ' Registered in CompositeDisposable so the listener is released together with the view
        ' model.
        Me.CompositeDisposable.Add(wpclType)

        ' The Name check, as the rows loaded from the master get it.
        AddNameListener(newAllowance)

        RaiseCanExecuteChanged()

    End Sub

#End Region

#Region "AllCheckCommand"

    Public ReadOnly Property AllCheckCommand() As ViewModelCommand
        Get
            If _AllCheckCommand Is Nothing Then
                _AllCheckCommand = New ViewModelCommand(AddressOf AllCheck, AddressOf CanAllCheck)
            End If
            Return _AllCheckCommand
        End Get
    End Property

#End Region

#Region "AllCheckCommand-CanAllCheck"

    Private Function CanAllCheck() As Boolean
        If IsWorking Then
            Return False
        ElseIf Allowances Is Nothing Then
            Return False
        ElseIf Allowances.AsParallel.Count(Function(c As Allowance) c.IsChecked) = Allowances.Count Then
            Return False
        End If

        Return True
    End Function

#End Region

#Region "AllCheckCommand-AllCheck"

    Private Sub AllCheck()
        Try

            Mouse.OverrideCursor = Cursors.Wait

            IsWorking = True

            Dim items = DataPresenterHelper.GetFilteredInItems(Of Allowance)(DataPresenter)
            For Each item In items
                item.IsChecked = True
            Next

            ' An empty Invoke at Background priority waits until the dispatcher has run pending
            ' higher-priority work, such as bindings and rendering for the changed rows, before
            ' the wait cursor is removed.
            DispatcherHelper.UIDispatcher?.Invoke(Sub()
                                                  End Sub, DispatcherPriority.Background)

        Finally

            ' The Finally resets IsWorking and the cursor even if setting a row throws, then
            ' re-queries the commands that IsWorking disables.
            IsWorking = False

            Mouse.OverrideCursor = Nothing

            RaiseCanExecuteChanged()

        End Try

    End Sub

#End Region

#Region "AllUncheckCommand"

    Public ReadOnly Property AllUncheckCommand() As ViewModelCommand
        Get
            If _AllUncheckCommand Is Nothing Then
                _AllUncheckCommand = New ViewModelCommand(AddressOf AllUncheck, AddressOf CanAllUncheck)
            End If
            Return _AllUncheckCommand
        End Get
    End Property

#End Region

#Region "AllCheckCommand-CanAllUncheck"

    Private Function CanAllUncheck() As Boolean
        If IsWorking Then
            Return False
        ElseIf Allowances Is Nothing Then
            Return False
        ElseIf Allowances.AsParallel.Count(Function(c As Allowance) Not c.IsChecked) = Allowances.Count Then
            Return False
        End If

        Return True
    End Function

#End Region

#Region "AllUnCheckCommand-AllUncheck"

    Private Sub AllUncheck()

        Try

            Mouse.OverrideCursor = Cursors.Wait

            IsWorking = True

            Dim items = DataPresenterHelper.GetFilteredInItems(Of Allowance)(DataPresenter)
            For Each item In items
                item.IsChecked = False
            Next

            ' The same Background-priority wait as in AllCheck.
            DispatcherHelper.UIDispatcher?.Invoke(Sub()
                                                  End Sub, DispatcherPriority.Background)

        Finally

            IsWorking = False

            Mouse.OverrideCursor = Nothing

            RaiseCanExecuteChanged()

        End Try

    End Sub

#End Region

#Region "DeleteCommand"

    Public ReadOnly Property DeleteCommand() As ViewModelCommand
        Get
            If _DeleteCommand Is Nothing Then
                _DeleteCommand = New ViewModelCommand(AddressOf Delete, AddressOf CanDelete)
            End If
            Return _DeleteCommand
        End Get
    End Property

#End Region

#Region "DeleteCommand-CanDelete"

    Private Function CanDelete() As Boolean
        If Allowances Is Nothing Then
            Return False
        ElseIf Allowances.Any(Function(a) a.IsChecked) Then
            Return True
        End If

        Return False
    End Function

#End Region

#Region "DeleteCommand-Delete"

    Private Sub Delete()
        ' As in Add, the notice does not gate the deletion.
        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), String.Format("チェックされているレコードを削除します。{0}この機能でレコードを削除しても、「更新」を実行しない限りマスタには反映されません。", vbCrLf), "ドライバー手当管理", 0, 0, "Belmeren.dss.Business.AllowanceListViewModel.Delete")

        Dim targets = DataPresenterHelper.GetFilteredInItems(Of Allowance)(DataPresenter).
                                          Where(Function(a) a.IsChecked)

        If targets.Any Then

            ' Rows are removed from the last match back to the first. The snapshot keeps them, so
            ' Update later deletes them from the master by Id.
            For i = targets.Count - 1 To 0 Step -1
                Allowances.Remove(targets.ElementAtOrDefault(i))
            Next

            RaiseCanExecuteChanged()

        End If

    End Sub

#End Region

#Region "UpdateCommand"

    Public ReadOnly Property UpdateCommand() As ViewModelCommand
        Get
            If _UpdateCommand Is Nothing Then
                _UpdateCommand = New ViewModelCommand(AddressOf Update, AddressOf CanUpdate)
            End If
            Return _UpdateCommand
        End Get
    End Property

#End Region

#Region "UpdateCommand-CanUpdate"

    Private Function CanUpdate() As Boolean
        Dim result As Boolean

        ' A non-empty Error, a running bulk check, a missing DataPresenter or an empty snapshot
        ' each disable Update.
        If Not String.IsNullOrEmpty(Me.Error) Then
            result = False
        ElseIf IsWorking Then
            result = False
        ElseIf DataPresenter Is Nothing Then
            result = False
        ElseIf _originAllowances Is Nothing Then
            result = False
        ElseIf Not _originAllowances.Any Then
            result = False
        Else
            result = True
        End If

        Return result
    End Function

#End Region

#Region "UpdateCommand-Update"

    Private Sub Update()

        ' Any answer but Yes leaves the list, the snapshot and the master untouched.
        If MessageBox.Show("ドライバー手当を更新しますが、よろしいですか?", "ドライバー手当管理", MessageBoxButton.YesNo) <> MessageBoxResult.Yes Then
            Exit Sub
        End If

        Mouse.OverrideCursor = Cursors.Wait

        Try

            ' Selects snapshot rows whose Id the list no longer has: snapshot Ids 3, 5 and 8
            ' against list Ids 3 and 8 select 5. The query is lazy, and it runs here before the
            ' snapshot is replaced.
            Dim targets = _originAllowances.AsParallel.
                                            Where(Function(o As Allowance) _
                                                Not Allowances.Select(Function(s) s.Id).Contains(o.Id))

            If targets.Any Then
                For Each deletedAllowance In targets
                    Allowance.Delete(deletedAllowance.Id)
                Next
            End If

            ' Id 0 marks a row not yet stored in the master, so it is registered; any other Id is
            ' updated in place.
            For Each item In Allowances
                If item.Id = 0 Then
                    Allowance.Regist(item)
                Else
                    Allowance.Update(item)
                End If
            Next

            ' Reloading replaces the field, so the listeners are attached again and the view is
            ' told to rebind. The new snapshot is copied from the reloaded rows, so its Ids come
            ' from the master.
            _Allowances = Global.Belmeren.dss.Business.Allowances.Create()
            For Each loaded In _Allowances
                AddNameListener(loaded)
            Next
            RaisePropertyChanged("Allowances")
            _originAllowances = CommonModule.DeepCopy(Allowances)

        Finally

            Mouse.OverrideCursor = Nothing

        End Try

        ' Reached only when the Try block completes. If an exception occurs, the cursor is still
        ' restored but this notice is skipped.
        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "ドライバー手当を更新しました。", "ドライバー手当管理", 0, 0, "Belmeren.dss.Business.AllowanceListViewModel.Update")

    End Sub

#End Region

#Region "ExistsNewName"

    Private Function ExistsNewName() As Boolean

        ' Exact match against every row, checked or not.
        Dim results = Allowances.Where(Function(allowance) allowance.Name = NewName).
                                 Select(Function(allowance) allowance)

        Return results.Any

    End Function

#End Region

#Region "AddNameListener"

    ' The Name check of a row, added by Add or loaded from the master.
    Private Sub AddNameListener(allowance As Allowance)

        ' The handler closes over this row, and each change to its Name re-validates it against
        ' the whole list.
        Dim wpclType = New PropertyChangedWeakEventListener(allowance)

        wpclType.Add("Name", Sub(sender As Object, e As PropertyChangedEventArgs)
                                 If String.IsNullOrEmpty(allowance.Name) Then
                                     _errors("Allowances") = "手当名は空にできません。"
                                     MessageBox.Show(_errors("Allowances"), "ドライバー手当管理", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                                 ElseIf Allowances.Where(Function(a) a.Name = allowance.Name).Count > 1 Then
                                     _errors("Allowances") = "編集した手当名は他で使用中です。"
                                     MessageBox.Show(_errors("Allowances"), "ドライバー手当管理", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                                 ElseIf Not Allowances.Any(Function(a) String.IsNullOrEmpty(a.Name) OrElse Allowances.Where(Function(o) o.Name = a.Name).Count > 1) Then
                                     ' Another row may still hold an empty or shared name, so the
                                     ' error is kept until every row is valid.
                                     _errors("Allowances") = Nothing
                                 End If

                                 ' Re-queried on each Name change, whether or not the error entry
                                 ' changed.
                                 UpdateCommand.RaiseCanExecuteChanged()
                             End Sub)

        Me.CompositeDisposable.Add(wpclType)

    End Sub

#End Region

#Region "RaiseCanExecuteChanged override"

    Public Overrides Sub RaiseCanExecuteChanged()

        ' Re-queries all five commands after the base ones, so any caller of this method refreshes
        ' every button.
        MyBase.RaiseCanExecuteChanged()
        AddCommand.RaiseCanExecuteChanged()
        AllCheckCommand.RaiseCanExecuteChanged()
        AllUncheckCommand.RaiseCanExecuteChanged()
        DeleteCommand.RaiseCanExecuteChanged()
        UpdateCommand.RaiseCanExecuteChanged()

    End Sub

#End Region

#Region "SetTitle override"

    Protected Overrides Sub SetTitle()
        ' Without operator info the title is left as it is.
        If _OperatorInfo IsNot Nothing Then
            Title = String.Format("ドライバー手当管理 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

#End Region

End Class
