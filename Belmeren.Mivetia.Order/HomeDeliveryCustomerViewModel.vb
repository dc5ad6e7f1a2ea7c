' Lets a user assign home-delivery services to customers and save the full list of assignments.
' Picking a customer and a delivery enables Add, which appends a row to the in-memory list. The
' check commands mark the grid rows, Delete removes checked rows from memory, and only Update
' writes the list through CustomerDeliveris.Update and reloads it. Every assignment of
' CustomerDeliveries takes a deep-copied snapshot, which CanUpdate uses so that a list emptied by
' deletes can still be saved. After any state change, RaiseCanExecuteChanged refreshes the base
' commands first and then this view model's own five commands.
Imports Infragistics.Windows.DataPresenter
Imports Infragistics.Windows.DataPresenter.Events
Imports Livet
Imports Livet.Commands
Imports Livet.Messaging
Imports Livet.Messaging.IO
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Input
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Mivetia.Reports
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Win32

Public Class HomeDeliveryCustomerViewModel
    Inherits BaseViewModel

    ''' <summary>
    ''' Deep copy of the list taken at its last assignment. Edits to rows in the live list do not
    ''' change it; CanUpdate reads it to tell whether records existed before editing.
    ''' </summary>
    Private _originCustomerDeliveries As ObservableCollection(Of CustomerDelivery)
    Private _Customers As ObservableCollection(Of CustomerInfo)
    Private _CustomerDeliveries As ObservableCollection(Of CustomerDelivery)
    Private _HomeDeliveries As ObservableCollection(Of HomeDelivery)
    Private _IsTax As Boolean

    Private _SelectedDelivery As HomeDelivery
    Private _SelectedCustomer As CustomerInfo

    Private _SelectedCustomerDelivery As CustomerDelivery
    ''' <summary>
    ''' Weak listener on the currently selected row only; SelectedCustomerDelivery replaces it on
    ''' every change of selection.
    ''' </summary>
    Private _selectedCustomerDeliveryListener As Livet.EventListeners.WeakEvents.PropertyChangedWeakEventListener

#Region "Bindable(Public) Properties"

    Public Property Customers As ObservableCollection(Of CustomerInfo)
        Get
            Return _Customers
        End Get
        Private Set(value As ObservableCollection(Of CustomerInfo))
            _Customers = value
            Me.RaisePropertyChanged("Customers")
        End Set
    End Property

    Public Property CustomerDeliveries As ObservableCollection(Of CustomerDelivery)
        Get
            Return _CustomerDeliveries
        End Get
        Set(value As ObservableCollection(Of CustomerDelivery))
            ' ObservableCollection does not override Equals, so this is a reference comparison:
            ' assigning the same instance again neither notifies nor retakes the snapshot, while
            ' any new instance does both.
            If Not Object.Equals(_CustomerDeliveries, value) Then
                _CustomerDeliveries = value
                RaisePropertyChanged("CustomerDeliveries")

                ' 編集前の一覧を保持しておく
                _originCustomerDeliveries = CommonModule.DeepCopy(_CustomerDeliveries)
            End If
        End Set
    End Property

    Public Property HomeDeliveries As ObservableCollection(Of HomeDelivery)
        Get
            Return _HomeDeliveries
        End Get
        Set(value As ObservableCollection(Of HomeDelivery))
            If Not Object.Equals(_HomeDeliveries, value) Then
                _HomeDeliveries = value
                RaisePropertyChanged("HomeDeliveries")
            End If
        End Set
    End Property

    Public Property IsTax As Boolean
        Get
            Return _IsTax
        End Get
        Set(value As Boolean)
            If _IsTax <> value Then
                _IsTax = value
                Me.RaisePropertyChanged("IsTax")
            End If
        End Set
    End Property

    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set(ByVal value As OperatorInfo)
            If Not Object.Equals(_OperatorInfo, value) Then
                _OperatorInfo = value
                Me.RaisePropertyChanged("OperatorInfo")

                ' Customers follow the operator: no operator gives an empty list, and any new
                ' operator reloads all customers from CustomerInfos.Create.
                If _OperatorInfo Is Nothing Then
                    Customers = New ObservableCollection(Of CustomerInfo)
                Else
                    Customers = CustomerInfos.Create()
                End If
            End If
        End Set
    End Property

    Public Property SelectedDelivery As HomeDelivery
        Get
            Return _SelectedDelivery
        End Get
        Set(value As HomeDelivery)
            If Not Object.Equals(_SelectedDelivery, value) Then
                _SelectedDelivery = value
                RaisePropertyChanged("SelectedDelivery")

                ' The delivery's tax flag becomes the default for the next Add, and the user may
                ' change it first. Clearing the selection leaves the last IsTax value in place.
                If _SelectedDelivery IsNot Nothing Then
                    Me.IsTax = _SelectedDelivery.IsTax
                End If

                ' 追加コマンドをCanExecuteする
                RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    Public Property SelectedCustomer As CustomerInfo
        Get
            Return _SelectedCustomer
        End Get
        Set(value As CustomerInfo)
            If Not Object.Equals(_SelectedCustomer, value) Then
                _SelectedCustomer = value
                RaisePropertyChanged("SelectedCustomer")

                ' 追加コマンドをCanExecuteする
                RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    Public Property SelectedCustomerDelivery As CustomerDelivery
        Get
            Return _SelectedCustomerDelivery
        End Get
        Set(value As CustomerDelivery)
            If Not Object.Equals(_SelectedCustomerDelivery, value) Then
                _SelectedCustomerDelivery = value
                RaisePropertyChanged("SelectedCustomerDelivery")

                ' Only the selected row is watched: each selection replaces the previous weak
                ' listener, and CompositeDisposable releases the current one with the view model.
                ' The weak listener means the row does not keep this view model alive.
                If _selectedCustomerDeliveryListener IsNot Nothing Then
                    CompositeDisposable.Remove(_selectedCustomerDeliveryListener)
                    _selectedCustomerDeliveryListener.Dispose()
                    _selectedCustomerDeliveryListener = Nothing
                End If
                If _SelectedCustomerDelivery IsNot Nothing Then
                    ' イベントリスナを登録する
                    Dim listener = New Livet.EventListeners.WeakEvents.PropertyChangedWeakEventListener(_SelectedCustomerDelivery) From {
                        {"IsChecked", AddressOf OnOrderPropertyChanged}
                    }
                    CompositeDisposable.Add(listener)
                    _selectedCustomerDeliveryListener = listener
                End If

                ' Delete and Update button
                RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Runs when the selected row's IsChecked changes. It is skipped while IsWorking is set, so a
    ''' bulk check or uncheck does not refresh every command once per row.
    ''' </summary>
    Private Sub OnOrderPropertyChanged(sender As Object, e As EventArgs)
        If IsWorking Then
            Return
        End If

        RaiseCanExecuteChanged()
    End Sub

#End Region

#Region "Bindable(Public) Commands"

#Region "Add and Update command"

    Private _AddCommand As ViewModelCommand
    ''' <summary>
    ''' The command is created on first access; RaiseCanExecuteChanged reads every command property,
    ''' so all five exist after its first call.
    ''' </summary>
    Public ReadOnly Property AddCommand As ViewModelCommand
        Get
            If _AddCommand Is Nothing Then
                _AddCommand = New ViewModelCommand(AddressOf Add,
                                                   AddressOf CanAdd)
            End If

            Return _AddCommand
        End Get
    End Property

    ''' <summary>
    ''' Any non-empty validation message from Error blocks Add before the two selections are
    ''' checked.
    ''' </summary>
    Private Function CanAdd() As Boolean
        If Not String.IsNullOrEmpty(Me.Error) Then
            Return False
        End If

        Return Me.SelectedDelivery IsNot Nothing AndAlso
               Me.SelectedCustomer IsNot Nothing
    End Function

    ''' <summary>
    ''' Builds the new row from the current selections: the price is the delivery's unit price and
    ''' the tax flag is the view model's IsTax. Nothing reaches the database until Update runs.
    ''' </summary>
    Private Sub Add()
        Dim cdi As New CustomerDelivery With {
            .CustomerId = Me.SelectedCustomer.Id,
            .DeliveryId = Me.SelectedDelivery.HomeDeliveryId,
            .IsTax = Me.IsTax,
            .Price = Me.SelectedDelivery.UnitPrice
            }

        ' Customer and delivery ids form the duplicate key. For example, if customer 5 already has
        ' delivery 3 in the list, adding that pair again shows a message and adds nothing,
        ' whatever its price or tax flag.
        If Me.CustomerDeliveries.Any(Function(d) d.DeliveryId = cdi.DeliveryId AndAlso d.CustomerId = cdi.CustomerId) Then
            ' A hidden topmost window is used as the owner so the message box appears above other
            ' windows; it is closed straight after.
            Dim owner As New Window With {.Topmost = True}
            MessageBox.Show(owner,
                            "その顧客と宅配便の組み合わせは登録済みのため追加できません。",
                            "顧客宅配便管理")
            owner.Close()
            Return
        End If

        Me.CustomerDeliveries.Add(cdi)

        RaiseCanExecuteChanged()
    End Sub

#End Region

#Region "All Check and All Uncheck command"

    Private _AllCheckCommand As ViewModelCommand
    Public ReadOnly Property AllCheckCommand As ViewModelCommand
        Get
            If _AllCheckCommand Is Nothing Then
                _AllCheckCommand = New ViewModelCommand(AddressOf AllCheck,
                                                        AddressOf CanAllCheck)
            End If
            Return _AllCheckCommand
        End Get
    End Property

    ''' <summary>
    ''' Enabled only when the grid exists, has records, and at least one item returned by the helper
    ''' for that grid is still unchecked.
    ''' </summary>
    Private Function CanAllCheck() As Boolean
        If IsWorking Then
            Return False
        End If

        If Me.DataPresenter Is Nothing Then
            Return False
        End If

        If Not Me.DataPresenter.Records.Any Then
            Return False
        End If

        Return DataPresenterHelper.GetFilteredInItems(Of CustomerDelivery)(Me.DataPresenter).
            Any(Function(record) Not record.IsChecked)
    End Function

    Private Sub AllCheck()
        Try
            Mouse.OverrideCursor = Cursors.Wait
            IsWorking = True

            ' Only the items the helper returns for the grid are changed; rows it does not return
            ' keep their state.
            Dim records = DataPresenterHelper.GetFilteredInItems(Of CustomerDelivery)(Me.DataPresenter)

            For Each record In records
                record.IsChecked = True
            Next

            RaiseCanExecuteChanged()

            ' Dispatcher.Invoke is synchronous, so this empty call at Background priority waits
            ' until higher-priority work, such as redrawing the checkboxes, has run before the
            ' cursor is restored. When no UI dispatcher exists, the call is skipped.
            DispatcherHelper.UIDispatcher?.Invoke(Sub()

                                                  End Sub, System.Windows.Threading.DispatcherPriority.Background)

        Finally
            IsWorking = False
            Mouse.OverrideCursor = Nothing
        End Try
    End Sub

    Private _AllUncheckCommand As ViewModelCommand
    Public ReadOnly Property AllUncheckCommand As ViewModelCommand
        Get
            If _AllUncheckCommand Is Nothing Then
                _AllUncheckCommand = New ViewModelCommand(AddressOf AllUncheck,
                                                          AddressOf CanAllUncheck)
            End If
            Return _AllUncheckCommand
        End Get
    End Property

    ''' <summary>
    ''' The mirror of CanAllCheck: enabled when at least one returned item is checked.
    ''' </summary>
    Private Function CanAllUncheck() As Boolean
        If IsWorking Then
            Return False
        End If

        If Me.DataPresenter Is Nothing Then
            Return False
        End If

        If Not Me.DataPresenter.Records.Any Then
            Return False
        End If

        Return DataPresenterHelper.GetFilteredInItems(Of CustomerDelivery)(Me.DataPresenter).
                    Any(Function(record) record.IsChecked)
    End Function

    Private Sub AllUncheck()
        Try
            Mouse.OverrideCursor = Cursors.Wait
            IsWorking = True

            Dim records = DataPresenterHelper.GetFilteredInItems(Of CustomerDelivery)(Me.DataPresenter)

            For Each record In records
                record.IsChecked = False
            Next

            RaiseCanExecuteChanged()

            DispatcherHelper.UIDispatcher?.Invoke(Sub()

                                                  End Sub, System.Windows.Threading.DispatcherPriority.Background)

        Finally
            IsWorking = False
            Mouse.OverrideCursor = Nothing
        End Try
    End Sub

#End Region

#Region "Delete command"

    Private _DeleteCommand As ViewModelCommand
    Public ReadOnly Property DeleteCommand As ViewModelCommand
        Get
            If _DeleteCommand Is Nothing Then
                _DeleteCommand = New ViewModelCommand(AddressOf Delete,
                                                      AddressOf CanDelete)
            End If

            Return _DeleteCommand
        End Get
    End Property

    ''' <summary>
    ''' Unlike the check commands, this counts checked rows across the whole list, including rows
    ''' the grid does not return from its filter.
    ''' </summary>
    Private Function CanDelete() As Boolean
        If Me.CustomerDeliveries Is Nothing Then
            Return False
        End If

        Return Me.CustomerDeliveries.AsParallel.Count(Function(info) info.IsChecked) <> 0
    End Function

    Private Sub Delete()
        ' SHMessageBoxCheck shows a Yes/No box (4) that the user can suppress under the given key.
        ' Only a No answer (7) cancels. A suppressed dialog returns the default of 0, so it
        ' deletes without asking.
        If NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(),
                                           $"チェックされているレコードを削除します。{Chr(13) & Chr(10)}この機能でレコードを削除しても、「更新」を実行しない限りマスタには反映されません。",
                                           "",
                                           4,
                                           0,
                                           "Belmeren.dss.Order.HomeDeliveryCustomerViewModel.Delete") <> 7 Then

            ' The query is deferred, so Count and each index below rerun it against the collection
            ' as it is at that moment.
            Dim deleteList = From dd In Me.CustomerDeliveries
                             Where dd.IsChecked
                             Select dd

            ' Going backwards keeps each index valid while the query is rerun. With checked rows
            ' A, B and C, index 2 removes C, then the rerun list A, B gives B at index 1, then A
            ' at index 0. Going forwards, the second pass would ask for index 1 of a two-item list
            ' and skip a row.
            For index = deleteList.Count - 1 To 0 Step -1
                Me.CustomerDeliveries.Remove(deleteList(index))
            Next

            ' Only the delete command is refreshed here; the other commands keep their last state
            ' until something else raises RaiseCanExecuteChanged.
            DeleteCommand.RaiseCanExecuteChanged()
        End If
    End Sub

#End Region

#Region "Update command"

    Private _UpdateCommand As ViewModelCommand
    Public ReadOnly Property UpdateCommand As ViewModelCommand
        Get
            If _UpdateCommand Is Nothing Then
                _UpdateCommand = New ViewModelCommand(AddressOf Update,
                                                  AddressOf CanUpdate)
            End If

            Return _UpdateCommand
        End Get
    End Property

    Private Function CanUpdate() As Boolean
        ' Update is disabled only while both the list and the snapshot are empty, so a list with
        ' every row removed can be saved.
        If Me.CustomerDeliveries Is Nothing Then
            Return False
        End If

        ' 文字数等が違うときはしらべていないので、
        ' レコードがある時か、編集前にレコードがあった時に更新ボタンを有効化
        Return Me.CustomerDeliveries.Any OrElse (_originCustomerDeliveries IsNot Nothing AndAlso _originCustomerDeliveries.Any)
    End Function

    ''' <summary>
    ''' Asks for confirmation and then sends the whole current list in one call. The wait cursor is
    ''' cleared in Finally, even when the save throws.
    ''' </summary>
    Private Sub Update()
        Dim owner As New Window With {.Topmost = True}
        Dim answer = MessageBox.Show(owner,
                           "顧客宅配便を更新しますが、よろしいですか?",
                           "顧客宅配便管理",
                           MessageBoxButton.YesNo)
        owner.Close()
        If answer <> MessageBoxResult.Yes Then
            Return
        End If

        Mouse.OverrideCursor = Cursors.Wait
        Try
            If CustomerDeliveris.Update(Me.CustomerDeliveries) Then
                NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "顧客宅配便を更新しました。", "顧客宅配便管理", 0, 0, "Belmeren.dss.Order.HomeDeliveryCustomerViewModel.Update")

                ' The reload runs only after a successful save, so a failed save keeps the edits.
                ' The assignment also retakes the snapshot.
                Me.CustomerDeliveries = CustomerDeliveris.Create()
            Else
                Dim failedOwner As New Window With {.Topmost = True}
                MessageBox.Show(failedOwner,
                                "更新に失敗しました。しばらく時間を置いてから再度実行ください。",
                                "顧客宅配便管理",
                                MessageBoxButton.OK,
                                MessageBoxImage.Exclamation)
                failedOwner.Close()
            End If
        Finally
            Mouse.OverrideCursor = Nothing
        End Try
    End Sub

#End Region

#End Region

    Public Sub Initialize()
    End Sub

    ''' <summary>
    ''' SystemInfo.HasInstance decides whether data is loaded. Customers are not loaded in that
    ''' branch; they arrive when OperatorInfo is set. Either branch's CustomerDeliveries assignment
    ''' takes the first snapshot.
    ''' </summary>
    Public Sub New()
        If SystemInfo.HasInstance Then
            HomeDeliveries = Belmeren.dss.Business.HomeDeliveries.Create()
            CustomerDeliveries = CustomerDeliveris.Create()
        Else
            Customers = New ObservableCollection(Of CustomerInfo)
            HomeDeliveries = New ObservableCollection(Of HomeDelivery)
            CustomerDeliveries = New ObservableCollection(Of CustomerDelivery)
        End If
    End Sub

    Protected Overrides Function CanExportExcel() As Boolean
        Return MyBase.CanExportExcel()
    End Function

    Public Overrides Sub RaiseCanExecuteChanged()
        ' 親にまず
        MyBase.RaiseCanExecuteChanged()

        ' 自分側のコマンド
        Me.AddCommand.RaiseCanExecuteChanged()
        Me.AllCheckCommand.RaiseCanExecuteChanged()
        Me.AllUncheckCommand.RaiseCanExecuteChanged()
        Me.DeleteCommand.RaiseCanExecuteChanged()
        Me.UpdateCommand.RaiseCanExecuteChanged()
    End Sub

    ''' <summary>
    ''' No title is set until an operator is known, because the title includes the operator's
    ''' division and name.
    ''' </summary>
    Protected Overrides Sub SetTitle()
        If _OperatorInfo Is Nothing Then
            Return
        End If

        Me.Title = $"顧客宅配便管理 - [{_OperatorInfo.DivisionName} - {_OperatorInfo.OperatorName}]"
    End Sub

End Class
