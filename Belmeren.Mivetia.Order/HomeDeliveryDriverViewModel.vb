' Edits per-driver home-delivery prices. The user picks a start date, a delivery and a driver,
' adds DriversDeliveryPrice rows to an in-memory list, checks rows to remove them, and then saves
' everything in one Update. Each time DriverDeliveries is assigned, a deep copy is kept as a
' snapshot, and Update compares the list with that snapshot by Id to find rows to delete before it
' writes the rest. Setters for the date, the selections and the checked row call
' RaiseCanExecuteChanged, which re-evaluates all five commands, and the driver list is reloaded
' whenever OperatorInfo changes.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports Infragistics.Documents.Excel
Imports Livet.EventListeners
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Utilities.DateTimeExtension

Public Class HomeDeliveryDriverViewModel : Inherits BaseViewModel

	''' <summary>
	''' Holds the list as it was last loaded. Add and Delete change only the live collection and
	''' leave this copy alone, so Update can tell which stored rows the user removed.
	''' </summary>
	Private _originDriverDeliveries As ObservableCollection(Of DriversDeliveryPrice)

	''' <summary>
	''' Without a SystemInfo instance nothing is loaded, and empty collections are bound instead of
	''' Nothing. Otherwise Drivers stays unset until OperatorInfo is assigned.
	''' </summary>
	Public Sub New()
		' Assigning through the property rather than the field runs the date validation once at
		' startup.
		BeginDate = Date.Today

		If SystemInfo.HasInstance Then
			HomeDeliveries = Belmeren.dss.Business.HomeDeliveries.Create()
			DriverDeliveries = DriversDeliveryPrices.Create()
		Else
			Drivers = New ObservableCollection(Of Driver)
			HomeDeliveries = New ObservableCollection(Of HomeDelivery)
			DriverDeliveries = New ObservableCollection(Of DriversDeliveryPrice)
		End If
	End Sub

	Private _BeginDate As Nullable(Of Date)

	Public Property BeginDate() As Nullable(Of Date)
		Get
			Return _BeginDate
		End Get
		Set(value As Nullable(Of Date))
			' For nullable dates, = yields Nothing when either side is Nothing, and If treats that
			' as False. So switching between a value and Nothing is never skipped.
			If _BeginDate = value Then Return
			_BeginDate = value
			RaisePropertyChanged("BeginDate")

			' The entry is cleared first, so a corrected date drops the earlier message. Nothing
			' gets the first message, and a date in 1999 gets the second.
			_errors("BeginDate") = Nothing
			If Not _BeginDate.HasValue Then
				_errors("BeginDate") = "開始日が設定されていません。"
			ElseIf _BeginDate < #1/1/2000# Then
				_errors("BeginDate") = "開始日を2000年1月1日以降に設定してください。"
			End If

			RaiseCanExecuteChanged()
		End Set
	End Property

	Private _DriverDeliveries As ObservableCollection(Of DriversDeliveryPrice)

	Public Property DriverDeliveries() As ObservableCollection(Of DriversDeliveryPrice)
		Get
			Return _DriverDeliveries
		End Get
		Set(value As ObservableCollection(Of DriversDeliveryPrice))
			If Equals(_DriverDeliveries, value) Then Return
			_DriverDeliveries = value
			RaisePropertyChanged("DriverDeliveries")

			' Assigning a new collection always refreshes the snapshot, including the reload at
			' the end of Update, so the next save compares against what was just stored.
			_originDriverDeliveries = DeepCopy(_DriverDeliveries)
		End Set
	End Property

	Private _Drivers As ObservableCollection(Of Driver)

	Public Property Drivers() As ObservableCollection(Of Driver)
		Get
			Return _Drivers
		End Get
		Private Set(value As ObservableCollection(Of Driver))
			_Drivers = value
			RaisePropertyChanged("Drivers")
		End Set
	End Property

	Private _HomeDeliveries As ObservableCollection(Of HomeDelivery)

	Public Property HomeDeliveries() As ObservableCollection(Of HomeDelivery)
		Get
			Return _HomeDeliveries
		End Get
		Set(value As ObservableCollection(Of HomeDelivery))
			If Equals(_HomeDeliveries, value) Then Return
			_HomeDeliveries = value
			RaisePropertyChanged("HomeDeliveries")
		End Set
	End Property

	Private _IsTax As Boolean

	Public Property IsTax() As Boolean
		Get
			Return _IsTax
		End Get
		Set(value As Boolean)
			If Equals(_IsTax, value) Then Return
			_IsTax = value
			RaisePropertyChanged("IsTax")
		End Set
	End Property

	Public Overrides Property OperatorInfo() As OperatorInfo
		Get
			Return _OperatorInfo
		End Get
		Set(value As OperatorInfo)
			If Equals(_OperatorInfo, value) Then Return
			_OperatorInfo = value
			RaisePropertyChanged(NameOf(OperatorInfo))

			' Drivers is rebuilt for the new operator with every active type; clearing the
			' operator leaves an empty list rather than Nothing.
			If _OperatorInfo Is Nothing Then
				Drivers = New ObservableCollection(Of Driver)
			Else
				Drivers = Belmeren.dss.Business.Drivers.Create(_OperatorInfo, DriverAciveType.All, True, False)
			End If
		End Set
	End Property

	Private _Price As Decimal

	Public Property Price() As Decimal
		Get
			Return _Price
		End Get
		Set(value As Decimal)
			If Equals(_Price, value) Then Return
			_Price = value
			RaisePropertyChanged("Price")
		End Set
	End Property

	Private _SelectedDelivery As HomeDelivery

	Public Property SelectedDelivery() As HomeDelivery
		Get
			Return _SelectedDelivery
		End Get
		Set(value As HomeDelivery)
			If Equals(_SelectedDelivery, value) Then Return
			_SelectedDelivery = value
			RaisePropertyChanged("SelectedDelivery")

			' Choosing a delivery overwrites the edited tax flag and price with that delivery's
			' defaults. Clearing the selection keeps the current values.
			If _SelectedDelivery IsNot Nothing Then
				IsTax = _SelectedDelivery.IsTaxDriver
				Price = _SelectedDelivery.DefaultDriverPrice
			End If

			RaiseCanExecuteChanged()
		End Set
	End Property

	Private _SelectedDriver As Driver

	Public Property SelectedDriver() As Driver
		Get
			Return _SelectedDriver
		End Get
		Set(value As Driver)
			If Equals(_SelectedDriver, value) Then Return
			_SelectedDriver = value
			RaisePropertyChanged("SelectedDriver")

			RaiseCanExecuteChanged()
		End Set
	End Property

	Private _SelectedDriverDelivery As DriversDeliveryPrice

	''' <summary>
	''' Tracks the subscription on the selected row so it can be removed from CompositeDisposable
	''' and disposed when the selection moves.
	''' </summary>
	Private _selectedDriverDeliveryListener As WeakEvents.PropertyChangedWeakEventListener

	Public Property SelectedDriverDelivery() As DriversDeliveryPrice
		Get
			Return _SelectedDriverDelivery
		End Get
		Set(value As DriversDeliveryPrice)
			If Equals(_SelectedDriverDelivery, value) Then Return
			_SelectedDriverDelivery = value
			RaisePropertyChanged("SelectedDriverDelivery")

			' The old listener is detached first, so only the currently selected row's IsChecked
			' changes reach OnOrderPropertyChanged.
			If _selectedDriverDeliveryListener IsNot Nothing Then
				Me.CompositeDisposable.Remove(_selectedDriverDeliveryListener)
				_selectedDriverDeliveryListener.Dispose()
				_selectedDriverDeliveryListener = Nothing
			End If

			If _SelectedDriverDelivery IsNot Nothing Then
				Dim listener = New WeakEvents.PropertyChangedWeakEventListener(_SelectedDriverDelivery)
				listener.Add("IsChecked", AddressOf OnOrderPropertyChanged)
				Me.CompositeDisposable.Add(listener)
				_selectedDriverDeliveryListener = listener
			End If

			RaiseCanExecuteChanged()
		End Set
	End Property

	Private Sub OnOrderPropertyChanged(sender As Object, e As EventArgs)
		' Skipped while AllCheck or AllUncheck runs, so changing many rows does not re-raise per
		' row; those methods raise once after the loop.
		If Not IsWorking Then
			RaiseCanExecuteChanged()
		End If
	End Sub

	Private _AddCommand As Livet.Commands.ViewModelCommand

	Public ReadOnly Property AddCommand() As Livet.Commands.ViewModelCommand
		Get
			If _AddCommand Is Nothing Then
				_AddCommand = New Livet.Commands.ViewModelCommand(AddressOf Add, AddressOf CanAdd)
			End If

			Return _AddCommand
		End Get
	End Property

	Private Function CanAdd() As Boolean
		' A pending validation message, a missing date, or a missing delivery or driver each
		' disables Add.
		If Not String.IsNullOrEmpty([Error]) Then Return False
		If BeginDate Is Nothing Then Return False
		If SelectedDelivery Is Nothing OrElse SelectedDriver Is Nothing Then Return False

		Return True
	End Function

	Private Sub Add()
		Dim item = New DriversDeliveryPrice() With {
				.BeginDate = BeginDate.GetValueOrDefault(),
				.DriverId = SelectedDriver.DriverId,
				.DeliveryId = SelectedDelivery.HomeDeliveryId,
				.IsTax = IsTax,
				.Price = Price
				}
		' This lazy query finds earlier rows for the same delivery and driver pair. It is
		' evaluated again after the dialog.
		Dim matchedItems = DriverDeliveries.Where(Function(d) d.DeliveryId = item.DeliveryId AndAlso d.DriverId = item.DriverId)
		If matchedItems.Any Then
			Dim msg = "以前のドライバー宅配料金の終了日を、新規料金開始日の前日に変更します。{0}よろしいですか?"
			' A hidden topmost window is used as the owner so the dialog appears in front, and it
			' is closed right after the answer.
			Dim owner As New Window With {.Topmost = True}
			Dim result = MessageBox.Show(owner, String.Format(msg, vbNewLine), "ドライバー宅配料金管理", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No)
			owner.Close()
			If result <> MessageBoxResult.Yes Then Return

			' Only the row with the latest start is closed: a new start on the 10th sets that
			' row's EndDate to the end of the 9th. Answering No returns before the new row is
			' added.
			Dim exist = matchedItems.OrderByDescending(Function(d) d.BeginDate).First
			exist.EndDate = item.BeginDate.AddDays(-1).DateEnd
		End If

		DriverDeliveries.Add(item)

	End Sub

	Private _AllCheckCommand As Livet.Commands.ViewModelCommand

	Public ReadOnly Property AllCheckCommand() As Livet.Commands.ViewModelCommand
		Get
			If _AllCheckCommand Is Nothing Then
				_AllCheckCommand = New Livet.Commands.ViewModelCommand(AddressOf AllCheck, AddressOf CanAllCheck)
			End If

			Return _AllCheckCommand
		End Get
	End Property

	Private Function CanAllCheck() As Boolean
		If IsWorking Then Return False
		If DataPresenter Is Nothing Then Return False
		If Not DataPresenter.Records.Any Then Return False

		' Only rows that pass the grid's current filter are considered, so hidden rows never
		' affect or receive the bulk check.
		Dim items = DataPresenter.GetFilteredInItems(Of DriversDeliveryPrice)()
		Return items.Any(Function([record]) Not [record].IsChecked)
	End Function

	Private Sub AllCheck()
		Try
			Mouse.OverrideCursor = Cursors.Wait
			IsWorking = True
			Dim items = DataPresenter.GetFilteredInItems(Of DriversDeliveryPrice)()
			For Each item In items
				item.IsChecked = True
			Next
			RaiseCanExecuteChanged()
			' Invoking an empty action at Background priority waits until the dispatcher has
			' finished higher-priority work such as rendering. The wait cursor and IsWorking
			' therefore stay in place until the grid shows the new check marks.
			Livet.DispatcherHelper.UIDispatcher?.Invoke(Sub()
			                                            End Sub, DispatcherPriority.Background)
		Finally
			IsWorking = False
			Mouse.OverrideCursor = Nothing
		End Try
	End Sub

	Private _AllUncheckCommand As Livet.Commands.ViewModelCommand

	Public ReadOnly Property AllUncheckCommand() As Livet.Commands.ViewModelCommand
		Get
			If _AllUncheckCommand Is Nothing Then
				_AllUncheckCommand = New Livet.Commands.ViewModelCommand(AddressOf AllUncheck, AddressOf CanAllUncheck)
			End If

			Return _AllUncheckCommand
		End Get
	End Property

	Private Function CanAllUncheck() As Boolean
		If IsWorking Then Return False
		If DataPresenter Is Nothing Then Return False
		If Not DataPresenter.Records.Any Then Return False

		Dim items = DataPresenter.GetFilteredInItems(Of DriversDeliveryPrice)()
		Return items.Any(Function([record]) [record].IsChecked)
	End Function

	Private Sub AllUncheck()
		Try
			Mouse.OverrideCursor = Cursors.Wait
			IsWorking = True
			Dim items = DataPresenter.GetFilteredInItems(Of DriversDeliveryPrice)()
			For Each item In items
				item.IsChecked = False
			Next
			RaiseCanExecuteChanged()
			Livet.DispatcherHelper.UIDispatcher?.Invoke(Sub()
			                                            End Sub, DispatcherPriority.Background)
		Finally
			IsWorking = False
			Mouse.OverrideCursor = Nothing
		End Try
	End Sub

	Private _DeleteCommand As Livet.Commands.ViewModelCommand

	Public ReadOnly Property DeleteCommand() As Livet.Commands.ViewModelCommand
		Get
			If _DeleteCommand Is Nothing Then
				_DeleteCommand = New Livet.Commands.ViewModelCommand(AddressOf Delete, AddressOf CanDelete)
			End If

			Return _DeleteCommand
		End Get
	End Property

	Private Function CanDelete() As Boolean
		If DriverDeliveries Is Nothing Then Return False

		' Unlike the bulk commands, this counts checked rows in the whole list, filtered out or
		' not.
		Dim count = DriverDeliveries.AsParallel.Count(Function(info) info.IsChecked)
		Return count <> 0
	End Function

	Private Sub Delete()
		Dim ret = Belmeren.Tools.Win32.NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "チェックされているレコードを削除します。" & vbNewLine & "この機能でレコードを削除しても、「更新」を実行しない限りマスタには反映されません。", "", 4, 0, "Belmeren.dss.Order.HomeDeliveryDriverViewModel.Delete")
		' A return value of 7 ends the method without removing anything.
		If ret = 7 Then Return

		' The query is re-run for Count and for each index. Counting down keeps each index inside
		' the shrinking result: with three checked rows, indexes 2, 1 and 0 remove the last,
		' middle and first.
		Dim items = From dd In DriverDeliveries
					Where dd.IsChecked
					Select dd
		For index = items.Count - 1 To 0 Step -1
			DriverDeliveries.Remove(items(index))
		Next

		DeleteCommand.RaiseCanExecuteChanged()
	End Sub

	Private _UpdateCommand As Livet.Commands.ViewModelCommand

	Public ReadOnly Property UpdateCommand() As Livet.Commands.ViewModelCommand
		Get
			If _UpdateCommand Is Nothing Then
				_UpdateCommand = New Livet.Commands.ViewModelCommand(AddressOf Update, AddressOf CanUpdate)
			End If

			Return _UpdateCommand
		End Get
	End Property

	Private Function CanUpdate() As Boolean
		If DriverDeliveries Is Nothing Then Return False

		' Saving is disabled while both the list and the snapshot are empty.
		Return DriverDeliveries.Any OrElse (_originDriverDeliveries IsNot Nothing AndAlso _originDriverDeliveries.Any)
	End Function

	Private Sub Update()
		Dim owner As New Window With {.Topmost = True}
		Dim result = MessageBox.Show(owner, "ドライバー宅配料金を更新しますが、よろしいですか?", "ドライバー宅配料金管理", MessageBoxButton.YesNo)
		owner.Close()
		If result <> MessageBoxResult.Yes Then Return

		Mouse.OverrideCursor = Cursors.Wait
		Try
			' Snapshot rows whose Id no longer appears in the live list are deleted from storage.
			' The query is lazy and re-runs for Any and for the loop.
			Dim deletedItems = From o In _originDriverDeliveries.AsParallel Where Not DriverDeliveries.Select(Function(s) s.Id).Contains(o.Id)
			If deletedItems.Any Then
				For Each item In deletedItems
					DriversDeliveryPrice.Delete(item.Id)
				Next
			End If

			For Each item In DriverDeliveries
				' Id 0 marks a row created by Add that has not been stored yet. Every other
				' remaining row is written again, whether or not it changed.
				If item.Id = 0 Then
					item.Regist()
				Else
					item.Update()
				End If
			Next

			' Reloading through the property also replaces the snapshot, so rows already deleted
			' are not deleted again by a later save.
			DriverDeliveries = DriversDeliveryPrices.Create()
		Catch ex As Exception
			' A failed save is shown and the list is not reloaded, so the edits stay on screen.
			Dim failedOwner As New Window With {.Topmost = True}
			MessageBox.Show(failedOwner, "更新に失敗しました。しばらく時間を置いてから再度実行ください。", "ドライバー宅配料金管理", MessageBoxButton.OK, MessageBoxImage.Exclamation)
			failedOwner.Close()
			Return
		Finally
			Mouse.OverrideCursor = Nothing
		End Try

		' Reached only when the Try block completed, because the Catch returns before this line.
		Belmeren.Tools.Win32.NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "ドライバー宅配料金を更新しました。", "ドライバー宅配料金管理", 0, 0, "Belmeren.dss.Order.HomeDeliveryDriverViewModel.Update")
	End Sub

	Public Overloads Sub Initialize()

	End Sub

	Protected Overrides Function CanExportExcel() As Boolean
		Return MyBase.CanExportExcel()
	End Function

	''' <summary>
	''' The base notification runs first, then each of the five commands is told to re-query its
	''' CanExecute.
	''' </summary>
	Public Overrides Sub RaiseCanExecuteChanged()
		MyBase.RaiseCanExecuteChanged()

		AddCommand.RaiseCanExecuteChanged()
		AllCheckCommand.RaiseCanExecuteChanged()
		AllUncheckCommand.RaiseCanExecuteChanged()
		DeleteCommand.RaiseCanExecuteChanged()
		UpdateCommand.RaiseCanExecuteChanged()
	End Sub

	Protected Overrides Sub SetTitle()
		' The title combines the division and operator names, so it is left unchanged until an
		' operator is set.
		If _OperatorInfo Is Nothing Then Return

		Title = $"{"ドライバー宅配料金管理"} - [{_OperatorInfo.DivisionName} - {_OperatorInfo.OperatorName}]"
	End Sub

End Class
